''' <summary>
''' Edits the single image of a CAD document from a panel of buttons. setSelection must be called
''' first: it stores the CadPanel and document, scans the document for dcImage items and shows the
''' panel only when exactly one is found, keeping it in mImage. Each button handler then acts on
''' mImage (loading a file, starting interactive scaling, rotating, undoing rotation or
''' reinitialising) and refreshes the CadPanel so the change is drawn. File loads run between Lock
''' and Unlock of the CadPanel, and errors are shown in a message box instead of propagating.
''' </summary>
Public Class ImageEditor

    'true to avoid double updating:
    Private mIsLoading As Boolean = False
    'Immagine selezionata
    Private mImage As dcImage
    'Cad sul quale operare
    Private mCad As CadPanel
    Private mDocument As dcDocument

    Public Sub New()
        ' Controllo Aggiunta richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

    Public Sub setSelection(ByVal cad As CadPanel, ByVal prj As dcDocument)
        mIsLoading = True

        mCad = cad
        mDocument = prj
        Dim iter As New dcEnumerator(prj)
        Dim numImmagini As Integer = 0
        ' The loop stops as soon as a second image is counted, so the rest of the document is not
        ' scanned; mImage then holds that second image but the panel is hidden.
        While iter.Read(True, False, False, True)
            If TypeOf iter.Current Is dcImage Then
                numImmagini += 1
                mImage = iter.Current
            End If
            If numImmagini > 1 Then
                Exit While
            End If
        End While

        If numImmagini = 1 Then
            Me.Visible = True
        Else
            Me.Visible = False
        End If

        mIsLoading = False
    End Sub

    Private Sub btnApri_Click( _
           ByVal sender As System.Object, _
           ByVal e As System.EventArgs) _
           Handles btnApri.Click


        Try
            ' Unlock sits after the Try block, so it still runs when opening the file throws and
            ' the message box is shown.
            mCad.Lock()

            If mImage IsNot Nothing Then

                Dim dlg As New OpenFileDialog

                ' The first "All" entry combines every listed extension; the others filter one
                ' format each.
                dlg.Filter = "All|*.tif;*.png;*.jpg;*.bmp;*.emf|tif|*.tif|png|*.png|jpg|*.jpg|bmp|*.bmp|emf|*.emf"

                dlg.Title = btnApri.Text

                If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    mImage.open(dlg.FileName)
                    mCad.Refresh()
                End If

            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        mCad.Unlock(True)
    End Sub

    Private Sub btnScalaX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnScalaX.Click
        If mImage IsNot Nothing Then
            mCad.StartScalaImage()
        End If
    End Sub

    Private Sub btnRuotaAng_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRuotaAng.Click
        Try
            If mImage IsNot Nothing Then
                ' The numeric box is in degrees, so 90 becomes 90 * π / 180 ≈ 1.5708 radians,
                ' applied about the image's first point.
                Dim angle As Single = nudAngle.Value * Math.PI / 180  'Angolo di rotazione

                mImage.Rotate(mImage.Point(0), angle)

                mCad.Refresh()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ZalsalinButtonReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZalsalinButtonReset.Click
        Try
            If mImage IsNot Nothing Then
                Dim angle As Single = mImage.angle  'Angolo di rotazione

                ' Rotates by the negation of the stored angle, for example by -0.3 when angle is
                ' 0.3, without passing a pivot point.
                mImage.Rotate(-angle)

                mCad.Refresh()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ZalsalinButtonInit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZalsalinButtonInit.Click
        Try
            If mImage IsNot Nothing Then
                mImage.reinit()
                mCad.Refresh()
                mCad.pushContext("Reinit")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ZalsalinButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZalsalinButton1.Click
        Try
            mCad.Lock()

            If mImage IsNot Nothing Then
                ' Uses the same Lock and Unlock pattern as the open button, but passes an empty
                ' name to open instead of asking for a file.
                mImage.open("")
                mCad.Refresh()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        mCad.Unlock(True)
    End Sub
End Class
