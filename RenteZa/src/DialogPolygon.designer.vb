<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogPolygon
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.RadioButton6 = New System.Windows.Forms.RadioButton
        Me.RadioButton7 = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.txNumero = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.rdbRadius = New System.Windows.Forms.RadioButton
        Me.RadioButton9 = New System.Windows.Forms.RadioButton
        Me.txLen = New System.Windows.Forms.TextBox
        Me.ZalsalinButton1 = New TorvoVex.ZalsalinButton
        Me.ZalsalinButton2 = New TorvoVex.ZalsalinButton
        Me.FormStyler1 = New RenteZa.FormStyler
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RadioButton1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.RadioButton1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(0, 24)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(320, 20)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.Text = "Triangolo (3)"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Dock = System.Windows.Forms.DockStyle.Top
        Me.RadioButton2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.RadioButton2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton2.Location = New System.Drawing.Point(0, 44)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(320, 20)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.Text = "Quadrato (4)"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Checked = True
        Me.RadioButton3.Dock = System.Windows.Forms.DockStyle.Top
        Me.RadioButton3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.RadioButton3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton3.Location = New System.Drawing.Point(0, 64)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(320, 20)
        Me.RadioButton3.TabIndex = 2
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "Pentagono (5)"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Dock = System.Windows.Forms.DockStyle.Top
        Me.RadioButton4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.RadioButton4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton4.Location = New System.Drawing.Point(0, 84)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(320, 20)
        Me.RadioButton4.TabIndex = 3
        Me.RadioButton4.Text = "Esagono (6)"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Dock = System.Windows.Forms.DockStyle.Top
        Me.RadioButton5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.RadioButton5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton5.Location = New System.Drawing.Point(0, 104)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(320, 20)
        Me.RadioButton5.TabIndex = 4
        Me.RadioButton5.Text = "Ottagono (8)"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Dock = System.Windows.Forms.DockStyle.Top
        Me.RadioButton6.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.RadioButton6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton6.Location = New System.Drawing.Point(0, 124)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(320, 20)
        Me.RadioButton6.TabIndex = 5
        Me.RadioButton6.Text = "Dodecagono (12)"
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'RadioButton7
        '
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Dock = System.Windows.Forms.DockStyle.Top
        Me.RadioButton7.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.RadioButton7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton7.Location = New System.Drawing.Point(0, 144)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(320, 20)
        Me.RadioButton7.TabIndex = 6
        Me.RadioButton7.Text = "Personalizzato"
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(320, 24)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Numero Lati"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txNumero)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Enabled = False
        Me.Panel1.Location = New System.Drawing.Point(0, 164)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(320, 34)
        Me.Panel1.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 21)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "n°:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txNumero
        '
        Me.txNumero.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txNumero.Location = New System.Drawing.Point(91, 6)
        Me.txNumero.Name = "txNumero"
        Me.txNumero.Size = New System.Drawing.Size(160, 21)
        Me.txNumero.TabIndex = 0
        Me.txNumero.Text = "5"
        Me.txNumero.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(0, 198)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(320, 24)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Lughezza lato/ Raggio"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.rdbRadius)
        Me.Panel2.Controls.Add(Me.RadioButton9)
        Me.Panel2.Controls.Add(Me.txLen)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 222)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(320, 74)
        Me.Panel2.TabIndex = 10
        '
        'rdbRadius
        '
        Me.rdbRadius.AutoSize = True
        Me.rdbRadius.Dock = System.Windows.Forms.DockStyle.Top
        Me.rdbRadius.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rdbRadius.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbRadius.Location = New System.Drawing.Point(0, 20)
        Me.rdbRadius.Name = "rdbRadius"
        Me.rdbRadius.Size = New System.Drawing.Size(320, 20)
        Me.rdbRadius.TabIndex = 3
        Me.rdbRadius.Text = "Raggio"
        Me.rdbRadius.UseVisualStyleBackColor = True
        '
        'RadioButton9
        '
        Me.RadioButton9.AutoSize = True
        Me.RadioButton9.Checked = True
        Me.RadioButton9.Dock = System.Windows.Forms.DockStyle.Top
        Me.RadioButton9.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.RadioButton9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton9.Location = New System.Drawing.Point(0, 0)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Size = New System.Drawing.Size(320, 20)
        Me.RadioButton9.TabIndex = 2
        Me.RadioButton9.TabStop = True
        Me.RadioButton9.Text = "Lunghezza"
        Me.RadioButton9.UseVisualStyleBackColor = True
        '
        'txLen
        '
        Me.txLen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txLen.Location = New System.Drawing.Point(91, 46)
        Me.txLen.Name = "txLen"
        Me.txLen.Size = New System.Drawing.Size(160, 21)
        Me.txLen.TabIndex = 0
        Me.txLen.Text = "100"
        Me.txLen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ZalsalinButton1
        '
        Me.ZalsalinButton1.CaptureArrows = False
        Me.ZalsalinButton1.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButton1.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButton1.Location = New System.Drawing.Point(158, 317)
        Me.ZalsalinButton1.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButton1.Name = "ZalsalinButton1"
        Me.ZalsalinButton1.radius = 0
        Me.ZalsalinButton1.Size = New System.Drawing.Size(153, 32)
        Me.ZalsalinButton1.TabIndex = 8
        Me.ZalsalinButton1.Text = "Crea"
        Me.ZalsalinButton1.TradIdText = CType(0, UInteger)
        Me.ZalsalinButton1.TradIdToolTip = CType(0, UInteger)
        Me.ZalsalinButton1.UseVisualStyleBackColor = True
        '
        'ZalsalinButton2
        '
        Me.ZalsalinButton2.CaptureArrows = False
        Me.ZalsalinButton2.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButton2.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButton2.Location = New System.Drawing.Point(65, 317)
        Me.ZalsalinButton2.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButton2.Name = "ZalsalinButton2"
        Me.ZalsalinButton2.radius = 0
        Me.ZalsalinButton2.Size = New System.Drawing.Size(83, 32)
        Me.ZalsalinButton2.TabIndex = 7
        Me.ZalsalinButton2.Text = "Annulla"
        Me.ZalsalinButton2.TradIdText = CType(0, UInteger)
        Me.ZalsalinButton2.TradIdToolTip = CType(0, UInteger)
        Me.ZalsalinButton2.UseVisualStyleBackColor = True
        '
        'FormStyler1
        '
        Me.FormStyler1.Form = Me
        '
        'DialogPolygon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(320, 358)
        Me.Controls.Add(Me.ZalsalinButton2)
        Me.Controls.Add(Me.ZalsalinButton1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.RadioButton7)
        Me.Controls.Add(Me.RadioButton6)
        Me.Controls.Add(Me.RadioButton5)
        Me.Controls.Add(Me.RadioButton4)
        Me.Controls.Add(Me.RadioButton3)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogPolygon"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Poligono"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txNumero As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txLen As System.Windows.Forms.TextBox
    Friend WithEvents ZalsalinButton1 As TorvoVex.ZalsalinButton
    Friend WithEvents ZalsalinButton2 As TorvoVex.ZalsalinButton
    Friend WithEvents rdbRadius As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents FormStyler1 As RenteZa.FormStyler
End Class
