Partial Class TextEditor
    Inherits BindableControl

    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txValue As System.Windows.Forms.TextBox
    Friend WithEvents pnlvalue As System.Windows.Forms.Panel


    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.

    Private Sub InitializeComponent()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.txValue = New System.Windows.Forms.TextBox()
        Me.pnlvalue = New System.Windows.Forms.Panel()
        Me.pnlvalue.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(122, 26)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "Header"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txValue
        '
        Me.txValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txValue.Location = New System.Drawing.Point(66, 3)
        Me.txValue.Name = "txValue"
        Me.txValue.Size = New System.Drawing.Size(227, 20)
        Me.txValue.TabIndex = 2
        '
        'pnlvalue
        '
        Me.pnlvalue.Controls.Add(Me.txValue)
        Me.pnlvalue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlvalue.Location = New System.Drawing.Point(122, 0)
        Me.pnlvalue.Name = "pnlvalue"
        Me.pnlvalue.Size = New System.Drawing.Size(507, 26)
        Me.pnlvalue.TabIndex = 3
        '
        'TextEditor
        '
        Me.Controls.Add(Me.pnlvalue)
        Me.Controls.Add(Me.lblHeader)
        Me.Size = New System.Drawing.Size(676, 26)
        Me.pnlvalue.ResumeLayout(False)
        Me.pnlvalue.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
