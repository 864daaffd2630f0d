''' <summary>
''' Writes every line and arc of a document to a text file as one semicolon-separated stream; other
''' element types are skipped. For each layer in order, lines and arcs are gathered in element
''' order, the list is rotated until a line comes first, and each element's SerializeToString output
''' with ";" and format "0.#" is appended, followed by ";". Layers are joined with no marker between
''' them, and the last trailing ";" is dropped before File.WriteAllText replaces the file. Any
''' exception is shown in a message box and gives a False result.
''' </summary>
Public Class dcSagDxfExp

    Public Function export(ByVal prj As dcDocument, ByVal filename As String) As Boolean
        Try
            Dim lay As dcLayer
            Dim line As dcLine
            Dim arc As dcArc
            Dim mb As New System.Text.StringBuilder
            For j As Integer = 0 To prj.Layers.Count - 1
                lay = prj.Layers(j)
                Dim li As New List(Of IdcElement)
                For k As Integer = 0 To lay.Elements.Count - 1
                    If TypeOf lay.Elements(k) Is dcLine Then
                        line = CType(lay.Elements(k), dcLine)
                        li.Add(CType(line, IdcElement))
                    ElseIf TypeOf lay.Elements(k) Is dcArc Then
                        arc = CType(lay.Elements(k), dcArc)
                        li.Add(CType(arc, IdcElement))
                    End If
                Next
                If li.Count > 0 Then
                    Dim k As Integer = li.Count
                    ' Rotation keeps the cyclic order: [arc A, arc B, line C] becomes [line C, arc
                    ' A, arc B] after two moves, and the counter k stops a layer holding only arcs
                    ' after one full turn, back in its original order.
                    While TypeOf li(0) IsNot dcLine AndAlso k > 0
                        Dim o As IdcElement = li(0)
                        li.RemoveAt(0)
                        li.Add(o)
                        k -= 1
                    End While
                End If
                For k As Integer = 0 To li.Count - 1
                    If TypeOf li(k) Is dcLine Then
                        line = CType(li(k), dcLine)
                        mb.Append(line.SerializeToString(";", "0.#"))
                        mb.Append(";")
                        Dim x = line.Point(1)
                    ElseIf TypeOf li(k) Is dcArc Then
                        arc = CType(li(k), dcArc)
                        mb.Append(arc.SerializeToString(";", "0.#"))
                        mb.Append(";")
                        Dim x = arc.Point(2)
                    End If
                Next
            Next
            If mb.Length > 0 Then
                ' Each element appends its own separator, so only the final one needs removing.
                mb.Remove(mb.Length - 1, 1)
            End If
            System.IO.File.WriteAllText(filename, mb.ToString())
            Return True
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

End Class
