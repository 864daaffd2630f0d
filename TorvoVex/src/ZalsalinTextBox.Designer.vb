<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ZalsalinTextBox
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.TextBoxItem = New System.Windows.Forms.TextBox
		Me.ToolTipItem = New System.Windows.Forms.ToolTip(Me.components)
		Me.SuspendLayout()
		'
		'TextBoxItem
		'
		Me.TextBoxItem.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.TextBoxItem.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.TextBoxItem.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TextBoxItem.Location = New System.Drawing.Point(40, 3)
		Me.TextBoxItem.Name = "TextBoxItem"
		Me.TextBoxItem.Size = New System.Drawing.Size(97, 13)
		Me.TextBoxItem.TabIndex = 0
		'
		'ZalsalinTextBox
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.White
		Me.Controls.Add(Me.TextBoxItem)
		Me.Name = "ZalsalinTextBox"
		Me.Size = New System.Drawing.Size(175, 24)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents TextBoxItem As System.Windows.Forms.TextBox
	Friend WithEvents ToolTipItem As System.Windows.Forms.ToolTip

End Class
