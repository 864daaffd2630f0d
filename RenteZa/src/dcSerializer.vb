''' <summary>
''' A tree of key/value nodes, stored as JSON text in .jcad files. create makes a detached node
''' that shares its parent's log; write(key, child) attaches a child. Reads take the value to
''' return when the key is missing, so older files missing newer keys still load.
''' </summary>
Public Class dcSerializer
    Private mNode As New Newtonsoft.Json.Linq.JObject
    Private ReadOnly mLog As Text.StringBuilder

    Private Sub New(ByVal log As Text.StringBuilder)
        mLog = log
    End Sub

    Public Shared Function create(ByVal parent As dcSerializer) As dcSerializer
        Return New dcSerializer(If(parent Is Nothing, New Text.StringBuilder, parent.mLog))
    End Function

#Region " write "
    Public Sub write(ByVal key As String, ByVal value As String)
        mNode(key) = value
    End Sub
    Public Sub write(ByVal key As String, ByVal value As Boolean)
        mNode(key) = value
    End Sub
    Public Sub write(ByVal key As String, ByVal value As Integer)
        mNode(key) = value
    End Sub
    Public Sub write(ByVal key As String, ByVal value As PointF)
        mNode(key) = New Newtonsoft.Json.Linq.JArray(value.X, value.Y)
    End Sub
    Public Sub write(ByVal key As String, ByVal value As dcPointF())
        mNode(key) = New Newtonsoft.Json.Linq.JArray(value.Select(Function(p) p.ToString).ToArray)
    End Sub
    Public Sub write(ByVal key As String, ByVal child As dcSerializer)
        mNode(key) = child.mNode
    End Sub
#End Region

#Region " read "
    Public Function readBool(ByVal key As String, ByVal def As Boolean) As Boolean
        Dim t = mNode(key)
        If t Is Nothing OrElse t.Type <> Newtonsoft.Json.Linq.JTokenType.Boolean Then Return def
        Return CBool(t)
    End Function
    Public Function readInt32(ByVal key As String, ByVal def As Integer) As Integer
        Dim t = mNode(key)
        If t Is Nothing OrElse t.Type <> Newtonsoft.Json.Linq.JTokenType.Integer Then Return def
        Return CInt(t)
    End Function
    Public Function readString(ByVal key As String, ByVal def As String) As String
        Dim t = mNode(key)
        If t Is Nothing Then Return def
        If t.Type = Newtonsoft.Json.Linq.JTokenType.Null Then Return Nothing
        Return CStr(t)
    End Function
    Public Function readPoint(ByVal key As String, ByVal def As PointF) As PointF
        Dim t = TryCast(mNode(key), Newtonsoft.Json.Linq.JArray)
        If t Is Nothing OrElse t.Count <> 2 Then Return def
        Return New PointF(CSng(t(0)), CSng(t(1)))
    End Function
    Public Function readPoints(ByVal key As String) As dcPointF()
        Dim t = TryCast(mNode(key), Newtonsoft.Json.Linq.JArray)
        If t Is Nothing Then Return Nothing
        Return t.Select(Function(p) New dcPointF(CStr(p))).ToArray
    End Function
    Public Function readSer(ByVal key As String) As dcSerializer
        Dim t = TryCast(mNode(key), Newtonsoft.Json.Linq.JObject)
        If t Is Nothing Then Return Nothing
        Return New dcSerializer(mLog) With {.mNode = t}
    End Function
#End Region

#Region " log "
    Public Sub log(ByVal source As String, ByVal message As String)
        mLog.AppendLine(source & ": " & message)
    End Sub
    Public Function hasLog() As Boolean
        Return mLog.Length > 0
    End Function
    Public Function getLog() As String
        Return mLog.ToString
    End Function
#End Region

    ''' <summary>
    ''' Reads the whole text before returning, so the caller may close the stream at once.
    ''' </summary>
    Public Sub open(ByVal reader As IO.TextReader)
        mNode = Newtonsoft.Json.Linq.JObject.Parse(reader.ReadToEnd)
    End Sub
    ''' <summary>
    ''' Writes and flushes; closing the writer is left to the caller.
    ''' </summary>
    Public Sub save(ByVal writer As IO.TextWriter)
        writer.Write(ToString)
        writer.Flush()
    End Sub
    Public Overrides Function ToString() As String
        Return mNode.ToString(Newtonsoft.Json.Formatting.Indented)
    End Function
End Class
