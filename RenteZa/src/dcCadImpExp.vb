Imports TorvoVex
Imports System.IO

''' <summary>
''' Reads and writes a project document as serializer text with one "DOC" section. Errors are
''' caught, logged through the serializer and shown in a message box, and do not propagate.
''' </summary>
Public Class dcCadImpExp

    Public Function Import(ByVal filename As String) As dcDocument
        Dim ser As dcSerializer = dcSerializer.create(Nothing)
        Try
            Using stream As New FileStream(filename, FileMode.Open, FileAccess.Read)
                ser.open(New StreamReader(stream))
                stream.Close()
            End Using
            Dim doc As dcDocument = New dcDocument
            Dim iter As dcSerializer = ser.readSer("DOC")
            ' A file with no DOC section still yields an empty document, and the miss goes to the
            ' log shown below.
            If iter IsNot Nothing Then
                doc.Deserialize(iter)
            Else
                ser.log("dcCadImpExp", "doc not found")
            End If
            ' The log is shown even after a successful read, so the user also sees warnings
            ' gathered during deserialization, such as a missing DOC section.
            If ser.hasLog Then MessageBox.Show(ser.getLog)
            Return doc
        Catch ex As Exception
            ser.log("dcCadImpExp", ex.Message)
            If ser.hasLog Then MessageBox.Show(ser.getLog)
            Return Nothing
        End Try
    End Function
    Public Function Export(ByVal doc As dcDocument, ByVal filename As String) As Boolean
        Dim ser As dcSerializer = dcSerializer.create(Nothing)
        Try
            ' The document fills its own serializer, which is stored under the same "DOC" key that
            ' Import reads back.
            Dim iter As dcSerializer = doc.Serialize(ser)
            ser.write("DOC", iter)
            ' FileMode.Create empties an existing file at once, so an error while saving leaves it
            ' incomplete; False is then returned.
            Using stream As New FileStream(filename, FileMode.Create, FileAccess.Write)
                ser.save(New StreamWriter(stream))
                stream.Flush()
                stream.Close()
            End Using
            If ser.hasLog Then MessageBox.Show(ser.getLog)
            Return True
        Catch ex As Exception
            ser.log("dcCadImpExp", ex.Message)
            If ser.hasLog Then MessageBox.Show(ser.getLog)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds the same "DOC" text as Export but returns it as a string instead of saving it. On any
    ''' error it returns Nothing, and unlike the other methods it logs and shows nothing.
    ''' </summary>
    Public Function ExportSagoma(ByVal doc As dcDocument) As String
        Dim ser As dcSerializer = dcSerializer.create(Nothing)
        Try
            Dim iter As dcSerializer = doc.Serialize(ser)
            ser.write("DOC", iter)
            Return ser.ToString
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
