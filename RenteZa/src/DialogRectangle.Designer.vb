<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogRectangle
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ZalsalinButton2 = New TorvoVex.ZalsalinButton
        Me.ZalsalinButton1 = New TorvoVex.ZalsalinButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.txLen = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.txHe = New System.Windows.Forms.TextBox
        Me.pnlRaccordo = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.txRaccordo = New System.Windows.Forms.TextBox
        Me.FormStyler1 = New RenteZa.FormStyler
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlRaccordo.SuspendLayout()
        Me.SuspendLayout()
        '
        'ZalsalinButton2
        '
        Me.ZalsalinButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZalsalinButton2.CaptureArrows = False
        Me.ZalsalinButton2.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButton2.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButton2.Location = New System.Drawing.Point(66, 147)
        Me.ZalsalinButton2.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButton2.Name = "ZalsalinButton2"
        Me.ZalsalinButton2.radius = 0
        Me.ZalsalinButton2.Size = New System.Drawing.Size(83, 32)
        Me.ZalsalinButton2.TabIndex = 0
        Me.ZalsalinButton2.Text = "Annulla"
        Me.ZalsalinButton2.TradIdText = 0
        Me.ZalsalinButton2.TradIdToolTip = 0
        Me.ZalsalinButton2.UseVisualStyleBackColor = True
        '
        'ZalsalinButton1
        '
        Me.ZalsalinButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZalsalinButton1.CaptureArrows = False
        Me.ZalsalinButton1.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButton1.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButton1.Location = New System.Drawing.Point(159, 147)
        Me.ZalsalinButton1.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButton1.Name = "ZalsalinButton1"
        Me.ZalsalinButton1.radius = 0
        Me.ZalsalinButton1.Size = New System.Drawing.Size(153, 32)
        Me.ZalsalinButton1.TabIndex = 1
        Me.ZalsalinButton1.Text = "Crea"
        Me.ZalsalinButton1.TradIdText = 0
        Me.ZalsalinButton1.TradIdToolTip = 0
        Me.ZalsalinButton1.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.txLen)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 24)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(320, 34)
        Me.Panel2.TabIndex = 18
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 21)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Lunghezza:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txLen
        '
        Me.txLen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txLen.Location = New System.Drawing.Point(91, 6)
        Me.txLen.Name = "txLen"
        Me.txLen.Size = New System.Drawing.Size(160, 21)
        Me.txLen.TabIndex = 0
        Me.txLen.Text = "100"
        Me.txLen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(320, 24)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Misure"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txHe)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 58)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(320, 34)
        Me.Panel1.TabIndex = 22
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Altezza:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txHe
        '
        Me.txHe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txHe.Location = New System.Drawing.Point(91, 6)
        Me.txHe.Name = "txHe"
        Me.txHe.Size = New System.Drawing.Size(160, 21)
        Me.txHe.TabIndex = 0
        Me.txHe.Text = "100"
        Me.txHe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlRaccordo
        '
        Me.pnlRaccordo.Controls.Add(Me.Label2)
        Me.pnlRaccordo.Controls.Add(Me.txRaccordo)
        Me.pnlRaccordo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRaccordo.Location = New System.Drawing.Point(0, 92)
        Me.pnlRaccordo.Name = "pnlRaccordo"
        Me.pnlRaccordo.Size = New System.Drawing.Size(320, 34)
        Me.pnlRaccordo.TabIndex = 23
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 21)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Raggio:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txRaccordo
        '
        Me.txRaccordo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txRaccordo.Location = New System.Drawing.Point(91, 6)
        Me.txRaccordo.Name = "txRaccordo"
        Me.txRaccordo.Size = New System.Drawing.Size(160, 21)
        Me.txRaccordo.TabIndex = 0
        Me.txRaccordo.Text = "16"
        Me.txRaccordo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FormStyler1
        '
        Me.FormStyler1.Form = Me
        '
        'DialogRectangle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(320, 190)
        Me.Controls.Add(Me.pnlRaccordo)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ZalsalinButton2)
        Me.Controls.Add(Me.ZalsalinButton1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label3)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogRectangle"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Rettangolo"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlRaccordo.ResumeLayout(False)
        Me.pnlRaccordo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ZalsalinButton2 As TorvoVex.ZalsalinButton
    Friend WithEvents ZalsalinButton1 As TorvoVex.ZalsalinButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txLen As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txHe As System.Windows.Forms.TextBox
    Friend WithEvents pnlRaccordo As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txRaccordo As System.Windows.Forms.TextBox
    Friend WithEvents FormStyler1 As RenteZa.FormStyler
End Class
