<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ZALSALINDefRegola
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
        Me.vDef = New TorvoVex.ZalsalinDataGridView()
        Me.SuspendLayout()
        '
        'vDef
        '
        Me.vDef.Col = -1
        Me.vDef.Cols = 13
        Me.vDef.DataSource = Nothing
        Me.vDef.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vDef.Editable = TorvoVex.ZalsalinDataGridView.EditableSettings.flexEDKbdMouse
        Me.vDef.ExtendLastcol = False
        Me.vDef.FixedCols = False
        Me.vDef.FixedRows = True
        Me.vDef.FormatString = "L|Variante|Tipo|Alias|Descrizione|Validità|Val.Colonna|Comando|Valori|Minima|Massi" & _
            "ma|C1|C2"
        Me.vDef.Location = New System.Drawing.Point(0, 0)
        Me.vDef.Name = "vDef"
        Me.vDef.Redraw = True
        Me.vDef.Row = 0
        Me.vDef.Rows = 1
        Me.vDef.SelectionMode = TorvoVex.ZalsalinDataGridView.SelModeSettings.flexSelectionFree
        Me.vDef.Size = New System.Drawing.Size(616, 413)
        Me.vDef.TabIndex = 0
        '
        'ZALSALINDefReg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.vDef)
        Me.Name = "ZALSALINDefReg"
        Me.Size = New System.Drawing.Size(616, 413)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents vDef As ZalsalinDataGridView

End Class
