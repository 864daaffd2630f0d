<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEditText
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.txEditor = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txEditor
        '
        Me.txEditor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txEditor.Location = New System.Drawing.Point(0, 0)
        Me.txEditor.Multiline = True
        Me.txEditor.Name = "txEditor"
        Me.txEditor.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txEditor.Size = New System.Drawing.Size(284, 262)
        Me.txEditor.TabIndex = 0
        '
        'FrmEditText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.txEditor)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmEditText"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "EditText"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txEditor As System.Windows.Forms.TextBox
End Class
