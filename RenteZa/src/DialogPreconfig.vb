' Edits a dcScript modally by wrapping it in a DcScriptWrapper shown in the property grid. The
' buttons set OK or Cancel and hide the form, so the same instance can be shown again.
Imports TorvoVex
Public Class DialogPreconfig
    Public Overloads Function showDialog(ByVal owner As System.Windows.Forms.IWin32Window, ByVal dc As dcScript) As Windows.Forms.DialogResult
        Me.PropertyGridScript.SelectedObject = New DcScriptWrapper(dc)
        Return ShowDialog(owner)
    End Function
    Private Sub Dialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the window with no result set is cancelled and the form only hidden, so the
        ' caller still gets None.
        If e.CloseReason = CloseReason.UserClosing AndAlso Me.DialogResult = Windows.Forms.DialogResult.None Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
    Private Sub btnApplicaSposta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplicaSposta.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub
    Private Sub ZalsalinButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZalsalinButton2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub
End Class
