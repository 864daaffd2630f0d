<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NoteEditor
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
        Me.pnlRiferiemento = New System.Windows.Forms.Panel()
        Me.btnImage = New TorvoVex.ZalsalinButton()
        Me.rbrdsolid = New System.Windows.Forms.RadioButton()
        Me.rbrdDot = New System.Windows.Forms.RadioButton()
        Me.rbdDash = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.rdbNone = New System.Windows.Forms.RadioButton()
        Me.txTesto = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnApplicaSposta = New TorvoVex.ZalsalinButton()
        Me.txTitle = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ZalsalinButton1 = New TorvoVex.ZalsalinButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlRiferiemento.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlRiferiemento
        '
        Me.pnlRiferiemento.Controls.Add(Me.btnImage)
        Me.pnlRiferiemento.Controls.Add(Me.rbrdsolid)
        Me.pnlRiferiemento.Controls.Add(Me.rbrdDot)
        Me.pnlRiferiemento.Controls.Add(Me.rbdDash)
        Me.pnlRiferiemento.Controls.Add(Me.Label4)
        Me.pnlRiferiemento.Controls.Add(Me.rdbNone)
        Me.pnlRiferiemento.Controls.Add(Me.txTesto)
        Me.pnlRiferiemento.Controls.Add(Me.Label3)
        Me.pnlRiferiemento.Controls.Add(Me.btnApplicaSposta)
        Me.pnlRiferiemento.Controls.Add(Me.txTitle)
        Me.pnlRiferiemento.Controls.Add(Me.Label2)
        Me.pnlRiferiemento.Controls.Add(Me.ZalsalinButton1)
        Me.pnlRiferiemento.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRiferiemento.Location = New System.Drawing.Point(0, 20)
        Me.pnlRiferiemento.Name = "pnlRiferiemento"
        Me.pnlRiferiemento.Size = New System.Drawing.Size(214, 327)
        Me.pnlRiferiemento.TabIndex = 4
        '
        'btnImage
        '
        Me.btnImage.CaptureArrows = False
        Me.btnImage.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnImage.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnImage.ForeColor = System.Drawing.Color.Blue
        Me.btnImage.Location = New System.Drawing.Point(0, 40)
        Me.btnImage.Margin = New System.Windows.Forms.Padding(0)
        Me.btnImage.Name = "btnImage"
        Me.btnImage.Size = New System.Drawing.Size(214, 31)
        Me.btnImage.TabIndex = 11
        Me.btnImage.Text = "Apri..."
        Me.btnImage.TradIdText = 0
        Me.btnImage.TradIdToolTip = 0
        Me.btnImage.UseVisualStyleBackColor = True
        '
        'rbrdsolid
        '
        Me.rbrdsolid.AutoSize = True
        Me.rbrdsolid.Location = New System.Drawing.Point(6, 263)
        Me.rbrdsolid.Name = "rbrdsolid"
        Me.rbrdsolid.Size = New System.Drawing.Size(54, 17)
        Me.rbrdsolid.TabIndex = 10
        Me.rbrdsolid.TabStop = True
        Me.rbrdsolid.Text = "Solido"
        Me.rbrdsolid.UseVisualStyleBackColor = True
        '
        'rbrdDot
        '
        Me.rbrdDot.AutoSize = True
        Me.rbrdDot.Location = New System.Drawing.Point(106, 240)
        Me.rbrdDot.Name = "rbrdDot"
        Me.rbrdDot.Size = New System.Drawing.Size(49, 17)
        Me.rbrdDot.TabIndex = 9
        Me.rbrdDot.TabStop = True
        Me.rbrdDot.Text = "Punti"
        Me.rbrdDot.UseVisualStyleBackColor = True
        '
        'rbdDash
        '
        Me.rbdDash.AutoSize = True
        Me.rbdDash.Location = New System.Drawing.Point(106, 263)
        Me.rbdDash.Name = "rbdDash"
        Me.rbdDash.Size = New System.Drawing.Size(51, 17)
        Me.rbdDash.TabIndex = 8
        Me.rbdDash.TabStop = True
        Me.rbdDash.Text = "Linee"
        Me.rbdDash.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 221)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Bordo:"
        '
        'rdbNone
        '
        Me.rdbNone.AutoSize = True
        Me.rdbNone.Location = New System.Drawing.Point(6, 240)
        Me.rdbNone.Name = "rdbNone"
        Me.rdbNone.Size = New System.Drawing.Size(67, 17)
        Me.rdbNone.TabIndex = 6
        Me.rdbNone.TabStop = True
        Me.rdbNone.Text = "Nessuno"
        Me.rdbNone.UseVisualStyleBackColor = True
        '
        'txTesto
        '
        Me.txTesto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txTesto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txTesto.Location = New System.Drawing.Point(6, 140)
        Me.txTesto.Multiline = True
        Me.txTesto.Name = "txTesto"
        Me.txTesto.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txTesto.Size = New System.Drawing.Size(190, 78)
        Me.txTesto.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 124)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Testo:"
        '
        'btnApplicaSposta
        '
        Me.btnApplicaSposta.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApplicaSposta.CaptureArrows = False
        Me.btnApplicaSposta.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnApplicaSposta.ForeColor = System.Drawing.Color.Blue
        Me.btnApplicaSposta.Location = New System.Drawing.Point(106, 287)
        Me.btnApplicaSposta.Margin = New System.Windows.Forms.Padding(0)
        Me.btnApplicaSposta.Name = "btnApplicaSposta"
        Me.btnApplicaSposta.Size = New System.Drawing.Size(90, 31)
        Me.btnApplicaSposta.TabIndex = 3
        Me.btnApplicaSposta.Text = "Applica"
        Me.btnApplicaSposta.TradIdText = 0
        Me.btnApplicaSposta.TradIdToolTip = 0
        Me.btnApplicaSposta.UseVisualStyleBackColor = True
        '
        'txTitle
        '
        Me.txTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txTitle.Location = New System.Drawing.Point(6, 98)
        Me.txTitle.Name = "txTitle"
        Me.txTitle.Size = New System.Drawing.Size(190, 20)
        Me.txTitle.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Titolo:"
        '
        'ZalsalinButton1
        '
        Me.ZalsalinButton1.CaptureArrows = False
        Me.ZalsalinButton1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ZalsalinButton1.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButton1.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButton1.Location = New System.Drawing.Point(0, 0)
        Me.ZalsalinButton1.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.ZalsalinButton1.Name = "ZalsalinButton1"
        Me.ZalsalinButton1.Size = New System.Drawing.Size(214, 40)
        Me.ZalsalinButton1.TabIndex = 14
        Me.ZalsalinButton1.Text = "Cancella Immagine"
        Me.ZalsalinButton1.TradIdText = 0
        Me.ZalsalinButton1.TradIdToolTip = 0
        Me.ZalsalinButton1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(214, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Quota"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NoteEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Controls.Add(Me.pnlRiferiemento)
        Me.Controls.Add(Me.Label1)
        Me.Name = "NoteEditor"
        Me.Size = New System.Drawing.Size(214, 350)
        Me.pnlRiferiemento.ResumeLayout(False)
        Me.pnlRiferiemento.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlRiferiemento As System.Windows.Forms.Panel
    Friend WithEvents btnApplicaSposta As TorvoVex.ZalsalinButton
    Friend WithEvents txTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdbNone As System.Windows.Forms.RadioButton
    Friend WithEvents txTesto As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents rbrdsolid As System.Windows.Forms.RadioButton
    Friend WithEvents rbrdDot As System.Windows.Forms.RadioButton
    Friend WithEvents rbdDash As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnImage As TorvoVex.ZalsalinButton
    Friend WithEvents ZalsalinButton1 As TorvoVex.ZalsalinButton

End Class
