<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCad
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
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCad))
        Dim StdContextMenuManager1 As StdContextMenuManager = New StdContextMenuManager()
        Me.pnlTools = New System.Windows.Forms.Panel()
        Me.ElasticPanel3 = New TorvoVex.ElasticPanel()
        Me.dbtnSottrai = New TorvoVex.ZalsalinButton()
        Me.btnUnion = New TorvoVex.ZalsalinButton()
        Me.dbtnRuotaAnti = New TorvoVex.ZalsalinButton()
        Me.ImageList24 = New System.Windows.Forms.ImageList(Me.components)
        Me.ZalsalinButtonZoom = New TorvoVex.ZalsalinButton()
        Me.dbtnCentra = New TorvoVex.ZalsalinButton()
        Me.dbtnRipeti = New TorvoVex.ZalsalinButton()
        Me.dbtnAnnulla = New TorvoVex.ZalsalinButton()
        Me.dbtnPulisci = New TorvoVex.ZalsalinButton()
        Me.ElasticPanel2 = New TorvoVex.ElasticPanel()
        Me.dbtnLineaGuida = New TorvoVex.ZalsalinButton()
        Me.dbtnCerchioGuida = New TorvoVex.ZalsalinButton()
        Me.ElasticPanel1 = New TorvoVex.ElasticPanel()
        Me.dbnAngolare = New TorvoVex.ZalsalinButton()
        Me.ZalsalinButtonHoVer = New TorvoVex.ZalsalinButton()
        Me.dbtnQuotaLineare = New TorvoVex.ZalsalinButton()
        Me.dbtnQuotaRiferimento = New TorvoVex.ZalsalinButton()
        Me.ElasticPanelElementi = New TorvoVex.ElasticPanel()
        Me.ZalsalinButtonComp = New TorvoVex.ZalsalinButton()
        Me.ZalsalinButtonOrigine = New TorvoVex.ZalsalinButton()
        Me.dbtnSagoma = New TorvoVex.ZalsalinButton()
        Me.dbtnPunto = New TorvoVex.ZalsalinButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.CadPanel = New RenteZa.CadPanel()
        Me.ZalsalinTabControlTools = New TorvoVex.ZALSALINTabControl()
        Me.tbpLayers = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.lstLayers = New System.Windows.Forms.ListBox()
        Me.ContextMenuStripLayer = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PulisciLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SbloccaBloccaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.AggiungiLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lstElements = New System.Windows.Forms.ListBox()
        Me.ContextMenuStripElements = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CambiaLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BloccaSbloccaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbpProperties = New System.Windows.Forms.TabPage()
        Me.PropertyGridObject = New System.Windows.Forms.PropertyGrid()
        Me.tbpPreconfigurati = New System.Windows.Forms.TabPage()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.lstViewPreconf = New System.Windows.Forms.ListView()
        Me.ContextMenuStripScript = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ModificaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancellaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PropertyGridScript = New System.Windows.Forms.PropertyGrid()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.dbtnCrea = New TorvoVex.ZalsalinButton()
        Me.pnlTools.SuspendLayout()
        Me.ElasticPanel3.SuspendLayout()
        Me.ElasticPanel2.SuspendLayout()
        Me.ElasticPanel1.SuspendLayout()
        Me.ElasticPanelElementi.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ZalsalinTabControlTools.SuspendLayout()
        Me.tbpLayers.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.ContextMenuStripLayer.SuspendLayout()
        Me.ContextMenuStripElements.SuspendLayout()
        Me.tbpProperties.SuspendLayout()
        Me.tbpPreconfigurati.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.ContextMenuStripScript.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        'pnlTools
        Me.pnlTools.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlTools.Controls.Add(Me.ElasticPanel3)
        Me.pnlTools.Controls.Add(Me.ElasticPanel2)
        Me.pnlTools.Controls.Add(Me.ElasticPanel1)
        Me.pnlTools.Controls.Add(Me.ElasticPanelElementi)
        Me.pnlTools.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTools.Location = New System.Drawing.Point(0, 0)
        Me.pnlTools.Name = "pnlTools"
        Me.pnlTools.Size = New System.Drawing.Size(199, 874)
        Me.pnlTools.TabIndex = 1
        'ElasticPanel3
        Me.ElasticPanel3.AutoSize = True
        Me.ElasticPanel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ElasticPanel3.BorderOnTop = False
        Me.ElasticPanel3.Controls.Add(Me.dbtnSottrai)
        Me.ElasticPanel3.Controls.Add(Me.btnUnion)
        Me.ElasticPanel3.Controls.Add(Me.dbtnRuotaAnti)
        Me.ElasticPanel3.Controls.Add(Me.ZalsalinButtonZoom)
        Me.ElasticPanel3.Controls.Add(Me.dbtnCentra)
        Me.ElasticPanel3.Controls.Add(Me.dbtnRipeti)
        Me.ElasticPanel3.Controls.Add(Me.dbtnAnnulla)
        Me.ElasticPanel3.Controls.Add(Me.dbtnPulisci)
        Me.ElasticPanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.ElasticPanel3.Expanded = True
        Me.ElasticPanel3.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.ElasticPanel3.Location = New System.Drawing.Point(0, 439)
        Me.ElasticPanel3.MinimumSize = New System.Drawing.Size(20, 24)
        Me.ElasticPanel3.Name = "ElasticPanel3"
        Me.ElasticPanel3.Size = New System.Drawing.Size(199, 412)
        Me.ElasticPanel3.TabIndex = 3
        Me.ElasticPanel3.TabStop = True
        Me.ElasticPanel3.Text = "Comandi"
        Me.ElasticPanel3.TextAlignment = System.Drawing.StringAlignment.Near
        Me.ElasticPanel3.TextBackcolor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ElasticPanel3.TextBackcolor2 = System.Drawing.Color.RoyalBlue
        Me.ElasticPanel3.TextForecolor = System.Drawing.Color.White
        Me.ElasticPanel3.TextForecolorMouseDown = System.Drawing.Color.Gold
        Me.ElasticPanel3.TextLineAlignment = System.Drawing.StringAlignment.Center
        Me.ElasticPanel3.TextSelectedBackcolor = System.Drawing.Color.RoyalBlue
        Me.ElasticPanel3.TextSelectedBackcolor2 = System.Drawing.Color.Blue
        'dbtnSottrai
        Me.dbtnSottrai.CaptureArrows = False
        Me.dbtnSottrai.Dock = System.Windows.Forms.DockStyle.Top
        Me.dbtnSottrai.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbtnSottrai.ForeColor = System.Drawing.Color.Blue
        Me.dbtnSottrai.Image = My.Resources.Resources.CutHS
        Me.dbtnSottrai.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.dbtnSottrai.Location = New System.Drawing.Point(0, 276)
        Me.dbtnSottrai.Name = "dbtnSottrai"
        Me.dbtnSottrai.Size = New System.Drawing.Size(199, 36)
        Me.dbtnSottrai.TabIndex = 28
        Me.dbtnSottrai.Text = "Sottrai"
        Me.dbtnSottrai.TradIdText = 0
        Me.dbtnSottrai.TradIdToolTip = 0
        Me.dbtnSottrai.UseVisualStyleBackColor = True
        'btnUnion
        Me.btnUnion.CaptureArrows = False
        Me.btnUnion.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnUnion.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnUnion.ForeColor = System.Drawing.Color.Blue
        Me.btnUnion.Image = My.Resources.Resources.entity
        Me.btnUnion.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUnion.Location = New System.Drawing.Point(0, 240)
        Me.btnUnion.Name = "btnUnion"
        Me.btnUnion.Size = New System.Drawing.Size(199, 36)
        Me.btnUnion.TabIndex = 27
        Me.btnUnion.Text = "Unisci"
        Me.btnUnion.TradIdText = 0
        Me.btnUnion.TradIdToolTip = 0
        Me.btnUnion.UseVisualStyleBackColor = True
        'dbtnRuotaAnti
        Me.dbtnRuotaAnti.CaptureArrows = False
        Me.dbtnRuotaAnti.Dock = System.Windows.Forms.DockStyle.Top
        Me.dbtnRuotaAnti.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbtnRuotaAnti.ForeColor = System.Drawing.Color.Blue
        Me.dbtnRuotaAnti.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.dbtnRuotaAnti.ImageList = Me.ImageList24
        Me.dbtnRuotaAnti.Location = New System.Drawing.Point(0, 204)
        Me.dbtnRuotaAnti.Name = "dbtnRuotaAnti"
        Me.dbtnRuotaAnti.Size = New System.Drawing.Size(199, 36)
        Me.dbtnRuotaAnti.TabIndex = 26
        Me.dbtnRuotaAnti.Text = "Ruota"
        Me.dbtnRuotaAnti.TradIdText = 0
        Me.dbtnRuotaAnti.TradIdToolTip = 0
        Me.dbtnRuotaAnti.UseVisualStyleBackColor = True
        'ImageList24
        Me.ImageList24.ImageStream = CType(resources.GetObject("ImageList24.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList24.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList24.Images.SetKeyName(0, "GCerchio.PNG")
        Me.ImageList24.Images.SetKeyName(1, "GLinea.PNG")
        Me.ImageList24.Images.SetKeyName(2, "QtLibera.PNG")
        Me.ImageList24.Images.SetKeyName(3, "QtLineare.PNG")
        Me.ImageList24.Images.SetKeyName(4, "QtRif.PNG")
        Me.ImageList24.Images.SetKeyName(5, "Sagoma.PNG")
        Me.ImageList24.Images.SetKeyName(6, "Annulla.png")
        Me.ImageList24.Images.SetKeyName(7, "centra.png")
        Me.ImageList24.Images.SetKeyName(8, "Ripeti.png")
        Me.ImageList24.Images.SetKeyName(9, "Angolare.png")
        Me.ImageList24.Images.SetKeyName(10, "Punto.png")
        Me.ImageList24.Images.SetKeyName(11, "lock.png")
        Me.ImageList24.Images.SetKeyName(12, "Linea.png")
        Me.ImageList24.Images.SetKeyName(13, "Arc.png")
        Me.ImageList24.Images.SetKeyName(14, "base_cog_32.png")
        'ZalsalinButtonZoom
        Me.ZalsalinButtonZoom.CaptureArrows = False
        Me.ZalsalinButtonZoom.Dock = System.Windows.Forms.DockStyle.Top
        Me.ZalsalinButtonZoom.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButtonZoom.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButtonZoom.Image = My.Resources.Resources.ZoomHS
        Me.ZalsalinButtonZoom.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ZalsalinButtonZoom.Location = New System.Drawing.Point(0, 168)
        Me.ZalsalinButtonZoom.Name = "ZalsalinButtonZoom"
        Me.ZalsalinButtonZoom.Size = New System.Drawing.Size(199, 36)
        Me.ZalsalinButtonZoom.TabIndex = 29
        Me.ZalsalinButtonZoom.Text = "Zoom"
        Me.ZalsalinButtonZoom.TradIdText = 0
        Me.ZalsalinButtonZoom.TradIdToolTip = 0
        Me.ZalsalinButtonZoom.UseVisualStyleBackColor = True
        'dbtnCentra
        Me.dbtnCentra.CaptureArrows = False
        Me.dbtnCentra.Dock = System.Windows.Forms.DockStyle.Top
        Me.dbtnCentra.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbtnCentra.ForeColor = System.Drawing.Color.Blue
        Me.dbtnCentra.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.dbtnCentra.ImageIndex = 7
        Me.dbtnCentra.ImageList = Me.ImageList24
        Me.dbtnCentra.Location = New System.Drawing.Point(0, 132)
        Me.dbtnCentra.Name = "dbtnCentra"
        Me.dbtnCentra.Size = New System.Drawing.Size(199, 36)
        Me.dbtnCentra.TabIndex = 25
        Me.dbtnCentra.Text = "Centra"
        Me.dbtnCentra.TradIdText = 0
        Me.dbtnCentra.TradIdToolTip = 0
        Me.dbtnCentra.UseVisualStyleBackColor = True
        'dbtnRipeti
        Me.dbtnRipeti.CaptureArrows = False
        Me.dbtnRipeti.Dock = System.Windows.Forms.DockStyle.Top
        Me.dbtnRipeti.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbtnRipeti.ForeColor = System.Drawing.Color.Blue
        Me.dbtnRipeti.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.dbtnRipeti.ImageIndex = 8
        Me.dbtnRipeti.ImageList = Me.ImageList24
        Me.dbtnRipeti.Location = New System.Drawing.Point(0, 96)
        Me.dbtnRipeti.Name = "dbtnRipeti"
        Me.dbtnRipeti.Size = New System.Drawing.Size(199, 36)
        Me.dbtnRipeti.TabIndex = 23
        Me.dbtnRipeti.Text = "Ripeti"
        Me.dbtnRipeti.TradIdText = 0
        Me.dbtnRipeti.TradIdToolTip = 0
        Me.dbtnRipeti.UseVisualStyleBackColor = True
        'dbtnAnnulla
        Me.dbtnAnnulla.CaptureArrows = False
        Me.dbtnAnnulla.Dock = System.Windows.Forms.DockStyle.Top
        Me.dbtnAnnulla.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbtnAnnulla.ForeColor = System.Drawing.Color.Blue
        Me.dbtnAnnulla.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.dbtnAnnulla.ImageIndex = 6
        Me.dbtnAnnulla.ImageList = Me.ImageList24
        Me.dbtnAnnulla.Location = New System.Drawing.Point(0, 60)
        Me.dbtnAnnulla.Name = "dbtnAnnulla"
        Me.dbtnAnnulla.Size = New System.Drawing.Size(199, 36)
        Me.dbtnAnnulla.TabIndex = 22
        Me.dbtnAnnulla.Text = "Annulla"
        Me.dbtnAnnulla.TradIdText = 0
        Me.dbtnAnnulla.TradIdToolTip = 0
        Me.dbtnAnnulla.UseVisualStyleBackColor = True
        'dbtnPulisci
        Me.dbtnPulisci.CaptureArrows = False
        Me.dbtnPulisci.Dock = System.Windows.Forms.DockStyle.Top
        Me.dbtnPulisci.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbtnPulisci.ForeColor = System.Drawing.Color.Blue
        Me.dbtnPulisci.Location = New System.Drawing.Point(0, 24)
        Me.dbtnPulisci.Name = "dbtnPulisci"
        Me.dbtnPulisci.Size = New System.Drawing.Size(199, 36)
        Me.dbtnPulisci.TabIndex = 21
        Me.dbtnPulisci.Text = "Pulisci"
        Me.dbtnPulisci.TradIdText = 0
        Me.dbtnPulisci.TradIdToolTip = 0
        Me.dbtnPulisci.UseVisualStyleBackColor = True
        'ElasticPanel2
        Me.ElasticPanel2.AutoSize = True
        Me.ElasticPanel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ElasticPanel2.BorderOnTop = False
        Me.ElasticPanel2.Controls.Add(Me.dbtnLineaGuida)
        Me.ElasticPanel2.Controls.Add(Me.dbtnCerchioGuida)
        Me.ElasticPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.ElasticPanel2.Expanded = True
        Me.ElasticPanel2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.ElasticPanel2.Location = New System.Drawing.Point(0, 323)
        Me.ElasticPanel2.MinimumSize = New System.Drawing.Size(20, 24)
        Me.ElasticPanel2.Name = "ElasticPanel2"
        Me.ElasticPanel2.Size = New System.Drawing.Size(199, 116)
        Me.ElasticPanel2.TabIndex = 2
        Me.ElasticPanel2.TabStop = True
        Me.ElasticPanel2.Text = "Elementi guida"
        Me.ElasticPanel2.TextAlignment = System.Drawing.StringAlignment.Near
        Me.ElasticPanel2.TextBackcolor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ElasticPanel2.TextBackcolor2 = System.Drawing.Color.RoyalBlue
        Me.ElasticPanel2.TextForecolor = System.Drawing.Color.White
        Me.ElasticPanel2.TextForecolorMouseDown = System.Drawing.Color.Gold
        Me.ElasticPanel2.TextLineAlignment = System.Drawing.StringAlignment.Center
        Me.ElasticPanel2.TextSelectedBackcolor = System.Drawing.Color.Blue
        Me.ElasticPanel2.TextSelectedBackcolor2 = System.Drawing.Color.Navy
        'dbtnLineaGuida
        Me.dbtnLineaGuida.CaptureArrows = False
        Me.dbtnLineaGuida.Dock = System.Windows.Forms.DockStyle.Top
        Me.dbtnLineaGuida.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbtnLineaGuida.ForeColor = System.Drawing.Color.Blue
        Me.dbtnLineaGuida.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.dbtnLineaGuida.ImageIndex = 1
        Me.dbtnLineaGuida.ImageList = Me.ImageList24
        Me.dbtnLineaGuida.Location = New System.Drawing.Point(0, 60)
        Me.dbtnLineaGuida.Name = "dbtnLineaGuida"
        Me.dbtnLineaGuida.Size = New System.Drawing.Size(199, 36)
        Me.dbtnLineaGuida.TabIndex = 19
        Me.dbtnLineaGuida.Text = "Linea guida"
        Me.dbtnLineaGuida.TradIdText = 0
        Me.dbtnLineaGuida.TradIdToolTip = 0
        Me.dbtnLineaGuida.UseVisualStyleBackColor = True
        'dbtnCerchioGuida
        Me.dbtnCerchioGuida.CaptureArrows = False
        Me.dbtnCerchioGuida.Dock = System.Windows.Forms.DockStyle.Top
        Me.dbtnCerchioGuida.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbtnCerchioGuida.ForeColor = System.Drawing.Color.Blue
        Me.dbtnCerchioGuida.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.dbtnCerchioGuida.ImageIndex = 0
        Me.dbtnCerchioGuida.ImageList = Me.ImageList24
        Me.dbtnCerchioGuida.Location = New System.Drawing.Point(0, 24)
        Me.dbtnCerchioGuida.Name = "dbtnCerchioGuida"
        Me.dbtnCerchioGuida.Size = New System.Drawing.Size(199, 36)
        Me.dbtnCerchioGuida.TabIndex = 18
        Me.dbtnCerchioGuida.Text = "Cerchio guida"
        Me.dbtnCerchioGuida.TradIdText = 0
        Me.dbtnCerchioGuida.TradIdToolTip = 0
        Me.dbtnCerchioGuida.UseVisualStyleBackColor = True
        'ElasticPanel1
        Me.ElasticPanel1.AutoSize = True
        Me.ElasticPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ElasticPanel1.BorderOnTop = False
        Me.ElasticPanel1.Controls.Add(Me.dbnAngolare)
        Me.ElasticPanel1.Controls.Add(Me.ZalsalinButtonHoVer)
        Me.ElasticPanel1.Controls.Add(Me.dbtnQuotaLineare)
        Me.ElasticPanel1.Controls.Add(Me.dbtnQuotaRiferimento)
        Me.ElasticPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ElasticPanel1.Expanded = True
        Me.ElasticPanel1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.ElasticPanel1.Location = New System.Drawing.Point(0, 135)
        Me.ElasticPanel1.MinimumSize = New System.Drawing.Size(20, 24)
        Me.ElasticPanel1.Name = "ElasticPanel1"
        Me.ElasticPanel1.Size = New System.Drawing.Size(199, 188)
        Me.ElasticPanel1.TabIndex = 1
        Me.ElasticPanel1.TabStop = True
        Me.ElasticPanel1.Text = "Quote"
        Me.ElasticPanel1.TextAlignment = System.Drawing.StringAlignment.Near
        Me.ElasticPanel1.TextBackcolor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ElasticPanel1.TextBackcolor2 = System.Drawing.Color.RoyalBlue
        Me.ElasticPanel1.TextForecolor = System.Drawing.Color.White
        Me.ElasticPanel1.TextForecolorMouseDown = System.Drawing.Color.Gold
        Me.ElasticPanel1.TextLineAlignment = System.Drawing.StringAlignment.Center
        Me.ElasticPanel1.TextSelectedBackcolor = System.Drawing.Color.Blue
        Me.ElasticPanel1.TextSelectedBackcolor2 = System.Drawing.Color.Navy
        'dbnAngolare
        Me.dbnAngolare.CaptureArrows = False
        Me.dbnAngolare.Dock = System.Windows.Forms.DockStyle.Top
        Me.dbnAngolare.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbnAngolare.ForeColor = System.Drawing.Color.Blue
        Me.dbnAngolare.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.dbnAngolare.ImageIndex = 9
        Me.dbnAngolare.ImageList = Me.ImageList24
        Me.dbnAngolare.Location = New System.Drawing.Point(0, 132)
        Me.dbnAngolare.Name = "dbnAngolare"
        Me.dbnAngolare.Size = New System.Drawing.Size(199, 36)
        Me.dbnAngolare.TabIndex = 26
        Me.dbnAngolare.Text = "Quota Angolare"
        Me.dbnAngolare.TradIdText = 0
        Me.dbnAngolare.TradIdToolTip = 0
        Me.dbnAngolare.UseVisualStyleBackColor = True
        'ZalsalinButtonHoVer
        Me.ZalsalinButtonHoVer.CaptureArrows = False
        Me.ZalsalinButtonHoVer.Dock = System.Windows.Forms.DockStyle.Top
        Me.ZalsalinButtonHoVer.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButtonHoVer.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButtonHoVer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ZalsalinButtonHoVer.ImageIndex = 3
        Me.ZalsalinButtonHoVer.ImageList = Me.ImageList24
        Me.ZalsalinButtonHoVer.Location = New System.Drawing.Point(0, 96)
        Me.ZalsalinButtonHoVer.Name = "ZalsalinButtonHoVer"
        Me.ZalsalinButtonHoVer.Size = New System.Drawing.Size(199, 36)
        Me.ZalsalinButtonHoVer.TabIndex = 27
        Me.ZalsalinButtonHoVer.Text = "Quota Lineare Or./Vert."
        Me.ZalsalinButtonHoVer.TradIdText = 0
        Me.ZalsalinButtonHoVer.TradIdToolTip = 0
        Me.ZalsalinButtonHoVer.UseVisualStyleBackColor = True
        'dbtnQuotaLineare
        Me.dbtnQuotaLineare.CaptureArrows = False
        Me.dbtnQuotaLineare.Dock = System.Windows.Forms.DockStyle.Top
        Me.dbtnQuotaLineare.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbtnQuotaLineare.ForeColor = System.Drawing.Color.Blue
        Me.dbtnQuotaLineare.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.dbtnQuotaLineare.ImageIndex = 3
        Me.dbtnQuotaLineare.ImageList = Me.ImageList24
        Me.dbtnQuotaLineare.Location = New System.Drawing.Point(0, 60)
        Me.dbtnQuotaLineare.Name = "dbtnQuotaLineare"
        Me.dbtnQuotaLineare.Size = New System.Drawing.Size(199, 36)
        Me.dbtnQuotaLineare.TabIndex = 15
        Me.dbtnQuotaLineare.Text = "Quota Lineare Allineata"
        Me.dbtnQuotaLineare.TradIdText = 0
        Me.dbtnQuotaLineare.TradIdToolTip = 0
        Me.dbtnQuotaLineare.UseVisualStyleBackColor = True
        'dbtnQuotaRiferimento
        Me.dbtnQuotaRiferimento.CaptureArrows = False
        Me.dbtnQuotaRiferimento.Dock = System.Windows.Forms.DockStyle.Top
        Me.dbtnQuotaRiferimento.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbtnQuotaRiferimento.ForeColor = System.Drawing.Color.Blue
        Me.dbtnQuotaRiferimento.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.dbtnQuotaRiferimento.ImageIndex = 4
        Me.dbtnQuotaRiferimento.ImageList = Me.ImageList24
        Me.dbtnQuotaRiferimento.Location = New System.Drawing.Point(0, 24)
        Me.dbtnQuotaRiferimento.Name = "dbtnQuotaRiferimento"
        Me.dbtnQuotaRiferimento.Size = New System.Drawing.Size(199, 36)
        Me.dbtnQuotaRiferimento.TabIndex = 14
        Me.dbtnQuotaRiferimento.Text = "Quota Riferimento"
        Me.dbtnQuotaRiferimento.TradIdText = 0
        Me.dbtnQuotaRiferimento.TradIdToolTip = 0
        Me.dbtnQuotaRiferimento.UseVisualStyleBackColor = True
        'ElasticPanelElementi
        Me.ElasticPanelElementi.AutoSize = True
        Me.ElasticPanelElementi.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ElasticPanelElementi.BorderOnTop = False
        Me.ElasticPanelElementi.Controls.Add(Me.ZalsalinButtonComp)
        Me.ElasticPanelElementi.Controls.Add(Me.ZalsalinButtonOrigine)
        Me.ElasticPanelElementi.Controls.Add(Me.dbtnSagoma)
        Me.ElasticPanelElementi.Controls.Add(Me.dbtnPunto)
        Me.ElasticPanelElementi.Dock = System.Windows.Forms.DockStyle.Top
        Me.ElasticPanelElementi.Expanded = True
        Me.ElasticPanelElementi.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.ElasticPanelElementi.Location = New System.Drawing.Point(0, 0)
        Me.ElasticPanelElementi.MinimumSize = New System.Drawing.Size(20, 24)
        Me.ElasticPanelElementi.Name = "ElasticPanelElementi"
        Me.ElasticPanelElementi.Size = New System.Drawing.Size(199, 135)
        Me.ElasticPanelElementi.TabIndex = 0
        Me.ElasticPanelElementi.TabStop = True
        Me.ElasticPanelElementi.Text = "Elementi"
        Me.ElasticPanelElementi.TextAlignment = System.Drawing.StringAlignment.Near
        Me.ElasticPanelElementi.TextBackcolor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ElasticPanelElementi.TextBackcolor2 = System.Drawing.Color.RoyalBlue
        Me.ElasticPanelElementi.TextForecolor = System.Drawing.Color.White
        Me.ElasticPanelElementi.TextForecolorMouseDown = System.Drawing.Color.Gold
        Me.ElasticPanelElementi.TextLineAlignment = System.Drawing.StringAlignment.Center
        Me.ElasticPanelElementi.TextSelectedBackcolor = System.Drawing.Color.Blue
        Me.ElasticPanelElementi.TextSelectedBackcolor2 = System.Drawing.Color.Navy
        'ZalsalinButtonComp
        Me.ZalsalinButtonComp.CaptureArrows = False
        Me.ZalsalinButtonComp.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButtonComp.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButtonComp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ZalsalinButtonComp.ImageIndex = 10
        Me.ZalsalinButtonComp.ImageList = Me.ImageList24
        Me.ZalsalinButtonComp.Location = New System.Drawing.Point(3, 96)
        Me.ZalsalinButtonComp.Name = "ZalsalinButtonComp"
        Me.ZalsalinButtonComp.Size = New System.Drawing.Size(108, 36)
        Me.ZalsalinButtonComp.TabIndex = 29
        Me.ZalsalinButtonComp.Text = "Punto Rif."
        Me.ZalsalinButtonComp.TradIdText = 0
        Me.ZalsalinButtonComp.TradIdToolTip = 0
        Me.ZalsalinButtonComp.UseVisualStyleBackColor = True
        Me.ZalsalinButtonComp.Visible = False
        'ZalsalinButtonOrigine
        Me.ZalsalinButtonOrigine.CaptureArrows = False
        Me.ZalsalinButtonOrigine.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButtonOrigine.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButtonOrigine.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ZalsalinButtonOrigine.ImageIndex = 10
        Me.ZalsalinButtonOrigine.ImageList = Me.ImageList24
        Me.ZalsalinButtonOrigine.Location = New System.Drawing.Point(108, 96)
        Me.ZalsalinButtonOrigine.Name = "ZalsalinButtonOrigine"
        Me.ZalsalinButtonOrigine.Size = New System.Drawing.Size(91, 36)
        Me.ZalsalinButtonOrigine.TabIndex = 28
        Me.ZalsalinButtonOrigine.Text = "Punto Origine"
        Me.ZalsalinButtonOrigine.TradIdText = 0
        Me.ZalsalinButtonOrigine.TradIdToolTip = 0
        Me.ZalsalinButtonOrigine.UseVisualStyleBackColor = True
        Me.ZalsalinButtonOrigine.Visible = False
        'dbtnSagoma
        Me.dbtnSagoma.CaptureArrows = False
        Me.dbtnSagoma.Dock = System.Windows.Forms.DockStyle.Top
        Me.dbtnSagoma.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbtnSagoma.ForeColor = System.Drawing.Color.Blue
        Me.dbtnSagoma.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.dbtnSagoma.ImageIndex = 5
        Me.dbtnSagoma.ImageList = Me.ImageList24
        Me.dbtnSagoma.Location = New System.Drawing.Point(0, 60)
        Me.dbtnSagoma.Name = "dbtnSagoma"
        Me.dbtnSagoma.Size = New System.Drawing.Size(199, 36)
        Me.dbtnSagoma.TabIndex = 12
        Me.dbtnSagoma.Text = "Sagoma"
        Me.dbtnSagoma.TradIdText = 0
        Me.dbtnSagoma.TradIdToolTip = 0
        Me.dbtnSagoma.UseVisualStyleBackColor = True
        'dbtnPunto
        Me.dbtnPunto.CaptureArrows = False
        Me.dbtnPunto.Dock = System.Windows.Forms.DockStyle.Top
        Me.dbtnPunto.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbtnPunto.ForeColor = System.Drawing.Color.Blue
        Me.dbtnPunto.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.dbtnPunto.ImageIndex = 10
        Me.dbtnPunto.ImageList = Me.ImageList24
        Me.dbtnPunto.Location = New System.Drawing.Point(0, 24)
        Me.dbtnPunto.Name = "dbtnPunto"
        Me.dbtnPunto.Size = New System.Drawing.Size(199, 36)
        Me.dbtnPunto.TabIndex = 27
        Me.dbtnPunto.Text = "Punto Riferimento"
        Me.dbtnPunto.TradIdText = 0
        Me.dbtnPunto.TradIdToolTip = 0
        Me.dbtnPunto.UseVisualStyleBackColor = True
        'SplitContainer1
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(199, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        'SplitContainer1.Panel1
        Me.SplitContainer1.Panel1.Controls.Add(Me.CadPanel)
        'SplitContainer1.Panel2
        Me.SplitContainer1.Panel2.Controls.Add(Me.ZalsalinTabControlTools)
        Me.SplitContainer1.Size = New System.Drawing.Size(809, 874)
        Me.SplitContainer1.SplitterDistance = 501
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 2
        'CadPanel
        Me.CadPanel.BackColor = System.Drawing.Color.White
        StdContextMenuManager1.enabled = True
        StdContextMenuManager1.exportScriptEnabled = False
        Me.CadPanel.ContextMenuManager = StdContextMenuManager1
        Me.CadPanel.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.CadPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CadPanel.EnabledEditElement = False
        Me.CadPanel.ExportScriptEnabled = False
        Me.CadPanel.Location = New System.Drawing.Point(0, 0)
        Me.CadPanel.Name = "CadPanel"
        Me.CadPanel.ShowMenuPointText = False
        Me.CadPanel.Size = New System.Drawing.Size(501, 874)
        Me.CadPanel.TabIndex = 0
        Me.CadPanel.TabStop = True
        'ZalsalinTabControlTools
        Me.ZalsalinTabControlTools.Controls.Add(Me.tbpLayers)
        Me.ZalsalinTabControlTools.Controls.Add(Me.tbpProperties)
        Me.ZalsalinTabControlTools.Controls.Add(Me.tbpPreconfigurati)
        Me.ZalsalinTabControlTools.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ZalsalinTabControlTools.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinTabControlTools.ItemSize = New System.Drawing.Size(80, 24)
        Me.ZalsalinTabControlTools.Location = New System.Drawing.Point(0, 0)
        Me.ZalsalinTabControlTools.Name = "ZalsalinTabControlTools"
        Me.ZalsalinTabControlTools.SelectedIndex = 0
        Me.ZalsalinTabControlTools.Size = New System.Drawing.Size(303, 874)
        Me.ZalsalinTabControlTools.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.ZalsalinTabControlTools.TabDrawMode = TorvoVex.ZALSALINTabControl.TabControlDrawModes.FlatRectTab
        Me.ZalsalinTabControlTools.TabIndex = 3
        Me.ZalsalinTabControlTools.TabPageBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ZalsalinTabControlTools.TabPageBorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ZalsalinTabControlTools.TabPageForeColor = System.Drawing.Color.White
        Me.ZalsalinTabControlTools.TabPageSelectedBackColor = System.Drawing.Color.Blue
        Me.ZalsalinTabControlTools.TabPageSelectedForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.ZalsalinTabControlTools.TradIdText = 0
        Me.ZalsalinTabControlTools.TradIdToolTip = 0
        'tbpLayers
        Me.tbpLayers.Controls.Add(Me.SplitContainer2)
        Me.tbpLayers.Location = New System.Drawing.Point(4, 28)
        Me.tbpLayers.Name = "tbpLayers"
        Me.tbpLayers.Size = New System.Drawing.Size(295, 842)
        Me.tbpLayers.TabIndex = 0
        Me.tbpLayers.Text = "Layers"
        Me.tbpLayers.UseVisualStyleBackColor = True
        'SplitContainer2
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        'SplitContainer2.Panel1
        Me.SplitContainer2.Panel1.Controls.Add(Me.lstLayers)
        'SplitContainer2.Panel2
        Me.SplitContainer2.Panel2.Controls.Add(Me.lstElements)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer2.Size = New System.Drawing.Size(295, 842)
        Me.SplitContainer2.SplitterDistance = 190
        Me.SplitContainer2.TabIndex = 2
        'lstLayers
        Me.lstLayers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstLayers.ContextMenuStrip = Me.ContextMenuStripLayer
        Me.lstLayers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstLayers.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstLayers.FormattingEnabled = True
        Me.lstLayers.ItemHeight = 20
        Me.lstLayers.Location = New System.Drawing.Point(0, 0)
        Me.lstLayers.Name = "lstLayers"
        Me.lstLayers.Size = New System.Drawing.Size(295, 190)
        Me.lstLayers.TabIndex = 2
        'ContextMenuStripLayer
        Me.ContextMenuStripLayer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PulisciLayerToolStripMenuItem, Me.SbloccaBloccaToolStripMenuItem, Me.ToolStripSeparator7, Me.AggiungiLayerToolStripMenuItem, Me.EliminaLayerToolStripMenuItem})
        Me.ContextMenuStripLayer.Name = "ContextMenuStripLayer"
        Me.ContextMenuStripLayer.Size = New System.Drawing.Size(156, 98)
        'PulisciLayerToolStripMenuItem
        Me.PulisciLayerToolStripMenuItem.Name = "PulisciLayerToolStripMenuItem"
        Me.PulisciLayerToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.PulisciLayerToolStripMenuItem.Text = "Pulisci layer"
        'SbloccaBloccaToolStripMenuItem
        Me.SbloccaBloccaToolStripMenuItem.Name = "SbloccaBloccaToolStripMenuItem"
        Me.SbloccaBloccaToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.SbloccaBloccaToolStripMenuItem.Text = "Sblocca/Blocca"
        'ToolStripSeparator7
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(152, 6)
        'AggiungiLayerToolStripMenuItem
        Me.AggiungiLayerToolStripMenuItem.Name = "AggiungiLayerToolStripMenuItem"
        Me.AggiungiLayerToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.AggiungiLayerToolStripMenuItem.Text = "Aggiungi Layer"
        'EliminaLayerToolStripMenuItem
        Me.EliminaLayerToolStripMenuItem.Name = "EliminaLayerToolStripMenuItem"
        Me.EliminaLayerToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.EliminaLayerToolStripMenuItem.Text = "Elimina Layer"
        'lstElements
        Me.lstElements.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstElements.ContextMenuStrip = Me.ContextMenuStripElements
        Me.lstElements.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstElements.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstElements.FormattingEnabled = True
        Me.lstElements.ItemHeight = 20
        Me.lstElements.Location = New System.Drawing.Point(0, 17)
        Me.lstElements.Name = "lstElements"
        Me.lstElements.Size = New System.Drawing.Size(295, 631)
        Me.lstElements.TabIndex = 1
        'ContextMenuStripElements
        Me.ContextMenuStripElements.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CambiaLayerToolStripMenuItem, Me.BloccaSbloccaToolStripMenuItem})
        Me.ContextMenuStripElements.Name = "ContextMenuStripElements"
        Me.ContextMenuStripElements.Size = New System.Drawing.Size(156, 48)
        'CambiaLayerToolStripMenuItem
        Me.CambiaLayerToolStripMenuItem.Name = "CambiaLayerToolStripMenuItem"
        Me.CambiaLayerToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.CambiaLayerToolStripMenuItem.Text = "Cambia Layer..."
        'BloccaSbloccaToolStripMenuItem
        Me.BloccaSbloccaToolStripMenuItem.Name = "BloccaSbloccaToolStripMenuItem"
        Me.BloccaSbloccaToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.BloccaSbloccaToolStripMenuItem.Text = "Blocca/Sblocca"
        'Label1
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(295, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Elementi layer"
        'tbpProperties
        Me.tbpProperties.Controls.Add(Me.PropertyGridObject)
        Me.tbpProperties.Location = New System.Drawing.Point(4, 28)
        Me.tbpProperties.Name = "tbpProperties"
        Me.tbpProperties.Size = New System.Drawing.Size(294, 842)
        Me.tbpProperties.TabIndex = 1
        Me.tbpProperties.Text = "Proprietà"
        Me.tbpProperties.UseVisualStyleBackColor = True
        'PropertyGridObject
        Me.PropertyGridObject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGridObject.HelpVisible = False
        Me.PropertyGridObject.LineColor = System.Drawing.SystemColors.Highlight
        Me.PropertyGridObject.Location = New System.Drawing.Point(0, 0)
        Me.PropertyGridObject.Name = "PropertyGridObject"
        Me.PropertyGridObject.Size = New System.Drawing.Size(294, 842)
        Me.PropertyGridObject.TabIndex = 0
        Me.PropertyGridObject.ToolbarVisible = False
        'tbpPreconfigurati
        Me.tbpPreconfigurati.Controls.Add(Me.SplitContainer3)
        Me.tbpPreconfigurati.Location = New System.Drawing.Point(4, 28)
        Me.tbpPreconfigurati.Name = "tbpPreconfigurati"
        Me.tbpPreconfigurati.Size = New System.Drawing.Size(295, 842)
        Me.tbpPreconfigurati.TabIndex = 2
        Me.tbpPreconfigurati.Text = "Preconf."
        Me.tbpPreconfigurati.UseVisualStyleBackColor = True
        'SplitContainer3
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        'SplitContainer3.Panel1
        Me.SplitContainer3.Panel1.Controls.Add(Me.lstViewPreconf)
        'SplitContainer3.Panel2
        Me.SplitContainer3.Panel2.Controls.Add(Me.PropertyGridScript)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer3.Size = New System.Drawing.Size(295, 842)
        Me.SplitContainer3.SplitterDistance = 375
        Me.SplitContainer3.TabIndex = 0
        'lstViewPreconf
        Me.lstViewPreconf.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstViewPreconf.ContextMenuStrip = Me.ContextMenuStripScript
        Me.lstViewPreconf.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstViewPreconf.LargeImageList = Me.ImageList24
        Me.lstViewPreconf.Location = New System.Drawing.Point(0, 0)
        Me.lstViewPreconf.MultiSelect = False
        Me.lstViewPreconf.Name = "lstViewPreconf"
        Me.lstViewPreconf.Size = New System.Drawing.Size(295, 375)
        Me.lstViewPreconf.SmallImageList = Me.ImageList24
        Me.lstViewPreconf.TabIndex = 0
        Me.lstViewPreconf.UseCompatibleStateImageBehavior = False
        'ContextMenuStripScript
        Me.ContextMenuStripScript.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ModificaToolStripMenuItem, Me.CancellaToolStripMenuItem})
        Me.ContextMenuStripScript.Name = "ContextMenuStripScript"
        Me.ContextMenuStripScript.Size = New System.Drawing.Size(122, 48)
        'ModificaToolStripMenuItem
        Me.ModificaToolStripMenuItem.Name = "ModificaToolStripMenuItem"
        Me.ModificaToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.ModificaToolStripMenuItem.Text = "Modifica"
        'CancellaToolStripMenuItem
        Me.CancellaToolStripMenuItem.Name = "CancellaToolStripMenuItem"
        Me.CancellaToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.CancellaToolStripMenuItem.Text = "Cancella"
        'PropertyGridScript
        Me.PropertyGridScript.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGridScript.HelpVisible = False
        Me.PropertyGridScript.LineColor = System.Drawing.SystemColors.Highlight
        Me.PropertyGridScript.Location = New System.Drawing.Point(0, 0)
        Me.PropertyGridScript.Name = "PropertyGridScript"
        Me.PropertyGridScript.Size = New System.Drawing.Size(295, 406)
        Me.PropertyGridScript.TabIndex = 1
        Me.PropertyGridScript.ToolbarVisible = False
        'Panel1
        Me.Panel1.Controls.Add(Me.dbtnCrea)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 406)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(295, 57)
        Me.Panel1.TabIndex = 0
        'dbtnCrea
        Me.dbtnCrea.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dbtnCrea.CaptureArrows = False
        Me.dbtnCrea.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbtnCrea.ForeColor = System.Drawing.Color.Blue
        Me.dbtnCrea.Location = New System.Drawing.Point(3, 8)
        Me.dbtnCrea.Name = "dbtnCrea"
        Me.dbtnCrea.Size = New System.Drawing.Size(284, 31)
        Me.dbtnCrea.TabIndex = 22
        Me.dbtnCrea.Text = "Crea predefinita"
        Me.dbtnCrea.TradIdText = 0
        Me.dbtnCrea.TradIdToolTip = 0
        Me.dbtnCrea.UseVisualStyleBackColor = True
        'FrmCad
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 874)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.pnlTools)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmCad"
        Me.Text = "Cad Versione dimostrativa"
        Me.pnlTools.ResumeLayout(False)
        Me.pnlTools.PerformLayout()
        Me.ElasticPanel3.ResumeLayout(False)
        Me.ElasticPanel2.ResumeLayout(False)
        Me.ElasticPanel1.ResumeLayout(False)
        Me.ElasticPanelElementi.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ZalsalinTabControlTools.ResumeLayout(False)
        Me.tbpLayers.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.ContextMenuStripLayer.ResumeLayout(False)
        Me.ContextMenuStripElements.ResumeLayout(False)
        Me.tbpProperties.ResumeLayout(False)
        Me.tbpPreconfigurati.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.ContextMenuStripScript.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CadPanel As RenteZa.CadPanel
    Friend WithEvents pnlTools As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PropertyGridObject As System.Windows.Forms.PropertyGrid
    Friend WithEvents lstElements As System.Windows.Forms.ListBox
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents dbtnSagoma As TorvoVex.ZalsalinButton
    Friend WithEvents ZalsalinTabControlTools As TorvoVex.ZALSALINTabControl
    Friend WithEvents tbpLayers As System.Windows.Forms.TabPage
    Friend WithEvents lstLayers As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbpProperties As System.Windows.Forms.TabPage
    Friend WithEvents dbtnQuotaLineare As TorvoVex.ZalsalinButton
    Friend WithEvents dbtnQuotaRiferimento As TorvoVex.ZalsalinButton
    Friend WithEvents dbtnLineaGuida As TorvoVex.ZalsalinButton
    Friend WithEvents dbtnCerchioGuida As TorvoVex.ZalsalinButton
    Friend WithEvents dbtnPulisci As TorvoVex.ZalsalinButton
    Friend WithEvents dbtnRipeti As TorvoVex.ZalsalinButton
    Friend WithEvents dbtnAnnulla As TorvoVex.ZalsalinButton
    Friend WithEvents dbtnCentra As TorvoVex.ZalsalinButton
    Friend WithEvents ContextMenuStripLayer As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PulisciLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList24 As System.Windows.Forms.ImageList
    Friend WithEvents dbnAngolare As TorvoVex.ZalsalinButton
    Friend WithEvents dbtnPunto As TorvoVex.ZalsalinButton
    Friend WithEvents dbtnRuotaAnti As TorvoVex.ZalsalinButton
    Friend WithEvents SbloccaBloccaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AggiungiLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripElements As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CambiaLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbpPreconfigurati As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents lstViewPreconf As System.Windows.Forms.ListView
    Friend WithEvents PropertyGridScript As System.Windows.Forms.PropertyGrid
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents dbtnCrea As TorvoVex.ZalsalinButton
    Friend WithEvents ContextMenuStripScript As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ModificaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ElasticPanelElementi As TorvoVex.ElasticPanel
    Friend WithEvents ElasticPanel3 As TorvoVex.ElasticPanel
    Friend WithEvents ElasticPanel2 As TorvoVex.ElasticPanel
    Friend WithEvents ElasticPanel1 As TorvoVex.ElasticPanel
    Friend WithEvents ZalsalinButtonHoVer As TorvoVex.ZalsalinButton
    Friend WithEvents dbtnSottrai As TorvoVex.ZalsalinButton
    Friend WithEvents btnUnion As TorvoVex.ZalsalinButton
    Friend WithEvents BloccaSbloccaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CancellaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZalsalinButtonComp As TorvoVex.ZalsalinButton
    Friend WithEvents ZalsalinButtonOrigine As TorvoVex.ZalsalinButton
    Friend WithEvents ZalsalinButtonZoom As TorvoVex.ZalsalinButton
End Class
