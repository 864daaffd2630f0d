' Edits the radius of the one guide circle in a document. setSelection walks the document, counts
' guide circles, and shows the control only when it finds exactly one. While setSelection runs,
' mIsLoading makes applica return without doing anything. applica checks that the typed radius is
' greater than zero, writes it to the guide, pushes a "Raggio Guida" context and passes the guide
' to CmdEngine.acceptAdd.
Imports netDxf

Public Class GCircleEditor

    Private mIsLoading As Boolean = False
    Private mGuide As dcGuidecircle
    Private mCad As CadPanel
    Private mDocument As dcDocument

    Private Sub btnApplica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApplica.Click
        applica()
    End Sub

    Private Sub applica()
        If mCad Is Nothing Then Return
        If mGuide Is Nothing Then Return
        If mIsLoading = True Then Return

        Dim gRaggio As Single
        gRaggio = dcGlob.str2mis(txRaggio.Text)
        ' A zero or negative radius gives a warning and leaves the guide unchanged.
        If gRaggio <= 0 Then
            dcGlob.messageBox(Me, "Dimensione non valida", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        mGuide.Radius = gRaggio
        mCad.pushContext("Raggio Guida")
        mCad.Project.CmdEngine.acceptAdd(mGuide)

        mCad.Refresh()
        mCad.Focus()
    End Sub

    Public Sub setSelection(ByVal cad As CadPanel, ByVal prj As dcDocument)

        mIsLoading = True

        mCad = cad
        mDocument = prj

        Dim data As dcEnumerator = New dcEnumerator(prj)
        Dim numData As Integer = 0

        ' The loop stops as soon as a second guide circle is found, because the control is hidden
        ' in that case anyway.
        While (data.Read(True, False, False, True))
            If TypeOf data.Current Is dcGuidecircle Then
                numData += 1
                mGuide = CType(data.Current, dcGuidecircle)
            End If
            If numData > 1 Then Exit While
        End While

        If numData = 1 Then
            txRaggio.Text = dcGlob.mis2str(mGuide.Radius)
            Me.Visible = True
        Else
            Me.Visible = False
        End If
        mIsLoading = False
    End Sub

    Private Sub txRaggio_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txRaggio.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.applica()
        End If
    End Sub

    ''' <summary>
    ''' The box starts at 100, formatted by mis2str, until setSelection loads a guide's radius.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txRaggio.Text = dcGlob.mis2str(100)
    End Sub

End Class
