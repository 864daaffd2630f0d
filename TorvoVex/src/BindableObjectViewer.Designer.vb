<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BindableObjectViewer
    Inherits System.Windows.Forms.UserControl

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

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

#Region "Windows Form Designer generated code"

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlItems = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'pnlItems
        '
        Me.pnlItems.AutoScroll = True
        Me.pnlItems.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlItems.Location = New System.Drawing.Point(0, 0)
        Me.pnlItems.Name = "pnlItems"
        Me.pnlItems.Size = New System.Drawing.Size(345, 194)
        Me.pnlItems.TabIndex = 0
        '
        'BindableObjectViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlItems)
        Me.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "BindableObjectViewer"
        Me.Size = New System.Drawing.Size(345, 270)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlItems As System.Windows.Forms.Panel
#End Region

End Class
