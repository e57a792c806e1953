Namespace GalvoTra
Partial Class Options
	Inherits System.Windows.Forms.Form

	'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer
	
	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Options))
		Me.TabControl = New System.Windows.Forms.TabControl()
		Me.Generic = New System.Windows.Forms.TabPage()
		Me.m_NotificationSoundActive = New System.Windows.Forms.CheckBox()
		Me.disp_LogFilename = New System.Windows.Forms.Label()
		Me.m_DisplayJobsOnly = New System.Windows.Forms.CheckBox()
		Me.ImportExportOptions = New System.Windows.Forms.Button()
		Me.SelectScanndy = New System.Windows.Forms.Button()
		Me.label2 = New System.Windows.Forms.Label()
		Me.m_ScanndyTXT = New System.Windows.Forms.TextBox()
		Me.m_AutoPreview = New System.Windows.Forms.CheckBox()
		Me.m_UseLogFile = New System.Windows.Forms.CheckBox()
		Me.m_TimeIntervall = New System.Windows.Forms.TextBox()
		Me.lbl_TimeIntervall = New System.Windows.Forms.Label()
		Me.m_AutomaticConversion = New System.Windows.Forms.CheckBox()
		Me.m_StartOnWindowsStartup = New System.Windows.Forms.CheckBox()
		Me.m_ShowToolTip = New System.Windows.Forms.CheckBox()
		Me.m_MinimizeOnStartup = New System.Windows.Forms.CheckBox()
		Me.SelectDirectory = New System.Windows.Forms.Button()
		Me.labelAuftragsverzeichnis = New System.Windows.Forms.Label()
		Me.m_UGSHome = New System.Windows.Forms.TextBox()
		Me.m_ShopsAndActions = New System.Windows.Forms.TabPage()
		Me.m_AlwaysDoStandardAction = New System.Windows.Forms.CheckBox()
		Me.m_Shops = New System.Windows.Forms.ListView()
		Me.m_GH = New System.Windows.Forms.ColumnHeader()
		Me.m_Kürzel = New System.Windows.Forms.ColumnHeader()
		Me.m_FileType = New System.Windows.Forms.ColumnHeader()
		Me.m_UserID = New System.Windows.Forms.ColumnHeader()
		Me.m_Username = New System.Windows.Forms.ColumnHeader()
		Me.m_Password = New System.Windows.Forms.ColumnHeader()
		Me.m_URL = New System.Windows.Forms.ColumnHeader()
		Me.m_Template = New System.Windows.Forms.ColumnHeader()
		Me.m_FileFormat = New System.Windows.Forms.ColumnHeader()
		Me.m_LeiLaTab = New System.Windows.Forms.TabPage()
		Me.grp_MITETORLagerverwaltungsOptionen = New System.Windows.Forms.GroupBox()
		Me.m_LeiLaIsMandatory = New System.Windows.Forms.CheckBox()
		Me.lbl_UgsFileInfix = New System.Windows.Forms.Label()
		Me.m_AutoBookingTakeOutFilenameInfix = New System.Windows.Forms.TextBox()
		Me.grp_DepositOptions = New System.Windows.Forms.GroupBox()
		Me.btn_FtpServer = New System.Windows.Forms.Button()
		Me.rbtn_OnlineOrder = New System.Windows.Forms.RadioButton()
		Me.rbtn_DownloadDeliveryNote = New System.Windows.Forms.RadioButton()
		Me.m_UpcomingOrdersSchedule = New System.Windows.Forms.DateTimePicker()
		Me.m_CheckForUpcomingOrders = New System.Windows.Forms.CheckBox()
		Me.m_Hauptlager = New System.Windows.Forms.ComboBox()
		Me.lbl_Buchungsautomat = New System.Windows.Forms.Label()
		Me.lbl_Hauptlager = New System.Windows.Forms.Label()
		Me.m_AutoBookingTakeOut = New System.Windows.Forms.CheckBox()
		Me.m_AutoBookingDeposit = New System.Windows.Forms.CheckBox()
		Me.m_FindBestPrices = New System.Windows.Forms.CheckBox()
		Me.m_LeiLaDatanormUpdateSchedule = New System.Windows.Forms.DateTimePicker()
		Me.m_DoLeiLaDatanormUpdate = New System.Windows.Forms.CheckBox()
		Me.m_UseReverseSearch = New System.Windows.Forms.CheckBox()
		Me.btn_ChangeLeiLaLocation = New System.Windows.Forms.Button()
		Me.m_LogOrdersInLeiLa = New System.Windows.Forms.CheckBox()
		Me.m_UseLeiLaPrices = New System.Windows.Forms.CheckBox()
		Me.m_PathToLeiLa = New System.Windows.Forms.Label()
		Me.m_UseLeiLa = New System.Windows.Forms.CheckBox()
		Me.label_MaximalCountPostionsInPreview = New System.Windows.Forms.Label()
		Me.m_MaximalCountPostionsInPreview = New System.Windows.Forms.ComboBox()
		Me.m_LeiLaSqlAdmin = New System.Windows.Forms.TabPage()
		Me.lbl_LeiLaSqlCmdDescription = New System.Windows.Forms.TextBox()
		Me.btn_ExecuteLeiLaSqlCommand = New System.Windows.Forms.Button()
		Me.lbl_SqlCommand = New System.Windows.Forms.Label()
		Me.m_LeiLaSqlCmd = New System.Windows.Forms.TextBox()
		Me.m_LoLaTab = New System.Windows.Forms.TabPage()
		Me.m_UseWebAccess = New System.Windows.Forms.CheckBox()
		Me.m_UseForeignBindings = New System.Windows.Forms.CheckBox()
		Me.url_SignOnToKlarPrisDe = New System.Windows.Forms.LinkLabel()
		Me.url_KlarPrisHomepage = New System.Windows.Forms.LinkLabel()
		Me.richTextBox1 = New System.Windows.Forms.RichTextBox()
		Me.grp_LoLaUsage = New System.Windows.Forms.GroupBox()
		Me.rbtn_UsageModeLeiLaAndKlarPris = New System.Windows.Forms.RadioButton()
		Me.rbtn_UsageModeKlarPris = New System.Windows.Forms.RadioButton()
		Me.rbtn_UsageModeLeiLa = New System.Windows.Forms.RadioButton()
		Me.btn_ChangeLoLaLocation = New System.Windows.Forms.Button()
		Me.m_PathToLoLa = New System.Windows.Forms.Label()
		Me.m_UseLoLa = New System.Windows.Forms.CheckBox()
		Me.m_Barcode = New System.Windows.Forms.TabPage()
		Me.textBox1 = New System.Windows.Forms.TextBox()
		Me.groupBox1 = New System.Windows.Forms.GroupBox()
		Me.m_AddisonElektroMitHkz = New System.Windows.Forms.RadioButton()
		Me.m_BarcodeLabelWin = New System.Windows.Forms.RadioButton()
		Me.m_BarcodeStandard = New System.Windows.Forms.RadioButton()
		Me.m_LagerLight = New System.Windows.Forms.TabPage()
		Me.m_UseNetO = New System.Windows.Forms.CheckBox()
		Me.grp_Interface = New System.Windows.Forms.GroupBox()
		Me.m_DownloadData = New System.Windows.Forms.Button()
		Me.m_SelectNetOBackupPath = New System.Windows.Forms.Button()
		Me.m_NetOBackupPath = New System.Windows.Forms.TextBox()
		Me.txt_BackupPath = New System.Windows.Forms.Label()
		Me.m_PollTimeout = New System.Windows.Forms.TextBox()
		Me.txt_Timeout = New System.Windows.Forms.Label()
		Me.m_DeviceProtocol = New System.Windows.Forms.ComboBox()
		Me.m_Protocol = New System.Windows.Forms.Label()
		Me.m_ComPort = New System.Windows.Forms.ComboBox()
		Me.txt_ComPort = New System.Windows.Forms.Label()
		Me.m_StopBits = New System.Windows.Forms.ComboBox()
		Me.m_Parity = New System.Windows.Forms.ComboBox()
		Me.m_ByteSize = New System.Windows.Forms.ComboBox()
		Me.txt_StopBits = New System.Windows.Forms.Label()
		Me.m_Baudrate = New System.Windows.Forms.ComboBox()
		Me.txt_Parity = New System.Windows.Forms.Label()
		Me.txt_BaudRate = New System.Windows.Forms.Label()
		Me.txt_DataBits = New System.Windows.Forms.Label()
		Me.m_Module = New System.Windows.Forms.TabPage()
		Me.m_Login = New System.Windows.Forms.Button()
		Me.m_DispAdminText = New System.Windows.Forms.TextBox()
		Me.m_AdminGroup = New System.Windows.Forms.GroupBox()
		Me.m_AdminMode = New System.Windows.Forms.CheckBox()
		Me.m_UseLeiLaOnline = New System.Windows.Forms.CheckBox()
		Me.m_UseKlarPris = New System.Windows.Forms.CheckBox()
		Me.m_UseLicenseCheck = New System.Windows.Forms.CheckBox()
		Me.m_UseLeiLaStorage = New System.Windows.Forms.CheckBox()
		Me.m_UseToolsManagement = New System.Windows.Forms.CheckBox()
		Me.m_ChangeToolsDataLocation = New System.Windows.Forms.Button()
		Me.m_PathToToolsData = New System.Windows.Forms.Label()
		Me.m_UseSystemPriceList = New System.Windows.Forms.CheckBox()
		Me.m_UseLaFu = New System.Windows.Forms.CheckBox()
		Me.m_UseLagerLight = New System.Windows.Forms.CheckBox()
		Me.ShopToolStrip = New System.Windows.Forms.ToolStrip()
		Me.newToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.openToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.cutToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.copyToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
		Me.m_toolStripDefaultAction = New System.Windows.Forms.ToolStripComboBox()
		Me.helpToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.assistToolStripoButton = New System.Windows.Forms.ToolStripButton()
		Me.m_OpenLeiLaDialog = New System.Windows.Forms.OpenFileDialog()
		Me.m_NetOBackupPathDialog = New System.Windows.Forms.FolderBrowserDialog()
		Me.m_Close = New System.Windows.Forms.Button()
		Me.m_Cancel = New System.Windows.Forms.Button()
		Me.m_Save = New System.Windows.Forms.Button()
		Me.TabControl.SuspendLayout()
		Me.Generic.SuspendLayout()
		Me.m_ShopsAndActions.SuspendLayout()
		Me.m_LeiLaTab.SuspendLayout()
		Me.grp_MITETORLagerverwaltungsOptionen.SuspendLayout()
		Me.grp_DepositOptions.SuspendLayout()
		Me.m_LeiLaSqlAdmin.SuspendLayout()
		Me.m_LoLaTab.SuspendLayout()
		Me.grp_LoLaUsage.SuspendLayout()
		Me.m_Barcode.SuspendLayout()
		Me.groupBox1.SuspendLayout()
		Me.m_LagerLight.SuspendLayout()
		Me.grp_Interface.SuspendLayout()
		Me.m_Module.SuspendLayout()
		Me.m_AdminGroup.SuspendLayout()
		Me.ShopToolStrip.SuspendLayout()
		Me.SuspendLayout()
		'
		'TabControl
		'
		Me.TabControl.AllowDrop = True
		Me.TabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TabControl.Controls.Add(Me.Generic)
		Me.TabControl.Controls.Add(Me.m_ShopsAndActions)
		Me.TabControl.Controls.Add(Me.m_LeiLaTab)
		Me.TabControl.Controls.Add(Me.m_LeiLaSqlAdmin)
		Me.TabControl.Controls.Add(Me.m_LoLaTab)
		Me.TabControl.Controls.Add(Me.m_Barcode)
		Me.TabControl.Controls.Add(Me.m_LagerLight)
		Me.TabControl.Controls.Add(Me.m_Module)
		Me.TabControl.Location = New System.Drawing.Point(12, 39)
		Me.TabControl.Name = "TabControl"
		Me.TabControl.SelectedIndex = 0
		Me.TabControl.Size = New System.Drawing.Size(582, 330)
		Me.TabControl.TabIndex = 0
		AddHandler Me.TabControl.SelectedIndexChanged, AddressOf Me.ShowShopToolStrip
		'
		'Generic
		'
		Me.Generic.Controls.Add(Me.m_NotificationSoundActive)
		Me.Generic.Controls.Add(Me.disp_LogFilename)
		Me.Generic.Controls.Add(Me.m_DisplayJobsOnly)
		Me.Generic.Controls.Add(Me.ImportExportOptions)
		Me.Generic.Controls.Add(Me.SelectScanndy)
		Me.Generic.Controls.Add(Me.label2)
		Me.Generic.Controls.Add(Me.m_ScanndyTXT)
		Me.Generic.Controls.Add(Me.m_AutoPreview)
		Me.Generic.Controls.Add(Me.m_UseLogFile)
		Me.Generic.Controls.Add(Me.m_TimeIntervall)
		Me.Generic.Controls.Add(Me.lbl_TimeIntervall)
		Me.Generic.Controls.Add(Me.m_AutomaticConversion)
		Me.Generic.Controls.Add(Me.m_StartOnWindowsStartup)
		Me.Generic.Controls.Add(Me.m_ShowToolTip)
		Me.Generic.Controls.Add(Me.m_MinimizeOnStartup)
		Me.Generic.Controls.Add(Me.SelectDirectory)
		Me.Generic.Controls.Add(Me.labelAuftragsverzeichnis)
		Me.Generic.Controls.Add(Me.m_UGSHome)
		Me.Generic.Location = New System.Drawing.Point(4, 22)
		Me.Generic.Name = "Generic"
		Me.Generic.Padding = New System.Windows.Forms.Padding(3)
		Me.Generic.Size = New System.Drawing.Size(574, 304)
		Me.Generic.TabIndex = 0
		Me.Generic.Text = "Allgemein"
		Me.Generic.ToolTipText = "Generelle Einstellungen"
		Me.Generic.UseVisualStyleBackColor = True
		'
		'm_NotificationSoundActive
		'
		Me.m_NotificationSoundActive.Location = New System.Drawing.Point(286, 218)
		Me.m_NotificationSoundActive.Name = "m_NotificationSoundActive"
		Me.m_NotificationSoundActive.Size = New System.Drawing.Size(280, 24)
		Me.m_NotificationSoundActive.TabIndex = 18
		Me.m_NotificationSoundActive.Text = "&Ton-Benachrichtigung bei wichtigen Ereignissen"
		Me.m_NotificationSoundActive.UseVisualStyleBackColor = True
		'
		'disp_LogFilename
		'
		Me.disp_LogFilename.Location = New System.Drawing.Point(303, 275)
		Me.disp_LogFilename.Name = "disp_LogFilename"
		Me.disp_LogFilename.Size = New System.Drawing.Size(263, 23)
		Me.disp_LogFilename.TabIndex = 17
		'
		'm_DisplayJobsOnly
		'
		Me.m_DisplayJobsOnly.Location = New System.Drawing.Point(15, 218)
		Me.m_DisplayJobsOnly.Name = "m_DisplayJobsOnly"
		Me.m_DisplayJobsOnly.Size = New System.Drawing.Size(255, 24)
		Me.m_DisplayJobsOnly.TabIndex = 16
		Me.m_DisplayJobsOnly.Text = "N&ur Aufträge, keine Details anzeigen (Kompakt)"
		Me.m_DisplayJobsOnly.UseVisualStyleBackColor = True
		AddHandler Me.m_DisplayJobsOnly.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'ImportExportOptions
		'
		Me.ImportExportOptions.Location = New System.Drawing.Point(15, 249)
		Me.ImportExportOptions.Name = "ImportExportOptions"
		Me.ImportExportOptions.Size = New System.Drawing.Size(162, 23)
		Me.ImportExportOptions.TabIndex = 15
		Me.ImportExportOptions.Text = "Import/E&xport Einstellungen"
		Me.ImportExportOptions.UseVisualStyleBackColor = True
		AddHandler Me.ImportExportOptions.Click, AddressOf Me.ImportExportOptionsClick
		'
		'SelectScanndy
		'
		Me.SelectScanndy.Location = New System.Drawing.Point(493, 89)
		Me.SelectScanndy.Name = "SelectScanndy"
		Me.SelectScanndy.Size = New System.Drawing.Size(75, 23)
		Me.SelectScanndy.TabIndex = 14
		Me.SelectScanndy.Text = "&Auswahl"
		Me.SelectScanndy.UseVisualStyleBackColor = True
		AddHandler Me.SelectScanndy.Click, AddressOf Me.SelectScanndyClick
		'
		'label2
		'
		Me.label2.Location = New System.Drawing.Point(17, 66)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(259, 23)
		Me.label2.TabIndex = 13
		Me.label2.Text = "&Folgende Datei automatisch nach UGS umwandeln:"
		'
		'm_ScanndyTXT
		'
		Me.m_ScanndyTXT.Location = New System.Drawing.Point(17, 92)
		Me.m_ScanndyTXT.Name = "m_ScanndyTXT"
		Me.m_ScanndyTXT.Size = New System.Drawing.Size(470, 20)
		Me.m_ScanndyTXT.TabIndex = 12
		'
		'm_AutoPreview
		'
		Me.m_AutoPreview.Location = New System.Drawing.Point(286, 188)
		Me.m_AutoPreview.Name = "m_AutoPreview"
		Me.m_AutoPreview.Size = New System.Drawing.Size(280, 24)
		Me.m_AutoPreview.TabIndex = 11
		Me.m_AutoPreview.Text = "Automatische &Vorschau für Aufträge aktivieren"
		Me.m_AutoPreview.UseVisualStyleBackColor = True
		AddHandler Me.m_AutoPreview.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_UseLogFile
		'
		Me.m_UseLogFile.Location = New System.Drawing.Point(286, 248)
		Me.m_UseLogFile.Name = "m_UseLogFile"
		Me.m_UseLogFile.Size = New System.Drawing.Size(280, 24)
		Me.m_UseLogFile.TabIndex = 10
		Me.m_UseLogFile.Text = "Log-File verwenden (Systemdiagnose)?"
		Me.m_UseLogFile.UseVisualStyleBackColor = True
		AddHandler Me.m_UseLogFile.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_TimeIntervall
		'
		Me.m_TimeIntervall.Location = New System.Drawing.Point(443, 160)
		Me.m_TimeIntervall.Name = "m_TimeIntervall"
		Me.m_TimeIntervall.Size = New System.Drawing.Size(74, 20)
		Me.m_TimeIntervall.TabIndex = 9
		'
		'lbl_TimeIntervall
		'
		Me.lbl_TimeIntervall.Location = New System.Drawing.Point(303, 163)
		Me.lbl_TimeIntervall.Name = "lbl_TimeIntervall"
		Me.lbl_TimeIntervall.Size = New System.Drawing.Size(134, 23)
		Me.lbl_TimeIntervall.TabIndex = 8
		Me.lbl_TimeIntervall.Text = "Prüfintervall in &Sekunden"
		'
		'm_AutomaticConversion
		'
		Me.m_AutomaticConversion.Location = New System.Drawing.Point(286, 128)
		Me.m_AutomaticConversion.Name = "m_AutomaticConversion"
		Me.m_AutomaticConversion.Size = New System.Drawing.Size(280, 24)
		Me.m_AutomaticConversion.TabIndex = 6
		Me.m_AutomaticConversion.Text = "Automatische &Prüfung nach neuen Aufträgen"
		Me.m_AutomaticConversion.UseVisualStyleBackColor = True
		AddHandler Me.m_AutomaticConversion.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_StartOnWindowsStartup
		'
		Me.m_StartOnWindowsStartup.Location = New System.Drawing.Point(15, 188)
		Me.m_StartOnWindowsStartup.Name = "m_StartOnWindowsStartup"
		Me.m_StartOnWindowsStartup.Size = New System.Drawing.Size(255, 24)
		Me.m_StartOnWindowsStartup.TabIndex = 5
		Me.m_StartOnWindowsStartup.Text = "Mit &Windows starten"
		Me.m_StartOnWindowsStartup.UseVisualStyleBackColor = True
		AddHandler Me.m_StartOnWindowsStartup.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_ShowToolTip
		'
		Me.m_ShowToolTip.Location = New System.Drawing.Point(15, 158)
		Me.m_ShowToolTip.Name = "m_ShowToolTip"
		Me.m_ShowToolTip.Size = New System.Drawing.Size(255, 24)
		Me.m_ShowToolTip.TabIndex = 4
		Me.m_ShowToolTip.Text = "&Informationsfenster anzeigen?"
		Me.m_ShowToolTip.UseVisualStyleBackColor = True
		AddHandler Me.m_ShowToolTip.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_MinimizeOnStartup
		'
		Me.m_MinimizeOnStartup.Location = New System.Drawing.Point(15, 128)
		Me.m_MinimizeOnStartup.Name = "m_MinimizeOnStartup"
		Me.m_MinimizeOnStartup.Size = New System.Drawing.Size(255, 24)
		Me.m_MinimizeOnStartup.TabIndex = 3
		Me.m_MinimizeOnStartup.Text = "&Nach Start minimieren"
		Me.m_MinimizeOnStartup.UseVisualStyleBackColor = True
		AddHandler Me.m_MinimizeOnStartup.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'SelectDirectory
		'
		Me.SelectDirectory.Location = New System.Drawing.Point(493, 30)
		Me.SelectDirectory.Name = "SelectDirectory"
		Me.SelectDirectory.Size = New System.Drawing.Size(75, 23)
		Me.SelectDirectory.TabIndex = 2
		Me.SelectDirectory.Text = "&Auswahl"
		Me.SelectDirectory.UseVisualStyleBackColor = True
		AddHandler Me.SelectDirectory.Click, AddressOf Me.GetDirectoryClick
		'
		'labelAuftragsverzeichnis
		'
		Me.labelAuftragsverzeichnis.Location = New System.Drawing.Point(17, 7)
		Me.labelAuftragsverzeichnis.Name = "labelAuftragsverzeichnis"
		Me.labelAuftragsverzeichnis.Size = New System.Drawing.Size(145, 23)
		Me.labelAuftragsverzeichnis.TabIndex = 1
		Me.labelAuftragsverzeichnis.Text = "&Auftragsverzeichnis:"
		'
		'm_UGSHome
		'
		Me.m_UGSHome.Location = New System.Drawing.Point(17, 33)
		Me.m_UGSHome.Name = "m_UGSHome"
		Me.m_UGSHome.Size = New System.Drawing.Size(470, 20)
		Me.m_UGSHome.TabIndex = 0
		'
		'm_ShopsAndActions
		'
		Me.m_ShopsAndActions.Controls.Add(Me.m_AlwaysDoStandardAction)
		Me.m_ShopsAndActions.Controls.Add(Me.m_Shops)
		Me.m_ShopsAndActions.Location = New System.Drawing.Point(4, 22)
		Me.m_ShopsAndActions.Name = "m_ShopsAndActions"
		Me.m_ShopsAndActions.Padding = New System.Windows.Forms.Padding(3)
		Me.m_ShopsAndActions.Size = New System.Drawing.Size(574, 304)
		Me.m_ShopsAndActions.TabIndex = 1
		Me.m_ShopsAndActions.Text = "Shops && Aktionen"
		Me.m_ShopsAndActions.UseVisualStyleBackColor = True
		'
		'm_AlwaysDoStandardAction
		'
		Me.m_AlwaysDoStandardAction.BackColor = System.Drawing.Color.LightSkyBlue
		Me.m_AlwaysDoStandardAction.Location = New System.Drawing.Point(6, 274)
		Me.m_AlwaysDoStandardAction.Name = "m_AlwaysDoStandardAction"
		Me.m_AlwaysDoStandardAction.Size = New System.Drawing.Size(561, 24)
		Me.m_AlwaysDoStandardAction.TabIndex = 1
		Me.m_AlwaysDoStandardAction.Text = "Aktion 'unbestimmt' immer ausführen"
		Me.m_AlwaysDoStandardAction.UseVisualStyleBackColor = False
		AddHandler Me.m_AlwaysDoStandardAction.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_Shops
		'
		Me.m_Shops.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.m_Shops.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.m_GH, Me.m_Kürzel, Me.m_FileType, Me.m_UserID, Me.m_Username, Me.m_Password, Me.m_URL, Me.m_Template, Me.m_FileFormat})
		Me.m_Shops.FullRowSelect = True
		Me.m_Shops.GridLines = True
		Me.m_Shops.Location = New System.Drawing.Point(7, 7)
		Me.m_Shops.Name = "m_Shops"
		Me.m_Shops.Size = New System.Drawing.Size(561, 261)
		Me.m_Shops.Sorting = System.Windows.Forms.SortOrder.Ascending
		Me.m_Shops.TabIndex = 0
		Me.m_Shops.UseCompatibleStateImageBehavior = False
		Me.m_Shops.View = System.Windows.Forms.View.Details
		AddHandler Me.m_Shops.DoubleClick, AddressOf Me.ShopModify
		'
		'm_GH
		'
		Me.m_GH.Text = "Lieferant"
		'
		'm_Kürzel
		'
		Me.m_Kürzel.Text = "Kürzel"
		'
		'm_FileType
		'
		Me.m_FileType.Text = "Typ"
		'
		'm_UserID
		'
		Me.m_UserID.Text = "Benutzerkennung"
		'
		'm_Username
		'
		Me.m_Username.Text = "Benutzername"
		'
		'm_Password
		'
		Me.m_Password.Text = "Passwort"
		'
		'm_URL
		'
		Me.m_URL.Text = "URL oder Pfad zum Programm"
		'
		'm_Template
		'
		Me.m_Template.Text = "Vorlage oder Zieldatei"
		'
		'm_FileFormat
		'
		Me.m_FileFormat.Text = "Dateityp"
		'
		'm_LeiLaTab
		'
		Me.m_LeiLaTab.Controls.Add(Me.grp_MITETORLagerverwaltungsOptionen)
		Me.m_LeiLaTab.Controls.Add(Me.m_FindBestPrices)
		Me.m_LeiLaTab.Controls.Add(Me.m_LeiLaDatanormUpdateSchedule)
		Me.m_LeiLaTab.Controls.Add(Me.m_DoLeiLaDatanormUpdate)
		Me.m_LeiLaTab.Controls.Add(Me.m_UseReverseSearch)
		Me.m_LeiLaTab.Controls.Add(Me.btn_ChangeLeiLaLocation)
		Me.m_LeiLaTab.Controls.Add(Me.m_LogOrdersInLeiLa)
		Me.m_LeiLaTab.Controls.Add(Me.m_UseLeiLaPrices)
		Me.m_LeiLaTab.Controls.Add(Me.m_PathToLeiLa)
		Me.m_LeiLaTab.Controls.Add(Me.m_UseLeiLa)
		Me.m_LeiLaTab.Controls.Add(Me.label_MaximalCountPostionsInPreview)
		Me.m_LeiLaTab.Controls.Add(Me.m_MaximalCountPostionsInPreview)
		Me.m_LeiLaTab.Location = New System.Drawing.Point(4, 22)
		Me.m_LeiLaTab.Name = "m_LeiLaTab"
		Me.m_LeiLaTab.Padding = New System.Windows.Forms.Padding(3)
		Me.m_LeiLaTab.Size = New System.Drawing.Size(574, 304)
		Me.m_LeiLaTab.TabIndex = 2
		Me.m_LeiLaTab.Text = "LeiLa"
		Me.m_LeiLaTab.UseVisualStyleBackColor = True
		'
		'grp_MITETORLagerverwaltungsOptionen
		'
		Me.grp_MITETORLagerverwaltungsOptionen.Controls.Add(Me.m_LeiLaIsMandatory)
		Me.grp_MITETORLagerverwaltungsOptionen.Controls.Add(Me.lbl_UgsFileInfix)
		Me.grp_MITETORLagerverwaltungsOptionen.Controls.Add(Me.m_AutoBookingTakeOutFilenameInfix)
		Me.grp_MITETORLagerverwaltungsOptionen.Controls.Add(Me.grp_DepositOptions)
		Me.grp_MITETORLagerverwaltungsOptionen.Controls.Add(Me.m_UpcomingOrdersSchedule)
		Me.grp_MITETORLagerverwaltungsOptionen.Controls.Add(Me.m_CheckForUpcomingOrders)
		Me.grp_MITETORLagerverwaltungsOptionen.Controls.Add(Me.m_Hauptlager)
		Me.grp_MITETORLagerverwaltungsOptionen.Controls.Add(Me.lbl_Buchungsautomat)
		Me.grp_MITETORLagerverwaltungsOptionen.Controls.Add(Me.lbl_Hauptlager)
		Me.grp_MITETORLagerverwaltungsOptionen.Controls.Add(Me.m_AutoBookingTakeOut)
		Me.grp_MITETORLagerverwaltungsOptionen.Controls.Add(Me.m_AutoBookingDeposit)
		Me.grp_MITETORLagerverwaltungsOptionen.Location = New System.Drawing.Point(27, 144)
		Me.grp_MITETORLagerverwaltungsOptionen.Name = "grp_MITETORLagerverwaltungsOptionen"
		Me.grp_MITETORLagerverwaltungsOptionen.Size = New System.Drawing.Size(536, 154)
		Me.grp_MITETORLagerverwaltungsOptionen.TabIndex = 37
		Me.grp_MITETORLagerverwaltungsOptionen.TabStop = False
		Me.grp_MITETORLagerverwaltungsOptionen.Text = "Lagerverwaltung"
		'
		'm_LeiLaIsMandatory
		'
		Me.m_LeiLaIsMandatory.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.m_LeiLaIsMandatory.Location = New System.Drawing.Point(323, 74)
		Me.m_LeiLaIsMandatory.Name = "m_LeiLaIsMandatory"
		Me.m_LeiLaIsMandatory.Size = New System.Drawing.Size(201, 24)
		Me.m_LeiLaIsMandatory.TabIndex = 44
		Me.m_LeiLaIsMandatory.Text = "Prüfung auf LeiLa erzwingen?"
		Me.m_LeiLaIsMandatory.UseVisualStyleBackColor = True
		'
		'lbl_UgsFileInfix
		'
		Me.lbl_UgsFileInfix.Location = New System.Drawing.Point(229, 51)
		Me.lbl_UgsFileInfix.Name = "lbl_UgsFileInfix"
		Me.lbl_UgsFileInfix.Size = New System.Drawing.Size(145, 23)
		Me.lbl_UgsFileInfix.TabIndex = 43
		Me.lbl_UgsFileInfix.Text = "Text-Erkennung f. Aufträge:"
		'
		'm_AutoBookingTakeOutFilenameInfix
		'
		Me.m_AutoBookingTakeOutFilenameInfix.Location = New System.Drawing.Point(381, 48)
		Me.m_AutoBookingTakeOutFilenameInfix.Name = "m_AutoBookingTakeOutFilenameInfix"
		Me.m_AutoBookingTakeOutFilenameInfix.Size = New System.Drawing.Size(143, 20)
		Me.m_AutoBookingTakeOutFilenameInfix.TabIndex = 42
		'
		'grp_DepositOptions
		'
		Me.grp_DepositOptions.Controls.Add(Me.btn_FtpServer)
		Me.grp_DepositOptions.Controls.Add(Me.rbtn_OnlineOrder)
		Me.grp_DepositOptions.Controls.Add(Me.rbtn_DownloadDeliveryNote)
		Me.grp_DepositOptions.Location = New System.Drawing.Point(146, 97)
		Me.grp_DepositOptions.Name = "grp_DepositOptions"
		Me.grp_DepositOptions.Size = New System.Drawing.Size(384, 46)
		Me.grp_DepositOptions.TabIndex = 41
		Me.grp_DepositOptions.TabStop = False
		Me.grp_DepositOptions.Text = "Buchung durchführen..."
		'
		'btn_FtpServer
		'
		Me.btn_FtpServer.Location = New System.Drawing.Point(303, 17)
		Me.btn_FtpServer.Name = "btn_FtpServer"
		Me.btn_FtpServer.Size = New System.Drawing.Size(75, 23)
		Me.btn_FtpServer.TabIndex = 41
		Me.btn_FtpServer.Text = "FTP-Server"
		Me.btn_FtpServer.UseVisualStyleBackColor = True
		AddHandler Me.btn_FtpServer.Click, AddressOf Me.Btn_FtpServerClick
		'
		'rbtn_OnlineOrder
		'
		Me.rbtn_OnlineOrder.Location = New System.Drawing.Point(6, 16)
		Me.rbtn_OnlineOrder.Name = "rbtn_OnlineOrder"
		Me.rbtn_OnlineOrder.Size = New System.Drawing.Size(143, 24)
		Me.rbtn_OnlineOrder.TabIndex = 39
		Me.rbtn_OnlineOrder.TabStop = True
		Me.rbtn_OnlineOrder.Text = "bei Bestellung (Online)"
		Me.rbtn_OnlineOrder.UseVisualStyleBackColor = True
		AddHandler Me.rbtn_OnlineOrder.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'rbtn_DownloadDeliveryNote
		'
		Me.rbtn_DownloadDeliveryNote.Location = New System.Drawing.Point(160, 16)
		Me.rbtn_DownloadDeliveryNote.Name = "rbtn_DownloadDeliveryNote"
		Me.rbtn_DownloadDeliveryNote.Size = New System.Drawing.Size(129, 24)
		Me.rbtn_DownloadDeliveryNote.TabIndex = 40
		Me.rbtn_DownloadDeliveryNote.TabStop = True
		Me.rbtn_DownloadDeliveryNote.Text = "nach Download vom"
		Me.rbtn_DownloadDeliveryNote.UseVisualStyleBackColor = True
		AddHandler Me.rbtn_DownloadDeliveryNote.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_UpcomingOrdersSchedule
		'
		Me.m_UpcomingOrdersSchedule.CustomFormat = ""
		Me.m_UpcomingOrdersSchedule.Format = System.Windows.Forms.DateTimePickerFormat.Time
		Me.m_UpcomingOrdersSchedule.Location = New System.Drawing.Point(446, 20)
		Me.m_UpcomingOrdersSchedule.Name = "m_UpcomingOrdersSchedule"
		Me.m_UpcomingOrdersSchedule.ShowUpDown = True
		Me.m_UpcomingOrdersSchedule.Size = New System.Drawing.Size(90, 20)
		Me.m_UpcomingOrdersSchedule.TabIndex = 38
		'
		'm_CheckForUpcomingOrders
		'
		Me.m_CheckForUpcomingOrders.Location = New System.Drawing.Point(323, 19)
		Me.m_CheckForUpcomingOrders.Name = "m_CheckForUpcomingOrders"
		Me.m_CheckForUpcomingOrders.Size = New System.Drawing.Size(133, 24)
		Me.m_CheckForUpcomingOrders.TabIndex = 37
		Me.m_CheckForUpcomingOrders.Text = "Bestell-Bedarf prüfen"
		Me.m_CheckForUpcomingOrders.UseVisualStyleBackColor = True
		AddHandler Me.m_CheckForUpcomingOrders.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_Hauptlager
		'
		Me.m_Hauptlager.FormattingEnabled = True
		Me.m_Hauptlager.Location = New System.Drawing.Point(125, 19)
		Me.m_Hauptlager.Name = "m_Hauptlager"
		Me.m_Hauptlager.Size = New System.Drawing.Size(184, 21)
		Me.m_Hauptlager.TabIndex = 34
		AddHandler Me.m_Hauptlager.SelectionChangeCommitted, AddressOf Me.SetDefaultBookingStock
		'
		'lbl_Buchungsautomat
		'
		Me.lbl_Buchungsautomat.Location = New System.Drawing.Point(5, 46)
		Me.lbl_Buchungsautomat.Name = "lbl_Buchungsautomat"
		Me.lbl_Buchungsautomat.Size = New System.Drawing.Size(109, 23)
		Me.lbl_Buchungsautomat.TabIndex = 36
		Me.lbl_Buchungsautomat.Text = "Automatisch Buchen:"
		Me.lbl_Buchungsautomat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lbl_Hauptlager
		'
		Me.lbl_Hauptlager.Location = New System.Drawing.Point(5, 17)
		Me.lbl_Hauptlager.Name = "lbl_Hauptlager"
		Me.lbl_Hauptlager.Size = New System.Drawing.Size(109, 23)
		Me.lbl_Hauptlager.TabIndex = 35
		Me.lbl_Hauptlager.Text = "Standardlager:"
		Me.lbl_Hauptlager.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'm_AutoBookingTakeOut
		'
		Me.m_AutoBookingTakeOut.Location = New System.Drawing.Point(125, 46)
		Me.m_AutoBookingTakeOut.Name = "m_AutoBookingTakeOut"
		Me.m_AutoBookingTakeOut.Size = New System.Drawing.Size(89, 24)
		Me.m_AutoBookingTakeOut.TabIndex = 33
		Me.m_AutoBookingTakeOut.Text = "&Entnahmen"
		Me.m_AutoBookingTakeOut.UseVisualStyleBackColor = True
		AddHandler Me.m_AutoBookingTakeOut.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_AutoBookingDeposit
		'
		Me.m_AutoBookingDeposit.Location = New System.Drawing.Point(125, 76)
		Me.m_AutoBookingDeposit.Name = "m_AutoBookingDeposit"
		Me.m_AutoBookingDeposit.Size = New System.Drawing.Size(89, 24)
		Me.m_AutoBookingDeposit.TabIndex = 32
		Me.m_AutoBookingDeposit.Text = "Ein&lagerung"
		Me.m_AutoBookingDeposit.UseVisualStyleBackColor = True
		AddHandler Me.m_AutoBookingDeposit.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_FindBestPrices
		'
		Me.m_FindBestPrices.Location = New System.Drawing.Point(27, 67)
		Me.m_FindBestPrices.Name = "m_FindBestPrices"
		Me.m_FindBestPrices.Size = New System.Drawing.Size(190, 24)
		Me.m_FindBestPrices.TabIndex = 13
		Me.m_FindBestPrices.Text = "Besten Preis autom. ermitteln?"
		Me.m_FindBestPrices.UseVisualStyleBackColor = True
		AddHandler Me.m_FindBestPrices.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_LeiLaDatanormUpdateSchedule
		'
		Me.m_LeiLaDatanormUpdateSchedule.CustomFormat = ""
		Me.m_LeiLaDatanormUpdateSchedule.Format = System.Windows.Forms.DateTimePickerFormat.Time
		Me.m_LeiLaDatanormUpdateSchedule.Location = New System.Drawing.Point(473, 41)
		Me.m_LeiLaDatanormUpdateSchedule.Name = "m_LeiLaDatanormUpdateSchedule"
		Me.m_LeiLaDatanormUpdateSchedule.ShowUpDown = True
		Me.m_LeiLaDatanormUpdateSchedule.Size = New System.Drawing.Size(90, 20)
		Me.m_LeiLaDatanormUpdateSchedule.TabIndex = 12
		'
		'm_DoLeiLaDatanormUpdate
		'
		Me.m_DoLeiLaDatanormUpdate.Location = New System.Drawing.Point(239, 37)
		Me.m_DoLeiLaDatanormUpdate.Name = "m_DoLeiLaDatanormUpdate"
		Me.m_DoLeiLaDatanormUpdate.Size = New System.Drawing.Size(180, 24)
		Me.m_DoLeiLaDatanormUpdate.TabIndex = 11
		Me.m_DoLeiLaDatanormUpdate.Text = "Startzeit für  &Datanorm-Update:"
		Me.m_DoLeiLaDatanormUpdate.UseVisualStyleBackColor = True
		AddHandler Me.m_DoLeiLaDatanormUpdate.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_UseReverseSearch
		'
		Me.m_UseReverseSearch.Location = New System.Drawing.Point(27, 97)
		Me.m_UseReverseSearch.Name = "m_UseReverseSearch"
		Me.m_UseReverseSearch.Size = New System.Drawing.Size(190, 24)
		Me.m_UseReverseSearch.TabIndex = 10
		Me.m_UseReverseSearch.Text = "Alternativ-Artikel ermitteln?"
		Me.m_UseReverseSearch.UseVisualStyleBackColor = True
		AddHandler Me.m_UseReverseSearch.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'btn_ChangeLeiLaLocation
		'
		Me.btn_ChangeLeiLaLocation.Location = New System.Drawing.Point(493, 6)
		Me.btn_ChangeLeiLaLocation.Name = "btn_ChangeLeiLaLocation"
		Me.btn_ChangeLeiLaLocation.Size = New System.Drawing.Size(75, 24)
		Me.btn_ChangeLeiLaLocation.TabIndex = 8
		Me.btn_ChangeLeiLaLocation.Text = "&Wechseln"
		Me.btn_ChangeLeiLaLocation.UseVisualStyleBackColor = True
		AddHandler Me.btn_ChangeLeiLaLocation.Click, AddressOf Me.ChangeLeiLaLocationClick
		'
		'm_LogOrdersInLeiLa
		'
		Me.m_LogOrdersInLeiLa.Location = New System.Drawing.Point(239, 97)
		Me.m_LogOrdersInLeiLa.Name = "m_LogOrdersInLeiLa"
		Me.m_LogOrdersInLeiLa.Size = New System.Drawing.Size(190, 24)
		Me.m_LogOrdersInLeiLa.TabIndex = 7
		Me.m_LogOrdersInLeiLa.Text = "&Bestellungen protokollieren?"
		Me.m_LogOrdersInLeiLa.UseVisualStyleBackColor = True
		AddHandler Me.m_LogOrdersInLeiLa.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_UseLeiLaPrices
		'
		Me.m_UseLeiLaPrices.Location = New System.Drawing.Point(27, 37)
		Me.m_UseLeiLaPrices.Name = "m_UseLeiLaPrices"
		Me.m_UseLeiLaPrices.Size = New System.Drawing.Size(190, 24)
		Me.m_UseLeiLaPrices.TabIndex = 3
		Me.m_UseLeiLaPrices.Text = "LeiLa - &Preise anzeigen?"
		Me.m_UseLeiLaPrices.UseVisualStyleBackColor = True
		AddHandler Me.m_UseLeiLaPrices.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_PathToLeiLa
		'
		Me.m_PathToLeiLa.Location = New System.Drawing.Point(147, 7)
		Me.m_PathToLeiLa.Name = "m_PathToLeiLa"
		Me.m_PathToLeiLa.Size = New System.Drawing.Size(325, 24)
		Me.m_PathToLeiLa.TabIndex = 1
		Me.m_PathToLeiLa.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'm_UseLeiLa
		'
		Me.m_UseLeiLa.Location = New System.Drawing.Point(7, 7)
		Me.m_UseLeiLa.Name = "m_UseLeiLa"
		Me.m_UseLeiLa.Size = New System.Drawing.Size(144, 24)
		Me.m_UseLeiLa.TabIndex = 0
		Me.m_UseLeiLa.Text = "&LeiLa - Anbindung?"
		Me.m_UseLeiLa.UseVisualStyleBackColor = True
		AddHandler Me.m_UseLeiLa.CheckedChanged, AddressOf Me.ManageActiveOptions
		AddHandler Me.m_UseLeiLa.Click, AddressOf Me.UseLeiLaClicked
		'
		'label_MaximalCountPostionsInPreview
		'
		Me.label_MaximalCountPostionsInPreview.Location = New System.Drawing.Point(239, 67)
		Me.label_MaximalCountPostionsInPreview.Name = "label_MaximalCountPostionsInPreview"
		Me.label_MaximalCountPostionsInPreview.Size = New System.Drawing.Size(233, 23)
		Me.label_MaximalCountPostionsInPreview.TabIndex = 6
		Me.label_MaximalCountPostionsInPreview.Text = "Anzahl Positionen in der Vorschau (0=Alles):"
		'
		'm_MaximalCountPostionsInPreview
		'
		Me.m_MaximalCountPostionsInPreview.FormattingEnabled = True
		Me.m_MaximalCountPostionsInPreview.Items.AddRange(New Object() {"0", "10", "20", "50"})
		Me.m_MaximalCountPostionsInPreview.Location = New System.Drawing.Point(473, 67)
		Me.m_MaximalCountPostionsInPreview.Name = "m_MaximalCountPostionsInPreview"
		Me.m_MaximalCountPostionsInPreview.Size = New System.Drawing.Size(90, 21)
		Me.m_MaximalCountPostionsInPreview.TabIndex = 5
		'
		'm_LeiLaSqlAdmin
		'
		Me.m_LeiLaSqlAdmin.Controls.Add(Me.lbl_LeiLaSqlCmdDescription)
		Me.m_LeiLaSqlAdmin.Controls.Add(Me.btn_ExecuteLeiLaSqlCommand)
		Me.m_LeiLaSqlAdmin.Controls.Add(Me.lbl_SqlCommand)
		Me.m_LeiLaSqlAdmin.Controls.Add(Me.m_LeiLaSqlCmd)
		Me.m_LeiLaSqlAdmin.Location = New System.Drawing.Point(4, 22)
		Me.m_LeiLaSqlAdmin.Name = "m_LeiLaSqlAdmin"
		Me.m_LeiLaSqlAdmin.Padding = New System.Windows.Forms.Padding(3)
		Me.m_LeiLaSqlAdmin.Size = New System.Drawing.Size(574, 304)
		Me.m_LeiLaSqlAdmin.TabIndex = 7
		Me.m_LeiLaSqlAdmin.Text = "LeiLa (SQL-Admin)"
		Me.m_LeiLaSqlAdmin.UseVisualStyleBackColor = True
		'
		'lbl_LeiLaSqlCmdDescription
		'
		Me.lbl_LeiLaSqlCmdDescription.Enabled = False
		Me.lbl_LeiLaSqlCmdDescription.Location = New System.Drawing.Point(7, 7)
		Me.lbl_LeiLaSqlCmdDescription.Multiline = True
		Me.lbl_LeiLaSqlCmdDescription.Name = "lbl_LeiLaSqlCmdDescription"
		Me.lbl_LeiLaSqlCmdDescription.Size = New System.Drawing.Size(560, 100)
		Me.lbl_LeiLaSqlCmdDescription.TabIndex = 3
		Me.lbl_LeiLaSqlCmdDescription.Text = resources.GetString("lbl_LeiLaSqlCmdDescription.Text")
		'
		'btn_ExecuteLeiLaSqlCommand
		'
		Me.btn_ExecuteLeiLaSqlCommand.Location = New System.Drawing.Point(6, 170)
		Me.btn_ExecuteLeiLaSqlCommand.Name = "btn_ExecuteLeiLaSqlCommand"
		Me.btn_ExecuteLeiLaSqlCommand.Size = New System.Drawing.Size(75, 23)
		Me.btn_ExecuteLeiLaSqlCommand.TabIndex = 2
		Me.btn_ExecuteLeiLaSqlCommand.Text = "Ausführen"
		Me.btn_ExecuteLeiLaSqlCommand.UseVisualStyleBackColor = True
		AddHandler Me.btn_ExecuteLeiLaSqlCommand.Click, AddressOf Me.ExecuteLeiLaSqlCommand
		'
		'lbl_SqlCommand
		'
		Me.lbl_SqlCommand.Location = New System.Drawing.Point(5, 117)
		Me.lbl_SqlCommand.Name = "lbl_SqlCommand"
		Me.lbl_SqlCommand.Size = New System.Drawing.Size(185, 23)
		Me.lbl_SqlCommand.TabIndex = 1
		Me.lbl_SqlCommand.Text = "SQL-Command (MS Access)"
		Me.lbl_SqlCommand.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'm_LeiLaSqlCmd
		'
		Me.m_LeiLaSqlCmd.Location = New System.Drawing.Point(5, 142)
		Me.m_LeiLaSqlCmd.Name = "m_LeiLaSqlCmd"
		Me.m_LeiLaSqlCmd.Size = New System.Drawing.Size(562, 20)
		Me.m_LeiLaSqlCmd.TabIndex = 0
		'
		'm_LoLaTab
		'
		Me.m_LoLaTab.Controls.Add(Me.m_UseWebAccess)
		Me.m_LoLaTab.Controls.Add(Me.m_UseForeignBindings)
		Me.m_LoLaTab.Controls.Add(Me.url_SignOnToKlarPrisDe)
		Me.m_LoLaTab.Controls.Add(Me.url_KlarPrisHomepage)
		Me.m_LoLaTab.Controls.Add(Me.richTextBox1)
		Me.m_LoLaTab.Controls.Add(Me.grp_LoLaUsage)
		Me.m_LoLaTab.Controls.Add(Me.btn_ChangeLoLaLocation)
		Me.m_LoLaTab.Controls.Add(Me.m_PathToLoLa)
		Me.m_LoLaTab.Controls.Add(Me.m_UseLoLa)
		Me.m_LoLaTab.Location = New System.Drawing.Point(4, 22)
		Me.m_LoLaTab.Name = "m_LoLaTab"
		Me.m_LoLaTab.Size = New System.Drawing.Size(574, 304)
		Me.m_LoLaTab.TabIndex = 6
		Me.m_LoLaTab.Text = "LoLa (neue LeiLa)"
		Me.m_LoLaTab.UseVisualStyleBackColor = True
		'
		'm_UseWebAccess
		'
		Me.m_UseWebAccess.Location = New System.Drawing.Point(173, 202)
		Me.m_UseWebAccess.Name = "m_UseWebAccess"
		Me.m_UseWebAccess.Size = New System.Drawing.Size(390, 24)
		Me.m_UseWebAccess.TabIndex = 16
		Me.m_UseWebAccess.Text = "Web-Server aktivieren"
		Me.m_UseWebAccess.UseVisualStyleBackColor = True
		AddHandler Me.m_UseWebAccess.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_UseForeignBindings
		'
		Me.m_UseForeignBindings.Location = New System.Drawing.Point(173, 172)
		Me.m_UseForeignBindings.Name = "m_UseForeignBindings"
		Me.m_UseForeignBindings.Size = New System.Drawing.Size(390, 24)
		Me.m_UseForeignBindings.TabIndex = 15
		Me.m_UseForeignBindings.Text = "Referenzliste verwenden (z.B. Paulus-Lagerliste)"
		Me.m_UseForeignBindings.UseVisualStyleBackColor = True
		'
		'url_SignOnToKlarPrisDe
		'
		Me.url_SignOnToKlarPrisDe.Location = New System.Drawing.Point(395, 146)
		Me.url_SignOnToKlarPrisDe.Name = "url_SignOnToKlarPrisDe"
		Me.url_SignOnToKlarPrisDe.Size = New System.Drawing.Size(168, 23)
		Me.url_SignOnToKlarPrisDe.TabIndex = 14
		Me.url_SignOnToKlarPrisDe.TabStop = True
		Me.url_SignOnToKlarPrisDe.Text = "Anmelden bei suprice.de"
		AddHandler Me.url_SignOnToKlarPrisDe.LinkClicked, AddressOf Me.SignOnToKlarPrisDeClicked
		'
		'url_KlarPrisHomepage
		'
		Me.url_KlarPrisHomepage.Location = New System.Drawing.Point(173, 146)
		Me.url_KlarPrisHomepage.Name = "url_KlarPrisHomepage"
		Me.url_KlarPrisHomepage.Size = New System.Drawing.Size(216, 23)
		Me.url_KlarPrisHomepage.TabIndex = 13
		Me.url_KlarPrisHomepage.TabStop = True
		Me.url_KlarPrisHomepage.Text = "Informationen über suprice.de"
		AddHandler Me.url_KlarPrisHomepage.LinkClicked, AddressOf Me.KlarPrisHomepageClicked
		'
		'richTextBox1
		'
		Me.richTextBox1.Location = New System.Drawing.Point(173, 59)
		Me.richTextBox1.Name = "richTextBox1"
		Me.richTextBox1.Size = New System.Drawing.Size(390, 84)
		Me.richTextBox1.TabIndex = 12
		Me.richTextBox1.Text = resources.GetString("richTextBox1.Text")
		'
		'grp_LoLaUsage
		'
		Me.grp_LoLaUsage.Controls.Add(Me.rbtn_UsageModeLeiLaAndKlarPris)
		Me.grp_LoLaUsage.Controls.Add(Me.rbtn_UsageModeKlarPris)
		Me.grp_LoLaUsage.Controls.Add(Me.rbtn_UsageModeLeiLa)
		Me.grp_LoLaUsage.Location = New System.Drawing.Point(14, 53)
		Me.grp_LoLaUsage.Name = "grp_LoLaUsage"
		Me.grp_LoLaUsage.Size = New System.Drawing.Size(144, 113)
		Me.grp_LoLaUsage.TabIndex = 11
		Me.grp_LoLaUsage.TabStop = False
		Me.grp_LoLaUsage.Text = "&Betriebsmodus"
		'
		'rbtn_UsageModeLeiLaAndKlarPris
		'
		Me.rbtn_UsageModeLeiLaAndKlarPris.Location = New System.Drawing.Point(13, 79)
		Me.rbtn_UsageModeLeiLaAndKlarPris.Name = "rbtn_UsageModeLeiLaAndKlarPris"
		Me.rbtn_UsageModeLeiLaAndKlarPris.Size = New System.Drawing.Size(104, 24)
		Me.rbtn_UsageModeLeiLaAndKlarPris.TabIndex = 2
		Me.rbtn_UsageModeLeiLaAndKlarPris.TabStop = True
		Me.rbtn_UsageModeLeiLaAndKlarPris.Text = "LeiLa && KlarPris"
		Me.rbtn_UsageModeLeiLaAndKlarPris.UseVisualStyleBackColor = True
		AddHandler Me.rbtn_UsageModeLeiLaAndKlarPris.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'rbtn_UsageModeKlarPris
		'
		Me.rbtn_UsageModeKlarPris.Location = New System.Drawing.Point(13, 49)
		Me.rbtn_UsageModeKlarPris.Name = "rbtn_UsageModeKlarPris"
		Me.rbtn_UsageModeKlarPris.Size = New System.Drawing.Size(104, 24)
		Me.rbtn_UsageModeKlarPris.TabIndex = 1
		Me.rbtn_UsageModeKlarPris.TabStop = True
		Me.rbtn_UsageModeKlarPris.Text = "KlarPris"
		Me.rbtn_UsageModeKlarPris.UseVisualStyleBackColor = True
		AddHandler Me.rbtn_UsageModeKlarPris.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'rbtn_UsageModeLeiLa
		'
		Me.rbtn_UsageModeLeiLa.Location = New System.Drawing.Point(13, 19)
		Me.rbtn_UsageModeLeiLa.Name = "rbtn_UsageModeLeiLa"
		Me.rbtn_UsageModeLeiLa.Size = New System.Drawing.Size(104, 24)
		Me.rbtn_UsageModeLeiLa.TabIndex = 0
		Me.rbtn_UsageModeLeiLa.TabStop = True
		Me.rbtn_UsageModeLeiLa.Text = "LeiLa"
		Me.rbtn_UsageModeLeiLa.UseVisualStyleBackColor = True
		AddHandler Me.rbtn_UsageModeLeiLa.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'btn_ChangeLoLaLocation
		'
		Me.btn_ChangeLoLaLocation.Location = New System.Drawing.Point(488, 14)
		Me.btn_ChangeLoLaLocation.Name = "btn_ChangeLoLaLocation"
		Me.btn_ChangeLoLaLocation.Size = New System.Drawing.Size(75, 24)
		Me.btn_ChangeLoLaLocation.TabIndex = 10
		Me.btn_ChangeLoLaLocation.Text = "&Wechseln"
		Me.btn_ChangeLoLaLocation.UseVisualStyleBackColor = True
		AddHandler Me.btn_ChangeLoLaLocation.Click, AddressOf Me.ChangeLoLaLocationClick
		'
		'm_PathToLoLa
		'
		Me.m_PathToLoLa.Location = New System.Drawing.Point(155, 14)
		Me.m_PathToLoLa.Name = "m_PathToLoLa"
		Me.m_PathToLoLa.Size = New System.Drawing.Size(325, 24)
		Me.m_PathToLoLa.TabIndex = 9
		Me.m_PathToLoLa.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'm_UseLoLa
		'
		Me.m_UseLoLa.Location = New System.Drawing.Point(14, 14)
		Me.m_UseLoLa.Name = "m_UseLoLa"
		Me.m_UseLoLa.Size = New System.Drawing.Size(144, 24)
		Me.m_UseLoLa.TabIndex = 1
		Me.m_UseLoLa.Text = "&LeiLa- Anbindung?"
		Me.m_UseLoLa.UseVisualStyleBackColor = True
		AddHandler Me.m_UseLoLa.CheckedChanged, AddressOf Me.ManageActiveOptions
		AddHandler Me.m_UseLoLa.Click, AddressOf Me.UseLoLaClicked
		'
		'm_Barcode
		'
		Me.m_Barcode.Controls.Add(Me.textBox1)
		Me.m_Barcode.Controls.Add(Me.groupBox1)
		Me.m_Barcode.Location = New System.Drawing.Point(4, 22)
		Me.m_Barcode.Name = "m_Barcode"
		Me.m_Barcode.Padding = New System.Windows.Forms.Padding(3)
		Me.m_Barcode.Size = New System.Drawing.Size(574, 304)
		Me.m_Barcode.TabIndex = 3
		Me.m_Barcode.Text = "Barcode-Format"
		Me.m_Barcode.UseVisualStyleBackColor = True
		'
		'textBox1
		'
		Me.textBox1.Location = New System.Drawing.Point(215, 19)
		Me.textBox1.Multiline = True
		Me.textBox1.Name = "textBox1"
		Me.textBox1.Size = New System.Drawing.Size(353, 227)
		Me.textBox1.TabIndex = 5
		Me.textBox1.Text = resources.GetString("textBox1.Text")
		'
		'groupBox1
		'
		Me.groupBox1.Controls.Add(Me.m_AddisonElektroMitHkz)
		Me.groupBox1.Controls.Add(Me.m_BarcodeLabelWin)
		Me.groupBox1.Controls.Add(Me.m_BarcodeStandard)
		Me.groupBox1.Location = New System.Drawing.Point(15, 19)
		Me.groupBox1.Name = "groupBox1"
		Me.groupBox1.Size = New System.Drawing.Size(181, 227)
		Me.groupBox1.TabIndex = 4
		Me.groupBox1.TabStop = False
		Me.groupBox1.Text = "&Barcode-Spezifikation"
		'
		'm_AddisonElektroMitHkz
		'
		Me.m_AddisonElektroMitHkz.Location = New System.Drawing.Point(6, 84)
		Me.m_AddisonElektroMitHkz.Name = "m_AddisonElektroMitHkz"
		Me.m_AddisonElektroMitHkz.Size = New System.Drawing.Size(169, 34)
		Me.m_AddisonElektroMitHkz.TabIndex = 3
		Me.m_AddisonElektroMitHkz.Text = "&Addison Elektro m. Händlerkürzel"
		Me.m_AddisonElektroMitHkz.UseVisualStyleBackColor = True
		'
		'm_BarcodeLabelWin
		'
		Me.m_BarcodeLabelWin.Location = New System.Drawing.Point(6, 54)
		Me.m_BarcodeLabelWin.Name = "m_BarcodeLabelWin"
		Me.m_BarcodeLabelWin.Size = New System.Drawing.Size(169, 24)
		Me.m_BarcodeLabelWin.TabIndex = 2
		Me.m_BarcodeLabelWin.Text = "&2-Punkt( z.B. LabelWin)"
		Me.m_BarcodeLabelWin.UseVisualStyleBackColor = True
		AddHandler Me.m_BarcodeLabelWin.Click, AddressOf Me.ManageActiveOptions
		'
		'm_BarcodeStandard
		'
		Me.m_BarcodeStandard.Checked = True
		Me.m_BarcodeStandard.Location = New System.Drawing.Point(6, 24)
		Me.m_BarcodeStandard.Name = "m_BarcodeStandard"
		Me.m_BarcodeStandard.Size = New System.Drawing.Size(169, 24)
		Me.m_BarcodeStandard.TabIndex = 0
		Me.m_BarcodeStandard.TabStop = True
		Me.m_BarcodeStandard.Text = "&Standard"
		Me.m_BarcodeStandard.UseVisualStyleBackColor = True
		AddHandler Me.m_BarcodeStandard.Click, AddressOf Me.ManageActiveOptions
		'
		'm_LagerLight
		'
		Me.m_LagerLight.Controls.Add(Me.m_UseNetO)
		Me.m_LagerLight.Controls.Add(Me.grp_Interface)
		Me.m_LagerLight.Location = New System.Drawing.Point(4, 22)
		Me.m_LagerLight.Name = "m_LagerLight"
		Me.m_LagerLight.Padding = New System.Windows.Forms.Padding(3)
		Me.m_LagerLight.Size = New System.Drawing.Size(574, 304)
		Me.m_LagerLight.TabIndex = 4
		Me.m_LagerLight.Text = "Lager Light - Download"
		Me.m_LagerLight.UseVisualStyleBackColor = True
		'
		'm_UseNetO
		'
		Me.m_UseNetO.Location = New System.Drawing.Point(18, 16)
		Me.m_UseNetO.Name = "m_UseNetO"
		Me.m_UseNetO.Size = New System.Drawing.Size(179, 24)
		Me.m_UseNetO.TabIndex = 0
		Me.m_UseNetO.Text = "Lager Light - Daten empfangen"
		Me.m_UseNetO.UseVisualStyleBackColor = True
		AddHandler Me.m_UseNetO.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'grp_Interface
		'
		Me.grp_Interface.Controls.Add(Me.m_DownloadData)
		Me.grp_Interface.Controls.Add(Me.m_SelectNetOBackupPath)
		Me.grp_Interface.Controls.Add(Me.m_NetOBackupPath)
		Me.grp_Interface.Controls.Add(Me.txt_BackupPath)
		Me.grp_Interface.Controls.Add(Me.m_PollTimeout)
		Me.grp_Interface.Controls.Add(Me.txt_Timeout)
		Me.grp_Interface.Controls.Add(Me.m_DeviceProtocol)
		Me.grp_Interface.Controls.Add(Me.m_Protocol)
		Me.grp_Interface.Controls.Add(Me.m_ComPort)
		Me.grp_Interface.Controls.Add(Me.txt_ComPort)
		Me.grp_Interface.Controls.Add(Me.m_StopBits)
		Me.grp_Interface.Controls.Add(Me.m_Parity)
		Me.grp_Interface.Controls.Add(Me.m_ByteSize)
		Me.grp_Interface.Controls.Add(Me.txt_StopBits)
		Me.grp_Interface.Controls.Add(Me.m_Baudrate)
		Me.grp_Interface.Controls.Add(Me.txt_Parity)
		Me.grp_Interface.Controls.Add(Me.txt_BaudRate)
		Me.grp_Interface.Controls.Add(Me.txt_DataBits)
		Me.grp_Interface.Location = New System.Drawing.Point(18, 46)
		Me.grp_Interface.Name = "grp_Interface"
		Me.grp_Interface.Size = New System.Drawing.Size(537, 204)
		Me.grp_Interface.TabIndex = 1
		Me.grp_Interface.TabStop = False
		Me.grp_Interface.Text = "Schnittstelle"
		'
		'm_DownloadData
		'
		Me.m_DownloadData.Location = New System.Drawing.Point(231, 175)
		Me.m_DownloadData.Name = "m_DownloadData"
		Me.m_DownloadData.Size = New System.Drawing.Size(75, 23)
		Me.m_DownloadData.TabIndex = 17
		Me.m_DownloadData.Text = "&Testen"
		Me.m_DownloadData.UseVisualStyleBackColor = True
		AddHandler Me.m_DownloadData.Click, AddressOf Me.DownloadData
		'
		'm_SelectNetOBackupPath
		'
		Me.m_SelectNetOBackupPath.Location = New System.Drawing.Point(485, 147)
		Me.m_SelectNetOBackupPath.Name = "m_SelectNetOBackupPath"
		Me.m_SelectNetOBackupPath.Size = New System.Drawing.Size(29, 23)
		Me.m_SelectNetOBackupPath.TabIndex = 16
		Me.m_SelectNetOBackupPath.Text = "..."
		Me.m_SelectNetOBackupPath.UseVisualStyleBackColor = True
		AddHandler Me.m_SelectNetOBackupPath.Click, AddressOf Me.SelectNetOBackupPath
		'
		'm_NetOBackupPath
		'
		Me.m_NetOBackupPath.Location = New System.Drawing.Point(318, 148)
		Me.m_NetOBackupPath.Name = "m_NetOBackupPath"
		Me.m_NetOBackupPath.Size = New System.Drawing.Size(161, 20)
		Me.m_NetOBackupPath.TabIndex = 15
		AddHandler Me.m_NetOBackupPath.TextChanged, AddressOf Me.SetBackupPath
		'
		'txt_BackupPath
		'
		Me.txt_BackupPath.Location = New System.Drawing.Point(318, 110)
		Me.txt_BackupPath.Name = "txt_BackupPath"
		Me.txt_BackupPath.Size = New System.Drawing.Size(194, 23)
		Me.txt_BackupPath.TabIndex = 14
		Me.txt_BackupPath.Text = "Verzeichnis für Drittprogramme:"
		Me.txt_BackupPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'm_PollTimeout
		'
		Me.m_PollTimeout.Location = New System.Drawing.Point(414, 79)
		Me.m_PollTimeout.Name = "m_PollTimeout"
		Me.m_PollTimeout.Size = New System.Drawing.Size(100, 20)
		Me.m_PollTimeout.TabIndex = 13
		Me.m_PollTimeout.Text = "10000"
		AddHandler Me.m_PollTimeout.TextChanged, AddressOf Me.SetPollTimeout
		'
		'txt_Timeout
		'
		Me.txt_Timeout.Location = New System.Drawing.Point(318, 76)
		Me.txt_Timeout.Name = "txt_Timeout"
		Me.txt_Timeout.Size = New System.Drawing.Size(90, 23)
		Me.txt_Timeout.TabIndex = 12
		Me.txt_Timeout.Text = "Timeout:"
		Me.txt_Timeout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'm_DeviceProtocol
		'
		Me.m_DeviceProtocol.FormattingEnabled = True
		Me.m_DeviceProtocol.Items.AddRange(New Object() {"Kein IrDA", "Litelink ", "Tekram", "ActiSys", "IRU1300"})
		Me.m_DeviceProtocol.Location = New System.Drawing.Point(414, 44)
		Me.m_DeviceProtocol.Name = "m_DeviceProtocol"
		Me.m_DeviceProtocol.Size = New System.Drawing.Size(100, 21)
		Me.m_DeviceProtocol.TabIndex = 11
		Me.m_DeviceProtocol.Text = "Kein IrDA"
		AddHandler Me.m_DeviceProtocol.SelectionChangeCommitted, AddressOf Me.SetDeviceProtocol
		'
		'm_Protocol
		'
		Me.m_Protocol.Location = New System.Drawing.Point(318, 44)
		Me.m_Protocol.Name = "m_Protocol"
		Me.m_Protocol.Size = New System.Drawing.Size(90, 23)
		Me.m_Protocol.TabIndex = 10
		Me.m_Protocol.Text = "Protokoll:"
		Me.m_Protocol.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'm_ComPort
		'
		Me.m_ComPort.FormattingEnabled = True
		Me.m_ComPort.Location = New System.Drawing.Point(6, 46)
		Me.m_ComPort.Name = "m_ComPort"
		Me.m_ComPort.Size = New System.Drawing.Size(70, 21)
		Me.m_ComPort.TabIndex = 1
		AddHandler Me.m_ComPort.SelectionChangeCommitted, AddressOf Me.SetComPort
		'
		'txt_ComPort
		'
		Me.txt_ComPort.Location = New System.Drawing.Point(6, 20)
		Me.txt_ComPort.Name = "txt_ComPort"
		Me.txt_ComPort.Size = New System.Drawing.Size(70, 23)
		Me.txt_ComPort.TabIndex = 0
		Me.txt_ComPort.Text = "COM-Port:"
		Me.txt_ComPort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'm_StopBits
		'
		Me.m_StopBits.FormattingEnabled = True
		Me.m_StopBits.Items.AddRange(New Object() {"1", "1,5", "2"})
		Me.m_StopBits.Location = New System.Drawing.Point(193, 147)
		Me.m_StopBits.Name = "m_StopBits"
		Me.m_StopBits.Size = New System.Drawing.Size(98, 21)
		Me.m_StopBits.TabIndex = 9
		Me.m_StopBits.Text = "1"
		AddHandler Me.m_StopBits.SelectionChangeCommitted, AddressOf Me.SetStopBits
		'
		'm_Parity
		'
		Me.m_Parity.FormattingEnabled = True
		Me.m_Parity.Items.AddRange(New Object() {"Keine", "Gerade", "Ungerade"})
		Me.m_Parity.Location = New System.Drawing.Point(193, 110)
		Me.m_Parity.Name = "m_Parity"
		Me.m_Parity.Size = New System.Drawing.Size(98, 21)
		Me.m_Parity.TabIndex = 7
		Me.m_Parity.Text = "Keine"
		AddHandler Me.m_Parity.SelectionChangeCommitted, AddressOf Me.SetParity
		'
		'm_ByteSize
		'
		Me.m_ByteSize.FormattingEnabled = True
		Me.m_ByteSize.Items.AddRange(New Object() {"7", "8"})
		Me.m_ByteSize.Location = New System.Drawing.Point(193, 76)
		Me.m_ByteSize.Name = "m_ByteSize"
		Me.m_ByteSize.Size = New System.Drawing.Size(98, 21)
		Me.m_ByteSize.TabIndex = 5
		Me.m_ByteSize.Text = "8"
		AddHandler Me.m_ByteSize.SelectionChangeCommitted, AddressOf Me.SetByteSize
		'
		'txt_StopBits
		'
		Me.txt_StopBits.Location = New System.Drawing.Point(97, 145)
		Me.txt_StopBits.Name = "txt_StopBits"
		Me.txt_StopBits.Size = New System.Drawing.Size(90, 23)
		Me.txt_StopBits.TabIndex = 8
		Me.txt_StopBits.Text = "Stopbits:"
		Me.txt_StopBits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'm_Baudrate
		'
		Me.m_Baudrate.FormattingEnabled = True
		Me.m_Baudrate.Items.AddRange(New Object() {"2400", "4800", "7200", "9600", "19200", "38400", "57600", "115200", ""})
		Me.m_Baudrate.Location = New System.Drawing.Point(193, 44)
		Me.m_Baudrate.Name = "m_Baudrate"
		Me.m_Baudrate.Size = New System.Drawing.Size(98, 21)
		Me.m_Baudrate.TabIndex = 3
		Me.m_Baudrate.Text = "9600"
		AddHandler Me.m_Baudrate.SelectionChangeCommitted, AddressOf Me.SetBaudRate
		'
		'txt_Parity
		'
		Me.txt_Parity.Location = New System.Drawing.Point(97, 108)
		Me.txt_Parity.Name = "txt_Parity"
		Me.txt_Parity.Size = New System.Drawing.Size(90, 23)
		Me.txt_Parity.TabIndex = 6
		Me.txt_Parity.Text = "Parität:"
		Me.txt_Parity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txt_BaudRate
		'
		Me.txt_BaudRate.Location = New System.Drawing.Point(97, 44)
		Me.txt_BaudRate.Name = "txt_BaudRate"
		Me.txt_BaudRate.Size = New System.Drawing.Size(90, 23)
		Me.txt_BaudRate.TabIndex = 2
		Me.txt_BaudRate.Text = "Geschwindigkeit:"
		Me.txt_BaudRate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txt_DataBits
		'
		Me.txt_DataBits.Location = New System.Drawing.Point(97, 76)
		Me.txt_DataBits.Name = "txt_DataBits"
		Me.txt_DataBits.Size = New System.Drawing.Size(90, 23)
		Me.txt_DataBits.TabIndex = 4
		Me.txt_DataBits.Text = "Datenbits:"
		Me.txt_DataBits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'm_Module
		'
		Me.m_Module.Controls.Add(Me.m_Login)
		Me.m_Module.Controls.Add(Me.m_DispAdminText)
		Me.m_Module.Controls.Add(Me.m_AdminGroup)
		Me.m_Module.Location = New System.Drawing.Point(4, 22)
		Me.m_Module.Name = "m_Module"
		Me.m_Module.Padding = New System.Windows.Forms.Padding(3)
		Me.m_Module.Size = New System.Drawing.Size(574, 304)
		Me.m_Module.TabIndex = 5
		Me.m_Module.Text = "Module"
		Me.m_Module.UseVisualStyleBackColor = True
		'
		'm_Login
		'
		Me.m_Login.Location = New System.Drawing.Point(250, 275)
		Me.m_Login.Name = "m_Login"
		Me.m_Login.Size = New System.Drawing.Size(75, 23)
		Me.m_Login.TabIndex = 23
		Me.m_Login.Text = "&Anmelden"
		Me.m_Login.UseVisualStyleBackColor = True
		AddHandler Me.m_Login.Click, AddressOf Me.RequestAdminMode
		'
		'm_DispAdminText
		'
		Me.m_DispAdminText.BackColor = System.Drawing.Color.LightSkyBlue
		Me.m_DispAdminText.Enabled = False
		Me.m_DispAdminText.Location = New System.Drawing.Point(6, 257)
		Me.m_DispAdminText.Multiline = True
		Me.m_DispAdminText.Name = "m_DispAdminText"
		Me.m_DispAdminText.Size = New System.Drawing.Size(562, 44)
		Me.m_DispAdminText.TabIndex = 24
		Me.m_DispAdminText.Text = "Um einzelne Module ein- bzw. ausschalten zu können, müssen Sie sich  anmelden."
		Me.m_DispAdminText.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'm_AdminGroup
		'
		Me.m_AdminGroup.Controls.Add(Me.m_AdminMode)
		Me.m_AdminGroup.Controls.Add(Me.m_UseLeiLaOnline)
		Me.m_AdminGroup.Controls.Add(Me.m_UseKlarPris)
		Me.m_AdminGroup.Controls.Add(Me.m_UseLicenseCheck)
		Me.m_AdminGroup.Controls.Add(Me.m_UseLeiLaStorage)
		Me.m_AdminGroup.Controls.Add(Me.m_UseToolsManagement)
		Me.m_AdminGroup.Controls.Add(Me.m_ChangeToolsDataLocation)
		Me.m_AdminGroup.Controls.Add(Me.m_PathToToolsData)
		Me.m_AdminGroup.Controls.Add(Me.m_UseSystemPriceList)
		Me.m_AdminGroup.Controls.Add(Me.m_UseLaFu)
		Me.m_AdminGroup.Controls.Add(Me.m_UseLagerLight)
		Me.m_AdminGroup.Location = New System.Drawing.Point(6, 6)
		Me.m_AdminGroup.Name = "m_AdminGroup"
		Me.m_AdminGroup.Size = New System.Drawing.Size(562, 243)
		Me.m_AdminGroup.TabIndex = 24
		Me.m_AdminGroup.TabStop = False
		Me.m_AdminGroup.Text = "Modul-Verwaltung"
		'
		'm_AdminMode
		'
		Me.m_AdminMode.Enabled = False
		Me.m_AdminMode.Location = New System.Drawing.Point(217, 213)
		Me.m_AdminMode.Name = "m_AdminMode"
		Me.m_AdminMode.Size = New System.Drawing.Size(205, 24)
		Me.m_AdminMode.TabIndex = 34
		Me.m_AdminMode.Text = "Administrator-Modus"
		Me.m_AdminMode.UseVisualStyleBackColor = True
		AddHandler Me.m_AdminMode.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_UseLeiLaOnline
		'
		Me.m_UseLeiLaOnline.Location = New System.Drawing.Point(217, 78)
		Me.m_UseLeiLaOnline.Name = "m_UseLeiLaOnline"
		Me.m_UseLeiLaOnline.Size = New System.Drawing.Size(217, 24)
		Me.m_UseLeiLaOnline.TabIndex = 33
		Me.m_UseLeiLaOnline.Text = "&LeiLa - Online verwenden?"
		Me.m_UseLeiLaOnline.UseVisualStyleBackColor = True
		AddHandler Me.m_UseLeiLaOnline.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_UseKlarPris
		'
		Me.m_UseKlarPris.BackgroundImage = CType(GalvoTra.Klarpris_neu, System.Drawing.Image)
		Me.m_UseKlarPris.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
		Me.m_UseKlarPris.Enabled = False
		Me.m_UseKlarPris.Location = New System.Drawing.Point(217, 121)
		Me.m_UseKlarPris.Name = "m_UseKlarPris"
		Me.m_UseKlarPris.Size = New System.Drawing.Size(107, 24)
		Me.m_UseKlarPris.TabIndex = 32
		Me.m_UseKlarPris.UseVisualStyleBackColor = True
		AddHandler Me.m_UseKlarPris.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_UseLicenseCheck
		'
		Me.m_UseLicenseCheck.Enabled = False
		Me.m_UseLicenseCheck.Location = New System.Drawing.Point(217, 167)
		Me.m_UseLicenseCheck.Name = "m_UseLicenseCheck"
		Me.m_UseLicenseCheck.Size = New System.Drawing.Size(205, 24)
		Me.m_UseLicenseCheck.TabIndex = 25
		Me.m_UseLicenseCheck.Text = "&Lizenz- und Update-Prüfung"
		Me.m_UseLicenseCheck.UseVisualStyleBackColor = True
		AddHandler Me.m_UseLicenseCheck.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_UseLeiLaStorage
		'
		Me.m_UseLeiLaStorage.Enabled = False
		Me.m_UseLeiLaStorage.Location = New System.Drawing.Point(6, 167)
		Me.m_UseLeiLaStorage.Name = "m_UseLeiLaStorage"
		Me.m_UseLeiLaStorage.Size = New System.Drawing.Size(177, 24)
		Me.m_UseLeiLaStorage.TabIndex = 2
		Me.m_UseLeiLaStorage.Text = "MITETOR-Lagerverwaltung"
		Me.m_UseLeiLaStorage.UseVisualStyleBackColor = True
		AddHandler Me.m_UseLeiLaStorage.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_UseToolsManagement
		'
		Me.m_UseToolsManagement.Enabled = False
		Me.m_UseToolsManagement.Location = New System.Drawing.Point(6, 19)
		Me.m_UseToolsManagement.Name = "m_UseToolsManagement"
		Me.m_UseToolsManagement.Size = New System.Drawing.Size(286, 24)
		Me.m_UseToolsManagement.TabIndex = 17
		Me.m_UseToolsManagement.Text = "&Werkzeugverwaltung (MITETOR Lager Light V2)"
		Me.m_UseToolsManagement.UseVisualStyleBackColor = True
		AddHandler Me.m_UseToolsManagement.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_ChangeToolsDataLocation
		'
		Me.m_ChangeToolsDataLocation.Location = New System.Drawing.Point(217, 45)
		Me.m_ChangeToolsDataLocation.Name = "m_ChangeToolsDataLocation"
		Me.m_ChangeToolsDataLocation.Size = New System.Drawing.Size(75, 24)
		Me.m_ChangeToolsDataLocation.TabIndex = 18
		Me.m_ChangeToolsDataLocation.Text = "Wec&hseln"
		Me.m_ChangeToolsDataLocation.UseVisualStyleBackColor = True
		AddHandler Me.m_ChangeToolsDataLocation.Click, AddressOf Me.ChangeToolsDataLocationClick
		'
		'm_PathToToolsData
		'
		Me.m_PathToToolsData.Location = New System.Drawing.Point(6, 46)
		Me.m_PathToToolsData.Name = "m_PathToToolsData"
		Me.m_PathToToolsData.Size = New System.Drawing.Size(205, 24)
		Me.m_PathToToolsData.TabIndex = 19
		Me.m_PathToToolsData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'm_UseSystemPriceList
		'
		Me.m_UseSystemPriceList.Enabled = False
		Me.m_UseSystemPriceList.Location = New System.Drawing.Point(6, 108)
		Me.m_UseSystemPriceList.Name = "m_UseSystemPriceList"
		Me.m_UseSystemPriceList.Size = New System.Drawing.Size(205, 24)
		Me.m_UseSystemPriceList.TabIndex = 21
		Me.m_UseSystemPriceList.Text = "&MITETOR-System Preisliste"
		Me.m_UseSystemPriceList.UseVisualStyleBackColor = True
		AddHandler Me.m_UseSystemPriceList.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_UseLaFu
		'
		Me.m_UseLaFu.Enabled = False
		Me.m_UseLaFu.Location = New System.Drawing.Point(6, 78)
		Me.m_UseLaFu.Name = "m_UseLaFu"
		Me.m_UseLaFu.Size = New System.Drawing.Size(205, 24)
		Me.m_UseLaFu.TabIndex = 20
		Me.m_UseLaFu.Text = "&MITETOR-Lagerfuchs"
		Me.m_UseLaFu.UseVisualStyleBackColor = True
		AddHandler Me.m_UseLaFu.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'm_UseLagerLight
		'
		Me.m_UseLagerLight.Enabled = False
		Me.m_UseLagerLight.Location = New System.Drawing.Point(6, 137)
		Me.m_UseLagerLight.Name = "m_UseLagerLight"
		Me.m_UseLagerLight.Size = New System.Drawing.Size(205, 24)
		Me.m_UseLagerLight.TabIndex = 22
		Me.m_UseLagerLight.Text = "&MITETOR-Lager Light"
		Me.m_UseLagerLight.UseVisualStyleBackColor = True
		AddHandler Me.m_UseLagerLight.CheckedChanged, AddressOf Me.ManageActiveOptions
		'
		'ShopToolStrip
		'
		Me.ShopToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.newToolStripButton, Me.openToolStripButton, Me.cutToolStripButton, Me.copyToolStripButton, Me.toolStripSeparator1, Me.m_toolStripDefaultAction, Me.helpToolStripButton, Me.assistToolStripoButton})
		Me.ShopToolStrip.Location = New System.Drawing.Point(0, 0)
		Me.ShopToolStrip.Name = "ShopToolStrip"
		Me.ShopToolStrip.Size = New System.Drawing.Size(606, 25)
		Me.ShopToolStrip.TabIndex = 1
		Me.ShopToolStrip.Text = "toolStrip1"
		Me.ShopToolStrip.Visible = False
		'
		'newToolStripButton
		'
		Me.newToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.newToolStripButton.Image = CType(resources.GetObject("newToolStripButton.Image"), System.Drawing.Image)
		Me.newToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.newToolStripButton.Name = "newToolStripButton"
		Me.newToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.newToolStripButton.Text = "&Neu"
		AddHandler Me.newToolStripButton.Click, AddressOf Me.NewToolStripButtonClick
		'
		'openToolStripButton
		'
		Me.openToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.openToolStripButton.Image = CType(resources.GetObject("openToolStripButton.Image"), System.Drawing.Image)
		Me.openToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.openToolStripButton.Name = "openToolStripButton"
		Me.openToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.openToolStripButton.Text = "&Bearbeiten"
		AddHandler Me.openToolStripButton.Click, AddressOf Me.ShopModify
		'
		'cutToolStripButton
		'
		Me.cutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.cutToolStripButton.Image = CType(resources.GetObject("cutToolStripButton.Image"), System.Drawing.Image)
		Me.cutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.cutToolStripButton.Name = "cutToolStripButton"
		Me.cutToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.cutToolStripButton.Text = "&Löschen"
		AddHandler Me.cutToolStripButton.Click, AddressOf Me.CutToolStripButtonClick
		'
		'copyToolStripButton
		'
		Me.copyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.copyToolStripButton.Image = CType(resources.GetObject("copyToolStripButton.Image"), System.Drawing.Image)
		Me.copyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.copyToolStripButton.Name = "copyToolStripButton"
		Me.copyToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.copyToolStripButton.Text = "&Kopieren"
		AddHandler Me.copyToolStripButton.Click, AddressOf Me.CopyToolStripButtonClick
		'
		'toolStripSeparator1
		'
		Me.toolStripSeparator1.Name = "toolStripSeparator1"
		Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 25)
		'
		'm_toolStripDefaultAction
		'
		Me.m_toolStripDefaultAction.DropDownWidth = 200
		Me.m_toolStripDefaultAction.Name = "m_toolStripDefaultAction"
		Me.m_toolStripDefaultAction.Size = New System.Drawing.Size(200, 25)
		Me.m_toolStripDefaultAction.Sorted = True
		Me.m_toolStripDefaultAction.ToolTipText = "Aktion die ausgeführt wird, wenn ein Auftrag übertragen werden soll."
		AddHandler Me.m_toolStripDefaultAction.SelectedIndexChanged, AddressOf Me.SetDefaultShopAction
		'
		'helpToolStripButton
		'
		Me.helpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.helpToolStripButton.Image = CType(resources.GetObject("helpToolStripButton.Image"), System.Drawing.Image)
		Me.helpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.helpToolStripButton.Name = "helpToolStripButton"
		Me.helpToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.helpToolStripButton.Text = "He&lp"
		'
		'assistToolStripoButton
		'
		Me.assistToolStripoButton.Image = CType(resources.GetObject("assistToolStripoButton.Image"), System.Drawing.Image)
		Me.assistToolStripoButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.assistToolStripoButton.Name = "assistToolStripoButton"
		Me.assistToolStripoButton.Size = New System.Drawing.Size(106, 22)
		Me.assistToolStripoButton.Text = "Shop-Assistent"
		AddHandler Me.assistToolStripoButton.Click, AddressOf Me.AssistToolStripoButtonClick
		'
		'm_OpenLeiLaDialog
		'
		Me.m_OpenLeiLaDialog.FileName = "BC-Leser.mde"
		Me.m_OpenLeiLaDialog.Filter = "LeiLa-DB |*.mde"
		'
		'm_Close
		'
		Me.m_Close.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.m_Close.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.m_Close.Location = New System.Drawing.Point(170, 390)
		Me.m_Close.Name = "m_Close"
		Me.m_Close.Size = New System.Drawing.Size(87, 23)
		Me.m_Close.TabIndex = 2
		Me.m_Close.Text = "&OK"
		Me.m_Close.UseVisualStyleBackColor = True
		AddHandler Me.m_Close.Click, AddressOf Me.OkClicked
		'
		'm_Cancel
		'
		Me.m_Cancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.m_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.m_Cancel.Location = New System.Drawing.Point(284, 390)
		Me.m_Cancel.Name = "m_Cancel"
		Me.m_Cancel.Size = New System.Drawing.Size(87, 23)
		Me.m_Cancel.TabIndex = 3
		Me.m_Cancel.Text = "&Abbrechen"
		Me.m_Cancel.UseVisualStyleBackColor = True
		AddHandler Me.m_Cancel.Click, AddressOf Me.CancelClicked
		'
		'm_Save
		'
		Me.m_Save.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.m_Save.Location = New System.Drawing.Point(398, 390)
		Me.m_Save.Name = "m_Save"
		Me.m_Save.Size = New System.Drawing.Size(87, 23)
		Me.m_Save.TabIndex = 4
		Me.m_Save.Text = "Ü&bernehmen"
		Me.m_Save.UseVisualStyleBackColor = True
		AddHandler Me.m_Save.Click, AddressOf Me.SaveClicked
		'
		'Options
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(606, 425)
		Me.Controls.Add(Me.m_Save)
		Me.Controls.Add(Me.m_Cancel)
		Me.Controls.Add(Me.m_Close)
		Me.Controls.Add(Me.ShopToolStrip)
		Me.Controls.Add(Me.TabControl)
		Me.Icon = LaFu.Lagerfuchs
		Me.MaximizeBox = False
		Me.Name = "Options"
		Me.Text = "Einstellungen"
		Me.TabControl.ResumeLayout(false)
		Me.Generic.ResumeLayout(false)
		Me.Generic.PerformLayout
		Me.m_ShopsAndActions.ResumeLayout(false)
		Me.m_LeiLaTab.ResumeLayout(false)
		Me.grp_MITETORLagerverwaltungsOptionen.ResumeLayout(false)
		Me.grp_MITETORLagerverwaltungsOptionen.PerformLayout
		Me.grp_DepositOptions.ResumeLayout(false)
		Me.m_LeiLaSqlAdmin.ResumeLayout(false)
		Me.m_LeiLaSqlAdmin.PerformLayout
		Me.m_LoLaTab.ResumeLayout(false)
		Me.grp_LoLaUsage.ResumeLayout(false)
		Me.m_Barcode.ResumeLayout(false)
		Me.m_Barcode.PerformLayout
		Me.groupBox1.ResumeLayout(false)
		Me.m_LagerLight.ResumeLayout(false)
		Me.grp_Interface.ResumeLayout(false)
		Me.grp_Interface.PerformLayout
		Me.m_Module.ResumeLayout(false)
		Me.m_Module.PerformLayout
		Me.m_AdminGroup.ResumeLayout(false)
		Me.ShopToolStrip.ResumeLayout(false)
		Me.ShopToolStrip.PerformLayout
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private m_LeiLaSqlCmd As System.Windows.Forms.TextBox
	Private lbl_SqlCommand As System.Windows.Forms.Label
	Private btn_ExecuteLeiLaSqlCommand As System.Windows.Forms.Button
	Private lbl_LeiLaSqlCmdDescription As System.Windows.Forms.TextBox
	Private m_LeiLaSqlAdmin As System.Windows.Forms.TabPage
	Private m_AddisonElektroMitHkz As System.Windows.Forms.RadioButton
	Private m_LeiLaIsMandatory As System.Windows.Forms.CheckBox
	Private m_UseWebAccess As System.Windows.Forms.CheckBox
	Private m_UseForeignBindings As System.Windows.Forms.CheckBox
	Private url_KlarPrisHomepage As System.Windows.Forms.LinkLabel
	Private url_SignOnToKlarPrisDe As System.Windows.Forms.LinkLabel
	Private richTextBox1 As System.Windows.Forms.RichTextBox
	Private rbtn_UsageModeLeiLa As System.Windows.Forms.RadioButton
	Private rbtn_UsageModeKlarPris As System.Windows.Forms.RadioButton
	Private rbtn_UsageModeLeiLaAndKlarPris As System.Windows.Forms.RadioButton
	Private grp_LoLaUsage As System.Windows.Forms.GroupBox
	Private m_UseLoLa As System.Windows.Forms.CheckBox
	Private m_PathToLoLa As System.Windows.Forms.Label
	Private btn_ChangeLoLaLocation As System.Windows.Forms.Button
	Private m_LoLaTab As System.Windows.Forms.TabPage
	Private m_AdminMode As System.Windows.Forms.CheckBox
	Private btn_ChangeLeiLaLocation As System.Windows.Forms.Button
	Private m_ShopsAndActions As System.Windows.Forms.TabPage
	Private grp_Interface As System.Windows.Forms.GroupBox
	Private lbl_TimeIntervall As System.Windows.Forms.Label
	Private m_Save As System.Windows.Forms.Button
	Private m_Cancel As System.Windows.Forms.Button
	Private m_AutoBookingTakeOutFilenameInfix As System.Windows.Forms.TextBox
	Private lbl_UgsFileInfix As System.Windows.Forms.Label
	Private btn_FtpServer As System.Windows.Forms.Button
	Private rbtn_DownloadDeliveryNote As System.Windows.Forms.RadioButton
	Private rbtn_OnlineOrder As System.Windows.Forms.RadioButton
	Private grp_DepositOptions As System.Windows.Forms.GroupBox
	Private m_CheckForUpcomingOrders As System.Windows.Forms.CheckBox
	Private m_UpcomingOrdersSchedule As System.Windows.Forms.DateTimePicker
	Private grp_MITETORLagerverwaltungsOptionen As System.Windows.Forms.GroupBox
	Private m_UseKlarPris As System.Windows.Forms.CheckBox
	Private lbl_Buchungsautomat As System.Windows.Forms.Label
	Private lbl_Hauptlager As System.Windows.Forms.Label
	Private m_Hauptlager As System.Windows.Forms.ComboBox
	Private m_AutoBookingDeposit As System.Windows.Forms.CheckBox
	Private m_AutoBookingTakeOut As System.Windows.Forms.CheckBox
	Private m_UseLicenseCheck As System.Windows.Forms.CheckBox
	Private m_FindBestPrices As System.Windows.Forms.CheckBox
	Private m_Login As System.Windows.Forms.Button
	Private m_DispAdminText As System.Windows.Forms.TextBox
	Private m_AdminGroup As System.Windows.Forms.GroupBox
	Private m_UseLagerLight As System.Windows.Forms.CheckBox
	Private m_UseLaFu As System.Windows.Forms.CheckBox
	Private m_UseSystemPriceList As System.Windows.Forms.CheckBox
	Private m_Module As System.Windows.Forms.TabPage
	Private m_Close As System.Windows.Forms.Button
	Private m_NotificationSoundActive As System.Windows.Forms.CheckBox
	Private m_ChangeToolsDataLocation As System.Windows.Forms.Button
	Private m_PathToToolsData As System.Windows.Forms.Label
	Private m_UseToolsManagement As System.Windows.Forms.CheckBox
	Private disp_LogFilename As System.Windows.Forms.Label
	Private m_DoLeiLaDatanormUpdate As System.Windows.Forms.CheckBox
	Private m_LeiLaDatanormUpdateSchedule As System.Windows.Forms.DateTimePicker
	Private m_DisplayJobsOnly As System.Windows.Forms.CheckBox
	Private m_DownloadData As System.Windows.Forms.Button
	Private m_NetOBackupPathDialog As System.Windows.Forms.FolderBrowserDialog
	Private txt_BackupPath As System.Windows.Forms.Label
	Private m_NetOBackupPath As System.Windows.Forms.TextBox
	Private m_SelectNetOBackupPath As System.Windows.Forms.Button
	Private txt_DataBits As System.Windows.Forms.Label
	Private txt_BaudRate As System.Windows.Forms.Label
	Private txt_Parity As System.Windows.Forms.Label
	Private m_Baudrate As System.Windows.Forms.ComboBox
	Private txt_StopBits As System.Windows.Forms.Label
	Private m_ByteSize As System.Windows.Forms.ComboBox
	Private m_Parity As System.Windows.Forms.ComboBox
	Private m_StopBits As System.Windows.Forms.ComboBox
	Private txt_ComPort As System.Windows.Forms.Label
	Private m_ComPort As System.Windows.Forms.ComboBox
	Private m_Protocol As System.Windows.Forms.Label
	Private m_DeviceProtocol As System.Windows.Forms.ComboBox
	Private txt_Timeout As System.Windows.Forms.Label
	Private m_PollTimeout As System.Windows.Forms.TextBox
	Private m_UseNetO As System.Windows.Forms.CheckBox
	Private m_LagerLight As System.Windows.Forms.TabPage
	Private assistToolStripoButton As System.Windows.Forms.ToolStripButton
	Private m_UseReverseSearch As System.Windows.Forms.CheckBox
	Private m_UseLeiLaOnline As System.Windows.Forms.CheckBox
	Private m_OpenLeiLaDialog As System.Windows.Forms.OpenFileDialog
	Private m_LogOrdersInLeiLa As System.Windows.Forms.CheckBox
	Private m_AlwaysDoStandardAction As System.Windows.Forms.CheckBox
	Private m_MaximalCountPostionsInPreview As System.Windows.Forms.ComboBox
	Private label_MaximalCountPostionsInPreview As System.Windows.Forms.Label
	Private ImportExportOptions As System.Windows.Forms.Button
	Private m_toolStripDefaultAction As System.Windows.Forms.ToolStripComboBox
	Private groupBox1 As System.Windows.Forms.GroupBox
	Private textBox1 As System.Windows.Forms.TextBox
	Private m_BarcodeStandard As System.Windows.Forms.RadioButton
	Private m_BarcodeLabelWin As System.Windows.Forms.RadioButton
	Private m_Barcode As System.Windows.Forms.TabPage
	Private m_ScanndyTXT As System.Windows.Forms.TextBox
	Private label2 As System.Windows.Forms.Label
	Private SelectScanndy As System.Windows.Forms.Button
	Private m_AutoPreview As System.Windows.Forms.CheckBox
	Private m_UseLogFile As System.Windows.Forms.CheckBox
	Private m_UseLeiLa As System.Windows.Forms.CheckBox
	Private m_PathToLeiLa As System.Windows.Forms.Label
	Private m_UseLeiLaStorage As System.Windows.Forms.CheckBox
	Private m_UseLeiLaPrices As System.Windows.Forms.CheckBox
	Private helpToolStripButton As System.Windows.Forms.ToolStripButton
	Private toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
	Private copyToolStripButton As System.Windows.Forms.ToolStripButton
	Private cutToolStripButton As System.Windows.Forms.ToolStripButton
	Private openToolStripButton As System.Windows.Forms.ToolStripButton
	Private newToolStripButton As System.Windows.Forms.ToolStripButton
	Private ShopToolStrip As System.Windows.Forms.ToolStrip
	Private m_LeiLaTab As System.Windows.Forms.TabPage
	Private m_FileFormat As System.Windows.Forms.ColumnHeader
	Private m_Template As System.Windows.Forms.ColumnHeader
	Private m_URL As System.Windows.Forms.ColumnHeader
	Private m_Password As System.Windows.Forms.ColumnHeader
	Private m_Username As System.Windows.Forms.ColumnHeader
	Private m_UserID As System.Windows.Forms.ColumnHeader
	Private m_FileType As System.Windows.Forms.ColumnHeader
	Private m_Kürzel As System.Windows.Forms.ColumnHeader
	Private m_GH As System.Windows.Forms.ColumnHeader
	Private m_Shops As System.Windows.Forms.ListView
	Private m_MinimizeOnStartup As System.Windows.Forms.CheckBox
	Private m_ShowToolTip As System.Windows.Forms.CheckBox
	Private m_StartOnWindowsStartup As System.Windows.Forms.CheckBox
	Private m_AutomaticConversion As System.Windows.Forms.CheckBox
	Private m_TimeIntervall As System.Windows.Forms.TextBox
	Private SelectDirectory As System.Windows.Forms.Button
	Private m_UGSHome As System.Windows.Forms.TextBox
	Private labelAuftragsverzeichnis As System.Windows.Forms.Label
	Private Generic As System.Windows.Forms.TabPage
	Private TabControl As System.Windows.Forms.TabControl
	
End Class
End Namespace
