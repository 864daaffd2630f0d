<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuotaEditor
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlRiferiemento = New System.Windows.Forms.Panel
        Me.btnApplicaSposta = New TorvoVex.ZalsalinButton
        Me.txRif = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.pnlRiferiemento.SuspendLayout()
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
        Me.Label1.Size = New System.Drawing.Size(210, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Quota"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlRiferiemento
        '
        Me.pnlRiferiemento.Controls.Add(Me.btnApplicaSposta)
        Me.pnlRiferiemento.Controls.Add(Me.txRif)
        Me.pnlRiferiemento.Controls.Add(Me.Label2)
        Me.pnlRiferiemento.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRiferiemento.Location = New System.Drawing.Point(0, 20)
        Me.pnlRiferiemento.Name = "pnlRiferiemento"
        Me.pnlRiferiemento.Size = New System.Drawing.Size(210, 95)
        Me.pnlRiferiemento.TabIndex = 2
        '
        'btnApplicaSposta
        '
        Me.btnApplicaSposta.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApplicaSposta.CaptureArrows = False
        Me.btnApplicaSposta.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnApplicaSposta.ForeColor = System.Drawing.Color.Blue
        Me.btnApplicaSposta.Location = New System.Drawing.Point(102, 50)
        Me.btnApplicaSposta.Margin = New System.Windows.Forms.Padding(0)
        Me.btnApplicaSposta.Name = "btnApplicaSposta"
        Me.btnApplicaSposta.radius = 0
        Me.btnApplicaSposta.Size = New System.Drawing.Size(90, 31)
        Me.btnApplicaSposta.TabIndex = 3
        Me.btnApplicaSposta.Text = "Applica"
        Me.btnApplicaSposta.TradIdText = 0
        Me.btnApplicaSposta.TradIdToolTip = 0
        Me.btnApplicaSposta.UseVisualStyleBackColor = True
        '
        'txRif
        '
        Me.txRif.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txRif.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txRif.Location = New System.Drawing.Point(6, 26)
        Me.txRif.Name = "txRif"
        Me.txRif.Size = New System.Drawing.Size(186, 21)
        Me.txRif.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Riferimento:"
        '
        'QuotaEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Controls.Add(Me.pnlRiferiemento)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.Name = "QuotaEditor"
        Me.Size = New System.Drawing.Size(210, 184)
        Me.pnlRiferiemento.ResumeLayout(False)
        Me.pnlRiferiemento.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlRiferiemento As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txRif As System.Windows.Forms.TextBox
    Friend WithEvents btnApplicaSposta As TorvoVex.ZalsalinButton
End Class
