' Starts a cut with the single selected guide line. setSelection uses the same counting loop as
' the circle editor and shows the control only when exactly one guide line is found.
Imports netDxf

Public Class GlineEditor

    Private mIsLoading As Boolean = False
    Private mGuide As dcGuideline
    Private mCad As CadPanel
    Private mDocument As dcDocument

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub btnTagliaSag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTagliaSag.Click
        If mCad Is Nothing Then Return
        If mGuide Is Nothing Then Return
        If mIsLoading = True Then Return

        ' Cut reports through its Boolean whether the cut started. If it did, the user is asked to
        ' pick the shape to cut, and Cancel calls ExitEdit to leave the edit. The panel is
        ' refreshed in every case.
        If mCad.Project.CmdEngine.Cut(mGuide) Then
            If dcGlob.messageBox(Me, "Seleziona sagoma da tagliare", "Informazione", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then
                mCad.Project.CmdEngine.ExitEdit()
            End If
        End If

        mCad.Refresh()
        mCad.Focus()
    End Sub


    Public Sub setSelection(ByVal cad As CadPanel, ByVal prj As dcDocument)

        mIsLoading = True

        mCad = cad
        mDocument = prj

        Dim data As dcEnumerator = New dcEnumerator(prj)
        Dim numData As Integer = 0

        ' Counting stops at a second guide line, since the control is hidden when there are two or
        ' more.
        While (data.Read(True, False, False, True))
            If TypeOf data.Current Is dcGuideline Then
                numData += 1
                mGuide = CType(data.Current, dcGuideline)
            End If
            If numData > 1 Then Exit While
        End While

        If numData = 1 Then
            Me.Visible = True
        Else
            Me.Visible = False
        End If
        mIsLoading = False
    End Sub

End Class
