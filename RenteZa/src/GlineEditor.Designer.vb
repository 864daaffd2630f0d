<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GlineEditor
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
        Me.btnTagliaSag = New TorvoVex.ZalsalinButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnTagliaSag
        '
        Me.btnTagliaSag.CaptureArrows = False
        Me.btnTagliaSag.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnTagliaSag.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnTagliaSag.ForeColor = System.Drawing.Color.Blue
        Me.btnTagliaSag.Location = New System.Drawing.Point(0, 20)
        Me.btnTagliaSag.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.btnTagliaSag.Name = "btnTagliaSag"
        Me.btnTagliaSag.radius = 0
        Me.btnTagliaSag.Size = New System.Drawing.Size(207, 40)
        Me.btnTagliaSag.TabIndex = 3
        Me.btnTagliaSag.Text = "Taglia sagoma"
        Me.btnTagliaSag.TradIdText = 0
        Me.btnTagliaSag.TradIdToolTip = 0
        Me.btnTagliaSag.UseVisualStyleBackColor = True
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
        Me.Label1.Text = "Linea guida"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GlineEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Controls.Add(Me.btnTagliaSag)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.Name = "GlineEditor"
        Me.Size = New System.Drawing.Size(207, 195)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnTagliaSag As TorvoVex.ZalsalinButton
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
