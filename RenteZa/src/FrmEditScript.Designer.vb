<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEditScript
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEditScript))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonSalva = New System.Windows.Forms.ToolStripButton
        Me.DaucTextScript = New System.Windows.Forms.TextBox
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonSalva})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(625, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButtonSalva
        '
        Me.ToolStripButtonSalva.Image = CType(resources.GetObject("ToolStripButtonSalva.Image"), System.Drawing.Image)
        Me.ToolStripButtonSalva.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSalva.Name = "ToolStripButtonSalva"
        Me.ToolStripButtonSalva.Size = New System.Drawing.Size(54, 22)
        Me.ToolStripButtonSalva.Text = "Salva"
        '
        'DaucTextScript
        '
        Me.DaucTextScript.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DaucTextScript.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DaucTextScript.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DaucTextScript.Location = New System.Drawing.Point(0, 25)
        Me.DaucTextScript.Multiline = True
        Me.DaucTextScript.Name = "DaucTextScript"
        Me.DaucTextScript.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.DaucTextScript.Size = New System.Drawing.Size(625, 327)
        Me.DaucTextScript.TabIndex = 2
        '
        'FrmEditScript
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(625, 352)
        Me.Controls.Add(Me.DaucTextScript)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmEditScript"
        Me.Text = "Edit Script"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonSalva As System.Windows.Forms.ToolStripButton
    Friend WithEvents DaucTextScript As System.Windows.Forms.TextBox
End Class
