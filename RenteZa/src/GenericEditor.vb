' Shows a panel of drawing-wide commands only when the document enumerator yields nothing. Each
' button works through the CadPanel stored by setSelection, so clicks do nothing until
' setSelection has run.
Option Strict Off

Imports System.Windows.Forms
Public Class GenericEditor
    Dim mCad As CadPanel

    Sub New()
        InitializeComponent()
        AutoSize = True
    End Sub

    Public Sub setSelection(ByVal prj As dcDocument, ByVal cad As CadPanel)
        Dim lEnum As New dcEnumerator(prj)
        mCad = cad
        ' The loop body returns on its first pass, so the loop only tests for existence: any
        ' enumerated item hides the editor, and none leaves it visible.
        While lEnum.Read(True, False, False, False)
            Me.Visible = False
            Return
        End While
        Me.Visible = True
    End Sub
    Private Sub btlPulisci_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btlPulisci.Click
        If mCad IsNot Nothing Then
            mCad.clearProject()
            mCad.Focus()
        End If
    End Sub

    Private Sub btnSpostaOrigine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpostaOrigine.Click
        If mCad IsNot Nothing Then
            ' ExitEdit runs before startMoveAll, so the move begins with no edit in progress.
            mCad.Project.CmdEngine.ExitEdit()
            mCad.Project.CmdEngine.startMoveAll()
            mCad.Refresh()
        End If
    End Sub

    Private Sub ZalsalinButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZalsalinButtonAnnulla.Click
        If mCad IsNot Nothing Then
            mCad.Project.CmdEngine.ExitEdit()
            mCad.Refresh()
            mCad.Focus()
        End If
    End Sub


    Private Sub ZalsalinButtonCancella_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZalsalinButtonCancella.Click
        If mCad IsNot Nothing Then
            mCad.Project.CmdEngine.deleteLayerLocked()
            mCad.pushContext("clear dxf")
            mCad.Refresh()
            mCad.Focus()
        End If
    End Sub
End Class
