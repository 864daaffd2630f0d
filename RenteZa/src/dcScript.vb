''' <summary>
''' A preset job (.cpre): "!" lines that GeneraDaScript reads. Variables are declared in the same
''' style, as "!VAR,name,default[,description]" lines, which GeneraDaScript ignores; Resolve puts
''' their current values, each in parentheses so that it acts as one number, in place of each
''' whole-word use in the other lines. The file is read again whenever it has changed on disk.
''' </summary>
Public Class dcScript
    Private ReadOnly mFilename As String
    Private mText As String
    Private mStamp As Date
    Private ReadOnly mVariables As New List(Of String)
    Private ReadOnly mDefaults As New Dictionary(Of String, String)
    Private ReadOnly mDescs As New Dictionary(Of String, String)
    Private ReadOnly mValues As New Dictionary(Of String, String)

    Public Sub New(ByVal filename As String)
        mFilename = filename
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return IO.Path.GetFileNameWithoutExtension(mFilename)
        End Get
    End Property

    Public ReadOnly Property Filename As String
        Get
            Return mFilename
        End Get
    End Property

    ''' <summary>
    ''' The preview picture written beside the script by PreConfigManager.export.
    ''' </summary>
    Public ReadOnly Property ImageFileName As String
        Get
            Return IO.Path.ChangeExtension(mFilename, ".emf")
        End Get
    End Property

    Private Shared Function Lines(ByVal text As String) As String()
        Return text.Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.None)
    End Function

    Private Shared Function IsVarLine(ByVal fields As String()) As Boolean
        Return fields(0).Replace(" ", "").ToUpper = "!VAR"
    End Function

    Private Sub Load()
        Dim stamp As Date = IO.File.GetLastWriteTimeUtc(mFilename)
        If mText IsNot Nothing AndAlso stamp = mStamp Then Return
        mStamp = stamp
        mText = IO.File.ReadAllText(mFilename)
        mVariables.Clear() : mDefaults.Clear() : mDescs.Clear() : mValues.Clear()
        For Each lin In Lines(mText)
            Dim f As String() = lin.Trim.Split(","c)
            If IsVarLine(f) AndAlso f.Length >= 3 AndAlso f(1).Trim.Length > 0 Then
                Dim n As String = f(1).Trim
                If Not mVariables.Contains(n) Then mVariables.Add(n)
                mDefaults(n) = f(2).Trim
                mValues(n) = f(2).Trim
                mDescs(n) = If(f.Length >= 4, String.Join(",", f, 3, f.Length - 3).Trim, String.Empty)
            End If
        Next
    End Sub

    Public Function GetScript() As String
        Load()
        Return mText
    End Function

    Public Function GetVariables() As List(Of String)
        Load()
        Return New List(Of String)(mVariables)
    End Function

    Public Function GetDesc(ByVal name As String) As String
        Load()
        If mDescs.ContainsKey(name) AndAlso mDescs(name).Length > 0 Then Return mDescs(name)
        Return name
    End Function

    Public Function GetValue(ByVal name As String) As String
        Load()
        Return If(mValues.ContainsKey(name), mValues(name), String.Empty)
    End Function

    Public Sub SetValue(ByVal name As String, ByVal value As String)
        Load()
        If mValues.ContainsKey(name) Then mValues(name) = value
    End Sub

    Public Function GetDefvalue(ByVal name As String) As String
        Load()
        Return If(mDefaults.ContainsKey(name), mDefaults(name), String.Empty)
    End Function

    ''' <summary>
    ''' The script with the current values in place of the variables, lines ending in CR LF.
    ''' </summary>
    Public Function Resolve() As String
        Load()
        Dim res As New Text.StringBuilder
        Dim rx As Text.RegularExpressions.Regex = Nothing
        If mVariables.Count > 0 Then
            rx = New Text.RegularExpressions.Regex("\b(" & String.Join("|", mVariables.Select(Function(v) Text.RegularExpressions.Regex.Escape(v))) & ")\b")
        End If
        For Each lin In Lines(mText)
            If rx IsNot Nothing AndAlso Not IsVarLine(lin.Trim.Split(","c)) Then
                lin = rx.Replace(lin, Function(m) "(" & mValues(m.Value) & ")")
            End If
            res.Append(lin).Append(vbCrLf)
        Next
        Return res.ToString
    End Function
End Class
