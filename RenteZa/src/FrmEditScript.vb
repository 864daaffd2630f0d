''' <summary>
''' Loads a script's text into the editor and saves the edited text back over the file named by the
''' script's Filename. ShowDialog must be used to open the form, because it sets mscript, which the
''' save button needs. Save errors go to dcExceptionManager.
''' </summary>
Public Class FrmEditScript
    Private mscript As dcScript
    Public Overloads Function ShowDialog(ByVal owner As System.Windows.Forms.IWin32Window, ByVal sc As dcScript) As System.Windows.Forms.DialogResult
        DaucTextScript.Text = sc.GetScript
        mscript = sc
        Me.Text = "Edit " & sc.Name
        Return MyBase.ShowDialog(owner)
    End Function

    Private Sub ToolStripButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonSalva.Click
        Try
            System.IO.File.WriteAllText(mscript.Filename, DaucTextScript.Text)
        Catch ex As Exception
            dcExceptionManager.Manage(ex)
        End Try

    End Sub


End Class
