<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlExpander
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlExpander))
        Me.ToolStripMain = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonCollapsed = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAdd = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonCopy = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonSettings = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabelCaption = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripMain
        '
        Me.ToolStripMain.AllowMerge = False
        Me.ToolStripMain.AutoSize = False
        Me.ToolStripMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ToolStripMain.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripMain.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ToolStripMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonCollapsed, Me.ToolStripButtonDelete, Me.ToolStripButtonAdd, Me.ToolStripButtonCopy, Me.ToolStripButtonSettings, Me.ToolStripLabelCaption})
        Me.ToolStripMain.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripMain.Name = "ToolStripMain"
        Me.ToolStripMain.Padding = New System.Windows.Forms.Padding(8, 2, 8, 2)
        Me.ToolStripMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStripMain.Size = New System.Drawing.Size(189, 25)
        Me.ToolStripMain.Stretch = True
        Me.ToolStripMain.TabIndex = 0
        Me.ToolStripMain.TabStop = True
        Me.ToolStripMain.Text = "ToolStrip1"
        '
        'ToolStripButtonCollapsed
        '
        Me.ToolStripButtonCollapsed.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButtonCollapsed.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonCollapsed.Image = My.Resources.Resources.expand
        Me.ToolStripButtonCollapsed.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonCollapsed.Name = "ToolStripButtonCollapsed"
        Me.ToolStripButtonCollapsed.Size = New System.Drawing.Size(23, 18)
        Me.ToolStripButtonCollapsed.Text = "Expand/Collapse"
        '
        'ToolStripButtonDelete
        '
        Me.ToolStripButtonDelete.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButtonDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonDelete.Image = My.Resources.Resources.Delete16
        Me.ToolStripButtonDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonDelete.Name = "ToolStripButtonDelete"
        Me.ToolStripButtonDelete.Size = New System.Drawing.Size(23, 18)
        Me.ToolStripButtonDelete.Text = "Delete"
        '
        'ToolStripButtonAdd
        '
        Me.ToolStripButtonAdd.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButtonAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonAdd.Image = My.Resources.Resources.add_small
        Me.ToolStripButtonAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAdd.Name = "ToolStripButtonAdd"
        Me.ToolStripButtonAdd.Size = New System.Drawing.Size(23, 18)
        Me.ToolStripButtonAdd.Text = "Add"
        '
        'ToolStripButtonCopy
        '
        Me.ToolStripButtonCopy.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButtonCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonCopy.Image = My.Resources.Resources.CopyHS
        Me.ToolStripButtonCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonCopy.Name = "ToolStripButtonCopy"
        Me.ToolStripButtonCopy.Size = New System.Drawing.Size(23, 18)
        Me.ToolStripButtonCopy.Text = "Copy"
        '
        'ToolStripButtonSettings
        '
        Me.ToolStripButtonSettings.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButtonSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSettings.Image = My.Resources.Resources.gear
        Me.ToolStripButtonSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSettings.Name = "ToolStripButtonSettings"
        Me.ToolStripButtonSettings.Size = New System.Drawing.Size(23, 18)
        Me.ToolStripButtonSettings.Text = "Settings"
        '
        'ToolStripLabelCaption
        '
        Me.ToolStripLabelCaption.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabelCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabelCaption.ForeColor = System.Drawing.Color.White
        Me.ToolStripLabelCaption.Image = CType(resources.GetObject("ToolStripLabelCaption.Image"), System.Drawing.Image)
        Me.ToolStripLabelCaption.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabelCaption.Name = "ToolStripLabelCaption"
        Me.ToolStripLabelCaption.Size = New System.Drawing.Size(54, 17)
        Me.ToolStripLabelCaption.Text = "Caption"
        '
        'ControlExpander
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripMain)
        Me.Name = "ControlExpander"
        Me.Size = New System.Drawing.Size(189, 132)
        Me.ToolStripMain.ResumeLayout(False)
        Me.ToolStripMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonCollapsed As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabelCaption As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonSettings As System.Windows.Forms.ToolStripButton

End Class
