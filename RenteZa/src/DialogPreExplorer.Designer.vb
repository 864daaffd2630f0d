<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogPreExplorer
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ZalsalinButton2 = New TorvoVex.ZalsalinButton()
        Me.ZalsalinButton1 = New TorvoVex.ZalsalinButton()
        Me.ZalsalinButtonDel = New TorvoVex.ZalsalinButton()
        Me.ZalsalinButtonAnnulla = New TorvoVex.ZalsalinButton()
        Me.dg = New System.Windows.Forms.DataGridView()
        Me.LabelPath = New System.Windows.Forms.Label()
        Me.FormStyler1 = New RenteZa.FormStyler()
        Me.Panel1.SuspendLayout()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ZalsalinButton2)
        Me.Panel1.Controls.Add(Me.ZalsalinButton1)
        Me.Panel1.Controls.Add(Me.ZalsalinButtonDel)
        Me.Panel1.Controls.Add(Me.ZalsalinButtonAnnulla)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 409)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(648, 51)
        Me.Panel1.TabIndex = 0
        '
        'ZalsalinButton2
        '
        Me.ZalsalinButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZalsalinButton2.CaptureArrows = False
        Me.ZalsalinButton2.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButton2.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButton2.Location = New System.Drawing.Point(141, 10)
        Me.ZalsalinButton2.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButton2.Name = "ZalsalinButton2"
        Me.ZalsalinButton2.Size = New System.Drawing.Size(85, 32)
        Me.ZalsalinButton2.TabIndex = 7
        Me.ZalsalinButton2.Text = "Aggiorna"
        Me.ZalsalinButton2.TradIdText = 0
        Me.ZalsalinButton2.TradIdToolTip = 0
        Me.ZalsalinButton2.UseVisualStyleBackColor = True
        '
        'ZalsalinButton1
        '
        Me.ZalsalinButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZalsalinButton1.CaptureArrows = False
        Me.ZalsalinButton1.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButton1.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButton1.Location = New System.Drawing.Point(488, 10)
        Me.ZalsalinButton1.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButton1.Name = "ZalsalinButton1"
        Me.ZalsalinButton1.Size = New System.Drawing.Size(151, 32)
        Me.ZalsalinButton1.TabIndex = 6
        Me.ZalsalinButton1.Text = "Ok"
        Me.ZalsalinButton1.TradIdText = 0
        Me.ZalsalinButton1.TradIdToolTip = 0
        Me.ZalsalinButton1.UseVisualStyleBackColor = True
        '
        'ZalsalinButtonDel
        '
        Me.ZalsalinButtonDel.CaptureArrows = False
        Me.ZalsalinButtonDel.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButtonDel.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButtonDel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ZalsalinButtonDel.Location = New System.Drawing.Point(9, 10)
        Me.ZalsalinButtonDel.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButtonDel.Name = "ZalsalinButtonDel"
        Me.ZalsalinButtonDel.Size = New System.Drawing.Size(118, 32)
        Me.ZalsalinButtonDel.TabIndex = 5
        Me.ZalsalinButtonDel.Text = "Cancella"
        Me.ZalsalinButtonDel.TradIdText = 0
        Me.ZalsalinButtonDel.TradIdToolTip = 0
        Me.ZalsalinButtonDel.UseVisualStyleBackColor = True
        '
        'ZalsalinButtonAnnulla
        '
        Me.ZalsalinButtonAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZalsalinButtonAnnulla.CaptureArrows = False
        Me.ZalsalinButtonAnnulla.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButtonAnnulla.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButtonAnnulla.Location = New System.Drawing.Point(385, 10)
        Me.ZalsalinButtonAnnulla.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButtonAnnulla.Name = "ZalsalinButtonAnnulla"
        Me.ZalsalinButtonAnnulla.Size = New System.Drawing.Size(88, 32)
        Me.ZalsalinButtonAnnulla.TabIndex = 4
        Me.ZalsalinButtonAnnulla.Text = "Annulla"
        Me.ZalsalinButtonAnnulla.TradIdText = 0
        Me.ZalsalinButtonAnnulla.TradIdToolTip = 0
        Me.ZalsalinButtonAnnulla.UseVisualStyleBackColor = True
        '
        'dg
        '
        Me.dg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg.Location = New System.Drawing.Point(0, 24)
        Me.dg.Name = "dg"
        Me.dg.Size = New System.Drawing.Size(648, 385)
        Me.dg.TabIndex = 1
        '
        'LabelPath
        '
        Me.LabelPath.BackColor = System.Drawing.Color.Blue
        Me.LabelPath.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelPath.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPath.ForeColor = System.Drawing.Color.White
        Me.LabelPath.Location = New System.Drawing.Point(0, 0)
        Me.LabelPath.Name = "LabelPath"
        Me.LabelPath.Size = New System.Drawing.Size(648, 24)
        Me.LabelPath.TabIndex = 2
        Me.LabelPath.Text = "..."
        Me.LabelPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormStyler1
        '
        Me.FormStyler1.Form = Me
        '
        'DialogPreExplorer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(648, 460)
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.LabelPath)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogPreExplorer"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Lavorazioni"
        Me.Panel1.ResumeLayout(False)
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents dg As System.Windows.Forms.DataGridView
    Friend WithEvents ZalsalinButtonAnnulla As TorvoVex.ZalsalinButton
    Friend WithEvents LabelPath As System.Windows.Forms.Label
    Friend WithEvents ZalsalinButtonDel As TorvoVex.ZalsalinButton
    Friend WithEvents ZalsalinButton1 As TorvoVex.ZalsalinButton
    Friend WithEvents ZalsalinButton2 As TorvoVex.ZalsalinButton
    Friend WithEvents FormStyler1 As RenteZa.FormStyler
End Class
