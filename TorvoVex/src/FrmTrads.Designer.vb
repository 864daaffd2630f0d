<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTrads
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
        Me.ZalsalinButtonOk = New TorvoVex.ZalsalinButton
        Me.pnlElems = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ZalsalinButtonOk
        '
        Me.ZalsalinButtonOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZalsalinButtonOk.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButtonOk.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButtonOk.Location = New System.Drawing.Point(488, 6)
        Me.ZalsalinButtonOk.Name = "ZalsalinButtonOk"
        Me.ZalsalinButtonOk.Size = New System.Drawing.Size(83, 39)
        Me.ZalsalinButtonOk.TabIndex = 0
        Me.ZalsalinButtonOk.Text = "Ok"
        Me.ZalsalinButtonOk.TradIdText = 0
        Me.ZalsalinButtonOk.TradIdToolTip = 0
        Me.ZalsalinButtonOk.UseVisualStyleBackColor = True
        '
        'pnlElems
        '
        Me.pnlElems.AutoScroll = True
        Me.pnlElems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlElems.Location = New System.Drawing.Point(0, 0)
        Me.pnlElems.Name = "pnlElems"
        Me.pnlElems.Size = New System.Drawing.Size(574, 205)
        Me.pnlElems.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ZalsalinButtonOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 205)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(574, 50)
        Me.Panel1.TabIndex = 2
        '
        'FrmTrads
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(574, 255)
        Me.Controls.Add(Me.pnlElems)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "FrmTrads"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Traduzioni"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ZalsalinButtonOk As TorvoVex.ZalsalinButton
    Friend WithEvents pnlElems As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
