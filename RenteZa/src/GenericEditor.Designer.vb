<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenericEditor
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.ZalsalinButtonAnnulla = New TorvoVex.ZalsalinButton
        Me.ZalsalinButtonCancella = New TorvoVex.ZalsalinButton
        Me.btlPulisci = New TorvoVex.ZalsalinButton
        Me.btnSpostaOrigine = New TorvoVex.ZalsalinButton
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(207, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Generale"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ZalsalinButtonAnnulla
        '
        Me.ZalsalinButtonAnnulla.CaptureArrows = False
        Me.ZalsalinButtonAnnulla.Dock = System.Windows.Forms.DockStyle.Top
        Me.ZalsalinButtonAnnulla.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButtonAnnulla.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButtonAnnulla.Location = New System.Drawing.Point(0, 132)
        Me.ZalsalinButtonAnnulla.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButtonAnnulla.Name = "ZalsalinButtonAnnulla"
        Me.ZalsalinButtonAnnulla.radius = 0
        Me.ZalsalinButtonAnnulla.Size = New System.Drawing.Size(207, 36)
        Me.ZalsalinButtonAnnulla.TabIndex = 3
        Me.ZalsalinButtonAnnulla.Text = "Esci dalla modifica"
        Me.ZalsalinButtonAnnulla.TradIdText = 0
        Me.ZalsalinButtonAnnulla.TradIdToolTip = 0
        Me.ZalsalinButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ZalsalinButtonCancella
        '
        Me.ZalsalinButtonCancella.CaptureArrows = False
        Me.ZalsalinButtonCancella.Dock = System.Windows.Forms.DockStyle.Top
        Me.ZalsalinButtonCancella.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButtonCancella.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButtonCancella.Location = New System.Drawing.Point(0, 96)
        Me.ZalsalinButtonCancella.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButtonCancella.Name = "ZalsalinButtonCancella"
        Me.ZalsalinButtonCancella.radius = 0
        Me.ZalsalinButtonCancella.Size = New System.Drawing.Size(207, 36)
        Me.ZalsalinButtonCancella.TabIndex = 4
        Me.ZalsalinButtonCancella.Text = "Pulisci dxf di sfondo"
        Me.ZalsalinButtonCancella.TradIdText = 0
        Me.ZalsalinButtonCancella.TradIdToolTip = 0
        Me.ZalsalinButtonCancella.UseVisualStyleBackColor = True
        '
        'btlPulisci
        '
        Me.btlPulisci.CaptureArrows = False
        Me.btlPulisci.Dock = System.Windows.Forms.DockStyle.Top
        Me.btlPulisci.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btlPulisci.ForeColor = System.Drawing.Color.Blue
        Me.btlPulisci.Location = New System.Drawing.Point(0, 60)
        Me.btlPulisci.Margin = New System.Windows.Forms.Padding(0)
        Me.btlPulisci.Name = "btlPulisci"
        Me.btlPulisci.radius = 0
        Me.btlPulisci.Size = New System.Drawing.Size(207, 36)
        Me.btlPulisci.TabIndex = 2
        Me.btlPulisci.Text = "Pulisci tutto"
        Me.btlPulisci.TradIdText = 0
        Me.btlPulisci.TradIdToolTip = 0
        Me.btlPulisci.UseVisualStyleBackColor = True
        '
        'btnSpostaOrigine
        '
        Me.btnSpostaOrigine.CaptureArrows = False
        Me.btnSpostaOrigine.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnSpostaOrigine.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnSpostaOrigine.ForeColor = System.Drawing.Color.Blue
        Me.btnSpostaOrigine.Location = New System.Drawing.Point(0, 20)
        Me.btnSpostaOrigine.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.btnSpostaOrigine.Name = "btnSpostaOrigine"
        Me.btnSpostaOrigine.radius = 0
        Me.btnSpostaOrigine.Size = New System.Drawing.Size(207, 40)
        Me.btnSpostaOrigine.TabIndex = 1
        Me.btnSpostaOrigine.Text = "Sposta origine"
        Me.btnSpostaOrigine.TradIdText = 0
        Me.btnSpostaOrigine.TradIdToolTip = 0
        Me.btnSpostaOrigine.UseVisualStyleBackColor = True
        '
        'GenericEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Controls.Add(Me.ZalsalinButtonAnnulla)
        Me.Controls.Add(Me.ZalsalinButtonCancella)
        Me.Controls.Add(Me.btlPulisci)
        Me.Controls.Add(Me.btnSpostaOrigine)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.Name = "GenericEditor"
        Me.Size = New System.Drawing.Size(207, 195)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSpostaOrigine As TorvoVex.ZalsalinButton
    Friend WithEvents btlPulisci As TorvoVex.ZalsalinButton
    Friend WithEvents ZalsalinButtonAnnulla As TorvoVex.ZalsalinButton
    Friend WithEvents ZalsalinButtonCancella As TorvoVex.ZalsalinButton

End Class
