Imports TorvoVex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogR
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ZalsalinButton2 = New TorvoVex.ZalsalinButton
        Me.txR = New System.Windows.Forms.TextBox
        Me.btnApplica = New TorvoVex.ZalsalinButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.FormStyler1 = New RenteZa.FormStyler
        Me.SuspendLayout()
        '
        'ZalsalinButton2
        '
        Me.ZalsalinButton2.CaptureArrows = False
        Me.ZalsalinButton2.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButton2.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButton2.Location = New System.Drawing.Point(21, 43)
        Me.ZalsalinButton2.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButton2.Name = "ZalsalinButton2"
        Me.ZalsalinButton2.Size = New System.Drawing.Size(83, 32)
        Me.ZalsalinButton2.TabIndex = 11
        Me.ZalsalinButton2.Text = "Annulla"
        Me.ZalsalinButton2.TradIdText = 0
        Me.ZalsalinButton2.TradIdToolTip = 0
        Me.ZalsalinButton2.UseVisualStyleBackColor = True
        '
        'txR
        '
        Me.txR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txR.Location = New System.Drawing.Point(77, 12)
        Me.txR.Name = "txR"
        Me.txR.Size = New System.Drawing.Size(155, 21)
        Me.txR.TabIndex = 9
        Me.txR.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnApplica
        '
        Me.btnApplica.CaptureArrows = False
        Me.btnApplica.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnApplica.ForeColor = System.Drawing.Color.Blue
        Me.btnApplica.Location = New System.Drawing.Point(113, 43)
        Me.btnApplica.Margin = New System.Windows.Forms.Padding(0)
        Me.btnApplica.Name = "btnApplica"
        Me.btnApplica.Size = New System.Drawing.Size(119, 31)
        Me.btnApplica.TabIndex = 10
        Me.btnApplica.Text = "Applica"
        Me.btnApplica.TradIdText = 0
        Me.btnApplica.TradIdToolTip = 0
        Me.btnApplica.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(54, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(18, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "R:"
        '
        'FormStyler1
        '
        Me.FormStyler1.Form = Me
        '
        'DialogR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(249, 83)
        Me.Controls.Add(Me.ZalsalinButton2)
        Me.Controls.Add(Me.txR)
        Me.Controls.Add(Me.btnApplica)
        Me.Controls.Add(Me.Label3)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogR"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Input"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ZalsalinButton2 As TorvoVex.ZalsalinButton
    Friend WithEvents txR As System.Windows.Forms.TextBox
    Friend WithEvents btnApplica As TorvoVex.ZalsalinButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents FormStyler1 As FormStyler
End Class
