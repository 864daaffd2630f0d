''' <summary>
''' Shows a modal editor titled with the given title and seeded with the given text, then returns
''' whatever the box holds once the dialog closes. Escape closes it too, and edits made so far are
''' still returned.
''' </summary>
Public Class FrmEditText

    Public Function Attiva(ByVal owner As System.Windows.Forms.IWin32Window, ByVal title As String, ByVal dati As String) As String
        Me.Text = title
        txEditor.Text = dati
        Me.ShowDialog(owner)
        Return txEditor.Text
    End Function

    Private Sub txEditor_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txEditor.KeyPress

    End Sub

    Private Sub txEditor_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txEditor.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
End Class
