''' <summary>
''' A modal form that collects a rectangle's width, height and, optionally, a corner radius. The
''' showDialog overloads fill the text boxes and decide whether the radius panel is visible. That
''' visibility later controls both the validation in ok and the Enter-key navigation between fields.
''' Closing the form only hides it, so one instance can be shown again and again. After a show that
''' returns OK, callers read the result from rectWidth, rectHeight and rectRadius.
''' </summary>
Public Class DialogRectangle

    Private _baseText As String

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The designer title is saved before any overload changes Text, so later calls can restore
        ' it after the chamfered title has been shown.
        _baseText = Text

        ' Add any initialization after the InitializeComponent() call.
        txLen.Text = dcGlob.mis2str(200.0F)
        txHe.Text = dcGlob.mis2str(100.0F)
        txRaccordo.Text = dcGlob.mis2str(15.0F)

    End Sub

    Private Sub DialogCircle_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only a user close with no result chosen is turned into a hide; closes after ok or cancel
        ' have set DialogResult, or closes for other reasons, proceed normally.
        If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing AndAlso Me.DialogResult = Windows.Forms.DialogResult.None Then
            e.Cancel = True    'do not allow this form to close
            Hide()        'instead just hide it
        End If

    End Sub

    ''' <summary>
    ''' Hiding the radius panel means ok skips the radius checks, though the radius text is still
    ''' parsed and stored.
    ''' </summary>
    Public Function showDialog(ByVal owner As System.Windows.Forms.IWin32Window, ByVal w As Single, ByVal h As Single) As System.Windows.Forms.DialogResult
        txLen.Text = dcGlob.mis2str(w)
        txHe.Text = dcGlob.mis2str(h)
        pnlRaccordo.Visible = False
        Text = dcGlob.trad(_baseText)
        Return MyBase.ShowDialog(owner)
    End Function
    ''' <summary>
    ''' Keeps whatever values the boxes already hold from earlier use.
    ''' </summary>
    Public Function showDialog(ByVal owner As System.Windows.Forms.IWin32Window) As System.Windows.Forms.DialogResult
        pnlRaccordo.Visible = False
        Text = dcGlob.trad(_baseText)
        Return MyBase.ShowDialog(owner)
    End Function
    Public Function showDialog(ByVal owner As System.Windows.Forms.IWin32Window, ByVal smuss As Boolean) As System.Windows.Forms.DialogResult
        ' When smuss is True, the radius panel is shown and its values become subject to
        ' validation in ok.
        pnlRaccordo.Visible = smuss
        If smuss Then
            Text = dcGlob.trad("Rettangolo smussato")
        Else
            Text = dcGlob.trad(_baseText)
        End If
        Return MyBase.ShowDialog(owner)
    End Function
    Public Function showDialog(ByVal owner As System.Windows.Forms.IWin32Window, ByVal w As Single, ByVal h As Single, ByVal r As Single) As System.Windows.Forms.DialogResult
        txLen.Text = dcGlob.mis2str(w)
        txHe.Text = dcGlob.mis2str(h)
        txRaccordo.Text = dcGlob.mis2str(r)
        pnlRaccordo.Visible = True
        ' Unlike the other overloads, this one leaves Text unchanged, so the title stays as the
        ' previous call set it.
        Return MyBase.ShowDialog(owner)
    End Function
    Dim _rectHeight As Single
    Public Property rectHeight() As Single
        Get
            Return _rectHeight
        End Get
        Set(ByVal value As Single)
            _rectHeight = value
        End Set
    End Property
    Dim _rectWidth As Single
    Public Property rectWidth() As Single
        Get
            Return _rectWidth
        End Get
        Set(ByVal value As Single)
            _rectWidth = value
        End Set
    End Property
    Dim _rectRadius As Single
    Public Property rectRadius() As Single
        Get
            Return _rectRadius
        End Get
        Set(ByVal value As Single)
            _rectRadius = value
        End Set
    End Property
    Private Sub ok()
        Dim w As Single = dcGlob.str2mis(txLen.Text)
        Dim h As Single = dcGlob.str2mis(txHe.Text)
        Dim r As Single = dcGlob.str2mis(txRaccordo.Text)
        If w > 0 AndAlso h > 0 Then
            If pnlRaccordo.Visible Then
                ' The radius must be positive and less than half of each side; for example, with
                ' w=200 and h=100, r=50 is rejected and r=49 is accepted.
                If w <= r + r OrElse h <= r + r OrElse r <= 0 Then
                    dcGlob.messageBox(Me, "Misure non valide", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
            End If

            ' The properties change only on success, so a rejected entry leaves the earlier
            ' results in place.
            rectHeight = h
            rectWidth = w
            rectRadius = r
            DialogResult = Windows.Forms.DialogResult.OK
            Hide()
        Else
            dcGlob.messageBox(Me, "Misure non valide", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub
    Private Sub ZalsalinButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZalsalinButton1.Click
        ok()
    End Sub

    Private Sub ZalsalinButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZalsalinButton2.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Hide()
    End Sub

    Private Sub txHe_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txHe.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus from length to height, then to the radius when its panel is shown;
            ' otherwise, Enter in the height box submits.
            If pnlRaccordo.Visible Then
                txRaccordo.Focus()
            Else
                ok()
            End If
        End If
    End Sub

    Private Sub txLen_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txLen.KeyDown
        If e.KeyCode = Keys.Enter Then
            txHe.Focus()
        End If
    End Sub

    Private Sub txRaccordo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txRaccordo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Guards against submitting from the radius box while its panel is hidden.
            If pnlRaccordo.Visible Then
                ok()
            End If
        End If
    End Sub
End Class
