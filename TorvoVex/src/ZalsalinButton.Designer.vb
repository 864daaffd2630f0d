Partial Class ZalsalinButton

    ' form designer requirement
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolTipItem As System.Windows.Forms.ToolTip

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTipItem = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'ZalsalinButton
        '
        Me.ResumeLayout(False)

    End Sub

End Class
