<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GCircleEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.txRaggio = New System.Windows.Forms.TextBox
        Me.btnApplica = New TorvoVex.ZalsalinButton
        Me.Label5 = New System.Windows.Forms.Label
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
        Me.Label1.Text = "Cerchio guida"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txRaggio
        '
        Me.txRaggio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txRaggio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txRaggio.Location = New System.Drawing.Point(67, 25)
        Me.txRaggio.Name = "txRaggio"
        Me.txRaggio.Size = New System.Drawing.Size(123, 21)
        Me.txRaggio.TabIndex = 0
        Me.txRaggio.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnApplica
        '
        Me.btnApplica.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApplica.CaptureArrows = False
        Me.btnApplica.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnApplica.ForeColor = System.Drawing.Color.Blue
        Me.btnApplica.Location = New System.Drawing.Point(100, 49)
        Me.btnApplica.Margin = New System.Windows.Forms.Padding(0)
        Me.btnApplica.Name = "btnApplica"
        Me.btnApplica.radius = 0
        Me.btnApplica.Size = New System.Drawing.Size(90, 31)
        Me.btnApplica.TabIndex = 1
        Me.btnApplica.Text = "Applica"
        Me.btnApplica.TradIdText = 0
        Me.btnApplica.TradIdToolTip = 0
        Me.btnApplica.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Raggio:"
        '
        'GCircleEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Controls.Add(Me.txRaggio)
        Me.Controls.Add(Me.btnApplica)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.Name = "GCircleEditor"
        Me.Size = New System.Drawing.Size(207, 195)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txRaggio As System.Windows.Forms.TextBox
    Friend WithEvents btnApplica As TorvoVex.ZalsalinButton
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class
