' A reusable dialog that gathers a polygon's side count, a length and a radius flag. Preset radio
' buttons fill the side-count box with fixed values, and the custom choice enables Panel1 for free
' entry. The OK button validates both inputs, copies them into the public properties and hides the
' form with DialogResult.OK. Cancel and the close box only hide the form, so callers read the
' properties after an OK result.
Imports TorvoVex

Public Class DialogPolygon

#Region "Form private"
#Region "Form Disabilita"
#Region "metodo private"
    ''' <summary>
    ''' Each preset writes its fixed count (3, 4, 5, 6, 8 or 12) into txNumero and disables Panel1.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        txNumero.Text = 3
        Panel1.Enabled = False
    End Sub
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        txNumero.Text = 4
        Panel1.Enabled = False
    End Sub
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        txNumero.Text = 5
        Panel1.Enabled = False
    End Sub
    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        txNumero.Text = 6
        Panel1.Enabled = False
    End Sub
    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        txNumero.Text = 8
        Panel1.Enabled = False
    End Sub
    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        txNumero.Text = 12
        Panel1.Enabled = False
    End Sub
    ''' <summary>
    ''' Only this choice enables Panel1 and it leaves txNumero untouched, so the last preset value
    ''' stays as the starting point.
    ''' </summary>
    Private Sub RadioButton7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton7.CheckedChanged
        Panel1.Enabled = True
    End Sub
    Private Sub ZalsalinButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZalsalinButton2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub
    Private Sub DialogPolygon_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user close with no result yet becomes a hide, which keeps the instance alive; closes
        ' that already carry a result go ahead.
        If e.CloseReason = CloseReason.UserClosing AndAlso Me.DialogResult = Windows.Forms.DialogResult.None Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
#End Region
#End Region
#End Region

#Region "Form Prop"
#Region "Prop public"

    Private Sub ZalsalinButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZalsalinButton1.Click
        Dim numLati As Integer = 0
        ' On non-numeric text TryParse leaves numLati at 0, so for example "abc" becomes 0 and
        ' hits the under-3 warning.
        Integer.TryParse(txNumero.Text, numLati)
        If numLati < 3 Then
            dcGlob.messageBox(Me, "Impostare almeno 3 lati", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, New String() {})
            Exit Sub
        End If

        Dim misura As Single = dcGlob.str2mis(txLen.Text)
        ' Zero or negative lengths are rejected, and the properties are written only after both
        ' checks pass, so a refused OK keeps the previous values.
        If misura <= 0 Then
            dcGlob.messageBox(Me, "Misura non valida", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, New String() {})
            Exit Sub
        End If

        Me.number = numLati
        Me.length = misura
        Me.isRadius = rdbRadius.Checked
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub txLen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txLen.TextChanged

    End Sub
#End Region
#Region "proprietà"
    Public Property length As Single
    Public Property number As Integer
    Public Property isRadius As Boolean
#End Region
#End Region

#Region "Form Init"
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere tutte le informazioni di inizializzazione dopo la chiamata a InitializeComponent().
        txLen.Text = dcGlob.mis2str(100)
    End Sub
#End Region
End Class
