<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlRuota = New System.Windows.Forms.Panel
        Me.ZalsalinButtonReset = New TorvoVex.ZalsalinButton
        Me.nudAngle = New System.Windows.Forms.NumericUpDown
        Me.btnRuotaAng = New TorvoVex.ZalsalinButton
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnScalaX = New TorvoVex.ZalsalinButton
        Me.ZalsalinButtonInit = New TorvoVex.ZalsalinButton
        Me.btnApri = New TorvoVex.ZalsalinButton
        Me.ZalsalinButton1 = New TorvoVex.ZalsalinButton
        Me.pnlRuota.SuspendLayout()
        CType(Me.nudAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(207, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Immagine"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlRuota
        '
        Me.pnlRuota.Controls.Add(Me.ZalsalinButtonReset)
        Me.pnlRuota.Controls.Add(Me.nudAngle)
        Me.pnlRuota.Controls.Add(Me.btnRuotaAng)
        Me.pnlRuota.Controls.Add(Me.Label9)
        Me.pnlRuota.Controls.Add(Me.Label10)
        Me.pnlRuota.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRuota.Location = New System.Drawing.Point(0, 171)
        Me.pnlRuota.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlRuota.Name = "pnlRuota"
        Me.pnlRuota.Size = New System.Drawing.Size(207, 125)
        Me.pnlRuota.TabIndex = 11
        '
        'ZalsalinButtonReset
        '
        Me.ZalsalinButtonReset.CaptureArrows = False
        Me.ZalsalinButtonReset.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ZalsalinButtonReset.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButtonReset.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButtonReset.Location = New System.Drawing.Point(0, 89)
        Me.ZalsalinButtonReset.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButtonReset.Name = "ZalsalinButtonReset"
        Me.ZalsalinButtonReset.Size = New System.Drawing.Size(207, 36)
        Me.ZalsalinButtonReset.TabIndex = 6
        Me.ZalsalinButtonReset.Text = "Reset angolo"
        Me.ZalsalinButtonReset.TradIdText = 0
        Me.ZalsalinButtonReset.TradIdToolTip = 0
        Me.ZalsalinButtonReset.UseVisualStyleBackColor = True
        '
        'nudAngle
        '
        Me.nudAngle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudAngle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudAngle.Location = New System.Drawing.Point(69, 25)
        Me.nudAngle.Maximum = New Decimal(New Integer() {359, 0, 0, 0})
        Me.nudAngle.Minimum = New Decimal(New Integer() {359, 0, 0, -2147483648})
        Me.nudAngle.Name = "nudAngle"
        Me.nudAngle.Size = New System.Drawing.Size(123, 21)
        Me.nudAngle.TabIndex = 0
        Me.nudAngle.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnRuotaAng
        '
        Me.btnRuotaAng.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRuotaAng.CaptureArrows = False
        Me.btnRuotaAng.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnRuotaAng.ForeColor = System.Drawing.Color.Blue
        Me.btnRuotaAng.Location = New System.Drawing.Point(102, 49)
        Me.btnRuotaAng.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRuotaAng.Name = "btnRuotaAng"
        Me.btnRuotaAng.Size = New System.Drawing.Size(90, 31)
        Me.btnRuotaAng.TabIndex = 1
        Me.btnRuotaAng.Text = "Applica"
        Me.btnRuotaAng.TradIdText = 0
        Me.btnRuotaAng.TradIdToolTip = 0
        Me.btnRuotaAng.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(19, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(44, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Angolo:"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(207, 20)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Ruota"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnScalaX)
        Me.Panel1.Controls.Add(Me.ZalsalinButtonInit)
        Me.Panel1.Controls.Add(Me.btnApri)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 60)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(207, 111)
        Me.Panel1.TabIndex = 12
        '
        'btnScalaX
        '
        Me.btnScalaX.CaptureArrows = False
        Me.btnScalaX.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnScalaX.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnScalaX.ForeColor = System.Drawing.Color.Blue
        Me.btnScalaX.Location = New System.Drawing.Point(0, 72)
        Me.btnScalaX.Margin = New System.Windows.Forms.Padding(0)
        Me.btnScalaX.Name = "btnScalaX"
        Me.btnScalaX.Size = New System.Drawing.Size(207, 36)
        Me.btnScalaX.TabIndex = 3
        Me.btnScalaX.Text = "Scala X"
        Me.btnScalaX.TradIdText = 0
        Me.btnScalaX.TradIdToolTip = 0
        Me.btnScalaX.UseVisualStyleBackColor = True
        '
        'ZalsalinButtonInit
        '
        Me.ZalsalinButtonInit.CaptureArrows = False
        Me.ZalsalinButtonInit.Dock = System.Windows.Forms.DockStyle.Top
        Me.ZalsalinButtonInit.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButtonInit.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButtonInit.Location = New System.Drawing.Point(0, 36)
        Me.ZalsalinButtonInit.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButtonInit.Name = "ZalsalinButtonInit"
        Me.ZalsalinButtonInit.Size = New System.Drawing.Size(207, 36)
        Me.ZalsalinButtonInit.TabIndex = 5
        Me.ZalsalinButtonInit.Text = "Re-imposta"
        Me.ZalsalinButtonInit.TradIdText = 0
        Me.ZalsalinButtonInit.TradIdToolTip = 0
        Me.ZalsalinButtonInit.UseVisualStyleBackColor = True
        '
        'btnApri
        '
        Me.btnApri.CaptureArrows = False
        Me.btnApri.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnApri.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnApri.ForeColor = System.Drawing.Color.Blue
        Me.btnApri.Location = New System.Drawing.Point(0, 0)
        Me.btnApri.Margin = New System.Windows.Forms.Padding(0)
        Me.btnApri.Name = "btnApri"
        Me.btnApri.Size = New System.Drawing.Size(207, 36)
        Me.btnApri.TabIndex = 4
        Me.btnApri.Text = "Apri..."
        Me.btnApri.TradIdText = 0
        Me.btnApri.TradIdToolTip = 0
        Me.btnApri.UseVisualStyleBackColor = True
        '
        'ZalsalinButton1
        '
        Me.ZalsalinButton1.CaptureArrows = False
        Me.ZalsalinButton1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ZalsalinButton1.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButton1.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButton1.Location = New System.Drawing.Point(0, 20)
        Me.ZalsalinButton1.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.ZalsalinButton1.Name = "ZalsalinButton1"
        Me.ZalsalinButton1.Size = New System.Drawing.Size(207, 40)
        Me.ZalsalinButton1.TabIndex = 13
        Me.ZalsalinButton1.Text = "Cancella Immagine"
        Me.ZalsalinButton1.TradIdText = 0
        Me.ZalsalinButton1.TradIdToolTip = 0
        Me.ZalsalinButton1.UseVisualStyleBackColor = True
        '
        'ImageEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Controls.Add(Me.pnlRuota)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ZalsalinButton1)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.Name = "ImageEditor"
        Me.Size = New System.Drawing.Size(207, 313)
        Me.pnlRuota.ResumeLayout(False)
        Me.pnlRuota.PerformLayout()
        CType(Me.nudAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnScalaX As TorvoVex.ZalsalinButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlRuota As System.Windows.Forms.Panel
    Friend WithEvents nudAngle As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnRuotaAng As TorvoVex.ZalsalinButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ZalsalinButtonReset As TorvoVex.ZalsalinButton
    Friend WithEvents ZalsalinButtonInit As TorvoVex.ZalsalinButton
    Friend WithEvents ZalsalinButton1 As TorvoVex.ZalsalinButton
    Private WithEvents btnApri As TorvoVex.ZalsalinButton
End Class
