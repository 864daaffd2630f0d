''' <summary>
''' Shows an exception's message to the user in a modal error box with an OK button and Italian
''' text.
''' </summary>
Public Class dcExceptionManager
    Public Shared Sub Manage(ByVal Ex As Exception)

        Dim Title As String = "Errore"

        Dim Msg As String = "Si è verificato un errore: " + Ex.Message
        System.Windows.Forms.MessageBox.Show(Msg, Title, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)

    End Sub
End Class
