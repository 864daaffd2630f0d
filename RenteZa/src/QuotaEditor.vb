''' <summary>
''' Edits the text of a single reference dimension found in the document. setSelection scans the
''' enumerated items and keeps the last reference dimension and the last horizontal/vertical
''' dimension it finds. It shows the panel only when exactly one such dimension exists and it is a
''' reference dimension. applica is reached through the apply button or the Enter key in the text
''' box; it writes the text back, pushes a translated context and redraws the CadPanel. mIsLoading
''' is raised while setSelection runs, so handlers do nothing during loading.
''' </summary>
Public Class QuotaEditor
    Dim mIsLoading As Boolean = False
    Dim mRifQt As dcReferenceDimension
    Dim mHorVertQt As dcHorVertDimention
    Dim mCad As CadPanel
    Dim mDocument As dcDocument
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent()

    End Sub
    Public Sub setSelection(ByVal cad As CadPanel, ByVal prj As dcDocument)
        mIsLoading = True
        mCad = cad
        mDocument = prj

        Dim lEnum As New dcEnumerator(prj)
        Dim lCnt As Integer = 0
        mRifQt = Nothing
        mHorVertQt = Nothing
        While lEnum.Read(True, False, False, True)
            If TypeOf lEnum.Current Is dcReferenceDimension Then
                lCnt += 1
                mRifQt = CType(lEnum.Current, dcReferenceDimension)
            ElseIf TypeOf lEnum.Current Is dcHorVertDimention Then
                lCnt += 1
                mHorVertQt = CType(lEnum.Current, dcHorVertDimention)
            End If
        End While
        ' One reference dimension gives lCnt = 1, and its text is shown. One of each kind gives
        ' lCnt = 2 and hides the panel. A lone horizontal/vertical dimension also hides the panel.
        If lCnt = 1 Then
            If mRifQt IsNot Nothing Then
                txRif.Text = mRifQt.Text
                pnlRiferiemento.Visible = True
                Me.Visible = True
            Else
                Me.Visible = False
            End If
        Else
            Me.Visible = False
        End If
        mIsLoading = False
    End Sub

    Private Sub ZalsalinOnOffQt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If mIsLoading = False AndAlso mHorVertQt IsNot Nothing AndAlso mCad IsNot Nothing Then
            mCad.pushContext(dcGlob.trad("Quota or./vert."))
            mCad.Refresh()
        End If
    End Sub

    Private Sub applica()
        If mIsLoading = False AndAlso mRifQt IsNot Nothing AndAlso mCad IsNot Nothing Then
            mRifQt.Text = txRif.Text
            mCad.pushContext(dcGlob.trad("Imposta testo"))
            mCad.Refresh()
        End If
    End Sub
    Private Sub btnApplicaSposta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplicaSposta.Click
        applica()
    End Sub

    Private Sub txRif_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txRif.KeyUp
        If e.KeyCode = Keys.Enter Then
            applica()
        End If
    End Sub

End Class
