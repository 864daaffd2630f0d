' Collects one positive measure, or two when the second-value panel is visible, and exposes them
' through radius and radius2 once the user confirms. Each showDialog overload sets the panel
' visibility, and some also set the text fields, before showing the form modally. ok() and the
' Enter handlers then use that visibility to decide how many fields are involved. Closing or
' cancelling only hides the form, so one instance can be shown again with its last values.
Imports TorvoVex

Public Class DialogCircle
    Public Property radius As Single
    Public Property radius2 As Single

    ''' <summary>
    ''' The text fields are not reset, so they show the constructor defaults or whatever was typed
    ''' on the previous showing.
    ''' </summary>
    Public Function showDialog(owner As System.Windows.Forms.IWin32Window) As System.Windows.Forms.DialogResult
        pnlR2.Visible = False
        Return MyBase.ShowDialog(owner)
    End Function
    Public Function showDialog(owner As System.Windows.Forms.IWin32Window, r As Single, r2 As Single) As System.Windows.Forms.DialogResult
        txLen.Text = dcGlob.mis2str(r)
        txR2.Text = dcGlob.mis2str(r2)
        pnlR2.Visible = True
        Return MyBase.ShowDialog(owner)
    End Function

    Public Function showDialog(owner As System.Windows.Forms.IWin32Window, r As Single) As System.Windows.Forms.DialogResult
        txLen.Text = dcGlob.mis2str(r)
        pnlR2.Visible = False
        Return MyBase.ShowDialog(owner)
    End Function

    ''' <summary>
    ''' The title changes only when elipse is True; a later call with False does not restore the
    ''' earlier title.
    ''' </summary>
    Public Function showDialog(owner As System.Windows.Forms.IWin32Window, elipse As Boolean) As System.Windows.Forms.DialogResult
        pnlR2.Visible = elipse
        If (elipse) Then
            Me.Text = dcGlob.trad("Ellisse")
        End If
        Return MyBase.ShowDialog(owner)
    End Function

    Private Sub ZalsalinButton1_Click(sender As Object, e As System.EventArgs) Handles ZalsalinButton1.Click
        ok()
    End Sub

    ''' <summary>
    ''' Both fields are parsed with dcGlob.str2mis, and any value not greater than zero is rejected.
    ''' radius is stored before the second field is checked, so a rejected second value leaves
    ''' radius already updated while the dialog stays open.
    ''' </summary>
    Private Sub ok()
        Dim r As Single = dcGlob.str2mis(txLen.Text)
        If (r > 0) Then
            radius = r
            If (pnlR2.Visible) Then
                r = dcGlob.str2mis(txR2.Text)
                If (r > 0) Then
                    radius2 = r
                Else
                    dcGlob.messageBox(Me, "Misure non valide", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If
            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()
        Else
            If (pnlR2.Visible) Then
                dcGlob.messageBox(Me, "Misure non valide", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                dcGlob.messageBox(Me, "Misura non valida", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub

    Private Sub ZalsalinButton2_Click(sender As Object, e As System.EventArgs) Handles ZalsalinButton2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    ''' <summary>
    ''' A user close with no result set is turned into a hide, which keeps the instance usable for
    ''' later showDialog calls.
    ''' </summary>
    Private Sub DialogCircle_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If (e.CloseReason = Windows.Forms.CloseReason.UserClosing) AndAlso Me.DialogResult = Windows.Forms.DialogResult.None Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub txLen_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txLen.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            If (pnlR2.Visible) Then
                txR2.Focus()
            Else
                Me.ok()
            End If
        End If
    End Sub

    Private Sub txR2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txR2.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            Me.ok()
        End If
    End Sub

    ''' <summary>
    ''' The defaults 100 and 40 fill the fields for the overloads that pass no values.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        txLen.Text = dcGlob.mis2str(100)
        txR2.Text = dcGlob.mis2str(40)
    End Sub

End Class
