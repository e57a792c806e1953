Namespace GalvoTra
Partial Public Class m_Auftragsliste
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.Datum = New System.Windows.Forms.ColumnHeader()
		Me.Auftrag = New System.Windows.Forms.ColumnHeader()
		Me.menuAuftraege = New System.Windows.Forms.MenuStrip()
		Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.FileNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.FileSaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
		Me.FileDeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.FileTransferToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.FileCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.FileConcatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.FileSplitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.auftragsdatenÄndernToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
		Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
		Me.listeaktualisierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.toolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
		Me.datanormJumboErzeugenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.datanormJumboBearbeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.toolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
		Me.FileCloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ItemAddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ItemModifyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ItemDeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
		Me.ItemSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.LeiLaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.LeiLaStartenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.LeiLaReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.LeiLaInventurToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.LeiLaEtikettenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.LeiLaPrintLabelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.LeiLaEtikettenToolStripComboBox = New System.Windows.Forms.ToolStripComboBox()
		Me.LeiLaLagerauskunftToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ExtrasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.GetDateiDatFromArchiveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.toolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
		Me.ExportOptionsToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ImportOptionsToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.hilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.HelpOnlineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.HelpRemoteSupportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.m_Auftraege = New System.Windows.Forms.ListView()
		Me.SortHelper = New System.Windows.Forms.ColumnHeader()
		Me.Positionen = New System.Windows.Forms.ColumnHeader()
		Me.AuftraegeContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.vollständigAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.toolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
		Me.inOrdnerAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.direktBuchenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.toolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
		Me.auftragsdatenÄndernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.toolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
		Me.löschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.m_Preview = New System.Windows.Forms.ListView()
		Me.m_ArtNr = New System.Windows.Forms.ColumnHeader()
		Me.m_Menge = New System.Windows.Forms.ColumnHeader()
		Me.m_Lieferant = New System.Windows.Forms.ColumnHeader()
		Me.m_Kurztext = New System.Windows.Forms.ColumnHeader()
		Me.m_EK = New System.Windows.Forms.ColumnHeader()
		Me.m_Summe = New System.Windows.Forms.ColumnHeader()
		Me.m_EAN = New System.Windows.Forms.ColumnHeader()
		Me.PositionenContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.DeletePositionenContextMenuStrip = New System.Windows.Forms.ToolStripMenuItem()
		Me.DeleteAllCheckedPositionenContextMenuStrip = New System.Windows.Forms.ToolStripMenuItem()
		Me.DeleteSinglePositionenContextMenuStrip = New System.Windows.Forms.ToolStripMenuItem()
		Me.EditPositionenContextMenuStrip = New System.Windows.Forms.ToolStripMenuItem()
		Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
		Me.importierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ImportCSVPositionenContextMenuStrip = New System.Windows.Forms.ToolStripMenuItem()
		Me.ImportUGSPositionenContextMenuStrip = New System.Windows.Forms.ToolStripMenuItem()
		Me.ImportUGLPositionenContextMenuStrip = New System.Windows.Forms.ToolStripMenuItem()
		Me.exportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ExportUGLPositionenContextMenuStrip = New System.Windows.Forms.ToolStripMenuItem()
		Me.ExcelDateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.m_qryProgressBar = New System.Windows.Forms.ProgressBar()
		Me.FileToolStrip = New System.Windows.Forms.ToolStrip()
		Me.FileNewToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.FileSaveToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.FilePrintToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
		Me.FileDeleteToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.FileCopyToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.FileConcatToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.FileReloadToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
		Me.FileTransferToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.toolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
		Me.FileHelpToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.FileDirectoryLookupLocation = New System.Windows.Forms.ToolStripComboBox()
		Me.toolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
		Me.m_QuickArticleInfo = New System.Windows.Forms.ToolStripTextBox()
		Me.m_Total = New System.Windows.Forms.TextBox()
		Me.backgroundWorker = New System.ComponentModel.BackgroundWorker()
		Me.PositionenToolStrip = New System.Windows.Forms.ToolStrip()
		Me.EmptyToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.toolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
		Me.Preisspiegel = New System.Windows.Forms.ToolStripButton()
		Me.toolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
		Me.Clear = New System.Windows.Forms.ToolStripButton()
		Me.SelectAll = New System.Windows.Forms.ToolStripButton()
		Me.MarkAsReturn = New System.Windows.Forms.ToolStripButton()
		Me.Price = New System.Windows.Forms.ToolStripButton()
		Me.Transfer = New System.Windows.Forms.ToolStripButton()
		Me.Komprimieren = New System.Windows.Forms.ToolStripButton()
		Me.toolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
		Me.GotoPreviousArticle = New System.Windows.Forms.ToolStripButton()
		Me.GotoNextArticle = New System.Windows.Forms.ToolStripButton()
		Me.FastAdd = New System.Windows.Forms.ToolStripButton()
		Me.Hinzufügen = New System.Windows.Forms.ToolStripButton()
		Me.Ändern = New System.Windows.Forms.ToolStripButton()
		Me.ArticleDeepLink = New System.Windows.Forms.ToolStripButton()
		Me.DeleteAll = New System.Windows.Forms.ToolStripButton()
		Me.SearchArticle = New System.Windows.Forms.ToolStripButton()
		Me.toolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
		Me.FileBookingToolStripButton = New System.Windows.Forms.ToolStripDropDownButton()
		Me.inventurToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.Umlagerung = New System.Windows.Forms.ToolStripMenuItem()
		Me.Wareneingang = New System.Windows.Forms.ToolStripMenuItem()
		Me.entnahmeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.dispLieferanten = New System.Windows.Forms.TextBox()
		Me.m_DirectOrder = New System.Windows.Forms.Button()
		Me.m_DirectOrderWithSelection = New System.Windows.Forms.Button()
		Me.m_DeleteArticlesAfterOnlineOrder = New System.Windows.Forms.CheckBox()
		Me.m_KlarPris = New System.Windows.Forms.Button()
		Me.menuAuftraege.SuspendLayout()
		Me.AuftraegeContextMenuStrip.SuspendLayout()
		Me.PositionenContextMenuStrip.SuspendLayout()
		Me.FileToolStrip.SuspendLayout()
		Me.PositionenToolStrip.SuspendLayout()
		Me.SuspendLayout()
		' 
		' Datum
		' 
		Me.Datum.Text = "Datum"
		Me.Datum.Width = 101
		' 
		' Auftrag
		' 
		Me.Auftrag.Text = "Auftrag"
		Me.Auftrag.Width = 217
		' 
		' menuAuftraege
		' 
		Me.menuAuftraege.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ItemToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.LeiLaToolStripMenuItem, Me.ExtrasToolStripMenuItem, Me.hilfeToolStripMenuItem})
		Me.menuAuftraege.Location = New System.Drawing.Point(0, 0)
		Me.menuAuftraege.Name = "menuAuftraege"
		Me.menuAuftraege.Size = New System.Drawing.Size(869, 24)
		Me.menuAuftraege.TabIndex = 0
		Me.menuAuftraege.Text = "Auftrags-Menu"
		' 
		' FileToolStripMenuItem
		' 
		Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileNewToolStripMenuItem, Me.FileSaveToolStripMenuItem, Me.FileSaveAsToolStripMenuItem, Me.toolStripSeparator1, Me.FileDeleteToolStripMenuItem, Me.FileTransferToolStripMenuItem, Me.FileCopyToolStripMenuItem, Me.FileConcatToolStripMenuItem, Me.FileSplitToolStripMenuItem, Me.auftragsdatenÄndernToolStripMenuItem1, Me.toolStripSeparator2, Me.listeaktualisierenToolStripMenuItem, Me.toolStripSeparator8, Me.datanormJumboErzeugenToolStripMenuItem, Me.datanormJumboBearbeitenToolStripMenuItem, Me.toolStripSeparator11, Me.FileCloseToolStripMenuItem})
		Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
		Me.FileToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
		Me.FileToolStripMenuItem.Text = "&Datei"
		AddHandler Me.FileToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.FileToolStripMenuItemClick)
		' 
		' FileNewToolStripMenuItem
		' 
		Me.FileNewToolStripMenuItem.Name = "FileNewToolStripMenuItem"
		Me.FileNewToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
		Me.FileNewToolStripMenuItem.Text = "&Neu"
		AddHandler Me.FileNewToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.FileNewToolStripMenuItemClick)
		' 
		' FileSaveToolStripMenuItem
		' 
		Me.FileSaveToolStripMenuItem.Name = "FileSaveToolStripMenuItem"
		Me.FileSaveToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
		Me.FileSaveToolStripMenuItem.Text = "&Speichern"
		AddHandler Me.FileSaveToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.FileSaveToolStripMenuItemClick)
		' 
		' FileSaveAsToolStripMenuItem
		' 
		Me.FileSaveAsToolStripMenuItem.Name = "FileSaveAsToolStripMenuItem"
		Me.FileSaveAsToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
		Me.FileSaveAsToolStripMenuItem.Text = "Speichern &unter"
		AddHandler Me.FileSaveAsToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.FileSaveAsToolStripMenuItemClick)
		' 
		' toolStripSeparator1
		' 
		Me.toolStripSeparator1.Name = "toolStripSeparator1"
		Me.toolStripSeparator1.Size = New System.Drawing.Size(222, 6)
		' 
		' FileDeleteToolStripMenuItem
		' 
		Me.FileDeleteToolStripMenuItem.Name = "FileDeleteToolStripMenuItem"
		Me.FileDeleteToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
		Me.FileDeleteToolStripMenuItem.Text = "&Löschen"
		AddHandler Me.FileDeleteToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.FileDeleteToolStripMenuItemClick)
		' 
		' FileTransferToolStripMenuItem
		' 
		Me.FileTransferToolStripMenuItem.Name = "FileTransferToolStripMenuItem"
		Me.FileTransferToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
		Me.FileTransferToolStripMenuItem.Text = "Über&tragen"
		AddHandler Me.FileTransferToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.FileTransferToolStripMenuItemClick)
		' 
		' FileCopyToolStripMenuItem
		' 
		Me.FileCopyToolStripMenuItem.Name = "FileCopyToolStripMenuItem"
		Me.FileCopyToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
		Me.FileCopyToolStripMenuItem.Text = "&Kopieren"
		AddHandler Me.FileCopyToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.FileCopyToolStripMenuItemClick)
		' 
		' FileConcatToolStripMenuItem
		' 
		Me.FileConcatToolStripMenuItem.Name = "FileConcatToolStripMenuItem"
		Me.FileConcatToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
		Me.FileConcatToolStripMenuItem.Text = "&Zusammenführen"
		AddHandler Me.FileConcatToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.FileConcatToolStripMenuItemClick)
		' 
		' FileSplitToolStripMenuItem
		' 
		Me.FileSplitToolStripMenuItem.Name = "FileSplitToolStripMenuItem"
		Me.FileSplitToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
		Me.FileSplitToolStripMenuItem.Text = "&Trennen"
		AddHandler Me.FileSplitToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.FileSplitToolStripMenuItemClicked)
		' 
		' auftragsdatenÄndernToolStripMenuItem1
		' 
		Me.auftragsdatenÄndernToolStripMenuItem1.Name = "auftragsdatenÄndernToolStripMenuItem1"
		Me.auftragsdatenÄndernToolStripMenuItem1.Size = New System.Drawing.Size(225, 22)
		Me.auftragsdatenÄndernToolStripMenuItem1.Text = "&Auftragsdaten ändern"
		AddHandler Me.auftragsdatenÄndernToolStripMenuItem1.Click, New System.EventHandler(AddressOf Me.AuftragsdatenÄndernToolStripMenuItemClick)
		' 
		' toolStripSeparator2
		' 
		Me.toolStripSeparator2.Name = "toolStripSeparator2"
		Me.toolStripSeparator2.Size = New System.Drawing.Size(222, 6)
		' 
		' listeaktualisierenToolStripMenuItem
		' 
		Me.listeaktualisierenToolStripMenuItem.Name = "listeaktualisierenToolStripMenuItem"
		Me.listeaktualisierenToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
		Me.listeaktualisierenToolStripMenuItem.Text = "Liste &aktualisieren"
		AddHandler Me.listeaktualisierenToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.FileReloadToolStripButtonClick)
		' 
		' toolStripSeparator8
		' 
		Me.toolStripSeparator8.Name = "toolStripSeparator8"
		Me.toolStripSeparator8.Size = New System.Drawing.Size(222, 6)
		' 
		' datanormJumboErzeugenToolStripMenuItem
		' 
		Me.datanormJumboErzeugenToolStripMenuItem.Name = "datanormJumboErzeugenToolStripMenuItem"
		Me.datanormJumboErzeugenToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
		Me.datanormJumboErzeugenToolStripMenuItem.Text = "&Datanorm Jumbo erzeugen"
		AddHandler Me.datanormJumboErzeugenToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.DatanormJumboErzeugenToolStripMenuItemClick)
		' 
		' datanormJumboBearbeitenToolStripMenuItem
		' 
		Me.datanormJumboBearbeitenToolStripMenuItem.Name = "datanormJumboBearbeitenToolStripMenuItem"
		Me.datanormJumboBearbeitenToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
		Me.datanormJumboBearbeitenToolStripMenuItem.Text = "Datanorm Jumbo bearbeiten"
		AddHandler Me.datanormJumboBearbeitenToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.DatanormJumboBearbeitenToolStripMenuItemClick)
		' 
		' toolStripSeparator11
		' 
		Me.toolStripSeparator11.Name = "toolStripSeparator11"
		Me.toolStripSeparator11.Size = New System.Drawing.Size(222, 6)
		' 
		' FileCloseToolStripMenuItem
		' 
		Me.FileCloseToolStripMenuItem.Name = "FileCloseToolStripMenuItem"
		Me.FileCloseToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
		Me.FileCloseToolStripMenuItem.Text = "&Beenden"
		AddHandler Me.FileCloseToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.FileCloseToolStripMenuItemClick)
		' 
		' ItemToolStripMenuItem
		' 
		Me.ItemToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ItemAddToolStripMenuItem, Me.ItemModifyToolStripMenuItem, Me.ItemDeleteToolStripMenuItem, Me.toolStripSeparator3, Me.ItemSearchToolStripMenuItem})
		Me.ItemToolStripMenuItem.Enabled = False
		Me.ItemToolStripMenuItem.Name = "ItemToolStripMenuItem"
		Me.ItemToolStripMenuItem.Size = New System.Drawing.Size(75, 20)
		Me.ItemToolStripMenuItem.Text = "&Positionen"
		AddHandler Me.ItemToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.ItemToolStripMenuItemClick)
		' 
		' ItemAddToolStripMenuItem
		' 
		Me.ItemAddToolStripMenuItem.Name = "ItemAddToolStripMenuItem"
		Me.ItemAddToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
		Me.ItemAddToolStripMenuItem.Text = "&Hinzufügen"
		AddHandler Me.ItemAddToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.ItemAddToolStripMenuItemClick)
		' 
		' ItemModifyToolStripMenuItem
		' 
		Me.ItemModifyToolStripMenuItem.Name = "ItemModifyToolStripMenuItem"
		Me.ItemModifyToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
		Me.ItemModifyToolStripMenuItem.Text = "Ä&ndern"
		AddHandler Me.ItemModifyToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.ItemModifyToolStripMenuItemClick)
		' 
		' ItemDeleteToolStripMenuItem
		' 
		Me.ItemDeleteToolStripMenuItem.Name = "ItemDeleteToolStripMenuItem"
		Me.ItemDeleteToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
		Me.ItemDeleteToolStripMenuItem.Text = "&Löschen"
		AddHandler Me.ItemDeleteToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.ItemDeleteToolStripMenuItemClick)
		' 
		' toolStripSeparator3
		' 
		Me.toolStripSeparator3.Name = "toolStripSeparator3"
		Me.toolStripSeparator3.Size = New System.Drawing.Size(133, 6)
		' 
		' ItemSearchToolStripMenuItem
		' 
		Me.ItemSearchToolStripMenuItem.Name = "ItemSearchToolStripMenuItem"
		Me.ItemSearchToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
		Me.ItemSearchToolStripMenuItem.Text = "&Suchen"
		AddHandler Me.ItemSearchToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.ItemSearchToolStripMenuItemClick)
		' 
		' OptionsToolStripMenuItem
		' 
		Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
		Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(90, 20)
		Me.OptionsToolStripMenuItem.Text = "&Einstellungen"
		AddHandler Me.OptionsToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.OptionsToolStripMenuItemClick)
		' 
		' LeiLaToolStripMenuItem
		' 
		Me.LeiLaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LeiLaStartenToolStripMenuItem, Me.LeiLaReportsToolStripMenuItem, Me.LeiLaEtikettenToolStripMenuItem, Me.LeiLaLagerauskunftToolStripMenuItem})
		Me.LeiLaToolStripMenuItem.Name = "LeiLaToolStripMenuItem"
		Me.LeiLaToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
		Me.LeiLaToolStripMenuItem.Text = "&LeiLa"
		' 
		' LeiLaStartenToolStripMenuItem
		' 
		Me.LeiLaStartenToolStripMenuItem.Name = "LeiLaStartenToolStripMenuItem"
		Me.LeiLaStartenToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
		Me.LeiLaStartenToolStripMenuItem.Text = "&Starten"
		AddHandler Me.LeiLaStartenToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.StartenToolStripMenuItemClick)
		' 
		' LeiLaReportsToolStripMenuItem
		' 
		Me.LeiLaReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LeiLaInventurToolStripMenuItem})
		Me.LeiLaReportsToolStripMenuItem.Name = "LeiLaReportsToolStripMenuItem"
		Me.LeiLaReportsToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
		Me.LeiLaReportsToolStripMenuItem.Text = "&Berichte"
		' 
		' LeiLaInventurToolStripMenuItem
		' 
		Me.LeiLaInventurToolStripMenuItem.Name = "LeiLaInventurToolStripMenuItem"
		Me.LeiLaInventurToolStripMenuItem.Size = New System.Drawing.Size(118, 22)
		Me.LeiLaInventurToolStripMenuItem.Text = "&Inventur"
		AddHandler Me.LeiLaInventurToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.InventurToolStripMenuItemClick)
		' 
		' LeiLaEtikettenToolStripMenuItem
		' 
		Me.LeiLaEtikettenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LeiLaPrintLabelsToolStripMenuItem, Me.LeiLaEtikettenToolStripComboBox})
		Me.LeiLaEtikettenToolStripMenuItem.Name = "LeiLaEtikettenToolStripMenuItem"
		Me.LeiLaEtikettenToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
		Me.LeiLaEtikettenToolStripMenuItem.Text = "&Etiketten"
		AddHandler Me.LeiLaEtikettenToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.PrintLabels)
		' 
		' LeiLaPrintLabelsToolStripMenuItem
		' 
		Me.LeiLaPrintLabelsToolStripMenuItem.Name = "LeiLaPrintLabelsToolStripMenuItem"
		Me.LeiLaPrintLabelsToolStripMenuItem.Size = New System.Drawing.Size(515, 22)
		Me.LeiLaPrintLabelsToolStripMenuItem.Text = "&Druck starten für gewählte Artikel der Ansicht"
		AddHandler Me.LeiLaPrintLabelsToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.PrintLeiLaLabels)
		' 
		' LeiLaEtikettenToolStripComboBox
		' 
		Me.LeiLaEtikettenToolStripComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.LeiLaEtikettenToolStripComboBox.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.LeiLaEtikettenToolStripComboBox.Name = "LeiLaEtikettenToolStripComboBox"
		Me.LeiLaEtikettenToolStripComboBox.Size = New System.Drawing.Size(455, 23)
		Me.LeiLaEtikettenToolStripComboBox.Sorted = True
		AddHandler Me.LeiLaEtikettenToolStripComboBox.SelectedIndexChanged, New System.EventHandler(AddressOf Me.SelectLabelReport)
		' 
		' LeiLaLagerauskunftToolStripMenuItem
		' 
		Me.LeiLaLagerauskunftToolStripMenuItem.Name = "LeiLaLagerauskunftToolStripMenuItem"
		Me.LeiLaLagerauskunftToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
		Me.LeiLaLagerauskunftToolStripMenuItem.Text = "&Lagerauskunft"
		AddHandler Me.LeiLaLagerauskunftToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.ShowLagerauskunft)
		' 
		' ExtrasToolStripMenuItem
		' 
		Me.ExtrasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GetDateiDatFromArchiveToolStripMenuItem, Me.toolStripSeparator16, Me.ExportOptionsToFileToolStripMenuItem, Me.ImportOptionsToFileToolStripMenuItem})
		Me.ExtrasToolStripMenuItem.Name = "ExtrasToolStripMenuItem"
		Me.ExtrasToolStripMenuItem.Size = New System.Drawing.Size(49, 20)
		Me.ExtrasToolStripMenuItem.Text = "&Extras"
		' 
		' GetDateiDatFromArchiveToolStripMenuItem
		' 
		Me.GetDateiDatFromArchiveToolStripMenuItem.Name = "GetDateiDatFromArchiveToolStripMenuItem"
		Me.GetDateiDatFromArchiveToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
		Me.GetDateiDatFromArchiveToolStripMenuItem.Text = "Scanner-Datei aus Archiv"
		AddHandler Me.GetDateiDatFromArchiveToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.GetDateiDatFromArchiveToolStripMenuItemClick)
		' 
		' toolStripSeparator16
		' 
		Me.toolStripSeparator16.Name = "toolStripSeparator16"
		Me.toolStripSeparator16.Size = New System.Drawing.Size(213, 6)
		' 
		' ExportOptionsToFileToolStripMenuItem
		' 
		Me.ExportOptionsToFileToolStripMenuItem.Name = "ExportOptionsToFileToolStripMenuItem"
		Me.ExportOptionsToFileToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
		Me.ExportOptionsToFileToolStripMenuItem.Text = "&Einstellungen exportieren"
		AddHandler Me.ExportOptionsToFileToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.ExportOptionsToFile)
		' 
		' ImportOptionsToFileToolStripMenuItem
		' 
		Me.ImportOptionsToFileToolStripMenuItem.Name = "ImportOptionsToFileToolStripMenuItem"
		Me.ImportOptionsToFileToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
		Me.ImportOptionsToFileToolStripMenuItem.Text = "Einstellungen übernehmen"
		AddHandler Me.ImportOptionsToFileToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.ImportOptionsFromFile)
		' 
		' hilfeToolStripMenuItem
		' 
		Me.hilfeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpOnlineToolStripMenuItem, Me.HelpRemoteSupportToolStripMenuItem})
		Me.hilfeToolStripMenuItem.Name = "hilfeToolStripMenuItem"
		Me.hilfeToolStripMenuItem.Size = New System.Drawing.Size(24, 20)
		Me.hilfeToolStripMenuItem.Text = "&?"
		' 
		' HelpOnlineToolStripMenuItem
		' 
		Me.HelpOnlineToolStripMenuItem.Name = "HelpOnlineToolStripMenuItem"
		Me.HelpOnlineToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
		Me.HelpOnlineToolStripMenuItem.Text = "&Hilfe"
		AddHandler Me.HelpOnlineToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.ShowHelp)
		' 
		' HelpRemoteSupportToolStripMenuItem
		' 
		Me.HelpRemoteSupportToolStripMenuItem.Name = "HelpRemoteSupportToolStripMenuItem"
		Me.HelpRemoteSupportToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
		Me.HelpRemoteSupportToolStripMenuItem.Text = "&Fernwartung"
		AddHandler Me.HelpRemoteSupportToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.LaunchRemoteSupport)
		' 
		' m_Auftraege
		' 
		Me.m_Auftraege.Anchor = (CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles))
		Me.m_Auftraege.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.SortHelper, Me.Auftrag, Me.Positionen, Me.Datum})
		Me.m_Auftraege.ContextMenuStrip = Me.AuftraegeContextMenuStrip
		Me.m_Auftraege.Cursor = System.Windows.Forms.Cursors.Hand
		Me.m_Auftraege.FullRowSelect = True
		Me.m_Auftraege.GridLines = True
		Me.m_Auftraege.Location = New System.Drawing.Point(13, 77)
		Me.m_Auftraege.Name = "m_Auftraege"
		Me.m_Auftraege.Size = New System.Drawing.Size(365, 267)
		Me.m_Auftraege.Sorting = System.Windows.Forms.SortOrder.Descending
		Me.m_Auftraege.TabIndex = 1
		Me.m_Auftraege.UseCompatibleStateImageBehavior = False
		Me.m_Auftraege.View = System.Windows.Forms.View.Details
		' 
		' SortHelper
		' 
		Me.SortHelper.Text = "Datum"
		Me.SortHelper.Width = 0
		' 
		' Positionen
		' 
		Me.Positionen.Text = "Positionen"
		Me.Positionen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		' 
		' AuftraegeContextMenuStrip
		' 
		Me.AuftraegeContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.vollständigAnzeigenToolStripMenuItem, Me.toolStripSeparator6, Me.inOrdnerAnzeigenToolStripMenuItem, Me.direktBuchenToolStripMenuItem, Me.toolStripSeparator9, Me.auftragsdatenÄndernToolStripMenuItem, Me.toolStripSeparator10, Me.löschenToolStripMenuItem})
		Me.AuftraegeContextMenuStrip.Name = "contextMenuStrip1"
		Me.AuftraegeContextMenuStrip.ShowImageMargin = False
		Me.AuftraegeContextMenuStrip.Size = New System.Drawing.Size(165, 154)
		AddHandler Me.AuftraegeContextMenuStrip.Opening, New System.ComponentModel.CancelEventHandler(AddressOf Me.AuftraegeContextMenuStripOpening)
		' 
		' vollständigAnzeigenToolStripMenuItem
		' 
		Me.vollständigAnzeigenToolStripMenuItem.Name = "vollständigAnzeigenToolStripMenuItem"
		Me.vollständigAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
		Me.vollständigAnzeigenToolStripMenuItem.Text = "&Vollständig anzeigen"
		AddHandler Me.vollständigAnzeigenToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.AuftraegeVollständigAnzeigenContextMenuStripClick)
		' 
		' toolStripSeparator6
		' 
		Me.toolStripSeparator6.Name = "toolStripSeparator6"
		Me.toolStripSeparator6.Size = New System.Drawing.Size(161, 6)
		' 
		' inOrdnerAnzeigenToolStripMenuItem
		' 
		Me.inOrdnerAnzeigenToolStripMenuItem.Name = "inOrdnerAnzeigenToolStripMenuItem"
		Me.inOrdnerAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
		Me.inOrdnerAnzeigenToolStripMenuItem.Text = "&In Ordner anzeigen"
		AddHandler Me.inOrdnerAnzeigenToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.AuftraegeInOrdnerAnzeigenContextMenuStripClick)
		' 
		' direktBuchenToolStripMenuItem
		' 
		Me.direktBuchenToolStripMenuItem.Name = "direktBuchenToolStripMenuItem"
		Me.direktBuchenToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
		Me.direktBuchenToolStripMenuItem.Text = "&Direkt Buchen"
		AddHandler Me.direktBuchenToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.DirektBuchenToolStripMenuItemClick)
		' 
		' toolStripSeparator9
		' 
		Me.toolStripSeparator9.Name = "toolStripSeparator9"
		Me.toolStripSeparator9.Size = New System.Drawing.Size(161, 6)
		' 
		' auftragsdatenÄndernToolStripMenuItem
		' 
		Me.auftragsdatenÄndernToolStripMenuItem.Name = "auftragsdatenÄndernToolStripMenuItem"
		Me.auftragsdatenÄndernToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
		Me.auftragsdatenÄndernToolStripMenuItem.Text = "&Auftragsdaten ändern"
		AddHandler Me.auftragsdatenÄndernToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.AuftragsdatenÄndernToolStripMenuItemClick)
		' 
		' toolStripSeparator10
		' 
		Me.toolStripSeparator10.Name = "toolStripSeparator10"
		Me.toolStripSeparator10.Size = New System.Drawing.Size(161, 6)
		' 
		' löschenToolStripMenuItem
		' 
		Me.löschenToolStripMenuItem.Name = "löschenToolStripMenuItem"
		Me.löschenToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
		Me.löschenToolStripMenuItem.Text = "&Löschen (Entf)"
		AddHandler Me.löschenToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.FileDeleteToolStripMenuItemClick)
		' 
		' m_Preview
		' 
		Me.m_Preview.AllowDrop = True
		Me.m_Preview.Anchor = (CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
		Me.m_Preview.BackColor = System.Drawing.SystemColors.Window
		Me.m_Preview.CheckBoxes = True
		Me.m_Preview.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.m_ArtNr, Me.m_Menge, Me.m_Lieferant, Me.m_Kurztext, Me.m_EK, Me.m_Summe, Me.m_EAN})
		Me.m_Preview.ContextMenuStrip = Me.PositionenContextMenuStrip
		Me.m_Preview.Cursor = System.Windows.Forms.Cursors.Hand
		Me.m_Preview.Enabled = False
		Me.m_Preview.FullRowSelect = True
		Me.m_Preview.GridLines = True
		Me.m_Preview.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
		Me.m_Preview.Location = New System.Drawing.Point(411, 77)
		Me.m_Preview.Name = "m_Preview"
		Me.m_Preview.Size = New System.Drawing.Size(446, 267)
		Me.m_Preview.TabIndex = 2
		Me.m_Preview.UseCompatibleStateImageBehavior = False
		Me.m_Preview.View = System.Windows.Forms.View.Details
		AddHandler Me.m_Preview.ItemChecked, New System.Windows.Forms.ItemCheckedEventHandler(AddressOf Me.PreviewItemCheck)
		AddHandler Me.m_Preview.DragDrop, New System.Windows.Forms.DragEventHandler(AddressOf Me.Preview_DragDrop)
		AddHandler Me.m_Preview.DragEnter, New System.Windows.Forms.DragEventHandler(AddressOf Me.Preview_DragEnter)
		AddHandler Me.m_Preview.KeyPress, New System.Windows.Forms.KeyPressEventHandler(AddressOf Me.ArtikelAendern)
		AddHandler Me.m_Preview.MouseDoubleClick, New System.Windows.Forms.MouseEventHandler(AddressOf Me.PreviewDoubleClicked)
		' 
		' m_ArtNr
		' 
		Me.m_ArtNr.Text = "Bestell-Nr."
		' 
		' m_Menge
		' 
		Me.m_Menge.Text = "Menge"
		Me.m_Menge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		' 
		' m_Lieferant
		' 
		Me.m_Lieferant.Text = "Lieferant"
		' 
		' m_Kurztext
		' 
		Me.m_Kurztext.Text = "Kurztext"
		' 
		' m_EK
		' 
		Me.m_EK.Text = "EK"
		Me.m_EK.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		' 
		' m_Summe
		' 
		Me.m_Summe.Text = "Summe"
		Me.m_Summe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		' 
		' m_EAN
		' 
		Me.m_EAN.Text = "EAN"
		' 
		' PositionenContextMenuStrip
		' 
		Me.PositionenContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeletePositionenContextMenuStrip, Me.EditPositionenContextMenuStrip, Me.toolStripSeparator5, Me.importierenToolStripMenuItem, Me.exportToolStripMenuItem})
		Me.PositionenContextMenuStrip.Name = "PositionenContextMenuStrip"
		Me.PositionenContextMenuStrip.ShowImageMargin = False
		Me.PositionenContextMenuStrip.Size = New System.Drawing.Size(112, 98)
		' 
		' DeletePositionenContextMenuStrip
		' 
		Me.DeletePositionenContextMenuStrip.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteAllCheckedPositionenContextMenuStrip, Me.DeleteSinglePositionenContextMenuStrip})
		Me.DeletePositionenContextMenuStrip.Name = "DeletePositionenContextMenuStrip"
		Me.DeletePositionenContextMenuStrip.Size = New System.Drawing.Size(111, 22)
		Me.DeletePositionenContextMenuStrip.Text = "&Löschen"
		' 
		' DeleteAllCheckedPositionenContextMenuStrip
		' 
		Me.DeleteAllCheckedPositionenContextMenuStrip.Name = "DeleteAllCheckedPositionenContextMenuStrip"
		Me.DeleteAllCheckedPositionenContextMenuStrip.Size = New System.Drawing.Size(189, 22)
		Me.DeleteAllCheckedPositionenContextMenuStrip.Text = "&Alle gewählten Artikel"
		AddHandler Me.DeleteAllCheckedPositionenContextMenuStrip.Click, New System.EventHandler(AddressOf Me.DeleteAllCheckedPositionenContextMenuStripClick)
		' 
		' DeleteSinglePositionenContextMenuStrip
		' 
		Me.DeleteSinglePositionenContextMenuStrip.Name = "DeleteSinglePositionenContextMenuStrip"
		Me.DeleteSinglePositionenContextMenuStrip.Size = New System.Drawing.Size(189, 22)
		Me.DeleteSinglePositionenContextMenuStrip.Text = "&Nur aktuellen Artikel"
		AddHandler Me.DeleteSinglePositionenContextMenuStrip.Click, New System.EventHandler(AddressOf Me.DeleteSinglePositionenContextMenuStripClick)
		' 
		' EditPositionenContextMenuStrip
		' 
		Me.EditPositionenContextMenuStrip.Name = "EditPositionenContextMenuStrip"
		Me.EditPositionenContextMenuStrip.Size = New System.Drawing.Size(111, 22)
		Me.EditPositionenContextMenuStrip.Text = "&Bearbeiten"
		AddHandler Me.EditPositionenContextMenuStrip.Click, New System.EventHandler(AddressOf Me.EditPositionenContextMenuStripClick)
		' 
		' toolStripSeparator5
		' 
		Me.toolStripSeparator5.Name = "toolStripSeparator5"
		Me.toolStripSeparator5.Size = New System.Drawing.Size(108, 6)
		' 
		' importierenToolStripMenuItem
		' 
		Me.importierenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportCSVPositionenContextMenuStrip, Me.ImportUGSPositionenContextMenuStrip, Me.ImportUGLPositionenContextMenuStrip})
		Me.importierenToolStripMenuItem.Name = "importierenToolStripMenuItem"
		Me.importierenToolStripMenuItem.Size = New System.Drawing.Size(111, 22)
		Me.importierenToolStripMenuItem.Text = "&Importieren"
		' 
		' ImportCSVPositionenContextMenuStrip
		' 
		Me.ImportCSVPositionenContextMenuStrip.Name = "ImportCSVPositionenContextMenuStrip"
		Me.ImportCSVPositionenContextMenuStrip.Size = New System.Drawing.Size(128, 22)
		Me.ImportCSVPositionenContextMenuStrip.Text = "&CSV-Datei"
		AddHandler Me.ImportCSVPositionenContextMenuStrip.Click, New System.EventHandler(AddressOf Me.ImportCSVPositionenContextMenuStripClick)
		' 
		' ImportUGSPositionenContextMenuStrip
		' 
		Me.ImportUGSPositionenContextMenuStrip.Name = "ImportUGSPositionenContextMenuStrip"
		Me.ImportUGSPositionenContextMenuStrip.Size = New System.Drawing.Size(128, 22)
		Me.ImportUGSPositionenContextMenuStrip.Text = "&UGS-Datei"
		AddHandler Me.ImportUGSPositionenContextMenuStrip.Click, New System.EventHandler(AddressOf Me.ImportUGSPositionenContextMenuStripClick)
		' 
		' ImportUGLPositionenContextMenuStrip
		' 
		Me.ImportUGLPositionenContextMenuStrip.Name = "ImportUGLPositionenContextMenuStrip"
		Me.ImportUGLPositionenContextMenuStrip.Size = New System.Drawing.Size(128, 22)
		Me.ImportUGLPositionenContextMenuStrip.Text = "U&GL-Datei"
		AddHandler Me.ImportUGLPositionenContextMenuStrip.Click, New System.EventHandler(AddressOf Me.ImportUGLPositionenContextMenuStripClick)
		' 
		' exportToolStripMenuItem
		' 
		Me.exportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportUGLPositionenContextMenuStrip, Me.ExcelDateiToolStripMenuItem})
		Me.exportToolStripMenuItem.Name = "exportToolStripMenuItem"
		Me.exportToolStripMenuItem.Size = New System.Drawing.Size(111, 22)
		Me.exportToolStripMenuItem.Text = "&Export"
		' 
		' ExportUGLPositionenContextMenuStrip
		' 
		Me.ExportUGLPositionenContextMenuStrip.Name = "ExportUGLPositionenContextMenuStrip"
		Me.ExportUGLPositionenContextMenuStrip.Size = New System.Drawing.Size(132, 22)
		Me.ExportUGLPositionenContextMenuStrip.Text = "&UGL-Datei"
		AddHandler Me.ExportUGLPositionenContextMenuStrip.Click, New System.EventHandler(AddressOf Me.ExportUGLPositionenContextMenuStripClick)
		' 
		' ExcelDateiToolStripMenuItem
		' 
		Me.ExcelDateiToolStripMenuItem.Name = "ExcelDateiToolStripMenuItem"
		Me.ExcelDateiToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
		Me.ExcelDateiToolStripMenuItem.Text = "&Excel-Datei"
		AddHandler Me.ExcelDateiToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.ExcelDateiToolStripMenuItemClick)
		' 
		' m_qryProgressBar
		' 
		Me.m_qryProgressBar.Anchor = (CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles))
		Me.m_qryProgressBar.Location = New System.Drawing.Point(13, 397)
		Me.m_qryProgressBar.Name = "m_qryProgressBar"
		Me.m_qryProgressBar.Size = New System.Drawing.Size(844, 13)
		Me.m_qryProgressBar.TabIndex = 3
		Me.m_qryProgressBar.Visible = False
		' 
		' FileToolStrip
		' 
		Me.FileToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileNewToolStripButton, Me.FileSaveToolStripButton, Me.FilePrintToolStripButton, Me.toolStripSeparator, Me.FileDeleteToolStripButton, Me.FileCopyToolStripButton, Me.FileConcatToolStripButton, Me.FileReloadToolStripButton, Me.toolStripSeparator4, Me.FileTransferToolStripButton, Me.toolStripSeparator7, Me.FileHelpToolStripButton, Me.FileDirectoryLookupLocation, Me.toolStripLabel1, Me.m_QuickArticleInfo})
		Me.FileToolStrip.Location = New System.Drawing.Point(0, 24)
		Me.FileToolStrip.Name = "FileToolStrip"
		Me.FileToolStrip.Size = New System.Drawing.Size(869, 25)
		Me.FileToolStrip.TabIndex = 4
		Me.FileToolStrip.Text = "PositionenToolStrip"
		' 
		' FileNewToolStripButton
		' 
		Me.FileNewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.FileNewToolStripButton.Image = DirectCast(GalvoTra.FileNewToolStripButton_Image, System.Drawing.Image)
		Me.FileNewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.FileNewToolStripButton.Name = "FileNewToolStripButton"
		Me.FileNewToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.FileNewToolStripButton.Text = "&Neuen Auftrag anlegen"
		AddHandler Me.FileNewToolStripButton.Click, New System.EventHandler(AddressOf Me.FileNewToolStripButtonClick)
		' 
		' FileSaveToolStripButton
		' 
		Me.FileSaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.FileSaveToolStripButton.Image = DirectCast(GalvoTra.FileSaveToolStripButton_Image, System.Drawing.Image)
		Me.FileSaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.FileSaveToolStripButton.Name = "FileSaveToolStripButton"
		Me.FileSaveToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.FileSaveToolStripButton.Text = "&Aktuellen Auftrag speichern"
		AddHandler Me.FileSaveToolStripButton.Click, New System.EventHandler(AddressOf Me.FileSaveToolStripButtonClick)
		' 
		' FilePrintToolStripButton
		' 
		Me.FilePrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.FilePrintToolStripButton.Image = DirectCast(GalvoTra.FilePrintToolStripButton_Image, System.Drawing.Image)
		Me.FilePrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.FilePrintToolStripButton.Name = "FilePrintToolStripButton"
		Me.FilePrintToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.FilePrintToolStripButton.Text = "Aktuellen Auftrag &Drucken"
		AddHandler Me.FilePrintToolStripButton.Click, New System.EventHandler(AddressOf Me.FilePrintToolStripButtonClick)
		' 
		' toolStripSeparator
		' 
		Me.toolStripSeparator.Name = "toolStripSeparator"
		Me.toolStripSeparator.Size = New System.Drawing.Size(6, 25)
		' 
		' FileDeleteToolStripButton
		' 
		Me.FileDeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.FileDeleteToolStripButton.Image = DirectCast(GalvoTra.FileDeleteToolStripButton_Image, System.Drawing.Image)
		Me.FileDeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.FileDeleteToolStripButton.Name = "FileDeleteToolStripButton"
		Me.FileDeleteToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.FileDeleteToolStripButton.Text = "Auftrag &Löschen"
		AddHandler Me.FileDeleteToolStripButton.Click, New System.EventHandler(AddressOf Me.FileDeleteToolStripButtonClick)
		' 
		' FileCopyToolStripButton
		' 
		Me.FileCopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.FileCopyToolStripButton.Image = DirectCast(GalvoTra.FileCopyToolStripButton_Image, System.Drawing.Image)
		Me.FileCopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.FileCopyToolStripButton.Name = "FileCopyToolStripButton"
		Me.FileCopyToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.FileCopyToolStripButton.Text = "Auftrag &Kopieren"
		AddHandler Me.FileCopyToolStripButton.Click, New System.EventHandler(AddressOf Me.FileCopyToolStripButtonClick)
		' 
		' FileConcatToolStripButton
		' 
		Me.FileConcatToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.FileConcatToolStripButton.Image = DirectCast(GalvoTra.FileConcatToolStripButton_Image, System.Drawing.Image)
		Me.FileConcatToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.FileConcatToolStripButton.Name = "FileConcatToolStripButton"
		Me.FileConcatToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.FileConcatToolStripButton.Text = "&Mehrere Aufträge zusammenführen"
		AddHandler Me.FileConcatToolStripButton.Click, New System.EventHandler(AddressOf Me.FileConcatToolStripButtonClick)
		' 
		' FileReloadToolStripButton
		' 
		Me.FileReloadToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.FileReloadToolStripButton.Image = DirectCast(GalvoTra.FileReloadToolStripButton_Image, System.Drawing.Image)
		Me.FileReloadToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.FileReloadToolStripButton.Name = "FileReloadToolStripButton"
		Me.FileReloadToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.FileReloadToolStripButton.Text = "&Auftragsliste aktualisieren"
		AddHandler Me.FileReloadToolStripButton.Click, New System.EventHandler(AddressOf Me.FileReloadToolStripButtonClick)
		' 
		' toolStripSeparator4
		' 
		Me.toolStripSeparator4.Name = "toolStripSeparator4"
		Me.toolStripSeparator4.Size = New System.Drawing.Size(6, 25)
		' 
		' FileTransferToolStripButton
		' 
		Me.FileTransferToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.FileTransferToolStripButton.Image = DirectCast(GalvoTra.box_fragile, System.Drawing.Image)
		Me.FileTransferToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.FileTransferToolStripButton.Name = "FileTransferToolStripButton"
		Me.FileTransferToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.FileTransferToolStripButton.Text = "&Gesamten Auftrag Übertragen"
		AddHandler Me.FileTransferToolStripButton.Click, New System.EventHandler(AddressOf Me.FileTransferToolStripMenuItemClick)
		' 
		' toolStripSeparator7
		' 
		Me.toolStripSeparator7.Name = "toolStripSeparator7"
		Me.toolStripSeparator7.Size = New System.Drawing.Size(6, 25)
		' 
		' FileHelpToolStripButton
		' 
		Me.FileHelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.FileHelpToolStripButton.Image = DirectCast(GalvoTra.FileHelpToolStripButton_Image, System.Drawing.Image)
		Me.FileHelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.FileHelpToolStripButton.Name = "FileHelpToolStripButton"
		Me.FileHelpToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.FileHelpToolStripButton.Text = "&Hilfe aufrufen"
		AddHandler Me.FileHelpToolStripButton.Click, New System.EventHandler(AddressOf Me.ShowHelp)
		' 
		' FileDirectoryLookupLocation
		' 
		Me.FileDirectoryLookupLocation.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
		Me.FileDirectoryLookupLocation.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
		Me.FileDirectoryLookupLocation.DropDownWidth = 300
		Me.FileDirectoryLookupLocation.Name = "FileDirectoryLookupLocation"
		Me.FileDirectoryLookupLocation.Size = New System.Drawing.Size(200, 25)
		AddHandler Me.FileDirectoryLookupLocation.SelectedIndexChanged, New System.EventHandler(AddressOf Me.ChangeUGSDirectory)
		AddHandler Me.FileDirectoryLookupLocation.Leave, New System.EventHandler(AddressOf Me.ChangeUGSDirectoryManualy)
		AddHandler Me.FileDirectoryLookupLocation.KeyUp, New System.Windows.Forms.KeyEventHandler(AddressOf Me.ChangeUGSDirectoryCommit)
		' 
		' toolStripLabel1
		' 
		Me.toolStripLabel1.BackColor = System.Drawing.SystemColors.Control
		Me.toolStripLabel1.Font = New System.Drawing.Font("Segoe UI", 9.0F, System.Drawing.FontStyle.Bold)
		Me.toolStripLabel1.Name = "toolStripLabel1"
		Me.toolStripLabel1.Size = New System.Drawing.Size(99, 22)
		Me.toolStripLabel1.Text = "&Schnellauskunft:"
		' 
		' m_QuickArticleInfo
		' 
		Me.m_QuickArticleInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.m_QuickArticleInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.m_QuickArticleInfo.Name = "m_QuickArticleInfo"
		Me.m_QuickArticleInfo.Size = New System.Drawing.Size(100, 25)
		' Mono lays a tool strip text box out at its text's width; the designed width stays.
		Me.m_QuickArticleInfo.TextBox.MinimumSize = New System.Drawing.Size(100, 0)
		AddHandler Me.m_QuickArticleInfo.KeyDown, New System.Windows.Forms.KeyEventHandler(AddressOf Me.QuickArticleInfoKeyDown)
		' 
		' m_Total
		' 
		Me.m_Total.Anchor = (CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles))
		Me.m_Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.m_Total.Location = New System.Drawing.Point(659, 360)
		Me.m_Total.Name = "m_Total"
		Me.m_Total.ReadOnly = True
		Me.m_Total.Size = New System.Drawing.Size(198, 20)
		Me.m_Total.TabIndex = 5
		Me.m_Total.Text = "0,00 €"
		Me.m_Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		' 
		' backgroundWorker
		' 
		Me.backgroundWorker.WorkerReportsProgress = True
		Me.backgroundWorker.WorkerSupportsCancellation = True
		AddHandler Me.backgroundWorker.DoWork, New System.ComponentModel.DoWorkEventHandler(AddressOf Me.BackgroundWorkerDoWork)
		AddHandler Me.backgroundWorker.ProgressChanged, New System.ComponentModel.ProgressChangedEventHandler(AddressOf Me.BackgroundWorkerProgressChanged)
		AddHandler Me.backgroundWorker.RunWorkerCompleted, New System.ComponentModel.RunWorkerCompletedEventHandler(AddressOf Me.BackgroundWorkerRunWorkerCompleted)
		' 
		' PositionenToolStrip
		' 
		Me.PositionenToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmptyToolStripButton, Me.toolStripSeparator12, Me.Preisspiegel, Me.toolStripSeparator13, Me.Clear, Me.SelectAll, Me.MarkAsReturn, Me.Price, Me.Transfer, Me.Komprimieren, Me.toolStripSeparator14, Me.GotoPreviousArticle, Me.GotoNextArticle, Me.FastAdd, Me.Hinzufügen, Me.Ändern, Me.ArticleDeepLink, Me.DeleteAll, Me.SearchArticle, Me.toolStripSeparator15, Me.FileBookingToolStripButton})
		Me.PositionenToolStrip.Location = New System.Drawing.Point(0, 49)
		Me.PositionenToolStrip.Name = "PositionenToolStrip"
		Me.PositionenToolStrip.Size = New System.Drawing.Size(869, 25)
		Me.PositionenToolStrip.TabIndex = 6
		Me.PositionenToolStrip.Text = "toolStrip1"
		' 
		' EmptyToolStripButton
		' 
		Me.EmptyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.EmptyToolStripButton.Image = DirectCast(GalvoTra.PositionenLieferant, System.Drawing.Image)
		Me.EmptyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.EmptyToolStripButton.Name = "EmptyToolStripButton"
		Me.EmptyToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.EmptyToolStripButton.Tag = "ToolStripItemLieferant"
		Me.EmptyToolStripButton.Text = "(Empty)"
		' 
		' toolStripSeparator12
		' 
		Me.toolStripSeparator12.Name = "toolStripSeparator12"
		Me.toolStripSeparator12.Size = New System.Drawing.Size(6, 25)
		' 
		' Preisspiegel
		' 
		Me.Preisspiegel.Image = DirectCast(GalvoTra.Preisspiegel, System.Drawing.Image)
		Me.Preisspiegel.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.Preisspiegel.Name = "Preisspiegel"
		Me.Preisspiegel.Size = New System.Drawing.Size(89, 22)
		Me.Preisspiegel.Text = "Preisspiegel"
		AddHandler Me.Preisspiegel.Click, New System.EventHandler(AddressOf Me.PreisspiegelClicked)
		' 
		' toolStripSeparator13
		' 
		Me.toolStripSeparator13.Name = "toolStripSeparator13"
		Me.toolStripSeparator13.Size = New System.Drawing.Size(6, 25)
		' 
		' Clear
		' 
		Me.Clear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.Clear.Image = DirectCast(GalvoTra.PositionenClear, System.Drawing.Image)
		Me.Clear.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.Clear.Name = "Clear"
		Me.Clear.Size = New System.Drawing.Size(23, 22)
		Me.Clear.Text = "Alle Positionen abwählen"
		AddHandler Me.Clear.Click, New System.EventHandler(AddressOf Me.ItemClearToolStripMenuItemClick)
		' 
		' SelectAll
		' 
		Me.SelectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.SelectAll.Image = DirectCast(GalvoTra.PositionCheckAll, System.Drawing.Image)
		Me.SelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.SelectAll.Name = "SelectAll"
		Me.SelectAll.Size = New System.Drawing.Size(23, 22)
		Me.SelectAll.Text = "Alle Positionen auswählen"
		AddHandler Me.SelectAll.Click, New System.EventHandler(AddressOf Me.ItemSelectAllToolStripMenuItemClick)
		' 
		' MarkAsReturn
		' 
		Me.MarkAsReturn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.MarkAsReturn.Image = DirectCast(GalvoTra.PositionMarkAsReturn, System.Drawing.Image)
		Me.MarkAsReturn.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.MarkAsReturn.Name = "MarkAsReturn"
		Me.MarkAsReturn.Size = New System.Drawing.Size(23, 22)
		Me.MarkAsReturn.Text = "Alle Positionen als Rückgabe setzen"
		AddHandler Me.MarkAsReturn.Click, New System.EventHandler(AddressOf Me.ItemMarkAsReturnToolStripMenuItemClick)
		' 
		' Price
		' 
		Me.Price.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.Price.Image = DirectCast(GalvoTra.PositionBestPrice, System.Drawing.Image)
		Me.Price.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.Price.Name = "Price"
		Me.Price.Size = New System.Drawing.Size(23, 22)
		Me.Price.Text = "Besten Preis ermitteln"
		AddHandler Me.Price.Click, New System.EventHandler(AddressOf Me.ItemSelectBestPriceToolStripMenuItemClick)
		' 
		' Transfer
		' 
		Me.Transfer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.Transfer.Image = DirectCast(GalvoTra.PositionTransfer, System.Drawing.Image)
		Me.Transfer.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.Transfer.Name = "Transfer"
		Me.Transfer.Size = New System.Drawing.Size(23, 22)
		Me.Transfer.Text = "Ausgewählte Positionen Übertragen"
		AddHandler Me.Transfer.Click, New System.EventHandler(AddressOf Me.ItemTransferToolStripMenuItemClick)
		' 
		' Komprimieren
		' 
		Me.Komprimieren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.Komprimieren.Image = DirectCast(GalvoTra.ReduceSize, System.Drawing.Image)
		Me.Komprimieren.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.Komprimieren.Name = "Komprimieren"
		Me.Komprimieren.Size = New System.Drawing.Size(23, 22)
		Me.Komprimieren.Text = "Alternativ-Artikel entfernen"
		AddHandler Me.Komprimieren.Click, New System.EventHandler(AddressOf Me.AuftragKomprimieren)
		' 
		' toolStripSeparator14
		' 
		Me.toolStripSeparator14.Name = "toolStripSeparator14"
		Me.toolStripSeparator14.Size = New System.Drawing.Size(6, 25)
		' 
		' GotoPreviousArticle
		' 
		Me.GotoPreviousArticle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.GotoPreviousArticle.Image = DirectCast(GalvoTra.NavigateBackwards, System.Drawing.Image)
		Me.GotoPreviousArticle.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.GotoPreviousArticle.Name = "GotoPreviousArticle"
		Me.GotoPreviousArticle.Size = New System.Drawing.Size(23, 22)
		Me.GotoPreviousArticle.Text = "Zum vorherigen Artikel gehen (F7)"
		AddHandler Me.GotoPreviousArticle.Click, New System.EventHandler(AddressOf Me.GotoPreviousArticleClick)
		' 
		' GotoNextArticle
		' 
		Me.GotoNextArticle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.GotoNextArticle.Image = DirectCast(GalvoTra.NavigateForward, System.Drawing.Image)
		Me.GotoNextArticle.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.GotoNextArticle.Name = "GotoNextArticle"
		Me.GotoNextArticle.Size = New System.Drawing.Size(23, 22)
		Me.GotoNextArticle.Text = "Zum nächsten Artikel gehen (F8)"
		AddHandler Me.GotoNextArticle.Click, New System.EventHandler(AddressOf Me.GotoNextArticleClick)
		' 
		' FastAdd
		' 
		Me.FastAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.FastAdd.Image = DirectCast(GalvoTra.PositionQuickAdd, System.Drawing.Image)
		Me.FastAdd.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.FastAdd.Name = "FastAdd"
		Me.FastAdd.Size = New System.Drawing.Size(23, 22)
		Me.FastAdd.Text = "Schnell-Erfassung"
		AddHandler Me.FastAdd.Click, New System.EventHandler(AddressOf Me.ItemQuickAddToolStripMenuItemClick)
		' 
		' Hinzufügen
		' 
		Me.Hinzufügen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.Hinzufügen.Image = DirectCast(GalvoTra.FileNewToolStripButton_Image, System.Drawing.Image)
		Me.Hinzufügen.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.Hinzufügen.Name = "Hinzufügen"
		Me.Hinzufügen.Size = New System.Drawing.Size(23, 22)
		Me.Hinzufügen.Text = "Position Hinzufügen"
		AddHandler Me.Hinzufügen.Click, New System.EventHandler(AddressOf Me.ItemAddToolStripMenuItemClick)
		' 
		' Ändern
		' 
		Me.Ändern.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.Ändern.Image = DirectCast(GalvoTra.PositionEdit, System.Drawing.Image)
		Me.Ändern.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.Ändern.Name = "Ändern"
		Me.Ändern.Size = New System.Drawing.Size(23, 22)
		Me.Ändern.Text = "Position Ändern"
		AddHandler Me.Ändern.Click, New System.EventHandler(AddressOf Me.ItemModifyToolStripMenuItemClick)
		' 
		' ArticleDeepLink
		' 
		Me.ArticleDeepLink.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.ArticleDeepLink.Image = DirectCast(GalvoTra.ArticleDeepLink, System.Drawing.Image)
		Me.ArticleDeepLink.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ArticleDeepLink.Name = "ArticleDeepLink"
		Me.ArticleDeepLink.Size = New System.Drawing.Size(23, 22)
		Me.ArticleDeepLink.Text = "Artikel Deep Link"
		AddHandler Me.ArticleDeepLink.Click, New System.EventHandler(AddressOf Me.ArticleDeepLinkClick)
		' 
		' DeleteAll
		' 
		Me.DeleteAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.DeleteAll.Image = DirectCast(GalvoTra.PositionDeleteAll, System.Drawing.Image)
		Me.DeleteAll.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.DeleteAll.Name = "DeleteAll"
		Me.DeleteAll.Size = New System.Drawing.Size(23, 22)
		Me.DeleteAll.Text = "Alle Positionen löschen"
		AddHandler Me.DeleteAll.Click, New System.EventHandler(AddressOf Me.ItemDeleteToolStripMenuItemClick)
		' 
		' SearchArticle
		' 
		Me.SearchArticle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.SearchArticle.Image = DirectCast(GalvoTra.PositionSearch, System.Drawing.Image)
		Me.SearchArticle.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.SearchArticle.Name = "SearchArticle"
		Me.SearchArticle.Size = New System.Drawing.Size(23, 22)
		Me.SearchArticle.Text = "Artikel suchen"
		AddHandler Me.SearchArticle.Click, New System.EventHandler(AddressOf Me.ItemSearchToolStripMenuItemClick)
		' 
		' toolStripSeparator15
		' 
		Me.toolStripSeparator15.Name = "toolStripSeparator15"
		Me.toolStripSeparator15.Size = New System.Drawing.Size(6, 25)
		' 
		' FileBookingToolStripButton
		' 
		Me.FileBookingToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.FileBookingToolStripButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.inventurToolStripMenuItem, Me.Umlagerung, Me.Wareneingang, Me.entnahmeToolStripMenuItem})
		Me.FileBookingToolStripButton.Image = DirectCast(GalvoTra.PositionBooking, System.Drawing.Image)
		Me.FileBookingToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.FileBookingToolStripButton.Name = "FileBookingToolStripButton"
		Me.FileBookingToolStripButton.Size = New System.Drawing.Size(29, 22)
		Me.FileBookingToolStripButton.Text = "Positionen Buchen"
		' 
		' inventurToolStripMenuItem
		' 
		Me.inventurToolStripMenuItem.Name = "inventurToolStripMenuItem"
		Me.inventurToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
		Me.inventurToolStripMenuItem.Text = "Inventur"
		AddHandler Me.inventurToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.ItemBookingInventoryToolStripButtonClick)
		' 
		' Umlagerung
		' 
		Me.Umlagerung.Name = "Umlagerung"
		Me.Umlagerung.Size = New System.Drawing.Size(211, 22)
		Me.Umlagerung.Text = "&Umlagerung/Kommission"
		AddHandler Me.Umlagerung.Click, New System.EventHandler(AddressOf Me.ItemFlipStorageToolStripButtonClick)
		' 
		' Wareneingang
		' 
		Me.Wareneingang.Name = "Wareneingang"
		Me.Wareneingang.Size = New System.Drawing.Size(211, 22)
		Me.Wareneingang.Text = "&Wareneingang"
		AddHandler Me.Wareneingang.Click, New System.EventHandler(AddressOf Me.ItemWareneingangToolStripMenuItemClick)
		' 
		' entnahmeToolStripMenuItem
		' 
		Me.entnahmeToolStripMenuItem.Name = "entnahmeToolStripMenuItem"
		Me.entnahmeToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
		Me.entnahmeToolStripMenuItem.Text = "&Entnahme"
		AddHandler Me.entnahmeToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.ItemWarenausgangToolStripMenuItemClick)
		' 
		' dispLieferanten
		' 
		Me.dispLieferanten.Anchor = (CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles))
		Me.dispLieferanten.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.dispLieferanten.Location = New System.Drawing.Point(13, 360)
		Me.dispLieferanten.Name = "dispLieferanten"
		Me.dispLieferanten.ReadOnly = True
		Me.dispLieferanten.Size = New System.Drawing.Size(365, 20)
		Me.dispLieferanten.TabIndex = 7
		Me.dispLieferanten.Text = "Ausgewählte Lieferanten: "
		Me.dispLieferanten.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		' 
		' m_DirectOrder
		' 
		Me.m_DirectOrder.Anchor = (CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles))
		Me.m_DirectOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.m_DirectOrder.Location = New System.Drawing.Point(623, 387)
		Me.m_DirectOrder.Name = "m_DirectOrder"
		Me.m_DirectOrder.Size = New System.Drawing.Size(114, 23)
		Me.m_DirectOrder.TabIndex = 8
		Me.m_DirectOrder.Text = "Dire&kt bestellen"
		Me.m_DirectOrder.UseVisualStyleBackColor = True
		AddHandler Me.m_DirectOrder.Click, New System.EventHandler(AddressOf Me.ItemTransferToolStripMenuItemClick)
		' 
		' m_DirectOrderWithSelection
		' 
		Me.m_DirectOrderWithSelection.Anchor = (CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles))
		Me.m_DirectOrderWithSelection.Location = New System.Drawing.Point(503, 387)
		Me.m_DirectOrderWithSelection.Name = "m_DirectOrderWithSelection"
		Me.m_DirectOrderWithSelection.Size = New System.Drawing.Size(114, 23)
		Me.m_DirectOrderWithSelection.TabIndex = 9
		Me.m_DirectOrderWithSelection.Text = "&Vorgang ausführen"
		Me.m_DirectOrderWithSelection.UseVisualStyleBackColor = True
		AddHandler Me.m_DirectOrderWithSelection.Click, New System.EventHandler(AddressOf Me.FileTransferToolStripMenuItemClick)
		' 
		' m_DeleteArticlesAfterOnlineOrder
		' 
		Me.m_DeleteArticlesAfterOnlineOrder.Anchor = (CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles))
		Me.m_DeleteArticlesAfterOnlineOrder.Location = New System.Drawing.Point(411, 357)
		Me.m_DeleteArticlesAfterOnlineOrder.Name = "m_DeleteArticlesAfterOnlineOrder"
		Me.m_DeleteArticlesAfterOnlineOrder.Size = New System.Drawing.Size(242, 24)
		Me.m_DeleteArticlesAfterOnlineOrder.TabIndex = 10
		Me.m_DeleteArticlesAfterOnlineOrder.Text = "Gewählte &Artikel nach Verarbeitung löschen?"
		Me.m_DeleteArticlesAfterOnlineOrder.UseVisualStyleBackColor = True
		' 
		' m_KlarPris
		' 
		Me.m_KlarPris.Anchor = (CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles))
		Me.m_KlarPris.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.m_KlarPris.BackgroundImage = DirectCast(GalvoTra.klarpris, System.Drawing.Image)
		Me.m_KlarPris.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
		Me.m_KlarPris.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.m_KlarPris.Location = New System.Drawing.Point(743, 386)
		Me.m_KlarPris.Name = "m_KlarPris"
		Me.m_KlarPris.Size = New System.Drawing.Size(114, 23)
		Me.m_KlarPris.TabIndex = 11
		Me.m_KlarPris.UseVisualStyleBackColor = True
		AddHandler Me.m_KlarPris.Click, New System.EventHandler(AddressOf Me.TransferToKlarPris)
		' 
		' m_Auftragsliste
		' 
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0F, 13.0F)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(869, 422)
		Me.Controls.Add(Me.m_KlarPris)
		Me.Controls.Add(Me.m_DeleteArticlesAfterOnlineOrder)
		Me.Controls.Add(Me.m_DirectOrderWithSelection)
		Me.Controls.Add(Me.m_DirectOrder)
		Me.Controls.Add(Me.dispLieferanten)
		Me.Controls.Add(Me.PositionenToolStrip)
		Me.Controls.Add(Me.m_Total)
		Me.Controls.Add(Me.FileToolStrip)
		Me.Controls.Add(Me.m_qryProgressBar)
		Me.Controls.Add(Me.m_Preview)
		Me.Controls.Add(Me.m_Auftraege)
		Me.Controls.Add(Me.menuAuftraege)
		Me.Icon = LaFu.Lagerfuchs
		Me.MainMenuStrip = Me.menuAuftraege
		Me.Name = "m_Auftragsliste"
		Me.Tag = "ToolStripItemLieferant"
		Me.Text = "Auftragsliste"
		AddHandler Me.FormClosed, New System.Windows.Forms.FormClosedEventHandler(AddressOf Me.AuftragslisteFormClosed)
		Me.menuAuftraege.ResumeLayout(False)
		Me.menuAuftraege.PerformLayout()
		Me.AuftraegeContextMenuStrip.ResumeLayout(False)
		Me.PositionenContextMenuStrip.ResumeLayout(False)
		Me.FileToolStrip.ResumeLayout(False)
		Me.FileToolStrip.PerformLayout()
		Me.PositionenToolStrip.ResumeLayout(False)
		Me.PositionenToolStrip.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
End Namespace
