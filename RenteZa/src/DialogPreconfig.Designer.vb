Imports TorvoVex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogPreconfig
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
        Me.btnApplicaSposta = New TorvoVex.ZalsalinButton
        Me.PropertyGridScript = New System.Windows.Forms.PropertyGrid
        Me.FormStyler1 = New RenteZa.FormStyler
        Me.SuspendLayout()
        '
        'ZalsalinButton2
        '
        Me.ZalsalinButton2.CaptureArrows = False
        Me.ZalsalinButton2.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButton2.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButton2.Location = New System.Drawing.Point(26, 223)
        Me.ZalsalinButton2.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButton2.Name = "ZalsalinButton2"
        Me.ZalsalinButton2.radius = 0
        Me.ZalsalinButton2.Size = New System.Drawing.Size(83, 32)
        Me.ZalsalinButton2.TabIndex = 5
        Me.ZalsalinButton2.Text = "Annulla"
        Me.ZalsalinButton2.TradIdText = 0
        Me.ZalsalinButton2.TradIdToolTip = 0
        Me.ZalsalinButton2.UseVisualStyleBackColor = True
        '
        'btnApplicaSposta
        '
        Me.btnApplicaSposta.CaptureArrows = False
        Me.btnApplicaSposta.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnApplicaSposta.ForeColor = System.Drawing.Color.Blue
        Me.btnApplicaSposta.Location = New System.Drawing.Point(116, 223)
        Me.btnApplicaSposta.Margin = New System.Windows.Forms.Padding(0)
        Me.btnApplicaSposta.Name = "btnApplicaSposta"
        Me.btnApplicaSposta.radius = 0
        Me.btnApplicaSposta.Size = New System.Drawing.Size(119, 31)
        Me.btnApplicaSposta.TabIndex = 4
        Me.btnApplicaSposta.Text = "Applica"
        Me.btnApplicaSposta.TradIdText = 0
        Me.btnApplicaSposta.TradIdToolTip = 0
        Me.btnApplicaSposta.UseVisualStyleBackColor = True
        '
        'PropertyGridScript
        '
        Me.PropertyGridScript.Dock = System.Windows.Forms.DockStyle.Top
        Me.PropertyGridScript.HelpVisible = False
        Me.PropertyGridScript.LineColor = System.Drawing.SystemColors.Highlight
        Me.PropertyGridScript.Location = New System.Drawing.Point(0, 0)
        Me.PropertyGridScript.Name = "PropertyGridScript"
        Me.PropertyGridScript.Size = New System.Drawing.Size(244, 207)
        Me.PropertyGridScript.TabIndex = 6
        Me.PropertyGridScript.ToolbarVisible = False
        '
        'FormStyler1
        '
        Me.FormStyler1.Form = Me
        '
        'DialogPreconfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(244, 263)
        Me.Controls.Add(Me.PropertyGridScript)
        Me.Controls.Add(Me.ZalsalinButton2)
        Me.Controls.Add(Me.btnApplicaSposta)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogPreconfig"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "DialogPreconfigurativb"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ZalsalinButton2 As TorvoVex.ZalsalinButton
    Friend WithEvents btnApplicaSposta As TorvoVex.ZalsalinButton
    Friend WithEvents PropertyGridScript As System.Windows.Forms.PropertyGrid
    Friend WithEvents FormStyler1 As FormStyler
End Class
