<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogXY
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
        Me.txSpostaY = New System.Windows.Forms.TextBox
        Me.txSpostaX = New System.Windows.Forms.TextBox
        Me.btnApplicaSposta = New TorvoVex.ZalsalinButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ZalsalinButton2 = New TorvoVex.ZalsalinButton
        Me.FormStyler1 = New RenteZa.FormStyler
        Me.SuspendLayout()
        '
        'txSpostaY
        '
        Me.txSpostaY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txSpostaY.Location = New System.Drawing.Point(75, 35)
        Me.txSpostaY.Name = "txSpostaY"
        Me.txSpostaY.Size = New System.Drawing.Size(155, 21)
        Me.txSpostaY.TabIndex = 1
        Me.txSpostaY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txSpostaX
        '
        Me.txSpostaX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txSpostaX.Location = New System.Drawing.Point(75, 11)
        Me.txSpostaX.Name = "txSpostaX"
        Me.txSpostaX.Size = New System.Drawing.Size(155, 21)
        Me.txSpostaX.TabIndex = 0
        Me.txSpostaX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnApplicaSposta
        '
        Me.btnApplicaSposta.CaptureArrows = False
        Me.btnApplicaSposta.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnApplicaSposta.ForeColor = System.Drawing.Color.Blue
        Me.btnApplicaSposta.Location = New System.Drawing.Point(111, 59)
        Me.btnApplicaSposta.Margin = New System.Windows.Forms.Padding(0)
        Me.btnApplicaSposta.Name = "btnApplicaSposta"
        Me.btnApplicaSposta.radius = 0
        Me.btnApplicaSposta.Size = New System.Drawing.Size(119, 31)
        Me.btnApplicaSposta.TabIndex = 2
        Me.btnApplicaSposta.Text = "Applica"
        Me.btnApplicaSposta.TradIdText = 0
        Me.btnApplicaSposta.TradIdToolTip = 0
        Me.btnApplicaSposta.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(52, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Y:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(52, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "X:"
        '
        'ZalsalinButton2
        '
        Me.ZalsalinButton2.CaptureArrows = False
        Me.ZalsalinButton2.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButton2.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButton2.Location = New System.Drawing.Point(21, 59)
        Me.ZalsalinButton2.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButton2.Name = "ZalsalinButton2"
        Me.ZalsalinButton2.radius = 0
        Me.ZalsalinButton2.Size = New System.Drawing.Size(83, 32)
        Me.ZalsalinButton2.TabIndex = 3
        Me.ZalsalinButton2.Text = "Annulla"
        Me.ZalsalinButton2.TradIdText = 0
        Me.ZalsalinButton2.TradIdToolTip = 0
        Me.ZalsalinButton2.UseVisualStyleBackColor = True
        '
        'FormStyler1
        '
        Me.FormStyler1.Form = Me
        '
        'DialogXY
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(244, 107)
        Me.Controls.Add(Me.ZalsalinButton2)
        Me.Controls.Add(Me.txSpostaY)
        Me.Controls.Add(Me.txSpostaX)
        Me.Controls.Add(Me.btnApplicaSposta)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogXY"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Posiziona"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txSpostaY As System.Windows.Forms.TextBox
    Friend WithEvents txSpostaX As System.Windows.Forms.TextBox
    Friend WithEvents btnApplicaSposta As TorvoVex.ZalsalinButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ZalsalinButton2 As TorvoVex.ZalsalinButton
    Friend WithEvents FormStyler1 As RenteZa.FormStyler
End Class
