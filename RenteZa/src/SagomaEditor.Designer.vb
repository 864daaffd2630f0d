<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SagomaEditor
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblInfo = New System.Windows.Forms.Label
        Me.lblHints = New System.Windows.Forms.Label
        Me.btnElimina = New TorvoVex.ZalsalinButton
        Me.lblTipo = New System.Windows.Forms.Label
        Me.rbSegmento = New System.Windows.Forms.RadioButton
        Me.rbArco = New System.Windows.Forms.RadioButton
        Me.lblBordo = New System.Windows.Forms.Label
        Me.cmbBordo = New System.Windows.Forms.ComboBox
        Me.btnSpezza = New TorvoVex.ZalsalinButton
        Me.chkCurva = New System.Windows.Forms.CheckBox
        Me.lblOffsetSpezza = New System.Windows.Forms.Label
        Me.txOffsetSpezza = New System.Windows.Forms.TextBox
        Me.btnRaccorda = New TorvoVex.ZalsalinButton
        Me.lblRaggio = New System.Windows.Forms.Label
        Me.txRaggio = New System.Windows.Forms.TextBox
        Me.btnDiagonale = New TorvoVex.ZalsalinButton
        Me.lblDistanza = New System.Windows.Forms.Label
        Me.txDistanza = New System.Windows.Forms.TextBox
        Me.btnClona = New TorvoVex.ZalsalinButton
        Me.lblOffset = New System.Windows.Forms.Label
        Me.txOffset = New System.Windows.Forms.TextBox
        Me.btnSposta = New TorvoVex.ZalsalinButton
        Me.lblDx = New System.Windows.Forms.Label
        Me.txDx = New System.Windows.Forms.TextBox
        Me.lblDy = New System.Windows.Forms.Label
        Me.txDy = New System.Windows.Forms.TextBox
        Me.lblSpecchia = New System.Windows.Forms.Label
        Me.btnOrizzontale = New TorvoVex.ZalsalinButton
        Me.btnVerticale = New TorvoVex.ZalsalinButton
        Me.btnCentro = New TorvoVex.ZalsalinButton
        Me.btnPrimoPunto = New TorvoVex.ZalsalinButton
        Me.rbPositiva = New System.Windows.Forms.RadioButton
        Me.rbNegativa = New System.Windows.Forms.RadioButton
        Me.pnlSegno = New System.Windows.Forms.Panel
        Me.chkRaccPrec = New System.Windows.Forms.CheckBox
        Me.pnlSegno.SuspendLayout()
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
        Me.Label1.Size = New System.Drawing.Size(194, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Sagoma"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(3, 22)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(188, 16)
        Me.lblInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfo.TabIndex = 1
        Me.lblInfo.Text = "Informazioni"
        Me.lblInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        '
        'lblHints
        '
        Me.lblHints.Location = New System.Drawing.Point(3, 42)
        Me.lblHints.Name = "lblHints"
        Me.lblHints.Size = New System.Drawing.Size(188, 56)
        Me.lblHints.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHints.TabIndex = 2
        Me.lblHints.Text = ""
        '
        'btnElimina
        '
        Me.btnElimina.Location = New System.Drawing.Point(3, 102)
        Me.btnElimina.Name = "btnElimina"
        Me.btnElimina.Size = New System.Drawing.Size(90, 24)
        Me.btnElimina.TabIndex = 3
        Me.btnElimina.Text = "Elimina"
        Me.btnElimina.ForeColor = System.Drawing.Color.Blue
        Me.btnElimina.UseVisualStyleBackColor = True
        '
        'lblTipo
        '
        Me.lblTipo.Location = New System.Drawing.Point(3, 130)
        Me.lblTipo.Name = "lblTipo"
        Me.lblTipo.Size = New System.Drawing.Size(70, 20)
        Me.lblTipo.TabIndex = 4
        Me.lblTipo.Text = "Tipo punto"
        '
        'rbSegmento
        '
        Me.rbSegmento.Location = New System.Drawing.Point(73, 130)
        Me.rbSegmento.Name = "rbSegmento"
        Me.rbSegmento.Size = New System.Drawing.Size(70, 20)
        Me.rbSegmento.TabIndex = 5
        Me.rbSegmento.Text = "Segmento"
        '
        'rbArco
        '
        Me.rbArco.Location = New System.Drawing.Point(143, 130)
        Me.rbArco.Name = "rbArco"
        Me.rbArco.Size = New System.Drawing.Size(50, 20)
        Me.rbArco.TabIndex = 6
        Me.rbArco.Text = "Arco"
        '
        'lblBordo
        '
        Me.lblBordo.Location = New System.Drawing.Point(3, 154)
        Me.lblBordo.Name = "lblBordo"
        Me.lblBordo.Size = New System.Drawing.Size(50, 20)
        Me.lblBordo.TabIndex = 7
        Me.lblBordo.Text = "Bordo:"
        '
        'cmbBordo
        '
        Me.cmbBordo.Location = New System.Drawing.Point(55, 154)
        Me.cmbBordo.Name = "cmbBordo"
        Me.cmbBordo.Size = New System.Drawing.Size(136, 21)
        Me.cmbBordo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbBordo.TabIndex = 8
        Me.cmbBordo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'btnSpezza
        '
        Me.btnSpezza.Location = New System.Drawing.Point(3, 179)
        Me.btnSpezza.Name = "btnSpezza"
        Me.btnSpezza.Size = New System.Drawing.Size(70, 24)
        Me.btnSpezza.TabIndex = 9
        Me.btnSpezza.Text = "Spezza"
        Me.btnSpezza.ForeColor = System.Drawing.Color.Blue
        Me.btnSpezza.UseVisualStyleBackColor = True
        '
        'chkCurva
        '
        Me.chkCurva.Location = New System.Drawing.Point(76, 179)
        Me.chkCurva.Name = "chkCurva"
        Me.chkCurva.Size = New System.Drawing.Size(55, 20)
        Me.chkCurva.TabIndex = 10
        Me.chkCurva.Text = "Curva"
        '
        'lblOffsetSpezza
        '
        Me.lblOffsetSpezza.Location = New System.Drawing.Point(3, 207)
        Me.lblOffsetSpezza.Name = "lblOffsetSpezza"
        Me.lblOffsetSpezza.Size = New System.Drawing.Size(70, 20)
        Me.lblOffsetSpezza.TabIndex = 11
        Me.lblOffsetSpezza.Text = "Offset:"
        '
        'txOffsetSpezza
        '
        Me.txOffsetSpezza.Location = New System.Drawing.Point(76, 207)
        Me.txOffsetSpezza.Name = "txOffsetSpezza"
        Me.txOffsetSpezza.Size = New System.Drawing.Size(115, 21)
        Me.txOffsetSpezza.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txOffsetSpezza.TabIndex = 12
        Me.txOffsetSpezza.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnRaccorda
        '
        Me.btnRaccorda.Location = New System.Drawing.Point(3, 232)
        Me.btnRaccorda.Name = "btnRaccorda"
        Me.btnRaccorda.Size = New System.Drawing.Size(90, 24)
        Me.btnRaccorda.TabIndex = 13
        Me.btnRaccorda.Text = "Raccorda"
        Me.btnRaccorda.ForeColor = System.Drawing.Color.Blue
        Me.btnRaccorda.UseVisualStyleBackColor = True
        '
        'chkRaccPrec
        '
        Me.chkRaccPrec.Location = New System.Drawing.Point(96, 232)
        Me.chkRaccPrec.Name = "chkRaccPrec"
        Me.chkRaccPrec.Size = New System.Drawing.Size(95, 24)
        Me.chkRaccPrec.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkRaccPrec.TabIndex = 99
        Me.chkRaccPrec.Text = "Raccorda con prec."
        '
        'lblRaggio
        '
        Me.lblRaggio.Location = New System.Drawing.Point(3, 260)
        Me.lblRaggio.Name = "lblRaggio"
        Me.lblRaggio.Size = New System.Drawing.Size(70, 20)
        Me.lblRaggio.TabIndex = 14
        Me.lblRaggio.Text = "Raggio:"
        '
        'txRaggio
        '
        Me.txRaggio.Location = New System.Drawing.Point(76, 260)
        Me.txRaggio.Name = "txRaggio"
        Me.txRaggio.Size = New System.Drawing.Size(115, 21)
        Me.txRaggio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txRaggio.TabIndex = 15
        Me.txRaggio.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnDiagonale
        '
        Me.btnDiagonale.Location = New System.Drawing.Point(3, 285)
        Me.btnDiagonale.Name = "btnDiagonale"
        Me.btnDiagonale.Size = New System.Drawing.Size(188, 24)
        Me.btnDiagonale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDiagonale.TabIndex = 16
        Me.btnDiagonale.Text = "Raccorda diagonale"
        Me.btnDiagonale.ForeColor = System.Drawing.Color.Blue
        Me.btnDiagonale.UseVisualStyleBackColor = True
        '
        'lblDistanza
        '
        Me.lblDistanza.Location = New System.Drawing.Point(3, 313)
        Me.lblDistanza.Name = "lblDistanza"
        Me.lblDistanza.Size = New System.Drawing.Size(70, 20)
        Me.lblDistanza.TabIndex = 17
        Me.lblDistanza.Text = "Distanza:"
        '
        'txDistanza
        '
        Me.txDistanza.Location = New System.Drawing.Point(76, 313)
        Me.txDistanza.Name = "txDistanza"
        Me.txDistanza.Size = New System.Drawing.Size(115, 21)
        Me.txDistanza.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txDistanza.TabIndex = 18
        Me.txDistanza.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnClona
        '
        Me.btnClona.Location = New System.Drawing.Point(3, 338)
        Me.btnClona.Name = "btnClona"
        Me.btnClona.Size = New System.Drawing.Size(188, 24)
        Me.btnClona.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClona.TabIndex = 19
        Me.btnClona.Text = "Clona"
        Me.btnClona.ForeColor = System.Drawing.Color.Blue
        Me.btnClona.UseVisualStyleBackColor = True
        '
        'lblOffset
        '
        Me.lblOffset.Location = New System.Drawing.Point(3, 366)
        Me.lblOffset.Name = "lblOffset"
        Me.lblOffset.Size = New System.Drawing.Size(70, 20)
        Me.lblOffset.TabIndex = 20
        Me.lblOffset.Text = "Offset:"
        '
        'txOffset
        '
        Me.txOffset.Location = New System.Drawing.Point(76, 366)
        Me.txOffset.Name = "txOffset"
        Me.txOffset.Size = New System.Drawing.Size(115, 21)
        Me.txOffset.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txOffset.TabIndex = 21
        Me.txOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnSposta
        '
        Me.btnSposta.Location = New System.Drawing.Point(3, 391)
        Me.btnSposta.Name = "btnSposta"
        Me.btnSposta.Size = New System.Drawing.Size(188, 24)
        Me.btnSposta.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSposta.TabIndex = 22
        Me.btnSposta.Text = "Sposta"
        Me.btnSposta.ForeColor = System.Drawing.Color.Blue
        Me.btnSposta.UseVisualStyleBackColor = True
        '
        'lblDx
        '
        Me.lblDx.Location = New System.Drawing.Point(3, 419)
        Me.lblDx.Name = "lblDx"
        Me.lblDx.Size = New System.Drawing.Size(45, 20)
        Me.lblDx.TabIndex = 23
        Me.lblDx.Text = "Diff. X:"
        '
        'txDx
        '
        Me.txDx.Location = New System.Drawing.Point(48, 419)
        Me.txDx.Name = "txDx"
        Me.txDx.Size = New System.Drawing.Size(45, 21)
        Me.txDx.TabIndex = 24
        Me.txDx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDy
        '
        Me.lblDy.Location = New System.Drawing.Point(98, 419)
        Me.lblDy.Name = "lblDy"
        Me.lblDy.Size = New System.Drawing.Size(45, 20)
        Me.lblDy.TabIndex = 25
        Me.lblDy.Text = "Diff. Y:"
        '
        'txDy
        '
        Me.txDy.Location = New System.Drawing.Point(143, 419)
        Me.txDy.Name = "txDy"
        Me.txDy.Size = New System.Drawing.Size(48, 21)
        Me.txDy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txDy.TabIndex = 26
        Me.txDy.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSpecchia
        '
        Me.lblSpecchia.Location = New System.Drawing.Point(3, 444)
        Me.lblSpecchia.Name = "lblSpecchia"
        Me.lblSpecchia.Size = New System.Drawing.Size(188, 16)
        Me.lblSpecchia.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSpecchia.TabIndex = 27
        Me.lblSpecchia.Text = "Specchia"
        Me.lblSpecchia.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        '
        'btnOrizzontale
        '
        Me.btnOrizzontale.Location = New System.Drawing.Point(3, 464)
        Me.btnOrizzontale.Name = "btnOrizzontale"
        Me.btnOrizzontale.Size = New System.Drawing.Size(93, 24)
        Me.btnOrizzontale.TabIndex = 28
        Me.btnOrizzontale.Text = "Orizzontalmente"
        Me.btnOrizzontale.ForeColor = System.Drawing.Color.Blue
        Me.btnOrizzontale.UseVisualStyleBackColor = True
        '
        'btnVerticale
        '
        Me.btnVerticale.Location = New System.Drawing.Point(98, 464)
        Me.btnVerticale.Name = "btnVerticale"
        Me.btnVerticale.Size = New System.Drawing.Size(93, 24)
        Me.btnVerticale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnVerticale.TabIndex = 29
        Me.btnVerticale.Text = "Verticalmente"
        Me.btnVerticale.ForeColor = System.Drawing.Color.Blue
        Me.btnVerticale.UseVisualStyleBackColor = True
        '
        'btnCentro
        '
        Me.btnCentro.Location = New System.Drawing.Point(3, 492)
        Me.btnCentro.Name = "btnCentro"
        Me.btnCentro.Size = New System.Drawing.Size(188, 24)
        Me.btnCentro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCentro.TabIndex = 30
        Me.btnCentro.Text = "Riferimento in Centro"
        Me.btnCentro.ForeColor = System.Drawing.Color.Blue
        Me.btnCentro.UseVisualStyleBackColor = True
        '
        'btnPrimoPunto
        '
        Me.btnPrimoPunto.Location = New System.Drawing.Point(3, 520)
        Me.btnPrimoPunto.Name = "btnPrimoPunto"
        Me.btnPrimoPunto.Size = New System.Drawing.Size(188, 24)
        Me.btnPrimoPunto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrimoPunto.TabIndex = 31
        Me.btnPrimoPunto.Text = "Imposta primo punto"
        Me.btnPrimoPunto.ForeColor = System.Drawing.Color.Blue
        Me.btnPrimoPunto.UseVisualStyleBackColor = True
        '
        'rbPositiva
        '
        Me.rbPositiva.Location = New System.Drawing.Point(3, 0)
        Me.rbPositiva.Name = "rbPositiva"
        Me.rbPositiva.Size = New System.Drawing.Size(90, 20)
        Me.rbPositiva.TabIndex = 0
        Me.rbPositiva.Text = "Positiva"
        '
        'rbNegativa
        '
        Me.rbNegativa.Location = New System.Drawing.Point(98, 0)
        Me.rbNegativa.Name = "rbNegativa"
        Me.rbNegativa.Size = New System.Drawing.Size(90, 20)
        Me.rbNegativa.TabIndex = 1
        Me.rbNegativa.Text = "Negativa"
        '
        'pnlSegno
        '
        Me.pnlSegno.Controls.Add(Me.rbPositiva)
        Me.pnlSegno.Controls.Add(Me.rbNegativa)
        Me.pnlSegno.Location = New System.Drawing.Point(0, 548)
        Me.pnlSegno.Name = "pnlSegno"
        Me.pnlSegno.Size = New System.Drawing.Size(194, 20)
        Me.pnlSegno.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSegno.TabIndex = 32
        '
        'SagomaEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.lblHints)
        Me.Controls.Add(Me.btnElimina)
        Me.Controls.Add(Me.lblTipo)
        Me.Controls.Add(Me.rbSegmento)
        Me.Controls.Add(Me.rbArco)
        Me.Controls.Add(Me.lblBordo)
        Me.Controls.Add(Me.cmbBordo)
        Me.Controls.Add(Me.btnSpezza)
        Me.Controls.Add(Me.chkCurva)
        Me.Controls.Add(Me.lblOffsetSpezza)
        Me.Controls.Add(Me.txOffsetSpezza)
        Me.Controls.Add(Me.btnRaccorda)
        Me.Controls.Add(Me.chkRaccPrec)
        Me.Controls.Add(Me.lblRaggio)
        Me.Controls.Add(Me.txRaggio)
        Me.Controls.Add(Me.btnDiagonale)
        Me.Controls.Add(Me.lblDistanza)
        Me.Controls.Add(Me.txDistanza)
        Me.Controls.Add(Me.btnClona)
        Me.Controls.Add(Me.lblOffset)
        Me.Controls.Add(Me.txOffset)
        Me.Controls.Add(Me.btnSposta)
        Me.Controls.Add(Me.lblDx)
        Me.Controls.Add(Me.txDx)
        Me.Controls.Add(Me.lblDy)
        Me.Controls.Add(Me.txDy)
        Me.Controls.Add(Me.lblSpecchia)
        Me.Controls.Add(Me.btnOrizzontale)
        Me.Controls.Add(Me.btnVerticale)
        Me.Controls.Add(Me.btnCentro)
        Me.Controls.Add(Me.btnPrimoPunto)
        Me.Controls.Add(Me.pnlSegno)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Navy
        Me.Name = "SagomaEditor"
        Me.Size = New System.Drawing.Size(194, 572)
        Me.pnlSegno.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblHints As System.Windows.Forms.Label
    Friend WithEvents btnElimina As TorvoVex.ZalsalinButton
    Friend WithEvents lblTipo As System.Windows.Forms.Label
    Friend WithEvents rbSegmento As System.Windows.Forms.RadioButton
    Friend WithEvents rbArco As System.Windows.Forms.RadioButton
    Friend WithEvents lblBordo As System.Windows.Forms.Label
    Friend WithEvents cmbBordo As System.Windows.Forms.ComboBox
    Friend WithEvents btnSpezza As TorvoVex.ZalsalinButton
    Friend WithEvents chkCurva As System.Windows.Forms.CheckBox
    Friend WithEvents lblOffsetSpezza As System.Windows.Forms.Label
    Friend WithEvents txOffsetSpezza As System.Windows.Forms.TextBox
    Friend WithEvents btnRaccorda As TorvoVex.ZalsalinButton
    Friend WithEvents chkRaccPrec As System.Windows.Forms.CheckBox
    Friend WithEvents lblRaggio As System.Windows.Forms.Label
    Friend WithEvents txRaggio As System.Windows.Forms.TextBox
    Friend WithEvents btnDiagonale As TorvoVex.ZalsalinButton
    Friend WithEvents lblDistanza As System.Windows.Forms.Label
    Friend WithEvents txDistanza As System.Windows.Forms.TextBox
    Friend WithEvents btnClona As TorvoVex.ZalsalinButton
    Friend WithEvents lblOffset As System.Windows.Forms.Label
    Friend WithEvents txOffset As System.Windows.Forms.TextBox
    Friend WithEvents btnSposta As TorvoVex.ZalsalinButton
    Friend WithEvents lblDx As System.Windows.Forms.Label
    Friend WithEvents txDx As System.Windows.Forms.TextBox
    Friend WithEvents lblDy As System.Windows.Forms.Label
    Friend WithEvents txDy As System.Windows.Forms.TextBox
    Friend WithEvents lblSpecchia As System.Windows.Forms.Label
    Friend WithEvents btnOrizzontale As TorvoVex.ZalsalinButton
    Friend WithEvents btnVerticale As TorvoVex.ZalsalinButton
    Friend WithEvents btnCentro As TorvoVex.ZalsalinButton
    Friend WithEvents btnPrimoPunto As TorvoVex.ZalsalinButton
    Friend WithEvents rbPositiva As System.Windows.Forms.RadioButton
    Friend WithEvents rbNegativa As System.Windows.Forms.RadioButton
    Friend WithEvents pnlSegno As System.Windows.Forms.Panel

End Class
