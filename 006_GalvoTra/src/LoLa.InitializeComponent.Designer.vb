Namespace GalvoTra
Partial Class LoLa
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Designer-Unterstützungsmethode. Der Inhalt der Methode muss nicht
	''' mit dem Code-Editor verändert werden.
	''' </summary>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle
		Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoLa))
		DataGridViewCellStyle4 = New System.Windows.Forms.DataGridViewCellStyle()
		DataGridViewCellStyle5 = New System.Windows.Forms.DataGridViewCellStyle()
		Me.dgv_Catalogue = New System.Windows.Forms.DataGridView()
		Me.m_LoLaDataSet = New System.Data.DataSet()
		Me.m_LeiLaDataSet = New System.Data.DataSet()
		Me.TabViewControl = New System.Windows.Forms.TabControl()
		Me.m_Catalogue = New System.Windows.Forms.TabPage()
		Me.gb_ArticleDetails = New System.Windows.Forms.GroupBox()
		Me.btn_ArticleOk = New System.Windows.Forms.Button()
		Me.tb_ArticleCatalogueId = New System.Windows.Forms.ListBox()
		Me.tb_ArticleWnr = New System.Windows.Forms.TextBox()
		Me.lbl_ArticleWnr = New System.Windows.Forms.Label()
		Me.lbl_ArticleCatalogueId = New System.Windows.Forms.Label()
		Me.tb_ArticleEan = New System.Windows.Forms.TextBox()
		Me.tb_ArticleNo = New System.Windows.Forms.TextBox()
		Me.lbl_ArticleEan = New System.Windows.Forms.Label()
		Me.lbl_ArticleNo = New System.Windows.Forms.Label()
		Me.tb_ArticleVPE = New System.Windows.Forms.TextBox()
		Me.tb_ArticleKurztext = New System.Windows.Forms.TextBox()
		Me.lbl_ArticleKurztext = New System.Windows.Forms.Label()
		Me.tb_ArticleNetto = New System.Windows.Forms.TextBox()
		Me.lblb_ArticleVPE = New System.Windows.Forms.Label()
		Me.lbl_ArticleNetto = New System.Windows.Forms.Label()
		Me.tb_ArticleBrutto = New System.Windows.Forms.TextBox()
		Me.lbl_ArticleBrutto = New System.Windows.Forms.Label()
		Me.m_CatalogueSql = New System.Windows.Forms.TextBox()
		Me.CatalogueToolStrip = New System.Windows.Forms.ToolStrip()
		Me.CatalogueWholesaleFilterToolStripComboBox = New System.Windows.Forms.ToolStripComboBox()
		Me.CatalogueFilterStripTextBox = New System.Windows.Forms.ToolStripTextBox()
		Me.CatalogueSearchToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
		Me.CatalogueArticleNewToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.CatalogueArticleSaveToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.CatalogueArticleCutToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.xCatalogueArticleCutToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.m_Datanorm = New System.Windows.Forms.TabPage()
		Me.btn_DatanormImport = New System.Windows.Forms.Button()
		Me.tlp_Datanorm = New System.Windows.Forms.TableLayoutPanel()
		Me.lbl_DatanormLieferantenID = New System.Windows.Forms.Label()
		Me.lbl_DatanormLieferantStand = New System.Windows.Forms.Label()
		Me.lbl_DatanormLieferantName = New System.Windows.Forms.Label()
		Me.lbl_DatanormLieferantHkz = New System.Windows.Forms.Label()
		Me.tb_DatanormLieferantHkz = New System.Windows.Forms.TextBox()
		Me.tb_DatanormLieferantName = New System.Windows.Forms.TextBox()
		Me.tb_DatanormLieferantStand = New System.Windows.Forms.TextBox()
		Me.btn_SaveDatanormLieferant = New System.Windows.Forms.Button()
		Me.dgv_DatanormFiles = New System.Windows.Forms.DataGridView()
		Me.m_DatanormSql = New System.Windows.Forms.TextBox()
		Me.DatanormToolStrip = New System.Windows.Forms.ToolStrip()
		Me.DatanormNewToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.DatanormCutToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
		Me.DatanormOpenToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
		Me.DatanormFilterStripTextBox = New System.Windows.Forms.ToolStripTextBox()
		Me.DatanormSearchToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.dgv_DatanormLieferanten = New System.Windows.Forms.DataGridView()
		Me.m_AdminMode = New System.Windows.Forms.TabPage()
		Me.lbl_AdminModeUpdateViews = New System.Windows.Forms.Label()
		Me.btn_AdminModeUpdateViews = New System.Windows.Forms.Button()
		Me.rtb_AdminModeExecuteSql = New System.Windows.Forms.RichTextBox()
		Me.btn_AdminModeExecuteSql = New System.Windows.Forms.Button()
		Me.btn_AdminModeInitLeiLa = New System.Windows.Forms.Button()
		Me.lbl_AdminModeExecuteSql = New System.Windows.Forms.Label()
		Me.lbl_AdminModeInitLeiLa = New System.Windows.Forms.Label()
		Me.m_Migration = New System.Windows.Forms.TabPage()
		Me.lbl_StatusTextForMigrationOfLeiLa = New System.Windows.Forms.Label()
		Me.btn_CancelMigrationOfLeiLa = New System.Windows.Forms.Button()
		Me.pb_ProgressOfMigrationOfLeiLa = New System.Windows.Forms.ProgressBar()
		Me.btn_StartMigrationOfLeiLa = New System.Windows.Forms.Button()
		Me.lbl_MigrationOfLeiLa = New System.Windows.Forms.Label()
		Me.ss_StatusStrip = New System.Windows.Forms.StatusStrip()
		Me.m_StatusToolStripText = New System.Windows.Forms.ToolStripStatusLabel()
		Me.m_StatusToolStripProgressBar = New System.Windows.Forms.ToolStripProgressBar()
		Me.m_ProgresssBarTimer = New System.Windows.Forms.Timer(Me.components)
		Me.m_BackgroundWorker = New System.ComponentModel.BackgroundWorker()
		Me.m_OpenDatanormDialog = New System.Windows.Forms.OpenFileDialog()
		CType(Me.dgv_Catalogue,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.m_LoLaDataSet,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.m_LeiLaDataSet,System.ComponentModel.ISupportInitialize).BeginInit
		Me.TabViewControl.SuspendLayout
		Me.m_Catalogue.SuspendLayout
		Me.gb_ArticleDetails.SuspendLayout
		Me.CatalogueToolStrip.SuspendLayout
		Me.m_Datanorm.SuspendLayout
		Me.tlp_Datanorm.SuspendLayout
		CType(Me.dgv_DatanormFiles,System.ComponentModel.ISupportInitialize).BeginInit
		Me.DatanormToolStrip.SuspendLayout
		CType(Me.dgv_DatanormLieferanten,System.ComponentModel.ISupportInitialize).BeginInit
		Me.m_AdminMode.SuspendLayout
		Me.m_Migration.SuspendLayout
		Me.ss_StatusStrip.SuspendLayout
		Me.SuspendLayout
		'
		'dgv_Catalogue
		'
		Me.dgv_Catalogue.AllowUserToAddRows = false
		Me.dgv_Catalogue.AllowUserToDeleteRows = false
		DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
		Me.dgv_Catalogue.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
		Me.dgv_Catalogue.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.dgv_Catalogue.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		Me.dgv_Catalogue.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dgv_Catalogue.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.dgv_Catalogue.Location = New System.Drawing.Point(6, 31)
		Me.dgv_Catalogue.MultiSelect = false
		Me.dgv_Catalogue.Name = "dgv_Catalogue"
		Me.dgv_Catalogue.ReadOnly = true
		Me.dgv_Catalogue.RowHeadersVisible = false
		Me.dgv_Catalogue.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dgv_Catalogue.Size = New System.Drawing.Size(697, 208)
		Me.dgv_Catalogue.TabIndex = 0
		AddHandler Me.dgv_Catalogue.SelectionChanged, AddressOf Me.DisplayArticleDetails
		'
		'm_LoLaDataSet
		'
		Me.m_LoLaDataSet.DataSetName = "NewDataSet"
		'
		'm_LeiLaDataSet
		'
		Me.m_LeiLaDataSet.DataSetName = "NewDataSet"
		'
		'TabViewControl
		'
		Me.TabViewControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.TabViewControl.Controls.Add(Me.m_Catalogue)
		Me.TabViewControl.Controls.Add(Me.m_Datanorm)
		Me.TabViewControl.Controls.Add(Me.m_AdminMode)
		Me.TabViewControl.Controls.Add(Me.m_Migration)
		Me.TabViewControl.Location = New System.Drawing.Point(12, 12)
		Me.TabViewControl.Name = "TabViewControl"
		Me.TabViewControl.SelectedIndex = 0
		Me.TabViewControl.Size = New System.Drawing.Size(717, 462)
		Me.TabViewControl.TabIndex = 1
		Me.TabViewControl.Tag = ""
		'
		'm_Catalogue
		'
		Me.m_Catalogue.Controls.Add(Me.gb_ArticleDetails)
		Me.m_Catalogue.Controls.Add(Me.m_CatalogueSql)
		Me.m_Catalogue.Controls.Add(Me.CatalogueToolStrip)
		Me.m_Catalogue.Controls.Add(Me.dgv_Catalogue)
		Me.m_Catalogue.Location = New System.Drawing.Point(4, 22)
		Me.m_Catalogue.Name = "m_Catalogue"
		Me.m_Catalogue.Padding = New System.Windows.Forms.Padding(3)
		Me.m_Catalogue.Size = New System.Drawing.Size(709, 436)
		Me.m_Catalogue.TabIndex = 0
		Me.m_Catalogue.Tag = "Catalogue"
		Me.m_Catalogue.Text = "Artikelkatalog"
		Me.m_Catalogue.UseVisualStyleBackColor = true
		'
		'gb_ArticleDetails
		'
		Me.gb_ArticleDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.gb_ArticleDetails.Controls.Add(Me.btn_ArticleOk)
		Me.gb_ArticleDetails.Controls.Add(Me.tb_ArticleCatalogueId)
		Me.gb_ArticleDetails.Controls.Add(Me.tb_ArticleWnr)
		Me.gb_ArticleDetails.Controls.Add(Me.lbl_ArticleWnr)
		Me.gb_ArticleDetails.Controls.Add(Me.lbl_ArticleCatalogueId)
		Me.gb_ArticleDetails.Controls.Add(Me.tb_ArticleEan)
		Me.gb_ArticleDetails.Controls.Add(Me.tb_ArticleNo)
		Me.gb_ArticleDetails.Controls.Add(Me.lbl_ArticleEan)
		Me.gb_ArticleDetails.Controls.Add(Me.lbl_ArticleNo)
		Me.gb_ArticleDetails.Controls.Add(Me.tb_ArticleVPE)
		Me.gb_ArticleDetails.Controls.Add(Me.tb_ArticleKurztext)
		Me.gb_ArticleDetails.Controls.Add(Me.lbl_ArticleKurztext)
		Me.gb_ArticleDetails.Controls.Add(Me.tb_ArticleNetto)
		Me.gb_ArticleDetails.Controls.Add(Me.lblb_ArticleVPE)
		Me.gb_ArticleDetails.Controls.Add(Me.lbl_ArticleNetto)
		Me.gb_ArticleDetails.Controls.Add(Me.tb_ArticleBrutto)
		Me.gb_ArticleDetails.Controls.Add(Me.lbl_ArticleBrutto)
		Me.gb_ArticleDetails.Location = New System.Drawing.Point(6, 245)
		Me.gb_ArticleDetails.Name = "gb_ArticleDetails"
		Me.gb_ArticleDetails.Size = New System.Drawing.Size(697, 152)
		Me.gb_ArticleDetails.TabIndex = 2
		Me.gb_ArticleDetails.TabStop = false
		Me.gb_ArticleDetails.Tag = "ArticleDetailsOnly"
		Me.gb_ArticleDetails.Text = "Artikel-Details"
		'
		'btn_ArticleOk
		'
		Me.btn_ArticleOk.Location = New System.Drawing.Point(311, 123)
		Me.btn_ArticleOk.Name = "btn_ArticleOk"
		Me.btn_ArticleOk.Size = New System.Drawing.Size(75, 23)
		Me.btn_ArticleOk.TabIndex = 16
		Me.btn_ArticleOk.Text = "OK"
		Me.btn_ArticleOk.UseVisualStyleBackColor = true
		AddHandler Me.btn_ArticleOk.Click, AddressOf Me.CatalogueArticleSaveClicked
		'
		'tb_ArticleCatalogueId
		'
		Me.tb_ArticleCatalogueId.FormattingEnabled = true
		Me.tb_ArticleCatalogueId.Location = New System.Drawing.Point(10, 48)
		Me.tb_ArticleCatalogueId.Name = "tb_ArticleCatalogueId"
		Me.tb_ArticleCatalogueId.Size = New System.Drawing.Size(180, 69)
		Me.tb_ArticleCatalogueId.TabIndex = 1
		'
		'tb_ArticleWnr
		'
		Me.tb_ArticleWnr.Location = New System.Drawing.Point(591, 48)
		Me.tb_ArticleWnr.Name = "tb_ArticleWnr"
		Me.tb_ArticleWnr.Size = New System.Drawing.Size(100, 20)
		Me.tb_ArticleWnr.TabIndex = 13
		'
		'lbl_ArticleWnr
		'
		Me.lbl_ArticleWnr.Location = New System.Drawing.Point(591, 16)
		Me.lbl_ArticleWnr.Name = "lbl_ArticleWnr"
		Me.lbl_ArticleWnr.Size = New System.Drawing.Size(100, 23)
		Me.lbl_ArticleWnr.TabIndex = 12
		Me.lbl_ArticleWnr.Text = "Werks-Nr"
		Me.lbl_ArticleWnr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lbl_ArticleCatalogueId
		'
		Me.lbl_ArticleCatalogueId.Location = New System.Drawing.Point(10, 16)
		Me.lbl_ArticleCatalogueId.Name = "lbl_ArticleCatalogueId"
		Me.lbl_ArticleCatalogueId.Size = New System.Drawing.Size(100, 23)
		Me.lbl_ArticleCatalogueId.TabIndex = 0
		Me.lbl_ArticleCatalogueId.Text = "Lieferant"
		Me.lbl_ArticleCatalogueId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'tb_ArticleEan
		'
		Me.tb_ArticleEan.Location = New System.Drawing.Point(591, 97)
		Me.tb_ArticleEan.Name = "tb_ArticleEan"
		Me.tb_ArticleEan.Size = New System.Drawing.Size(100, 20)
		Me.tb_ArticleEan.TabIndex = 15
		AddHandler Me.tb_ArticleEan.Validating, AddressOf Me.ArticleEANValidating
		'
		'tb_ArticleNo
		'
		Me.tb_ArticleNo.Location = New System.Drawing.Point(196, 48)
		Me.tb_ArticleNo.Name = "tb_ArticleNo"
		Me.tb_ArticleNo.Size = New System.Drawing.Size(179, 20)
		Me.tb_ArticleNo.TabIndex = 3
		'
		'lbl_ArticleEan
		'
		Me.lbl_ArticleEan.Location = New System.Drawing.Point(591, 71)
		Me.lbl_ArticleEan.Name = "lbl_ArticleEan"
		Me.lbl_ArticleEan.Size = New System.Drawing.Size(100, 23)
		Me.lbl_ArticleEan.TabIndex = 14
		Me.lbl_ArticleEan.Text = "EAN/GTIN"
		Me.lbl_ArticleEan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lbl_ArticleNo
		'
		Me.lbl_ArticleNo.Location = New System.Drawing.Point(196, 16)
		Me.lbl_ArticleNo.Name = "lbl_ArticleNo"
		Me.lbl_ArticleNo.Size = New System.Drawing.Size(100, 23)
		Me.lbl_ArticleNo.TabIndex = 2
		Me.lbl_ArticleNo.Text = "Artikel-Nr"
		Me.lbl_ArticleNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'tb_ArticleVPE
		'
		Me.tb_ArticleVPE.Location = New System.Drawing.Point(530, 48)
		Me.tb_ArticleVPE.Name = "tb_ArticleVPE"
		Me.tb_ArticleVPE.Size = New System.Drawing.Size(39, 20)
		Me.tb_ArticleVPE.TabIndex = 9
		Me.tb_ArticleVPE.Text = "Stk"
		'
		'tb_ArticleKurztext
		'
		Me.tb_ArticleKurztext.Location = New System.Drawing.Point(196, 97)
		Me.tb_ArticleKurztext.Name = "tb_ArticleKurztext"
		Me.tb_ArticleKurztext.Size = New System.Drawing.Size(373, 20)
		Me.tb_ArticleKurztext.TabIndex = 11
		'
		'lbl_ArticleKurztext
		'
		Me.lbl_ArticleKurztext.Location = New System.Drawing.Point(196, 71)
		Me.lbl_ArticleKurztext.Name = "lbl_ArticleKurztext"
		Me.lbl_ArticleKurztext.Size = New System.Drawing.Size(100, 23)
		Me.lbl_ArticleKurztext.TabIndex = 10
		Me.lbl_ArticleKurztext.Text = "Beschreibung"
		Me.lbl_ArticleKurztext.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'tb_ArticleNetto
		'
		Me.tb_ArticleNetto.Location = New System.Drawing.Point(443, 48)
		Me.tb_ArticleNetto.Name = "tb_ArticleNetto"
		Me.tb_ArticleNetto.Size = New System.Drawing.Size(56, 20)
		Me.tb_ArticleNetto.TabIndex = 7
		Me.tb_ArticleNetto.Text = "0"
		Me.tb_ArticleNetto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		AddHandler Me.tb_ArticleNetto.Validating, AddressOf Me.ArticlePriceValidating
		AddHandler Me.tb_ArticleNetto.Validated, AddressOf Me.ArticlePriceValidated
		'
		'lblb_ArticleVPE
		'
		Me.lblb_ArticleVPE.Location = New System.Drawing.Point(511, 16)
		Me.lblb_ArticleVPE.Name = "lblb_ArticleVPE"
		Me.lblb_ArticleVPE.Size = New System.Drawing.Size(73, 23)
		Me.lblb_ArticleVPE.TabIndex = 8
		Me.lblb_ArticleVPE.Text = "Einheit (VPE)"
		Me.lblb_ArticleVPE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lbl_ArticleNetto
		'
		Me.lbl_ArticleNetto.Location = New System.Drawing.Point(443, 16)
		Me.lbl_ArticleNetto.Name = "lbl_ArticleNetto"
		Me.lbl_ArticleNetto.Size = New System.Drawing.Size(56, 23)
		Me.lbl_ArticleNetto.TabIndex = 6
		Me.lbl_ArticleNetto.Text = "Netto"
		Me.lbl_ArticleNetto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'tb_ArticleBrutto
		'
		Me.tb_ArticleBrutto.Location = New System.Drawing.Point(381, 48)
		Me.tb_ArticleBrutto.Name = "tb_ArticleBrutto"
		Me.tb_ArticleBrutto.Size = New System.Drawing.Size(56, 20)
		Me.tb_ArticleBrutto.TabIndex = 5
		Me.tb_ArticleBrutto.Text = "0"
		Me.tb_ArticleBrutto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		AddHandler Me.tb_ArticleBrutto.Validating, AddressOf Me.ArticlePriceValidating
		AddHandler Me.tb_ArticleBrutto.Validated, AddressOf Me.ArticlePriceValidated
		'
		'lbl_ArticleBrutto
		'
		Me.lbl_ArticleBrutto.Location = New System.Drawing.Point(381, 16)
		Me.lbl_ArticleBrutto.Name = "lbl_ArticleBrutto"
		Me.lbl_ArticleBrutto.Size = New System.Drawing.Size(56, 23)
		Me.lbl_ArticleBrutto.TabIndex = 4
		Me.lbl_ArticleBrutto.Text = "Brutto"
		Me.lbl_ArticleBrutto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'm_CatalogueSql
		'
		Me.m_CatalogueSql.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.m_CatalogueSql.Location = New System.Drawing.Point(6, 403)
		Me.m_CatalogueSql.Name = "m_CatalogueSql"
		Me.m_CatalogueSql.Size = New System.Drawing.Size(697, 20)
		Me.m_CatalogueSql.TabIndex = 2
		Me.m_CatalogueSql.Tag = "AdminMode"
		'
		'CatalogueToolStrip
		'
		Me.CatalogueToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CatalogueWholesaleFilterToolStripComboBox, Me.CatalogueFilterStripTextBox, Me.CatalogueSearchToolStripButton, Me.toolStripSeparator, Me.CatalogueArticleNewToolStripButton, Me.CatalogueArticleSaveToolStripButton, Me.CatalogueArticleCutToolStripButton, Me.xCatalogueArticleCutToolStripButton})
		Me.CatalogueToolStrip.Location = New System.Drawing.Point(3, 3)
		Me.CatalogueToolStrip.Name = "CatalogueToolStrip"
		Me.CatalogueToolStrip.Size = New System.Drawing.Size(703, 25)
		Me.CatalogueToolStrip.TabIndex = 1
		Me.CatalogueToolStrip.Text = "toolStrip1"
		'
		'CatalogueWholesaleFilterToolStripComboBox
		'
		Me.CatalogueWholesaleFilterToolStripComboBox.Name = "CatalogueWholesaleFilterToolStripComboBox"
		Me.CatalogueWholesaleFilterToolStripComboBox.Size = New System.Drawing.Size(121, 25)
		Me.CatalogueWholesaleFilterToolStripComboBox.ToolTipText = "Katalog auswählen"
		AddHandler Me.CatalogueWholesaleFilterToolStripComboBox.SelectedIndexChanged, AddressOf Me.CatalogueWholesaleFilterSelectedIndexChanged
		'
		'CatalogueFilterStripTextBox
		'
		Me.CatalogueFilterStripTextBox.BackColor = System.Drawing.Color.LightBlue
		Me.CatalogueFilterStripTextBox.Name = "CatalogueFilterStripTextBox"
		Me.CatalogueFilterStripTextBox.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
		Me.CatalogueFilterStripTextBox.Size = New System.Drawing.Size(100, 25)
		' Mono lays a tool strip text box out at its text's width; the designed width stays.
		Me.CatalogueFilterStripTextBox.TextBox.MinimumSize = New System.Drawing.Size(100, 0)
		Me.CatalogueFilterStripTextBox.ToolTipText = "Suchen"
		AddHandler Me.CatalogueFilterStripTextBox.KeyDown, AddressOf Me.CatalogueSearch_KeyDown
		'
		'CatalogueSearchToolStripButton
		'
		Me.CatalogueSearchToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.CatalogueSearchToolStripButton.Image = CType(resources.GetObject("CatalogueSearchToolStripButton.Image"),System.Drawing.Image)
		Me.CatalogueSearchToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.CatalogueSearchToolStripButton.Name = "CatalogueSearchToolStripButton"
		Me.CatalogueSearchToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.CatalogueSearchToolStripButton.Text = "He&lp"
		Me.CatalogueSearchToolStripButton.ToolTipText = "Suchen"
		AddHandler Me.CatalogueSearchToolStripButton.Click, AddressOf Me.CatalogueSearchExecute
		'
		'toolStripSeparator
		'
		Me.toolStripSeparator.Name = "toolStripSeparator"
		Me.toolStripSeparator.Size = New System.Drawing.Size(6, 25)
		'
		'CatalogueArticleNewToolStripButton
		'
		Me.CatalogueArticleNewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.CatalogueArticleNewToolStripButton.Image = CType(resources.GetObject("CatalogueArticleNewToolStripButton.Image"),System.Drawing.Image)
		Me.CatalogueArticleNewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.CatalogueArticleNewToolStripButton.Name = "CatalogueArticleNewToolStripButton"
		Me.CatalogueArticleNewToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.CatalogueArticleNewToolStripButton.Text = "&Neuer Artikel"
		AddHandler Me.CatalogueArticleNewToolStripButton.Click, AddressOf Me.CatalogueArticleNewClicked
		'
		'CatalogueArticleSaveToolStripButton
		'
		Me.CatalogueArticleSaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.CatalogueArticleSaveToolStripButton.Image = CType(resources.GetObject("CatalogueArticleSaveToolStripButton.Image"),System.Drawing.Image)
		Me.CatalogueArticleSaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.CatalogueArticleSaveToolStripButton.Name = "CatalogueArticleSaveToolStripButton"
		Me.CatalogueArticleSaveToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.CatalogueArticleSaveToolStripButton.Text = "&Artikel speichern"
		AddHandler Me.CatalogueArticleSaveToolStripButton.Click, AddressOf Me.CatalogueArticleSaveClicked
		'
		'CatalogueArticleCutToolStripButton
		'
		Me.CatalogueArticleCutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.CatalogueArticleCutToolStripButton.Image = CType(resources.GetObject("CatalogueArticleCutToolStripButton.Image"),System.Drawing.Image)
		Me.CatalogueArticleCutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.CatalogueArticleCutToolStripButton.Name = "CatalogueArticleCutToolStripButton"
		Me.CatalogueArticleCutToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.CatalogueArticleCutToolStripButton.Text = "Artikel &löschen"
		Me.CatalogueArticleCutToolStripButton.Visible = false
		'
		'xCatalogueArticleCutToolStripButton
		'
		Me.xCatalogueArticleCutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.xCatalogueArticleCutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.xCatalogueArticleCutToolStripButton.Name = "xCatalogueArticleCutToolStripButton"
		Me.xCatalogueArticleCutToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.xCatalogueArticleCutToolStripButton.Text = "C&ut"
		Me.xCatalogueArticleCutToolStripButton.ToolTipText = "Aktuellen Artikel löschen"
		'
		'm_Datanorm
		'
		Me.m_Datanorm.Controls.Add(Me.btn_DatanormImport)
		Me.m_Datanorm.Controls.Add(Me.tlp_Datanorm)
		Me.m_Datanorm.Controls.Add(Me.dgv_DatanormFiles)
		Me.m_Datanorm.Controls.Add(Me.m_DatanormSql)
		Me.m_Datanorm.Controls.Add(Me.DatanormToolStrip)
		Me.m_Datanorm.Controls.Add(Me.dgv_DatanormLieferanten)
		Me.m_Datanorm.Location = New System.Drawing.Point(4, 22)
		Me.m_Datanorm.Name = "m_Datanorm"
		Me.m_Datanorm.Padding = New System.Windows.Forms.Padding(3)
		Me.m_Datanorm.Size = New System.Drawing.Size(709, 436)
		Me.m_Datanorm.TabIndex = 1
		Me.m_Datanorm.Tag = "Datanorm"
		Me.m_Datanorm.Text = "Datanorm"
		Me.m_Datanorm.UseVisualStyleBackColor = true
		'
		'btn_DatanormImport
		'
		Me.btn_DatanormImport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.btn_DatanormImport.Location = New System.Drawing.Point(482, 378)
		Me.btn_DatanormImport.Name = "btn_DatanormImport"
		Me.btn_DatanormImport.Size = New System.Drawing.Size(69, 23)
		Me.btn_DatanormImport.TabIndex = 7
		Me.btn_DatanormImport.Tag = "DatanormNew"
		Me.btn_DatanormImport.Text = "&Einlesen"
		Me.btn_DatanormImport.UseVisualStyleBackColor = true
		Me.btn_DatanormImport.Visible = false
		AddHandler Me.btn_DatanormImport.Click, AddressOf Me.Btn_DatanormImportClick
		'
		'tlp_Datanorm
		'
		Me.tlp_Datanorm.ColumnCount = 4
		Me.tlp_Datanorm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 11.6975!))
		Me.tlp_Datanorm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.15016!))
		Me.tlp_Datanorm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.07617!))
		Me.tlp_Datanorm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.07617!))
		Me.tlp_Datanorm.Controls.Add(Me.lbl_DatanormLieferantenID, 3, 0)
		Me.tlp_Datanorm.Controls.Add(Me.lbl_DatanormLieferantStand, 2, 0)
		Me.tlp_Datanorm.Controls.Add(Me.lbl_DatanormLieferantName, 1, 0)
		Me.tlp_Datanorm.Controls.Add(Me.lbl_DatanormLieferantHkz, 0, 0)
		Me.tlp_Datanorm.Controls.Add(Me.tb_DatanormLieferantHkz, 0, 1)
		Me.tlp_Datanorm.Controls.Add(Me.tb_DatanormLieferantName, 1, 1)
		Me.tlp_Datanorm.Controls.Add(Me.tb_DatanormLieferantStand, 2, 1)
		Me.tlp_Datanorm.Controls.Add(Me.btn_SaveDatanormLieferant, 3, 1)
		Me.tlp_Datanorm.Location = New System.Drawing.Point(334, 31)
		Me.tlp_Datanorm.Name = "tlp_Datanorm"
		Me.tlp_Datanorm.RowCount = 2
		Me.tlp_Datanorm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50!))
		Me.tlp_Datanorm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50!))
		Me.tlp_Datanorm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20!))
		Me.tlp_Datanorm.Size = New System.Drawing.Size(369, 58)
		Me.tlp_Datanorm.TabIndex = 5
		'
		'lbl_DatanormLieferantenID
		'
		Me.lbl_DatanormLieferantenID.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.lbl_DatanormLieferantenID.Location = New System.Drawing.Point(297, 0)
		Me.lbl_DatanormLieferantenID.Name = "lbl_DatanormLieferantenID"
		Me.lbl_DatanormLieferantenID.Size = New System.Drawing.Size(69, 29)
		Me.lbl_DatanormLieferantenID.TabIndex = 7
		Me.lbl_DatanormLieferantenID.Tag = "AdminMode"
		Me.lbl_DatanormLieferantenID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.lbl_DatanormLieferantenID.Visible = false
		'
		'lbl_DatanormLieferantStand
		'
		Me.lbl_DatanormLieferantStand.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.lbl_DatanormLieferantStand.Location = New System.Drawing.Point(223, 0)
		Me.lbl_DatanormLieferantStand.Name = "lbl_DatanormLieferantStand"
		Me.lbl_DatanormLieferantStand.Size = New System.Drawing.Size(68, 29)
		Me.lbl_DatanormLieferantStand.TabIndex = 2
		Me.lbl_DatanormLieferantStand.Text = "Aktualisiert"
		Me.lbl_DatanormLieferantStand.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lbl_DatanormLieferantName
		'
		Me.lbl_DatanormLieferantName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.lbl_DatanormLieferantName.Location = New System.Drawing.Point(46, 0)
		Me.lbl_DatanormLieferantName.Name = "lbl_DatanormLieferantName"
		Me.lbl_DatanormLieferantName.Size = New System.Drawing.Size(171, 29)
		Me.lbl_DatanormLieferantName.TabIndex = 1
		Me.lbl_DatanormLieferantName.Text = "Name"
		Me.lbl_DatanormLieferantName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lbl_DatanormLieferantHkz
		'
		Me.lbl_DatanormLieferantHkz.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.lbl_DatanormLieferantHkz.Location = New System.Drawing.Point(3, 0)
		Me.lbl_DatanormLieferantHkz.Name = "lbl_DatanormLieferantHkz"
		Me.lbl_DatanormLieferantHkz.Size = New System.Drawing.Size(37, 29)
		Me.lbl_DatanormLieferantHkz.TabIndex = 0
		Me.lbl_DatanormLieferantHkz.Text = "Abk."
		Me.lbl_DatanormLieferantHkz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'tb_DatanormLieferantHkz
		'
		Me.tb_DatanormLieferantHkz.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.tb_DatanormLieferantHkz.Location = New System.Drawing.Point(3, 32)
		Me.tb_DatanormLieferantHkz.Name = "tb_DatanormLieferantHkz"
		Me.tb_DatanormLieferantHkz.Size = New System.Drawing.Size(37, 20)
		Me.tb_DatanormLieferantHkz.TabIndex = 3
		Me.tb_DatanormLieferantHkz.Tag = "DatanormNew"
		AddHandler Me.tb_DatanormLieferantHkz.Validating, AddressOf Me.tb_DatanormLieferant_Validating
		'
		'tb_DatanormLieferantName
		'
		Me.tb_DatanormLieferantName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.tb_DatanormLieferantName.Location = New System.Drawing.Point(46, 32)
		Me.tb_DatanormLieferantName.Name = "tb_DatanormLieferantName"
		Me.tb_DatanormLieferantName.Size = New System.Drawing.Size(171, 20)
		Me.tb_DatanormLieferantName.TabIndex = 4
		Me.tb_DatanormLieferantName.Tag = "DatanormNew"
		AddHandler Me.tb_DatanormLieferantName.Validating, AddressOf Me.tb_DatanormLieferant_Validating
		'
		'tb_DatanormLieferantStand
		'
		Me.tb_DatanormLieferantStand.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.tb_DatanormLieferantStand.Location = New System.Drawing.Point(223, 32)
		Me.tb_DatanormLieferantStand.Name = "tb_DatanormLieferantStand"
		Me.tb_DatanormLieferantStand.Size = New System.Drawing.Size(68, 20)
		Me.tb_DatanormLieferantStand.TabIndex = 5
		Me.tb_DatanormLieferantStand.Tag = "DauerhaftInaktiv"
		'
		'btn_SaveDatanormLieferant
		'
		Me.btn_SaveDatanormLieferant.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.btn_SaveDatanormLieferant.Location = New System.Drawing.Point(297, 32)
		Me.btn_SaveDatanormLieferant.Name = "btn_SaveDatanormLieferant"
		Me.btn_SaveDatanormLieferant.Size = New System.Drawing.Size(69, 23)
		Me.btn_SaveDatanormLieferant.TabIndex = 6
		Me.btn_SaveDatanormLieferant.Tag = "DatanormNew"
		Me.btn_SaveDatanormLieferant.Text = "&Speichern"
		Me.btn_SaveDatanormLieferant.UseVisualStyleBackColor = true
		AddHandler Me.btn_SaveDatanormLieferant.Click, AddressOf Me.DatanormSaveToolStripButtonClick
		'
		'dgv_DatanormFiles
		'
		Me.dgv_DatanormFiles.AllowUserToAddRows = false
		Me.dgv_DatanormFiles.AllowUserToDeleteRows = false
		DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
		Me.dgv_DatanormFiles.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
		Me.dgv_DatanormFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.dgv_DatanormFiles.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		Me.dgv_DatanormFiles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dgv_DatanormFiles.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.dgv_DatanormFiles.Location = New System.Drawing.Point(334, 95)
		Me.dgv_DatanormFiles.MultiSelect = false
		Me.dgv_DatanormFiles.Name = "dgv_DatanormFiles"
		Me.dgv_DatanormFiles.ReadOnly = true
		Me.dgv_DatanormFiles.RowHeadersVisible = false
		Me.dgv_DatanormFiles.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dgv_DatanormFiles.Size = New System.Drawing.Size(369, 277)
		Me.dgv_DatanormFiles.TabIndex = 4
		Me.dgv_DatanormFiles.Visible = false
		'
		'm_DatanormSql
		'
		Me.m_DatanormSql.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.m_DatanormSql.Location = New System.Drawing.Point(6, 407)
		Me.m_DatanormSql.Name = "m_DatanormSql"
		Me.m_DatanormSql.Size = New System.Drawing.Size(697, 20)
		Me.m_DatanormSql.TabIndex = 3
		Me.m_DatanormSql.Tag = "AdminMode"
		'
		'DatanormToolStrip
		'
		Me.DatanormToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DatanormNewToolStripButton, Me.DatanormCutToolStripButton, Me.toolStripSeparator2, Me.DatanormOpenToolStripButton, Me.toolStripSeparator1, Me.DatanormFilterStripTextBox, Me.DatanormSearchToolStripButton})
		Me.DatanormToolStrip.Location = New System.Drawing.Point(3, 3)
		Me.DatanormToolStrip.Name = "DatanormToolStrip"
		Me.DatanormToolStrip.Size = New System.Drawing.Size(703, 25)
		Me.DatanormToolStrip.TabIndex = 2
		Me.DatanormToolStrip.Text = "toolStrip1"
		'
		'DatanormNewToolStripButton
		'
		Me.DatanormNewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.DatanormNewToolStripButton.Image = CType(resources.GetObject("DatanormNewToolStripButton.Image"),System.Drawing.Image)
		Me.DatanormNewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.DatanormNewToolStripButton.Name = "DatanormNewToolStripButton"
		Me.DatanormNewToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.DatanormNewToolStripButton.Text = "&Neuer Lieferant"
		AddHandler Me.DatanormNewToolStripButton.Click, AddressOf Me.DatanormNewToolStripButtonClick
		'
		'DatanormCutToolStripButton
		'
		Me.DatanormCutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.DatanormCutToolStripButton.Image = CType(resources.GetObject("DatanormCutToolStripButton.Image"),System.Drawing.Image)
		Me.DatanormCutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.DatanormCutToolStripButton.Name = "DatanormCutToolStripButton"
		Me.DatanormCutToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.DatanormCutToolStripButton.Text = "Lieferant lö&schen"
		AddHandler Me.DatanormCutToolStripButton.Click, AddressOf Me.DatanormCutToolStripButtonClick
		'
		'toolStripSeparator2
		'
		Me.toolStripSeparator2.Name = "toolStripSeparator2"
		Me.toolStripSeparator2.Size = New System.Drawing.Size(6, 25)
		'
		'DatanormOpenToolStripButton
		'
		Me.DatanormOpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.DatanormOpenToolStripButton.Image = CType(resources.GetObject("DatanormOpenToolStripButton.Image"),System.Drawing.Image)
		Me.DatanormOpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.DatanormOpenToolStripButton.Name = "DatanormOpenToolStripButton"
		Me.DatanormOpenToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.DatanormOpenToolStripButton.Text = "&Einlesen Datanorm"
		Me.DatanormOpenToolStripButton.ToolTipText = "Einlesen Datanorm"
		AddHandler Me.DatanormOpenToolStripButton.Click, AddressOf Me.DatanormOpenToolStripButtonClick
		'
		'toolStripSeparator1
		'
		Me.toolStripSeparator1.Name = "toolStripSeparator1"
		Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 25)
		'
		'DatanormFilterStripTextBox
		'
		Me.DatanormFilterStripTextBox.BackColor = System.Drawing.Color.PowderBlue
		Me.DatanormFilterStripTextBox.Name = "DatanormFilterStripTextBox"
		Me.DatanormFilterStripTextBox.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
		Me.DatanormFilterStripTextBox.Size = New System.Drawing.Size(100, 25)
		' Mono lays a tool strip text box out at its text's width; the designed width stays.
		Me.DatanormFilterStripTextBox.TextBox.MinimumSize = New System.Drawing.Size(100, 0)
		AddHandler Me.DatanormFilterStripTextBox.KeyDown, AddressOf Me.DatanormFilterStripTextBox_KeyDown
		'
		'DatanormSearchToolStripButton
		'
		Me.DatanormSearchToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.DatanormSearchToolStripButton.Image = CType(resources.GetObject("DatanormSearchToolStripButton.Image"),System.Drawing.Image)
		Me.DatanormSearchToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.DatanormSearchToolStripButton.Name = "DatanormSearchToolStripButton"
		Me.DatanormSearchToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.DatanormSearchToolStripButton.Text = "&Suchen"
		AddHandler Me.DatanormSearchToolStripButton.Click, AddressOf Me.DatanormSearchExecute
		'
		'dgv_DatanormLieferanten
		'
		Me.dgv_DatanormLieferanten.AllowUserToAddRows = false
		Me.dgv_DatanormLieferanten.AllowUserToDeleteRows = false
		DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
		Me.dgv_DatanormLieferanten.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
		Me.dgv_DatanormLieferanten.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.dgv_DatanormLieferanten.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		Me.dgv_DatanormLieferanten.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dgv_DatanormLieferanten.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.dgv_DatanormLieferanten.Location = New System.Drawing.Point(6, 29)
		Me.dgv_DatanormLieferanten.MultiSelect = false
		Me.dgv_DatanormLieferanten.Name = "dgv_DatanormLieferanten"
		Me.dgv_DatanormLieferanten.ReadOnly = true
		Me.dgv_DatanormLieferanten.RowHeadersVisible = false
		Me.dgv_DatanormLieferanten.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dgv_DatanormLieferanten.Size = New System.Drawing.Size(312, 372)
		Me.dgv_DatanormLieferanten.TabIndex = 1
		AddHandler Me.dgv_DatanormLieferanten.SelectionChanged, AddressOf Me.DatanormLieferanten_SelectionChanged
		AddHandler Me.dgv_DatanormLieferanten.MouseDoubleClick, AddressOf Me.DatanormOpenToolStripButtonClick
		'
		'm_AdminMode
		'
		Me.m_AdminMode.Controls.Add(Me.lbl_AdminModeUpdateViews)
		Me.m_AdminMode.Controls.Add(Me.btn_AdminModeUpdateViews)
		Me.m_AdminMode.Controls.Add(Me.rtb_AdminModeExecuteSql)
		Me.m_AdminMode.Controls.Add(Me.btn_AdminModeExecuteSql)
		Me.m_AdminMode.Controls.Add(Me.btn_AdminModeInitLeiLa)
		Me.m_AdminMode.Controls.Add(Me.lbl_AdminModeExecuteSql)
		Me.m_AdminMode.Controls.Add(Me.lbl_AdminModeInitLeiLa)
		Me.m_AdminMode.Location = New System.Drawing.Point(4, 22)
		Me.m_AdminMode.Name = "m_AdminMode"
		Me.m_AdminMode.Padding = New System.Windows.Forms.Padding(3)
		Me.m_AdminMode.Size = New System.Drawing.Size(709, 436)
		Me.m_AdminMode.TabIndex = 2
		Me.m_AdminMode.Tag = "Administration"
		Me.m_AdminMode.Text = "Administration"
		Me.m_AdminMode.UseVisualStyleBackColor = true
		'
		'lbl_AdminModeUpdateViews
		'
		Me.lbl_AdminModeUpdateViews.Location = New System.Drawing.Point(6, 64)
		Me.lbl_AdminModeUpdateViews.Name = "lbl_AdminModeUpdateViews"
		Me.lbl_AdminModeUpdateViews.Size = New System.Drawing.Size(279, 23)
		Me.lbl_AdminModeUpdateViews.TabIndex = 6
		Me.lbl_AdminModeUpdateViews.Text = "Aktualisiert interne Datenansichten (Views):"
		'
		'btn_AdminModeUpdateViews
		'
		Me.btn_AdminModeUpdateViews.Location = New System.Drawing.Point(303, 64)
		Me.btn_AdminModeUpdateViews.Name = "btn_AdminModeUpdateViews"
		Me.btn_AdminModeUpdateViews.Size = New System.Drawing.Size(142, 23)
		Me.btn_AdminModeUpdateViews.TabIndex = 5
		Me.btn_AdminModeUpdateViews.Text = "LeiLa Views aktualisieren"
		Me.btn_AdminModeUpdateViews.UseVisualStyleBackColor = true
		AddHandler Me.btn_AdminModeUpdateViews.Click, AddressOf Me.Btn_AdminModeUpdateViewsClick
		'
		'rtb_AdminModeExecuteSql
		'
		Me.rtb_AdminModeExecuteSql.Location = New System.Drawing.Point(3, 133)
		Me.rtb_AdminModeExecuteSql.Name = "rtb_AdminModeExecuteSql"
		Me.rtb_AdminModeExecuteSql.Size = New System.Drawing.Size(442, 96)
		Me.rtb_AdminModeExecuteSql.TabIndex = 4
		Me.rtb_AdminModeExecuteSql.Text = "SELECT * FROM ArtikelBasis LIMIT 0,1;"
		'
		'btn_AdminModeExecuteSql
		'
		Me.btn_AdminModeExecuteSql.Location = New System.Drawing.Point(167, 235)
		Me.btn_AdminModeExecuteSql.Name = "btn_AdminModeExecuteSql"
		Me.btn_AdminModeExecuteSql.Size = New System.Drawing.Size(118, 23)
		Me.btn_AdminModeExecuteSql.TabIndex = 3
		Me.btn_AdminModeExecuteSql.Text = "ExecuteNonQuery"
		Me.btn_AdminModeExecuteSql.UseVisualStyleBackColor = true
		AddHandler Me.btn_AdminModeExecuteSql.Click, AddressOf Me.Btn_AdminModeExecuteSqlClick
		'
		'btn_AdminModeInitLeiLa
		'
		Me.btn_AdminModeInitLeiLa.Location = New System.Drawing.Point(303, 13)
		Me.btn_AdminModeInitLeiLa.Name = "btn_AdminModeInitLeiLa"
		Me.btn_AdminModeInitLeiLa.Size = New System.Drawing.Size(142, 23)
		Me.btn_AdminModeInitLeiLa.TabIndex = 2
		Me.btn_AdminModeInitLeiLa.Text = "LeiLa initialisieren"
		Me.btn_AdminModeInitLeiLa.UseVisualStyleBackColor = true
		AddHandler Me.btn_AdminModeInitLeiLa.Click, AddressOf Me.Btn_AdminModeInitLeiLaClick
		'
		'lbl_AdminModeExecuteSql
		'
		Me.lbl_AdminModeExecuteSql.Location = New System.Drawing.Point(3, 112)
		Me.lbl_AdminModeExecuteSql.Name = "lbl_AdminModeExecuteSql"
		Me.lbl_AdminModeExecuteSql.Size = New System.Drawing.Size(442, 23)
		Me.lbl_AdminModeExecuteSql.TabIndex = 1
		Me.lbl_AdminModeExecuteSql.Text = "SQL-Befehl auf LeiLa ausführen"
		'
		'lbl_AdminModeInitLeiLa
		'
		Me.lbl_AdminModeInitLeiLa.Location = New System.Drawing.Point(6, 13)
		Me.lbl_AdminModeInitLeiLa.Name = "lbl_AdminModeInitLeiLa"
		Me.lbl_AdminModeInitLeiLa.Size = New System.Drawing.Size(279, 40)
		Me.lbl_AdminModeInitLeiLa.TabIndex = 0
		Me.lbl_AdminModeInitLeiLa.Text = "Setzt LeiLa in den Zustand initialisiert (Damit werden die Indizes und Views neu "& _ 
		"aufgebaut)"
		'
		'm_Migration
		'
		Me.m_Migration.Controls.Add(Me.lbl_StatusTextForMigrationOfLeiLa)
		Me.m_Migration.Controls.Add(Me.btn_CancelMigrationOfLeiLa)
		Me.m_Migration.Controls.Add(Me.pb_ProgressOfMigrationOfLeiLa)
		Me.m_Migration.Controls.Add(Me.btn_StartMigrationOfLeiLa)
		Me.m_Migration.Controls.Add(Me.lbl_MigrationOfLeiLa)
		Me.m_Migration.Location = New System.Drawing.Point(4, 22)
		Me.m_Migration.Name = "m_Migration"
		Me.m_Migration.Size = New System.Drawing.Size(709, 436)
		Me.m_Migration.TabIndex = 3
		Me.m_Migration.Tag = "Migration"
		Me.m_Migration.Text = "Migration"
		Me.m_Migration.UseVisualStyleBackColor = true
		'
		'lbl_StatusTextForMigrationOfLeiLa
		'
		Me.lbl_StatusTextForMigrationOfLeiLa.Location = New System.Drawing.Point(16, 65)
		Me.lbl_StatusTextForMigrationOfLeiLa.Name = "lbl_StatusTextForMigrationOfLeiLa"
		Me.lbl_StatusTextForMigrationOfLeiLa.Size = New System.Drawing.Size(678, 23)
		Me.lbl_StatusTextForMigrationOfLeiLa.TabIndex = 4
		Me.lbl_StatusTextForMigrationOfLeiLa.Text = "Status"
		'
		'btn_CancelMigrationOfLeiLa
		'
		Me.btn_CancelMigrationOfLeiLa.Location = New System.Drawing.Point(382, 136)
		Me.btn_CancelMigrationOfLeiLa.Name = "btn_CancelMigrationOfLeiLa"
		Me.btn_CancelMigrationOfLeiLa.Size = New System.Drawing.Size(123, 23)
		Me.btn_CancelMigrationOfLeiLa.TabIndex = 3
		Me.btn_CancelMigrationOfLeiLa.Text = "Später"
		Me.btn_CancelMigrationOfLeiLa.UseVisualStyleBackColor = true
		AddHandler Me.btn_CancelMigrationOfLeiLa.Click, AddressOf Me.Btn_CancelMigrationOfLeiLaClick
		'
		'pb_ProgressOfMigrationOfLeiLa
		'
		Me.pb_ProgressOfMigrationOfLeiLa.Location = New System.Drawing.Point(16, 96)
		Me.pb_ProgressOfMigrationOfLeiLa.Name = "pb_ProgressOfMigrationOfLeiLa"
		Me.pb_ProgressOfMigrationOfLeiLa.Size = New System.Drawing.Size(678, 23)
		Me.pb_ProgressOfMigrationOfLeiLa.TabIndex = 2
		'
		'btn_StartMigrationOfLeiLa
		'
		Me.btn_StartMigrationOfLeiLa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.btn_StartMigrationOfLeiLa.Location = New System.Drawing.Point(203, 136)
		Me.btn_StartMigrationOfLeiLa.Name = "btn_StartMigrationOfLeiLa"
		Me.btn_StartMigrationOfLeiLa.Size = New System.Drawing.Size(123, 23)
		Me.btn_StartMigrationOfLeiLa.TabIndex = 1
		Me.btn_StartMigrationOfLeiLa.Text = "Jetzt Umwandeln"
		Me.btn_StartMigrationOfLeiLa.UseVisualStyleBackColor = true
		AddHandler Me.btn_StartMigrationOfLeiLa.Click, AddressOf Me.Btn_StartMigrationOfLeiLaClick
		'
		'lbl_MigrationOfLeiLa
		'
		Me.lbl_MigrationOfLeiLa.Location = New System.Drawing.Point(16, 15)
		Me.lbl_MigrationOfLeiLa.Name = "lbl_MigrationOfLeiLa"
		Me.lbl_MigrationOfLeiLa.Size = New System.Drawing.Size(678, 42)
		Me.lbl_MigrationOfLeiLa.TabIndex = 0
		'
		'ss_StatusStrip
		'
		Me.ss_StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_StatusToolStripText, Me.m_StatusToolStripProgressBar})
		Me.ss_StatusStrip.Location = New System.Drawing.Point(0, 464)
		Me.ss_StatusStrip.Name = "ss_StatusStrip"
		Me.ss_StatusStrip.Size = New System.Drawing.Size(741, 22)
		Me.ss_StatusStrip.TabIndex = 2
		Me.ss_StatusStrip.Text = "statusStrip1"
		'
		'm_StatusToolStripText
		'
		Me.m_StatusToolStripText.Name = "m_StatusToolStripText"
		Me.m_StatusToolStripText.Size = New System.Drawing.Size(42, 17)
		Me.m_StatusToolStripText.Text = "Status:"
		AddHandler Me.m_StatusToolStripText.TextChanged, AddressOf Me.StatusToolStripTextTextChanged
		'
		'm_StatusToolStripProgressBar
		'
		Me.m_StatusToolStripProgressBar.Name = "m_StatusToolStripProgressBar"
		Me.m_StatusToolStripProgressBar.Size = New System.Drawing.Size(100, 16)
		Me.m_StatusToolStripProgressBar.Visible = false
		'
		'm_ProgresssBarTimer
		'
		AddHandler Me.m_ProgresssBarTimer.Tick, AddressOf Me.OnProgresssBarTimerTick
		'
		'm_BackgroundWorker
		'
		AddHandler Me.m_BackgroundWorker.DoWork, AddressOf Me.m_BackgroundWorkerDoWork
		AddHandler Me.m_BackgroundWorker.RunWorkerCompleted, AddressOf Me.m_BackgroundWorkerRunWorkerCompleted
		'
		'm_OpenDatanormDialog
		'
		Me.m_OpenDatanormDialog.FileName = "Dat*.*"
		Me.m_OpenDatanormDialog.Filter = "Datanorm Dateien|DATANORM.*|Rabatte|*.RAB|Preise|DATPREIS.*|Alle Dateien|*.*"
		Me.m_OpenDatanormDialog.Multiselect = true
		'
		'LoLa
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(741, 486)
		Me.Controls.Add(Me.ss_StatusStrip)
		Me.Controls.Add(Me.TabViewControl)
		Me.Name = "LoLa"
		Me.Text = "LoLa"
		AddHandler Me.Shown, AddressOf Me.LoLaShown
		CType(Me.dgv_Catalogue,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.m_LoLaDataSet,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.m_LeiLaDataSet,System.ComponentModel.ISupportInitialize).EndInit
		Me.TabViewControl.ResumeLayout(false)
		Me.m_Catalogue.ResumeLayout(false)
		Me.m_Catalogue.PerformLayout
		Me.gb_ArticleDetails.ResumeLayout(false)
		Me.gb_ArticleDetails.PerformLayout
		Me.CatalogueToolStrip.ResumeLayout(false)
		Me.CatalogueToolStrip.PerformLayout
		Me.m_Datanorm.ResumeLayout(false)
		Me.m_Datanorm.PerformLayout
		Me.tlp_Datanorm.ResumeLayout(false)
		Me.tlp_Datanorm.PerformLayout
		CType(Me.dgv_DatanormFiles,System.ComponentModel.ISupportInitialize).EndInit
		Me.DatanormToolStrip.ResumeLayout(false)
		Me.DatanormToolStrip.PerformLayout
		CType(Me.dgv_DatanormLieferanten,System.ComponentModel.ISupportInitialize).EndInit
		Me.m_AdminMode.ResumeLayout(false)
		Me.m_Migration.ResumeLayout(false)
		Me.ss_StatusStrip.ResumeLayout(false)
		Me.ss_StatusStrip.PerformLayout
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
End Class
End Namespace
