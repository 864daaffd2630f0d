<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TradTextBox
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
        Me.txValue = New System.Windows.Forms.TextBox()
        Me.btnLang = New TorvoVex.ZalsalinButton()
        Me.SuspendLayout()
        '
        'txValue
        '
        Me.txValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txValue.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txValue.Location = New System.Drawing.Point(3, 4)
        Me.txValue.Name = "txValue"
        Me.txValue.Size = New System.Drawing.Size(400, 20)
        Me.txValue.TabIndex = 0
        '
        'btnLang
        '
        Me.btnLang.CaptureArrows = False
        Me.btnLang.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLang.ForeColor = System.Drawing.Color.Blue
        Me.btnLang.Location = New System.Drawing.Point(467, 0)
        Me.btnLang.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLang.Name = "btnLang"
        Me.btnLang.radius = 0
        Me.btnLang.Size = New System.Drawing.Size(25, 27)
        Me.btnLang.TabIndex = 0
        Me.btnLang.Text = "T"
        Me.btnLang.TradIdText = 0
        Me.btnLang.TradIdToolTip = 0
        Me.btnLang.UseVisualStyleBackColor = True
        '
        'TradTextBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txValue)
        Me.Controls.Add(Me.btnLang)
        Me.MinimumSize = New System.Drawing.Size(0, 20)
        Me.Name = "TradTextBox"
        Me.Size = New System.Drawing.Size(492, 27)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txValue As System.Windows.Forms.TextBox
    Friend WithEvents btnLang As ZalsalinButton

End Class
