<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPolyInput
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPolyInput))
        Me.btnAnnulla = New TorvoVex.ZalsalinButton()
        Me.btnOk = New TorvoVex.ZalsalinButton()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownX = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.nuddist = New System.Windows.Forms.NumericUpDown()
        Me.nudgrad = New System.Windows.Forms.NumericUpDown()
        Me.nudgradcompl = New System.Windows.Forms.NumericUpDown()
        Me.FormStyler1 = New RenteZa.FormStyler()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuddist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudgrad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudgradcompl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnAnnulla
        '
        Me.btnAnnulla.CaptureArrows = False
        Me.btnAnnulla.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnAnnulla.ForeColor = System.Drawing.Color.Blue
        Me.btnAnnulla.Location = New System.Drawing.Point(97, 180)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.Size = New System.Drawing.Size(75, 41)
        Me.btnAnnulla.TabIndex = 4
        Me.btnAnnulla.Text = "Annulla"
        Me.btnAnnulla.TradIdText = 0
        Me.btnAnnulla.TradIdToolTip = 0
        Me.btnAnnulla.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.CaptureArrows = False
        Me.btnOk.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnOk.ForeColor = System.Drawing.Color.Blue
        Me.btnOk.Location = New System.Drawing.Point(178, 180)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 41)
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "Ok"
        Me.btnOk.TradIdText = 0
        Me.btnOk.TradIdToolTip = 0
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown1.Location = New System.Drawing.Point(49, 48)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {9999999, 0, 0, -2147483648})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(112, 20)
        Me.NumericUpDown1.TabIndex = 1
        '
        'NumericUpDownX
        '
        Me.NumericUpDownX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDownX.Location = New System.Drawing.Point(49, 12)
        Me.NumericUpDownX.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.NumericUpDownX.Minimum = New Decimal(New Integer() {9999999, 0, 0, -2147483648})
        Me.NumericUpDownX.Name = "NumericUpDownX"
        Me.NumericUpDownX.Size = New System.Drawing.Size(112, 20)
        Me.NumericUpDownX.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Y:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "X:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Distanza dal precedente:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 124)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(220, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Angolo (gradi in senso orario) dal precedente:"
        '
        'nuddist
        '
        Me.nuddist.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nuddist.DecimalPlaces = 2
        Me.nuddist.Location = New System.Drawing.Point(18, 96)
        Me.nuddist.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.nuddist.Minimum = New Decimal(New Integer() {9999999, 0, 0, -2147483648})
        Me.nuddist.Name = "nuddist"
        Me.nuddist.Size = New System.Drawing.Size(112, 20)
        Me.nuddist.TabIndex = 2
        '
        'nudgrad
        '
        Me.nudgrad.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudgrad.DecimalPlaces = 2
        Me.nudgrad.Location = New System.Drawing.Point(18, 140)
        Me.nudgrad.Maximum = New Decimal(New Integer() {720, 0, 0, 0})
        Me.nudgrad.Minimum = New Decimal(New Integer() {720, 0, 0, -2147483648})
        Me.nudgrad.Name = "nudgrad"
        Me.nudgrad.Size = New System.Drawing.Size(112, 20)
        Me.nudgrad.TabIndex = 3
        '
        'nudgradcompl
        '
        Me.nudgradcompl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudgradcompl.DecimalPlaces = 2
        Me.nudgradcompl.Location = New System.Drawing.Point(136, 140)
        Me.nudgradcompl.Maximum = New Decimal(New Integer() {720, 0, 0, 0})
        Me.nudgradcompl.Minimum = New Decimal(New Integer() {720, 0, 0, -2147483648})
        Me.nudgradcompl.Name = "nudgradcompl"
        Me.nudgradcompl.Size = New System.Drawing.Size(112, 20)
        Me.nudgradcompl.TabIndex = 15
        '
        'FormStyler1
        '
        Me.FormStyler1.Form = Me
        '
        'FrmPolyInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(265, 233)
        Me.Controls.Add(Me.nudgradcompl)
        Me.Controls.Add(Me.nudgrad)
        Me.Controls.Add(Me.nuddist)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnAnnulla)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.NumericUpDownX)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPolyInput"
        Me.Text = "Input"
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuddist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudgrad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudgradcompl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAnnulla As TorvoVex.ZalsalinButton
    Friend WithEvents btnOk As TorvoVex.ZalsalinButton
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownX As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents nuddist As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudgrad As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudgradcompl As System.Windows.Forms.NumericUpDown
    Friend WithEvents FormStyler1 As RenteZa.FormStyler
End Class
