Imports TorvoVex

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCad2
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
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCad2))
        Me.ToolStripMain = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonNew = New System.Windows.Forms.ToolStripButton()
        Me.ApriToolStripButton = New System.Windows.Forms.ToolStripDropDownButton()
        Me.SagomeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DxfToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImagineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalvaToolStripButton = New System.Windows.Forms.ToolStripDropDownButton()
        Me.SagomaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SagomaComeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.TextToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextSulClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.DxfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigurazioneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EsportaDxfDagomaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButtonStampa = New System.Windows.Forms.ToolStripDropDownButton()
        Me.PreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StampaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.StampaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonInquadra = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonCentra = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonZoompiu = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonZoommeno = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonUndo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRedo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonBool = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonSettings = New System.Windows.Forms.ToolStripDropDownButton()
        Me.AsseGuidaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrigineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrigliaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SnapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.InvertiAsseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnNota = New TorvoVex.ZalsalinButton()
        Me.dbnRaggio = New TorvoVex.ZalsalinButton()
        Me.dbtnQuotaRiferimento = New TorvoVex.ZalsalinButton()
        Me.dbnAngolare = New TorvoVex.ZalsalinButton()
        Me.dbtnQuotaLineare = New TorvoVex.ZalsalinButton()
        Me.ZalsalinButtonHoVer = New TorvoVex.ZalsalinButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnLineaGuida = New TorvoVex.ZalsalinButton()
        Me.btnCerchioGuida = New TorvoVex.ZalsalinButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnRectSmuss = New TorvoVex.ZalsalinButton()
        Me.ZalsalinButton1 = New TorvoVex.ZalsalinButton()
        Me.btnRettangolo = New TorvoVex.ZalsalinButton()
        Me.btnLavorazioni = New TorvoVex.ZalsalinButton()
        Me.btnSagoma = New TorvoVex.ZalsalinButton()
        Me.btnPoligono = New TorvoVex.ZalsalinButton()
        Me.btnPunto = New TorvoVex.ZalsalinButton()
        Me.btnCerchio = New TorvoVex.ZalsalinButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.ContextMenuStripCad = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.NoteEditor1 = New RenteZa.NoteEditor()
        Me.ImageEditor = New RenteZa.ImageEditor()
        Me.GCircleEditor1 = New RenteZa.GCircleEditor()
        Me.GlineEditor1 = New RenteZa.GlineEditor()
        Me.QuotaEditor1 = New RenteZa.QuotaEditor()
        Me.SagomaEditor1 = New RenteZa.SagomaEditor()
        Me.GenericEditor1 = New RenteZa.GenericEditor()
        Me.FormStyler1 = New FormStyler()
        Me.ToolStripMain.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripMain
        '
        Me.ToolStripMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNew, Me.ApriToolStripButton, Me.SalvaToolStripButton, Me.ToolStripButtonStampa, Me.ToolStripSeparator8, Me.ToolStripButtonInquadra, Me.ToolStripButtonCentra, Me.ToolStripButtonZoompiu, Me.ToolStripButtonZoommeno, Me.ToolStripSeparator7, Me.ToolStripButtonUndo, Me.ToolStripButtonRedo, Me.ToolStripSeparator6, Me.ToolStripButtonBool, Me.ToolStripSeparator5, Me.ToolStripButtonSettings, Me.ToolStripLabel1})
        Me.ToolStripMain.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripMain.Name = "ToolStripMain"
        Me.ToolStripMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStripMain.Size = New System.Drawing.Size(751, 31)
        Me.ToolStripMain.TabIndex = 0
        Me.ToolStripMain.Text = "ToolStripMain"
        '
        'ToolStripButtonNew
        '
        Me.ToolStripButtonNew.Image = My.Resources.Resources.nuovo
        Me.ToolStripButtonNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNew.Name = "ToolStripButtonNew"
        Me.ToolStripButtonNew.Size = New System.Drawing.Size(71, 28)
        Me.ToolStripButtonNew.Text = "Nuovo"
        '
        'ApriToolStripButton
        '
        Me.ApriToolStripButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SagomeToolStripMenuItem, Me.TextToolStripMenuItem, Me.DxfToolStripMenuItem1, Me.ImagineToolStripMenuItem})
        Me.ApriToolStripButton.Image = My.Resources.Resources.apri
        Me.ApriToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ApriToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ApriToolStripButton.Name = "ApriToolStripButton"
        Me.ApriToolStripButton.Size = New System.Drawing.Size(66, 28)
        Me.ApriToolStripButton.Text = "Apri"
        '
        'SagomeToolStripMenuItem
        '
        Me.SagomeToolStripMenuItem.Name = "SagomeToolStripMenuItem"
        Me.SagomeToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.SagomeToolStripMenuItem.Text = "Sagome"
        '
        'TextToolStripMenuItem
        '
        Me.TextToolStripMenuItem.Name = "TextToolStripMenuItem"
        Me.TextToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.TextToolStripMenuItem.Text = "eSag"
        '
        'DxfToolStripMenuItem1
        '
        Me.DxfToolStripMenuItem1.Name = "DxfToolStripMenuItem1"
        Me.DxfToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.DxfToolStripMenuItem1.Text = "Import Dxf"
        '
        'ImagineToolStripMenuItem
        '
        Me.ImagineToolStripMenuItem.Name = "ImagineToolStripMenuItem"
        Me.ImagineToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ImagineToolStripMenuItem.Text = "Immagine di sfondo"
        '
        'SalvaToolStripButton
        '
        Me.SalvaToolStripButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SagomaToolStripMenuItem, Me.SagomaComeToolStripMenuItem, Me.ToolStripSeparator11, Me.TextToolStripMenuItem1, Me.TextSulClipboardToolStripMenuItem, Me.ToolStripSeparator12, Me.DxfToolStripMenuItem, Me.ConfigurazioneToolStripMenuItem, Me.EmfToolStripMenuItem, Me.EsportaDxfDagomaToolStripMenuItem})
        Me.SalvaToolStripButton.Image = My.Resources.Resources.salva
        Me.SalvaToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SalvaToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SalvaToolStripButton.Name = "SalvaToolStripButton"
        Me.SalvaToolStripButton.Size = New System.Drawing.Size(71, 28)
        Me.SalvaToolStripButton.Text = "Salva"
        '
        'SagomaToolStripMenuItem
        '
        Me.SagomaToolStripMenuItem.Name = "SagomaToolStripMenuItem"
        Me.SagomaToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.SagomaToolStripMenuItem.Text = "Sagoma"
        '
        'SagomaComeToolStripMenuItem
        '
        Me.SagomaComeToolStripMenuItem.Name = "SagomaComeToolStripMenuItem"
        Me.SagomaComeToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.SagomaComeToolStripMenuItem.Text = "Sagoma come..."
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(180, 6)
        '
        'TextToolStripMenuItem1
        '
        Me.TextToolStripMenuItem1.Name = "TextToolStripMenuItem1"
        Me.TextToolStripMenuItem1.Size = New System.Drawing.Size(183, 22)
        Me.TextToolStripMenuItem1.Text = "eSag su file..."
        '
        'TextSulClipboardToolStripMenuItem
        '
        Me.TextSulClipboardToolStripMenuItem.Name = "TextSulClipboardToolStripMenuItem"
        Me.TextSulClipboardToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.TextSulClipboardToolStripMenuItem.Text = "eSag sul Clipboard"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(180, 6)
        '
        'DxfToolStripMenuItem
        '
        Me.DxfToolStripMenuItem.Name = "DxfToolStripMenuItem"
        Me.DxfToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.DxfToolStripMenuItem.Text = "Esporta in Dxf..."
        '
        'ConfigurazioneToolStripMenuItem
        '
        Me.ConfigurazioneToolStripMenuItem.Name = "ConfigurazioneToolStripMenuItem"
        Me.ConfigurazioneToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ConfigurazioneToolStripMenuItem.Text = "Lavorazioni..."
        '
        'EmfToolStripMenuItem
        '
        Me.EmfToolStripMenuItem.Name = "EmfToolStripMenuItem"
        Me.EmfToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.EmfToolStripMenuItem.Text = "Genera in Emf..."
        '
        'EsportaDxfDagomaToolStripMenuItem
        '
        Me.EsportaDxfDagomaToolStripMenuItem.Name = "EsportaDxfDagomaToolStripMenuItem"
        Me.EsportaDxfDagomaToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.EsportaDxfDagomaToolStripMenuItem.Text = "Esporta Dxf in eSag..."
        '
        'ToolStripButtonStampa
        '
        Me.ToolStripButtonStampa.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PreviewToolStripMenuItem, Me.StampaToolStripMenuItem, Me.ToolStripSeparator9, Me.StampaToolStripMenuItem1})
        Me.ToolStripButtonStampa.Image = My.Resources.Resources.stampa
        Me.ToolStripButtonStampa.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonStampa.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonStampa.Name = "ToolStripButtonStampa"
        Me.ToolStripButtonStampa.Size = New System.Drawing.Size(84, 28)
        Me.ToolStripButtonStampa.Text = "Stampa"
        '
        'PreviewToolStripMenuItem
        '
        Me.PreviewToolStripMenuItem.Name = "PreviewToolStripMenuItem"
        Me.PreviewToolStripMenuItem.Size = New System.Drawing.Size(123, 22)
        Me.PreviewToolStripMenuItem.Text = "Preview"
        '
        'StampaToolStripMenuItem
        '
        Me.StampaToolStripMenuItem.Name = "StampaToolStripMenuItem"
        Me.StampaToolStripMenuItem.Size = New System.Drawing.Size(123, 22)
        Me.StampaToolStripMenuItem.Text = "Stampa..."
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(120, 6)
        '
        'StampaToolStripMenuItem1
        '
        Me.StampaToolStripMenuItem1.Name = "StampaToolStripMenuItem1"
        Me.StampaToolStripMenuItem1.Size = New System.Drawing.Size(123, 22)
        Me.StampaToolStripMenuItem1.Text = "Stampa"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripButtonInquadra
        '
        Me.ToolStripButtonInquadra.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonInquadra.Image = My.Resources.Resources.adattaSchermo
        Me.ToolStripButtonInquadra.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonInquadra.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonInquadra.Name = "ToolStripButtonInquadra"
        Me.ToolStripButtonInquadra.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButtonInquadra.Text = "Inquadra tutto"
        '
        'ToolStripButtonCentra
        '
        Me.ToolStripButtonCentra.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonCentra.Image = My.Resources.Resources.zoomAll
        Me.ToolStripButtonCentra.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonCentra.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonCentra.Name = "ToolStripButtonCentra"
        Me.ToolStripButtonCentra.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButtonCentra.Text = "Zoom finestra"
        '
        'ToolStripButtonZoompiu
        '
        Me.ToolStripButtonZoompiu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonZoompiu.Image = CType(resources.GetObject("ToolStripButtonZoompiu.Image"), System.Drawing.Image)
        Me.ToolStripButtonZoompiu.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonZoompiu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonZoompiu.Name = "ToolStripButtonZoompiu"
        Me.ToolStripButtonZoompiu.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButtonZoompiu.Text = "Zoom -"
        '
        'ToolStripButtonZoommeno
        '
        Me.ToolStripButtonZoommeno.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonZoommeno.Image = My.Resources.Resources.zoomMeno
        Me.ToolStripButtonZoommeno.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonZoommeno.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonZoommeno.Name = "ToolStripButtonZoommeno"
        Me.ToolStripButtonZoommeno.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButtonZoommeno.Text = "Zoom +"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripButtonUndo
        '
        Me.ToolStripButtonUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonUndo.Image = My.Resources.Resources.annulla
        Me.ToolStripButtonUndo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonUndo.Name = "ToolStripButtonUndo"
        Me.ToolStripButtonUndo.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButtonUndo.Text = "Annulla"
        '
        'ToolStripButtonRedo
        '
        Me.ToolStripButtonRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonRedo.Image = My.Resources.Resources.ripristina
        Me.ToolStripButtonRedo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRedo.Name = "ToolStripButtonRedo"
        Me.ToolStripButtonRedo.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButtonRedo.Text = "Ripeti"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripButtonBool
        '
        Me.ToolStripButtonBool.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonBool.Image = My.Resources.Resources.ricalcolaBool
        Me.ToolStripButtonBool.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonBool.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonBool.Name = "ToolStripButtonBool"
        Me.ToolStripButtonBool.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButtonBool.Text = "Booleane"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripButtonSettings
        '
        Me.ToolStripButtonSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AsseGuidaToolStripMenuItem, Me.OrigineToolStripMenuItem, Me.GrigliaToolStripMenuItem, Me.SnapToolStripMenuItem, Me.ToolStripSeparator10, Me.InvertiAsseToolStripMenuItem})
        Me.ToolStripButtonSettings.Image = My.Resources.Resources.viste
        Me.ToolStripButtonSettings.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSettings.Name = "ToolStripButtonSettings"
        Me.ToolStripButtonSettings.Size = New System.Drawing.Size(37, 28)
        Me.ToolStripButtonSettings.Text = "Configura"
        '
        'AsseGuidaToolStripMenuItem
        '
        Me.AsseGuidaToolStripMenuItem.Checked = True
        Me.AsseGuidaToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AsseGuidaToolStripMenuItem.Name = "AsseGuidaToolStripMenuItem"
        Me.AsseGuidaToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AsseGuidaToolStripMenuItem.Text = "Asse guida"
        '
        'OrigineToolStripMenuItem
        '
        Me.OrigineToolStripMenuItem.Checked = True
        Me.OrigineToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.OrigineToolStripMenuItem.Name = "OrigineToolStripMenuItem"
        Me.OrigineToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.OrigineToolStripMenuItem.Text = "Origine"
        '
        'GrigliaToolStripMenuItem
        '
        Me.GrigliaToolStripMenuItem.Checked = True
        Me.GrigliaToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.GrigliaToolStripMenuItem.Name = "GrigliaToolStripMenuItem"
        Me.GrigliaToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.GrigliaToolStripMenuItem.Text = "Griglia"
        '
        'SnapToolStripMenuItem
        '
        Me.SnapToolStripMenuItem.Checked = True
        Me.SnapToolStripMenuItem.CheckOnClick = True
        Me.SnapToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SnapToolStripMenuItem.Name = "SnapToolStripMenuItem"
        Me.SnapToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.SnapToolStripMenuItem.Text = "Snap"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(177, 6)
        '
        'InvertiAsseToolStripMenuItem
        '
        Me.InvertiAsseToolStripMenuItem.Name = "InvertiAsseToolStripMenuItem"
        Me.InvertiAsseToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.InvertiAsseToolStripMenuItem.Text = "Inverti asse Y"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripLabel1.Text = "v4.2"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 31)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.AutoScroll = True
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(751, 843)
        Me.SplitContainer1.SplitterDistance = 220
        Me.SplitContainer1.TabIndex = 1
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 379)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(220, 223)
        Me.Panel3.TabIndex = 7
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnNota, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.dbnRaggio, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.dbtnQuotaRiferimento, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.dbnAngolare, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.dbtnQuotaLineare, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ZalsalinButtonHoVer, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 20)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(220, 178)
        Me.TableLayoutPanel1.TabIndex = 32
        '
        'btnNota
        '
        Me.btnNota.CaptureArrows = False
        Me.btnNota.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnNota.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnNota.ForeColor = System.Drawing.Color.Blue
        Me.btnNota.Image = My.Resources.Resources.iconNoteSagome
        Me.btnNota.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNota.Location = New System.Drawing.Point(1, 119)
        Me.btnNota.Margin = New System.Windows.Forms.Padding(0)
        Me.btnNota.Name = "btnNota"
        Me.btnNota.Size = New System.Drawing.Size(108, 58)
        Me.btnNota.TabIndex = 5
        Me.btnNota.Text = "Nota"
        Me.btnNota.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNota.TradIdText = 0
        Me.btnNota.TradIdToolTip = 0
        Me.btnNota.UseVisualStyleBackColor = True
        '
        'dbnRaggio
        '
        Me.dbnRaggio.CaptureArrows = False
        Me.dbnRaggio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbnRaggio.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbnRaggio.ForeColor = System.Drawing.Color.Blue
        Me.dbnRaggio.Image = My.Resources.Resources.QtRaggio
        Me.dbnRaggio.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.dbnRaggio.Location = New System.Drawing.Point(110, 119)
        Me.dbnRaggio.Margin = New System.Windows.Forms.Padding(0)
        Me.dbnRaggio.Name = "dbnRaggio"
        Me.dbnRaggio.Size = New System.Drawing.Size(109, 58)
        Me.dbnRaggio.TabIndex = 4
        Me.dbnRaggio.Text = "Raggio"
        Me.dbnRaggio.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.dbnRaggio.TradIdText = 0
        Me.dbnRaggio.TradIdToolTip = 0
        Me.dbnRaggio.UseVisualStyleBackColor = True
        '
        'dbtnQuotaRiferimento
        '
        Me.dbtnQuotaRiferimento.CaptureArrows = False
        Me.dbtnQuotaRiferimento.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbtnQuotaRiferimento.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbtnQuotaRiferimento.ForeColor = System.Drawing.Color.Blue
        Me.dbtnQuotaRiferimento.Image = My.Resources.Resources.QtRif
        Me.dbtnQuotaRiferimento.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.dbtnQuotaRiferimento.Location = New System.Drawing.Point(1, 1)
        Me.dbtnQuotaRiferimento.Margin = New System.Windows.Forms.Padding(0)
        Me.dbtnQuotaRiferimento.Name = "dbtnQuotaRiferimento"
        Me.dbtnQuotaRiferimento.Size = New System.Drawing.Size(108, 58)
        Me.dbtnQuotaRiferimento.TabIndex = 0
        Me.dbtnQuotaRiferimento.Text = "Riferimento"
        Me.dbtnQuotaRiferimento.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.dbtnQuotaRiferimento.TradIdText = 0
        Me.dbtnQuotaRiferimento.TradIdToolTip = 0
        Me.dbtnQuotaRiferimento.UseVisualStyleBackColor = True
        '
        'dbnAngolare
        '
        Me.dbnAngolare.CaptureArrows = False
        Me.dbnAngolare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbnAngolare.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbnAngolare.ForeColor = System.Drawing.Color.Blue
        Me.dbnAngolare.Image = My.Resources.Resources.quotaang
        Me.dbnAngolare.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.dbnAngolare.Location = New System.Drawing.Point(110, 60)
        Me.dbnAngolare.Margin = New System.Windows.Forms.Padding(0)
        Me.dbnAngolare.Name = "dbnAngolare"
        Me.dbnAngolare.Size = New System.Drawing.Size(109, 58)
        Me.dbnAngolare.TabIndex = 3
        Me.dbnAngolare.Text = "Angolare"
        Me.dbnAngolare.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.dbnAngolare.TradIdText = 0
        Me.dbnAngolare.TradIdToolTip = 0
        Me.dbnAngolare.UseVisualStyleBackColor = True
        '
        'dbtnQuotaLineare
        '
        Me.dbtnQuotaLineare.CaptureArrows = False
        Me.dbtnQuotaLineare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbtnQuotaLineare.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.dbtnQuotaLineare.ForeColor = System.Drawing.Color.Blue
        Me.dbtnQuotaLineare.Image = My.Resources.Resources.QtLineare
        Me.dbtnQuotaLineare.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.dbtnQuotaLineare.Location = New System.Drawing.Point(110, 1)
        Me.dbtnQuotaLineare.Margin = New System.Windows.Forms.Padding(0)
        Me.dbtnQuotaLineare.Name = "dbtnQuotaLineare"
        Me.dbtnQuotaLineare.Size = New System.Drawing.Size(109, 58)
        Me.dbtnQuotaLineare.TabIndex = 1
        Me.dbtnQuotaLineare.Text = "Lineare Allineata"
        Me.dbtnQuotaLineare.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.dbtnQuotaLineare.TradIdText = 0
        Me.dbtnQuotaLineare.TradIdToolTip = 0
        Me.dbtnQuotaLineare.UseVisualStyleBackColor = True
        '
        'ZalsalinButtonHoVer
        '
        Me.ZalsalinButtonHoVer.CaptureArrows = False
        Me.ZalsalinButtonHoVer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ZalsalinButtonHoVer.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButtonHoVer.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButtonHoVer.Image = My.Resources.Resources.QtLineare
        Me.ZalsalinButtonHoVer.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ZalsalinButtonHoVer.Location = New System.Drawing.Point(1, 60)
        Me.ZalsalinButtonHoVer.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButtonHoVer.Name = "ZalsalinButtonHoVer"
        Me.ZalsalinButtonHoVer.Size = New System.Drawing.Size(108, 58)
        Me.ZalsalinButtonHoVer.TabIndex = 2
        Me.ZalsalinButtonHoVer.Text = "Lineare Or./Vert."
        Me.ZalsalinButtonHoVer.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ZalsalinButtonHoVer.TradIdText = 0
        Me.ZalsalinButtonHoVer.TradIdToolTip = 0
        Me.ZalsalinButtonHoVer.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(220, 20)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Quote"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TableLayoutPanel2)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 282)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(220, 97)
        Me.Panel2.TabIndex = 6
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnLineaGuida, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnCerchioGuida, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 20)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(220, 60)
        Me.TableLayoutPanel2.TabIndex = 33
        '
        'btnLineaGuida
        '
        Me.btnLineaGuida.CaptureArrows = False
        Me.btnLineaGuida.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnLineaGuida.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnLineaGuida.ForeColor = System.Drawing.Color.Blue
        Me.btnLineaGuida.Image = My.Resources.Resources.GLinea
        Me.btnLineaGuida.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLineaGuida.Location = New System.Drawing.Point(1, 1)
        Me.btnLineaGuida.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLineaGuida.Name = "btnLineaGuida"
        Me.btnLineaGuida.Size = New System.Drawing.Size(108, 58)
        Me.btnLineaGuida.TabIndex = 0
        Me.btnLineaGuida.Text = "Linea guida"
        Me.btnLineaGuida.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLineaGuida.TradIdText = 0
        Me.btnLineaGuida.TradIdToolTip = 0
        Me.btnLineaGuida.UseVisualStyleBackColor = True
        '
        'btnCerchioGuida
        '
        Me.btnCerchioGuida.CaptureArrows = False
        Me.btnCerchioGuida.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCerchioGuida.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnCerchioGuida.ForeColor = System.Drawing.Color.Blue
        Me.btnCerchioGuida.Image = My.Resources.Resources.GCerchio
        Me.btnCerchioGuida.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCerchioGuida.Location = New System.Drawing.Point(110, 1)
        Me.btnCerchioGuida.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCerchioGuida.Name = "btnCerchioGuida"
        Me.btnCerchioGuida.Size = New System.Drawing.Size(109, 58)
        Me.btnCerchioGuida.TabIndex = 1
        Me.btnCerchioGuida.Text = "Cerchio guida"
        Me.btnCerchioGuida.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCerchioGuida.TradIdText = 0
        Me.btnCerchioGuida.TradIdToolTip = 0
        Me.btnCerchioGuida.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(220, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Costruzione"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel3)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(220, 282)
        Me.Panel1.TabIndex = 5
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.btnRectSmuss, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.ZalsalinButton1, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.btnRettangolo, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.btnLavorazioni, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.btnSagoma, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.btnPoligono, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.btnPunto, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.btnCerchio, 0, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 20)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(220, 240)
        Me.TableLayoutPanel3.TabIndex = 33
        '
        'btnRectSmuss
        '
        Me.btnRectSmuss.CaptureArrows = False
        Me.btnRectSmuss.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRectSmuss.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnRectSmuss.ForeColor = System.Drawing.Color.Blue
        Me.btnRectSmuss.Image = My.Resources.Resources.rettsmuss
        Me.btnRectSmuss.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRectSmuss.Location = New System.Drawing.Point(1, 178)
        Me.btnRectSmuss.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRectSmuss.Name = "btnRectSmuss"
        Me.btnRectSmuss.Size = New System.Drawing.Size(108, 61)
        Me.btnRectSmuss.TabIndex = 6
        Me.btnRectSmuss.Text = "Rettangolo smussato"
        Me.btnRectSmuss.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRectSmuss.TradIdText = 0
        Me.btnRectSmuss.TradIdToolTip = 0
        Me.btnRectSmuss.UseVisualStyleBackColor = True
        '
        'ZalsalinButton1
        '
        Me.ZalsalinButton1.CaptureArrows = False
        Me.ZalsalinButton1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ZalsalinButton1.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.ZalsalinButton1.ForeColor = System.Drawing.Color.Blue
        Me.ZalsalinButton1.Image = My.Resources.Resources.elisse
        Me.ZalsalinButton1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ZalsalinButton1.Location = New System.Drawing.Point(1, 119)
        Me.ZalsalinButton1.Margin = New System.Windows.Forms.Padding(0)
        Me.ZalsalinButton1.Name = "ZalsalinButton1"
        Me.ZalsalinButton1.Size = New System.Drawing.Size(108, 58)
        Me.ZalsalinButton1.TabIndex = 4
        Me.ZalsalinButton1.Text = "Ellisse"
        Me.ZalsalinButton1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ZalsalinButton1.TradIdText = 0
        Me.ZalsalinButton1.TradIdToolTip = 0
        Me.ZalsalinButton1.UseVisualStyleBackColor = True
        '
        'btnRettangolo
        '
        Me.btnRettangolo.CaptureArrows = False
        Me.btnRettangolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRettangolo.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnRettangolo.ForeColor = System.Drawing.Color.Blue
        Me.btnRettangolo.Image = My.Resources.Resources.rettangolo
        Me.btnRettangolo.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRettangolo.Location = New System.Drawing.Point(110, 119)
        Me.btnRettangolo.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRettangolo.Name = "btnRettangolo"
        Me.btnRettangolo.Size = New System.Drawing.Size(109, 58)
        Me.btnRettangolo.TabIndex = 5
        Me.btnRettangolo.Text = "Rettangolo"
        Me.btnRettangolo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRettangolo.TradIdText = 0
        Me.btnRettangolo.TradIdToolTip = 0
        Me.btnRettangolo.UseVisualStyleBackColor = True
        '
        'btnLavorazioni
        '
        Me.btnLavorazioni.CaptureArrows = False
        Me.btnLavorazioni.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnLavorazioni.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnLavorazioni.ForeColor = System.Drawing.Color.Blue
        Me.btnLavorazioni.Image = My.Resources.Resources.lavorazioni
        Me.btnLavorazioni.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLavorazioni.Location = New System.Drawing.Point(110, 178)
        Me.btnLavorazioni.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLavorazioni.Name = "btnLavorazioni"
        Me.btnLavorazioni.Size = New System.Drawing.Size(109, 61)
        Me.btnLavorazioni.TabIndex = 7
        Me.btnLavorazioni.Text = "Lavorazioni..."
        Me.btnLavorazioni.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLavorazioni.TradIdText = 0
        Me.btnLavorazioni.TradIdToolTip = 0
        Me.btnLavorazioni.UseVisualStyleBackColor = True
        '
        'btnSagoma
        '
        Me.btnSagoma.CaptureArrows = False
        Me.btnSagoma.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSagoma.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnSagoma.ForeColor = System.Drawing.Color.Blue
        Me.btnSagoma.Image = My.Resources.Resources.sagoma
        Me.btnSagoma.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSagoma.Location = New System.Drawing.Point(1, 1)
        Me.btnSagoma.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSagoma.Name = "btnSagoma"
        Me.btnSagoma.Size = New System.Drawing.Size(108, 58)
        Me.btnSagoma.TabIndex = 0
        Me.btnSagoma.Text = "Sagoma"
        Me.btnSagoma.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSagoma.TradIdText = 0
        Me.btnSagoma.TradIdToolTip = 0
        Me.btnSagoma.UseVisualStyleBackColor = True
        '
        'btnPoligono
        '
        Me.btnPoligono.CaptureArrows = False
        Me.btnPoligono.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnPoligono.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnPoligono.ForeColor = System.Drawing.Color.Blue
        Me.btnPoligono.Image = My.Resources.Resources.poligono
        Me.btnPoligono.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPoligono.Location = New System.Drawing.Point(110, 60)
        Me.btnPoligono.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPoligono.Name = "btnPoligono"
        Me.btnPoligono.Size = New System.Drawing.Size(109, 58)
        Me.btnPoligono.TabIndex = 3
        Me.btnPoligono.Text = "Poligono"
        Me.btnPoligono.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPoligono.TradIdText = 0
        Me.btnPoligono.TradIdToolTip = 0
        Me.btnPoligono.UseVisualStyleBackColor = True
        '
        'btnPunto
        '
        Me.btnPunto.CaptureArrows = False
        Me.btnPunto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnPunto.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnPunto.ForeColor = System.Drawing.Color.Blue
        Me.btnPunto.Image = My.Resources.Resources.puntorif1
        Me.btnPunto.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPunto.Location = New System.Drawing.Point(110, 1)
        Me.btnPunto.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPunto.Name = "btnPunto"
        Me.btnPunto.Size = New System.Drawing.Size(109, 58)
        Me.btnPunto.TabIndex = 1
        Me.btnPunto.Text = "Punto"
        Me.btnPunto.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPunto.TradIdText = 0
        Me.btnPunto.TradIdToolTip = 0
        Me.btnPunto.UseVisualStyleBackColor = True
        '
        'btnCerchio
        '
        Me.btnCerchio.CaptureArrows = False
        Me.btnCerchio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCerchio.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnCerchio.ForeColor = System.Drawing.Color.Blue
        Me.btnCerchio.Image = My.Resources.Resources.cerchio
        Me.btnCerchio.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCerchio.Location = New System.Drawing.Point(1, 60)
        Me.btnCerchio.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCerchio.Name = "btnCerchio"
        Me.btnCerchio.Size = New System.Drawing.Size(108, 58)
        Me.btnCerchio.TabIndex = 2
        Me.btnCerchio.Text = "Cerchio"
        Me.btnCerchio.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCerchio.TradIdText = 0
        Me.btnCerchio.TradIdToolTip = 0
        Me.btnCerchio.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(220, 20)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Genera"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.AutoScroll = True
        Me.SplitContainer2.Panel2.Controls.Add(Me.NoteEditor1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.ImageEditor)
        Me.SplitContainer2.Panel2.Controls.Add(Me.GCircleEditor1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.GlineEditor1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.QuotaEditor1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.SagomaEditor1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.GenericEditor1)
        Me.SplitContainer2.Size = New System.Drawing.Size(527, 843)
        Me.SplitContainer2.SplitterDistance = 312
        Me.SplitContainer2.TabIndex = 0
        '
        'ContextMenuStripCad
        '
        Me.ContextMenuStripCad.Name = "ContextMenuStripCad"
        Me.ContextMenuStripCad.Size = New System.Drawing.Size(61, 4)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.Image = My.Resources.Resources.zoomAll
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(23, 28)
        Me.ToolStripButton7.Text = "ToolStripButton7"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton8.Image = My.Resources.Resources.adattaSchermo
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(23, 28)
        Me.ToolStripButton8.Text = "ToolStripButton8"
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton9.Image = My.Resources.Resources.annulla
        Me.ToolStripButton9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Size = New System.Drawing.Size(23, 28)
        Me.ToolStripButton9.Text = "ToolStripButton9"
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton10.Image = My.Resources.Resources.ripristina
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(23, 28)
        Me.ToolStripButton10.Text = "ToolStripButton10"
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton11.Image = CType(resources.GetObject("ToolStripButton11.Image"), System.Drawing.Image)
        Me.ToolStripButton11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton11.Size = New System.Drawing.Size(23, 28)
        Me.ToolStripButton11.Text = "ToolStripButton11"
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton12.Image = My.Resources.Resources.viste
        Me.ToolStripButton12.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton12.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton12.Name = "ToolStripButton12"
        Me.ToolStripButton12.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButton12.Text = "ToolStripButton12"
        '
        'NoteEditor1
        '
        Me.NoteEditor1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NoteEditor1.Dock = System.Windows.Forms.DockStyle.Top
        Me.NoteEditor1.Location = New System.Drawing.Point(0, 1101)
        Me.NoteEditor1.Name = "NoteEditor1"
        Me.NoteEditor1.Size = New System.Drawing.Size(194, 341)
        Me.NoteEditor1.TabIndex = 6
        '
        'ImageEditor
        '
        Me.ImageEditor.AutoSize = True
        Me.ImageEditor.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ImageEditor.Dock = System.Windows.Forms.DockStyle.Top
        Me.ImageEditor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImageEditor.ForeColor = System.Drawing.Color.Navy
        Me.ImageEditor.Location = New System.Drawing.Point(0, 805)
        Me.ImageEditor.Name = "ImageEditor"
        Me.ImageEditor.Size = New System.Drawing.Size(194, 296)
        Me.ImageEditor.TabIndex = 5
        '
        'GCircleEditor1
        '
        Me.GCircleEditor1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GCircleEditor1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GCircleEditor1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GCircleEditor1.ForeColor = System.Drawing.Color.Navy
        Me.GCircleEditor1.Location = New System.Drawing.Point(0, 713)
        Me.GCircleEditor1.Name = "GCircleEditor1"
        Me.GCircleEditor1.Size = New System.Drawing.Size(194, 92)
        Me.GCircleEditor1.TabIndex = 4
        Me.GCircleEditor1.Visible = False
        '
        'GlineEditor1
        '
        Me.GlineEditor1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GlineEditor1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GlineEditor1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GlineEditor1.ForeColor = System.Drawing.Color.Navy
        Me.GlineEditor1.Location = New System.Drawing.Point(0, 648)
        Me.GlineEditor1.Name = "GlineEditor1"
        Me.GlineEditor1.Size = New System.Drawing.Size(194, 65)
        Me.GlineEditor1.TabIndex = 3
        Me.GlineEditor1.Visible = False
        '
        'QuotaEditor1
        '
        Me.QuotaEditor1.AutoSize = True
        Me.QuotaEditor1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.QuotaEditor1.Dock = System.Windows.Forms.DockStyle.Top
        Me.QuotaEditor1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QuotaEditor1.ForeColor = System.Drawing.Color.Navy
        Me.QuotaEditor1.Location = New System.Drawing.Point(0, 533)
        Me.QuotaEditor1.Name = "QuotaEditor1"
        Me.QuotaEditor1.Size = New System.Drawing.Size(194, 115)
        Me.QuotaEditor1.TabIndex = 2
        '
        'SagomaEditor1
        '
        Me.SagomaEditor1.AutoSize = True
        Me.SagomaEditor1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SagomaEditor1.Dock = System.Windows.Forms.DockStyle.Top
        Me.SagomaEditor1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SagomaEditor1.ForeColor = System.Drawing.Color.Navy
        Me.SagomaEditor1.Location = New System.Drawing.Point(0, 168)
        Me.SagomaEditor1.Margin = New System.Windows.Forms.Padding(0)
        Me.SagomaEditor1.Name = "SagomaEditor1"
        Me.SagomaEditor1.Size = New System.Drawing.Size(194, 365)
        Me.SagomaEditor1.TabIndex = 1
        '
        'GenericEditor1
        '
        Me.GenericEditor1.AutoSize = True
        Me.GenericEditor1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GenericEditor1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GenericEditor1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GenericEditor1.ForeColor = System.Drawing.Color.Navy
        Me.GenericEditor1.Location = New System.Drawing.Point(0, 0)
        Me.GenericEditor1.Name = "GenericEditor1"
        Me.GenericEditor1.Size = New System.Drawing.Size(194, 168)
        Me.GenericEditor1.TabIndex = 0
        '
        'FormStyler1
        '
        Me.FormStyler1.Form = Me
        '
        'FrmCad2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(751, 874)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStripMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "FrmCad2"
        Me.ShowIcon = False
        Me.Text = "Cad Sagome"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStripMain.ResumeLayout(False)
        Me.ToolStripMain.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents ContextMenuStripCad As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripButtonZoompiu As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonZoommeno As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonCentra As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonInquadra As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonBool As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ApriToolStripButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SagomeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DxfToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalvaToolStripButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SagomaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DxfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfigurazioneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SagomaComeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextSulClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonStampa As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents PreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StampaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StampaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonSettings As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents AsseGuidaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrigineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrigliaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InvertiAsseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SagomaEditor1 As RenteZa.SagomaEditor
    Friend WithEvents GenericEditor1 As RenteZa.GenericEditor
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dbtnQuotaRiferimento As TorvoVex.ZalsalinButton
    Friend WithEvents dbnAngolare As TorvoVex.ZalsalinButton
    Friend WithEvents dbtnQuotaLineare As TorvoVex.ZalsalinButton
    Friend WithEvents ZalsalinButtonHoVer As TorvoVex.ZalsalinButton
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnLineaGuida As TorvoVex.ZalsalinButton
    Friend WithEvents btnCerchioGuida As TorvoVex.ZalsalinButton
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnSagoma As TorvoVex.ZalsalinButton
    Friend WithEvents btnPoligono As TorvoVex.ZalsalinButton
    Friend WithEvents btnPunto As TorvoVex.ZalsalinButton
    Friend WithEvents btnCerchio As TorvoVex.ZalsalinButton
    Friend WithEvents btnRettangolo As TorvoVex.ZalsalinButton
    Friend WithEvents btnLavorazioni As TorvoVex.ZalsalinButton
    Friend WithEvents QuotaEditor1 As RenteZa.QuotaEditor
    Friend WithEvents GCircleEditor1 As RenteZa.GCircleEditor
    Friend WithEvents GlineEditor1 As RenteZa.GlineEditor
    Friend WithEvents btnRectSmuss As TorvoVex.ZalsalinButton
    Friend WithEvents ZalsalinButton1 As TorvoVex.ZalsalinButton
    Friend WithEvents ImagineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageEditor As RenteZa.ImageEditor
    Friend WithEvents SnapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dbnRaggio As TorvoVex.ZalsalinButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents EsportaDxfDagomaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormStyler1 As FormStyler
    Friend WithEvents btnNota As TorvoVex.ZalsalinButton
    Friend WithEvents NoteEditor1 As RenteZa.NoteEditor
End Class
