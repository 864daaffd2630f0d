''' <summary>
''' Example host: creates Crea2 as a COM client would and calls its members by name, one line of
''' the call file each: "member|arg|arg...". "$ENV" as an argument passes the host environment,
''' set by a line "ambiente|folder|language|skin". A line "FrmCad|sagoma|folder" shows FrmCad.
''' Lines starting with # are comments. Prints each result and each argument the call changed.
''' </summary>
Public Module Host

    ''' <summary>
    ''' What Crea2 reads of the host's environment object.
    ''' </summary>
    Public Class Ambiente
        Public xPercorso As String = String.Empty
        Public Lingua As String = "EN"
        Public VersioneSkin As Integer = 1

        Public Function GetObject(ByVal name As String) As Object
            If name = "TRAD" Then Return New RenteZa.TradWrapper(Lingua, xPercorso)
            Return Nothing
        End Function
    End Class

    Public Function Main(ByVal args As String()) As Integer
        If args.Length < 1 Then
            Console.WriteLine("usage: Host.exe callfile")
            Return 2
        End If
        Dim crea As Object = CreateObject("RenteZa.Crea2")
        Dim amb As New Ambiente
        For Each line In IO.File.ReadAllLines(args(0))
            If line.Trim.Length = 0 OrElse line.StartsWith("#") Then Continue For
            Dim parts As String() = line.Split("|"c)
            Dim name As String = parts(0).Trim
            Dim arg As Object() = parts.Skip(1).Select(Function(a) CObj(a)).ToArray
            If name.Equals("ambiente", StringComparison.OrdinalIgnoreCase) Then
                amb.xPercorso = IO.Path.GetFullPath(parts(1))
                If parts.Length > 2 Then amb.Lingua = parts(2)
                If parts.Length > 3 Then amb.VersioneSkin = CInt(parts(3))
                Continue For
            ElseIf name.Equals("FrmCad", StringComparison.OrdinalIgnoreCase) Then
                Dim sagoma As String = parts(1)
                Using frm As New RenteZa.FrmCad()
                    Console.WriteLine("FrmCad -> " & frm.ShowDialog(sagoma, parts(2)).ToString)
                End Using
                Console.WriteLine("  sagoma = " & sagoma)
                Continue For
            End If
            For i = 0 To arg.Length - 1
                If CStr(arg(i)) = "$ENV" Then arg(i) = amb
            Next
            Dim before As Object() = CType(arg.Clone, Object())
            Dim copyBack(arg.Length - 1) As Boolean
            For i = 0 To copyBack.Length - 1
                copyBack(i) = True
            Next
            Try
                Dim result As Object = CompilerServices.NewLateBinding.LateGet(crea, Nothing, name, arg, Nothing, Nothing, copyBack)
                Console.WriteLine(name & " -> " & If(result Is Nothing, "(nothing)", result.ToString))
                For i = 0 To arg.Length - 1
                    If Not Object.Equals(arg(i), before(i)) Then Console.WriteLine("  arg " & (i + 1) & " = " & CStr(arg(i)))
                Next
            Catch ex As Exception
                Console.WriteLine(name & " failed: " & ex.Message)
            End Try
        Next
        Return 0
    End Function
End Module
