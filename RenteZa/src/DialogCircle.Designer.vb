<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogCircle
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ZalsalinButton2 = New TorvoVex.ZalsalinButton()
        Me.ZalsalinButton1 = New TorvoVex.ZalsalinButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txLen = New System.Windows.Forms.TextBox()
        Me.pnlR2 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txR2 = New System.Windows.Forms.TextBox()
        Me.FormStyler1 = New RenteZa.FormStyler()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel2.SuspendLayout()
        Me.pnlR2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ZalsalinButton2
        '
        Me.ZalsalinButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZalsalinButton2.CaptureArrows = False
        Me.ZalsalinButton2.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButton2.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButton2.Location = New System.Drawing.Point(65, 118)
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
        Me.ZalsalinButton1.Location = New System.Drawing.Point(158, 118)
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
        Me.Panel2.TabIndex = 14
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 21)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Raggio:"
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
        'pnlR2
        '
        Me.pnlR2.Controls.Add(Me.Label2)
        Me.pnlR2.Controls.Add(Me.Label1)
        Me.pnlR2.Controls.Add(Me.txR2)
        Me.pnlR2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlR2.Location = New System.Drawing.Point(0, 58)
        Me.pnlR2.Name = "pnlR2"
        Me.pnlR2.Size = New System.Drawing.Size(320, 57)
        Me.pnlR2.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label2.Location = New System.Drawing.Point(0, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(320, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "L'ellisse verrà approssimato ad un poligono di 36 lati."
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Raggio 2:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txR2
        '
        Me.txR2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txR2.Location = New System.Drawing.Point(91, 6)
        Me.txR2.Name = "txR2"
        Me.txR2.Size = New System.Drawing.Size(160, 21)
        Me.txR2.TabIndex = 0
        Me.txR2.Text = "40"
        Me.txR2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FormStyler1
        '
        Me.FormStyler1.Form = Me
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(320, 24)
        Me.Label3.TabIndex = 13
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DialogCircle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(320, 158)
        Me.Controls.Add(Me.pnlR2)
        Me.Controls.Add(Me.ZalsalinButton2)
        Me.Controls.Add(Me.ZalsalinButton1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label3)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogCircle"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Cerchio"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlR2.ResumeLayout(False)
        Me.pnlR2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ZalsalinButton2 As TorvoVex.ZalsalinButton
    Friend WithEvents ZalsalinButton1 As TorvoVex.ZalsalinButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txLen As System.Windows.Forms.TextBox
    Friend WithEvents pnlR2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txR2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FormStyler1 As RenteZa.FormStyler
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
