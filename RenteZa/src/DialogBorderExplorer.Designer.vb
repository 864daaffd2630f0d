<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogBorderExplorer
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
        Me.ZalsalinButton1 = New TorvoVex.ZalsalinButton()
        Me.ZalsalinButtonAnnulla = New TorvoVex.ZalsalinButton()
        Me.dg = New System.Windows.Forms.DataGridView()
        Me.FormStyler1 = New RenteZa.FormStyler()
        Me.Panel1.SuspendLayout()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ZalsalinButton1)
        Me.Panel1.Controls.Add(Me.ZalsalinButtonAnnulla)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 409)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(648, 51)
        Me.Panel1.TabIndex = 0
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
        Me.ZalsalinButton1.radius = 0
        Me.ZalsalinButton1.Size = New System.Drawing.Size(151, 32)
        Me.ZalsalinButton1.TabIndex = 6
        Me.ZalsalinButton1.Text = "Ok"
        Me.ZalsalinButton1.TradIdText = 0
        Me.ZalsalinButton1.TradIdToolTip = 0
        Me.ZalsalinButton1.UseVisualStyleBackColor = True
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
        Me.ZalsalinButtonAnnulla.radius = 0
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
        Me.dg.Location = New System.Drawing.Point(0, 0)
        Me.dg.Name = "dg"
        Me.dg.Size = New System.Drawing.Size(648, 409)
        Me.dg.TabIndex = 1
        '
        'FormStyler1
        '
        Me.FormStyler1.Form = Me
        '
        'DialogBorderExplorer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(648, 460)
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogBorderExplorer"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Bordi"
        Me.Panel1.ResumeLayout(False)
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents dg As System.Windows.Forms.DataGridView
    Friend WithEvents ZalsalinButtonAnnulla As TorvoVex.ZalsalinButton
    Friend WithEvents ZalsalinButton1 As TorvoVex.ZalsalinButton
    Friend WithEvents FormStyler1 As RenteZa.FormStyler
End Class
