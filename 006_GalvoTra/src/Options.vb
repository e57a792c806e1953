' Backs a settings dialog that loads its check boxes, text fields, time pickers and radio buttons
' from registry values, most stored as "Ja"/"Nein" strings, and writes them back on OK or
' "Übernehmen". InitValues fills the controls while m_InitComplete is False, so the
' cross-dependencies in ManageActiveOptions do not clear freshly loaded boxes against each other.
' SaveValues is the reverse mapping, and SaveClicked reruns InitValues afterwards. Several
' handlers (directories, default action, main storage, serial settings) write their registry value
' at once, so those changes survive Cancel. The shop list is rebuilt from the numbered "Shops"
' section, and DownloadData runs a serial transfer through an ActiveX control created on demand
' from the stored port settings.
Imports System.IO
Imports System.IO.Ports

Namespace GalvoTra
Partial Public Class Options
	
	''' <summary>
	''' Created on first use in DownloadData and set back to Nothing at the end of each transfer, so
	''' each transfer gets a fresh control and a fresh OnProgress handler.
	''' </summary>
	Private m_NetoCtl As AxNETOLib.AxNetoCtl
	''' <summary>
	''' Database access object behind InitHauptlager's storage-location query and the SQL tab.
	''' ChangeLeiLaLocationClick replaces it when a new database file is chosen.
	''' </summary>
	Private m_LeiLa As MitetorLeiLa.LeiLa
	''' <summary>
	''' False while InitValues loads values. ManageActiveOptions and SetDefaultBookingStock check
	''' it, so loading does not trigger the mutual unchecking between the LeiLa, LoLa and online
	''' options, and does not write the main storage back.
	''' </summary>
	Private m_InitComplete As Boolean
	
	''' <summary>
	''' The controls must exist before InitValues reads the registry into them and walks them in
	''' RecursiveActivate.
	''' </summary>
	Public Sub New()
		InitializeComponent()
		InitValues()
	End Sub
	
	''' <summary>
	''' Walks the control tree depth first. Each plain CheckBox is set to True and then False, which
	''' raises CheckedChanged for each actual change, so dependent enabling logic runs once before
	''' the real values are loaded.
	''' </summary>
	Private Sub RecursiveActivate(p_Control As Object)
		Dim ctrl As Control
		' Only an exact type-name match counts. Radio buttons and classes derived from CheckBox
		' are passed over, though their children are still visited.
		If p_Control.GetType().ToString().Equals("System.Windows.Forms.CheckBox") Then
			' p_Control is typed Object, so Checked and HasChildren are resolved late bound at run
			' time.
			p_Control.Checked = True
			p_Control.Checked = False
		End If
		If p_Control.HasChildren Then
			For Each ctrl In p_Control.Controls
				RecursiveActivate(ctrl)
			Next
		End If
	End Sub
	
	''' <summary>
	''' Reads every option into its control. Order matters: m_UGSHome must be filled before the log
	''' file and tools data defaults are built from it. m_LeiLa must exist before InitHauptlager
	''' queries it.
	''' </summary>
	Private Sub InitValues()
		m_InitComplete = False
		Dim UpcomingTime As TimeSpan
		Dim Ctrl As Control
		Dim AdminCtrl As Control
		Dim DatanormTime As TimeSpan
		' Runs before any registry value is assigned, so every check box ends at False. A stored
		' "Ja" then produces a real change and fires the dependent logic again.
		For Each Ctrl In Me.Controls
			RecursiveActivate(Ctrl)
		Next
		' The admin group's children are enabled here but the group itself is disabled, so they
		' stay unusable until RequestAdminMode enables the group.
		For Each AdminCtrl In m_AdminGroup.Controls
			AdminCtrl.Enabled = True
		Next
		m_AdminGroup.Enabled = False
		m_UGSHome.Text = Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS")
		' A box is checked only when the stored text equals "Ja" exactly. Any other value, such as
		' "ja" or "Yes", reads as unchecked.
		m_MinimizeOnStartup.Checked = (Common.GetRegKeyValue("Allgemein", "IconifyMe", "Ja") = "Ja")
		m_ShowToolTip.Checked = (Common.GetRegKeyValue("Allgemein", "NotifyMe", "Ja") = "Ja")
		m_UseLogFile.Checked = (Common.GetRegKeyValue("Allgemein", "UseLogFile", "Nein") = "Ja")
		' The default log path depends on the UGS home just read. With the default "C:\UGS" it
		' becomes "C:\UGS\MITETOR-Lagerfuchs.log".
		disp_LogFilename.Text = Common.GetRegKeyValue("Allgemein", "UseLogFileName", Path.Combine(m_UGSHome.Text, "MITETOR-Lagerfuchs.log"))
		m_StartOnWindowsStartup.Checked = (Common.GetRegKeyValue("Allgemein", "LoadOnWinStart", "Ja") = "Ja")
		m_AutoPreview.Checked = (Common.GetRegKeyValue("Allgemein", "AutoVorschau", "Ja") = "Ja")
		m_TimeIntervall.Text = Common.GetRegKeyValue("Allgemein", "TimeIntervall", "5")
		m_ScanndyTXT.Text = Common.GetRegKeyValue("Allgemein", "ScanndyTXT", "")
		m_AutomaticConversion.Checked = (Common.GetRegKeyValue("Allgemein", "Convert", "Ja") = "Ja")
		m_AlwaysDoStandardAction.Checked = (Common.GetRegKeyValue("Allgemein", "AlwaysDoStandardAction", "Nein") = "Ja")
		' The label is rebuilt from the stored default action, for example "Aktion 'X' automatisch
		' ausführen" when DefaultAction is X.
		m_AlwaysDoStandardAction.Text = "Aktion '" & Common.GetRegKeyValue("Allgemein", "DefaultAction", "<Keine Standard-Aktion>") & "' automatisch ausführen"
		' One key drives three radio buttons. "Standard", "AddisonElektroMitHkz" and "LabelWin"
		' each check one of them. Any other stored text leaves all three unchecked.
		m_BarcodeStandard.Checked = (Common.GetRegKeyValue("Allgemein", "BarcodeFormat", "Standard") = "Standard")
		m_AddisonElektroMitHkz.Checked = (Common.GetRegKeyValue("Allgemein", "BarcodeFormat", "Standard") = "AddisonElektroMitHkz")
		m_BarcodeLabelWin.Checked = (Common.GetRegKeyValue("Allgemein", "BarcodeFormat", "Standard") = "LabelWin")
		m_MaximalCountPostionsInPreview.Text = Common.GetRegKeyValue("Allgemein", "MaximalCountPostionsInPreview", "0")
		m_DisplayJobsOnly.Checked = (Common.GetRegKeyValue("Allgemein", "DisplayJobsOnly", "Nein") = "Ja")
		m_NotificationSoundActive.Checked = (Common.GetRegKeyValue("System", "NotificationSoundActive", "Nein") = "Ja")
		m_UseLaFu.Checked = (Common.GetRegKeyValue("Allgemein", "UseLaFu", "Ja") = "Ja")
		m_UseSystemPriceList.Checked = (Common.GetRegKeyValue("Allgemein", "UseSystemPriceList", "Nein") = "Ja")
		m_UseLagerLight.Checked = (Common.GetRegKeyValue("Allgemein", "UseLagerLight", "Ja") = "Ja")
		m_UseKlarPris.Checked = (Common.GetRegKeyValue("Allgemein", "UseKlarPris", "Nein") = "Ja")
		m_UseToolsManagement.Checked = (Common.GetRegKeyValue("Allgemein", "UseToolsManagement", "Nein") = "Ja")
		m_UseLicenseCheck.Checked = (Common.GetRegKeyValue("Allgemein", "UseLicenseCheck", "Ja") = "Ja")
		m_AdminMode.Checked = (Common.GetRegKeyValue("Allgemein", "AdminMode", "Nein") = "Ja")
		m_UseLoLa.Checked = (Common.GetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseLoLa", "Nein") = "Ja")
		m_UseForeignBindings.Checked = (Common.GetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseForeignBindings", "Nein") = "Ja")
		m_PathToLoLa.Text = Common.GetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "PathToLoLa", "")
		m_UseWebAccess.Checked = (Common.GetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseWebAccess", "Nein") = "Ja")
		m_UseWebAccess.Enabled = True
		' Same pattern for the usage mode. The default "None" matches none of the three buttons,
		' so none is checked.
		rbtn_UsageModeLeiLa.Checked = (Common.GetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UsageMode", "None") = "LoLa")
		rbtn_UsageModeKlarPris.Checked = (Common.GetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UsageMode", "None") = "KlarPris")
		rbtn_UsageModeLeiLaAndKlarPris.Checked = (Common.GetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UsageMode", "None") = "LoLaAndKlarPris")
		m_LeiLa = New MitetorLeiLa.LeiLa("", False)
		m_UseLeiLa.Checked = m_LeiLa.UseLeiLa
		m_PathToLeiLa.Text = m_LeiLa.GetLeiLaPath
		' The Datanorm update options are loaded only when that product is installed. SaveValues
		' writes them under the same condition.
		If Common.IsMitetorProductInstalled("DatanormDownloadManager") Then
			m_DoLeiLaDatanormUpdate.Checked = (Common.GetRegKeyValue("Allgemein", "DoLeiLaDatanormUpdate", "Nein") = "Ja")
			' TimeSpan.Parse takes "12:00:00" as 12 hours and the "HH:mm" form that SaveValues
			' writes, such as "14:30", as 14 h 30 min. Text it cannot parse throws a
			' FormatException out of InitValues.
			DatanormTime = TimeSpan.Parse(Common.GetRegKeyValue("Allgemein", "LeiLaDatanormUpdateSchedule", "12:00:00"))
			' The picker holds today's date plus the stored time. Only the time part is written
			' back.
			m_LeiLaDatanormUpdateSchedule.Value = DateTime.Today.Add(DatanormTime)
		End If
		m_UseLeiLaStorage.Checked = (Common.GetRegKeyValue("Allgemein", "DoLeiLaBilling", "Nein") = "Ja")
		rbtn_DownloadDeliveryNote.Checked = (Common.GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "GetDeliveryNotesFromServer", "Nein") = "Ja")
		' The two delivery radio buttons are kept opposite. Online order is chosen whenever server
		' download is off.
		rbtn_OnlineOrder.Checked = Not rbtn_DownloadDeliveryNote.Checked
		m_UseLeiLaPrices.Checked = (Common.GetRegKeyValue("Allgemein", "LeiLaPreise", "Nein") = "Ja")
		m_UseLeiLaOnline.Checked = (Common.GetRegKeyValue("Allgemein", "MITETOR-LeiLaOnlineVerwenden", "Nein") = "Ja")
		m_UseReverseSearch.Checked = (Common.GetRegKeyValue("Allgemein", "BackwardSearch", "Nein") = "Ja")
		m_DoLeiLaDatanormUpdate.Checked = (Common.GetRegKeyValue("Allgemein", "DoLeiLaDatanormUpdate", "Nein") = "Ja")
		m_FindBestPrices.Checked = (Common.GetRegKeyValue("Allgemein", "FindBestPrices", "Nein") = "Ja")
		m_AutoBookingTakeOut.Checked = (Common.GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "AutoBookingTakeOut", "Nein") = "Ja")
		m_AutoBookingTakeOutFilenameInfix.Text = Common.GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "AutoBookingTakeOutFilenameInfix", "Entnahme")
		m_AutoBookingDeposit.Checked = (Common.GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "AutoBookingDeposit", "Nein") = "Ja")
		m_LeiLaIsMandatory.Checked = (Common.GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "LeiLaIsMandatory", "Nein") = "Ja")
		m_CheckForUpcomingOrders.Checked = (Common.GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "CheckForUpcomingOrders", "Nein") = "Ja")
		' Same time handling as the Datanorm schedule, with a default of 15:00.
		UpcomingTime = TimeSpan.Parse(Common.GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "UpcomingOrdersSchedule", "15:00:00"))
		m_UpcomingOrdersSchedule.Value = DateTime.Today.Add(UpcomingTime)
		m_LogOrdersInLeiLa.Checked = (Common.GetProductRegKeyValue("MITETOR-LeiLa", "Allgemein", "LogOrdersInLeiLa", "Nein") = "Ja")
		m_UseToolsManagement.Checked = (Common.GetRegKeyValue("Allgemein", "UseToolsManagement", "Nein") = "Ja")
		' The default tools file sits in the UGS home, for example "C:\UGS\werkzeug.dat".
		m_PathToToolsData.Text = Common.GetRegKeyValue("Allgemein", "ToolsDataLocation", IO.Path.Combine(m_UGSHome.Text, "werkzeug.dat"))
		' Serial settings are kept as text here. DownloadData converts and checks them only when a
		' transfer starts.
		m_ComPort.Text = Common.GetRegKeyValue("System\NetO", "Comport", "")
		m_Baudrate.Text = Common.GetRegKeyValue("System\NetO", "Baudrate", "115200")
		m_ByteSize.Text = Common.GetRegKeyValue("System\NetO", "Datenbits", "8")
		m_Parity.Text = Common.GetRegKeyValue("System\NetO", "Parity", "Keine")
		m_StopBits.Text = Common.GetRegKeyValue("System\NetO", "Stopbits", "1")
		m_DeviceProtocol.Text = Common.GetRegKeyValue("System\NetO", "Protocol", "Kein IrDA")
		m_PollTimeout.Text = Common.GetRegKeyValue("System\NetO", "Timeout", "10000")
		m_UseNetO.Checked = (Common.GetRegKeyValue("System\NetO", "UseNetO", "Nein") = "Ja")
		m_NetOBackupPath.Text = Common.GetRegKeyValue("System\NetO", "BackupPath", "")
		' InitShops also rebuilds the default-action list. InitNetO refills the COM port list from
		' the ports present now.
		InitShops()
		InitNetO()
		' Set before InitHauptlager, so setting the stored storage location in the combo is no
		' longer treated as loading by SetDefaultBookingStock's guard.
		m_InitComplete = True
		InitHauptlager()
		If Not m_AdminMode.Checked Then
			' Removed by reference, so a second InitValues ("Übernehmen") removes nothing more.
			TabControl.TabPages.Remove(m_LeiLaSqlAdmin)
		End If
	End Sub
	
	''' <summary>
	''' Writes every control back to the registry. Check boxes become "Ja"/"Nein", and the time
	''' pickers are written as "HH:mm".
	''' </summary>
	Private Sub SaveValues()
		' The LeiLa path is checked through a new LeiLa object. If it reports UseLeiLa as False,
		' the box is cleared first, so "Nein" is stored instead of an unusable setting.
		Dim CheckLeiLa As New MitetorLeiLa.LeiLa(m_PathToLeiLa.Text, True)
		If m_UseLeiLa.Checked And Not CheckLeiLa.UseLeiLa Then
			m_UseLeiLa.Checked = False
		End If
		Common.SetRegKeyValue("Allgemein", "UGSHome", m_UGSHome.Text)
		Common.SetRegKeyValue("Allgemein", "IconifyMe", CStr(IIf(m_MinimizeOnStartup.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "NotifyMe", CStr(IIf(m_ShowToolTip.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "UseLogFile", CStr(IIf(m_UseLogFile.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "UseLogFileName", disp_LogFilename.Text)
		Common.SetRegKeyValue("Allgemein", "LoadOnWinStart", CStr(IIf(m_StartOnWindowsStartup.Checked, "Ja", "Nein")))
		' Besides storing the flag, the start-with-Windows registration is applied at once through
		' Common.
		Common.LoadOnStartup(m_StartOnWindowsStartup.Checked)
		Common.SetRegKeyValue("Allgemein", "AutoVorschau", CStr(IIf(m_AutoPreview.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "TimeIntervall", m_TimeIntervall.Text)
		Common.SetRegKeyValue("Allgemein", "ScanndyTXT", m_ScanndyTXT.Text)
		Common.SetRegKeyValue("Allgemein", "Convert", CStr(IIf(m_AutomaticConversion.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "MaximalCountPostionsInPreview", m_MaximalCountPostionsInPreview.Text)
		Common.SetRegKeyValue("Allgemein", "DisplayJobsOnly", CStr(IIf(m_DisplayJobsOnly.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("System", "NotificationSoundActive", CStr(IIf(m_NotificationSoundActive.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "AlwaysDoStandardAction", CStr(IIf(m_AlwaysDoStandardAction.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "BarcodeFormat", CStr(IIf(m_BarcodeStandard.Checked, "Standard", "LabelWin")))
		If m_BarcodeLabelWin.Checked Then
			Common.SetRegKeyValue("Allgemein", "BarcodeFormat", CStr(IIf(m_BarcodeLabelWin.Checked, "LabelWin", "Standard")))
		End If
		If m_AddisonElektroMitHkz.Checked Then
			Common.SetRegKeyValue("Allgemein", "BarcodeFormat", CStr(IIf(m_AddisonElektroMitHkz.Checked, "AddisonElektroMitHkz", "Standard")))
		End If
		Common.SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseLoLa", CStr(IIf(m_UseLoLa.Checked, "Ja", "Nein")))
		Common.SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseForeignBindings", CStr(IIf(m_UseForeignBindings.Checked, "Ja", "Nein")))
		Common.SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "PathToLoLa", CStr(IIf(m_PathToLoLa.Text.Length <> 0, m_PathToLoLa.Text, "")))
		Common.SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseWebAccess", CStr(IIf(m_UseWebAccess.Checked, "Ja", "Nein")))
		' Mirrors the three radio buttons into one value. With none checked, as after unchecking
		' LoLa, "None" is stored.
		If rbtn_UsageModeLeiLa.Checked Then
			Common.SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UsageMode", "LoLa")
		ElseIf rbtn_UsageModeKlarPris.Checked Then
			Common.SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UsageMode", "KlarPris")
		ElseIf rbtn_UsageModeLeiLaAndKlarPris.Checked Then
			Common.SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UsageMode", "LoLaAndKlarPris")
		Else
			Common.SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UsageMode", "None")
		End If
		Common.SetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", CStr(IIf(m_UseLeiLa.Checked, "Ja", "Nein")))
		' The LeiLa database path is kept under the product's own System section, not under
		' Allgemein.
		Common.SetProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB", m_PathToLeiLa.Text)
		Common.SetRegKeyValue("Allgemein", "DoLeiLaBilling", CStr(IIf(m_UseLeiLaStorage.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "LeiLaPreise", CStr(IIf(m_UseLeiLaPrices.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "MITETOR-LeiLaOnlineVerwenden", CStr(IIf(m_UseLeiLaOnline.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "BackwardSearch", CStr(IIf(m_UseReverseSearch.Checked, "Ja", "Nein")))
		If Common.IsMitetorProductInstalled("DatanormDownloadManager") Then
			Common.SetRegKeyValue("Allgemein", "DoLeiLaDatanormUpdate", CStr(IIf(m_DoLeiLaDatanormUpdate.Checked, "Ja", "Nein")))
			' Written as HH:mm in every culture, which InitValues reads back with TimeSpan.Parse.
			Common.SetRegKeyValue("Allgemein", "LeiLaDatanormUpdateSchedule", m_LeiLaDatanormUpdateSchedule.Value.ToString("HH:mm"))
		End If
		Common.SetRegKeyValue("Allgemein", "FindBestPrices", CStr(IIf(m_FindBestPrices.Checked, "Ja", "Nein")))
		Common.SetProductRegKeyValue("MITETOR-LeiLa", "Lager", "AutoBookingTakeOut", CStr(IIf(m_AutoBookingTakeOut.Checked, "Ja", "Nein")))
		Common.SetProductRegKeyValue("MITETOR-LeiLa", "Lager", "AutoBookingTakeOutFilenameInfix", m_AutoBookingTakeOutFilenameInfix.Text)
		Common.SetProductRegKeyValue("MITETOR-LeiLa", "Lager", "AutoBookingDeposit", CStr(IIf(m_AutoBookingDeposit.Checked, "Ja", "Nein")))
		Common.SetProductRegKeyValue("MITETOR-LeiLa", "Lager", "CheckForUpcomingOrders", CStr(IIf(m_CheckForUpcomingOrders.Checked, "Ja", "Nein")))
		' Written in the same "HH:mm" form that InitValues parses back with TimeSpan.Parse.
		Common.SetProductRegKeyValue("MITETOR-LeiLa", "Lager", "UpcomingOrdersSchedule", m_UpcomingOrdersSchedule.Value.ToString("HH:mm"))
		Common.SetProductRegKeyValue("MITETOR-LeiLa", "Lager", "GetDeliveryNotesFromServer", CStr(IIf(rbtn_DownloadDeliveryNote.Checked, "Ja", "Nein")))
		Common.SetProductRegKeyValue("MITETOR-LeiLa", "Lager", "LeiLaIsMandatory", CStr(IIf(m_LeiLaIsMandatory.Checked, "Ja", "Nein")))
		Common.SetProductRegKeyValue("MITETOR-LeiLa", "Allgemein", "LogOrdersInLeiLa", CStr(IIf(m_LogOrdersInLeiLa.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "UseToolsManagement", CStr(IIf(m_UseToolsManagement.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "ToolsDataLocation", m_PathToToolsData.Text)
		Common.SetRegKeyValue("Allgemein", "UseLagerLight", CStr(IIf(m_UseLagerLight.Checked, "Ja", "Nein")))
		' The serial values are stored as the raw text of each combo box. They are not checked
		' here.
		Common.SetRegKeyValue("System\NetO", "Comport", m_ComPort.Text)
		Common.SetRegKeyValue("System\NetO", "Baudrate", m_Baudrate.Text)
		Common.SetRegKeyValue("System\NetO", "Datenbits", m_ByteSize.Text)
		Common.SetRegKeyValue("System\NetO", "Parity", m_Parity.Text)
		Common.SetRegKeyValue("System\NetO", "Stopbits", m_StopBits.Text)
		Common.SetRegKeyValue("System\NetO", "Protocol", m_DeviceProtocol.Text)
		Common.SetRegKeyValue("System\NetO", "Timeout", m_PollTimeout.Text)
		Common.SetRegKeyValue("System\NetO", "UseNetO", CStr(IIf(m_UseNetO.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("System\NetO", "BackupPath", m_NetOBackupPath.Text)
		Common.SetRegKeyValue("Allgemein", "UseLaFu", CStr(IIf(m_UseLaFu.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "UseSystemPriceList", CStr(IIf(m_UseSystemPriceList.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "UseKlarPris", CStr(IIf(m_UseKlarPris.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "UseToolsManagement", CStr(IIf(m_UseToolsManagement.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "UseLicenseCheck", CStr(IIf(m_UseLicenseCheck.Checked, "Ja", "Nein")))
		Common.SetRegKeyValue("Allgemein", "AdminMode", CStr(IIf(m_AdminMode.Checked, "Ja", "Nein")))
	End Sub
	
	#Region "Events"
	''' <summary>
	''' One handler serves many check boxes and radio buttons and branches on the sender's Name,
	''' read late bound. Setting another box's Checked inside a branch raises that box's
	''' CheckedChanged again and re-enters this method with that box as sender, so the rules below
	''' chain into each other.
	''' </summary>
	Private Sub ManageActiveOptions(sender As Object, e As EventArgs)
		Dim DatanormInstalled As Boolean
		Dim Ctrl As Control
		Select Case sender.name
			Case "m_AutomaticConversion"
				m_TimeIntervall.Enabled = m_AutomaticConversion.Checked
				lbl_TimeIntervall.Enabled = m_AutomaticConversion.Checked
			Case "m_UseWebAccess"
				m_UseWebAccess.Text = String.Format("Web-Server {0} {1}", IIf(m_UseWebAccess.Checked, "aktivert", "aktivieren"), IIf(m_UseWebAccess.Checked, String.Format("(http://{0})", Environment.MachineName), ""))
			Case "m_UseLeiLaOnline"
				' After loading, LeiLa Online excludes local LeiLa, LoLa and storage. For example,
				' checking Online clears m_UseLeiLa. Its own branch then keeps Online as it is,
				' because IIf only forces False when LeiLa is checked.
				If m_InitComplete Then
					m_UseLeiLa.Checked = CBool(IIf(m_UseLeiLaOnline.Checked, False, m_UseLeiLa.Checked))
				End If
				If m_InitComplete Then
					m_UseLoLa.Checked = CBool(IIf(m_UseLeiLaOnline.Checked, False, m_UseLoLa.Checked))
				End If
				If m_InitComplete Then
					m_UseLeiLaStorage.Checked = CBool(IIf(m_UseLeiLaOnline.Checked, False, m_UseLeiLaStorage.Checked))
				End If
			' The local LeiLa branch sets which LeiLa-dependent options are usable, and it clears
			' storage and order logging when LeiLa is off.
			Case "m_UseLeiLa"
				If m_InitComplete Then
					m_UseLeiLaOnline.Checked = CBool(IIf(m_UseLeiLa.Checked, False, m_UseLeiLaOnline.Checked))
				End If
				btn_ChangeLeiLaLocation.Enabled = m_UseLeiLa.Checked
				m_UseLeiLaPrices.Enabled = m_UseLeiLa.Checked
				m_FindBestPrices.Enabled = m_UseLeiLa.Checked
				m_UseReverseSearch.Enabled = m_UseLeiLa.Checked
				m_PathToLeiLa.Visible = m_UseLeiLa.Checked
				m_LogOrdersInLeiLa.Enabled = m_UseLeiLa.Checked
				DatanormInstalled = Common.IsMitetorProductInstalled("DatanormDownloadManager")
				' The Datanorm controls need both the installed product and LeiLa. Either one
				' missing disables them.
				m_DoLeiLaDatanormUpdate.Enabled = DatanormInstalled And m_UseLeiLa.Checked
				m_LeiLaDatanormUpdateSchedule.Enabled = DatanormInstalled And m_UseLeiLa.Checked
				' The storage options group is usable only while both LeiLa and LeiLa storage are
				' checked.
				grp_MITETORLagerverwaltungsOptionen.Enabled = m_UseLeiLa.Checked AndAlso m_UseLeiLaStorage.Checked
				If Not m_UseLeiLa.Checked Then
					m_UseLeiLaStorage.Checked = False
				End If
				If Not m_UseLeiLa.Checked Then
					m_LogOrdersInLeiLa.Checked = False
				End If
				' Whenever this branch runs, LoLa is cleared. The LoLa branch clears LeiLa in
				' turn, so the two can never stay checked together.
				If m_UseLoLa.Checked Then
					m_UseLoLa.Checked = False
				End If
				' Web access is turned off and locked while LeiLa is on. The LoLa branch enables
				' it again only when LoLa is checked.
				If m_UseLeiLa.Checked Then
					m_UseWebAccess.Checked = False
					m_UseWebAccess.Enabled = False
				End If
				m_UseForeignBindings.Enabled = m_UseLoLa.Checked
				m_UseForeignBindings.Checked = m_UseLoLa.Checked
			Case "m_UseLoLa"
				If m_InitComplete Then
					m_UseLeiLaOnline.Checked = CBool(IIf(m_UseLoLa.Checked, False, m_UseLeiLaOnline.Checked))
				End If
				' Checking LoLa forces KlarPris on. Unchecking LoLa clears all three usage-mode
				' buttons, so UsageMode returns None and SaveValues stores "None".
				If m_UseLoLa.Checked Then
					m_UseKlarPris.Checked = True
				Else
					rbtn_UsageModeLeiLa.Checked = False
					rbtn_UsageModeKlarPris.Checked = False
					rbtn_UsageModeLeiLaAndKlarPris.Checked = False
				End If
				btn_ChangeLoLaLocation.Enabled = m_UseLoLa.Checked
				m_PathToLoLa.Visible = m_UseLoLa.Checked
				m_UseForeignBindings.Enabled = m_UseLoLa.Checked
				m_UseWebAccess.Enabled = m_UseLoLa.Checked
				If Not m_UseLoLa.Checked Then
					m_UseForeignBindings.Checked = False
				End If
				grp_LoLaUsage.Enabled = m_UseLoLa.Checked
				If m_UseLeiLa.Checked Then
					m_UseLeiLa.Checked = False
				End If
			Case "m_UseNetO"
				' The interface group needs both NetO and LagerLight checked here.
				grp_Interface.Enabled = m_UseNetO.Checked AndAlso m_UseLagerLight.Checked
			Case "m_UseToolsManagement"
				m_PathToToolsData.Enabled = m_UseToolsManagement.Checked
				m_ChangeToolsDataLocation.Enabled = m_UseToolsManagement.Checked
			Case "m_UseLeiLaStorage"
				' Storage can only stay checked while LeiLa or LoLa is on, and can always be
				' cleared. The nested CheckedChanged stops once the value no longer changes.
				m_UseLeiLaStorage.Checked = m_UseLeiLaStorage.Checked AndAlso (m_UseLeiLa.Checked Or m_UseLoLa.Checked)
				grp_MITETORLagerverwaltungsOptionen.Enabled = m_UseLeiLa.Checked AndAlso m_UseLeiLaStorage.Checked
				m_UseLeiLaStorage.Checked = m_UseLeiLaStorage.Checked AndAlso (m_UseLeiLa.Checked Or m_UseLoLa.Checked)
			Case "m_UseLagerLight"
				m_LagerLight.Enabled = m_UseLagerLight.Checked
				grp_Interface.Enabled = m_UseLagerLight.Checked
			' LaFu controls the barcode tab, the shops tab, and every control on the Generic page
			' except the three listed.
			Case "m_UseLaFu"
				m_Barcode.Enabled = m_UseLaFu.Checked
				m_ShopsAndActions.Enabled = m_UseLaFu.Checked
				For Each Ctrl In Generic.Controls
					Select Case Ctrl.Name
						' These empty cases leave the start-up, tooltip and minimize boxes as they
						' are, whatever LaFu's state.
						Case "m_MinimizeOnStartup"
						Case "m_ShowToolTip"
						Case "m_StartOnWindowsStartup"
						Case Else
							Ctrl.Enabled = m_UseLaFu.Checked
					End Select
				Next
			Case "m_AutoBookingDeposit"
				grp_DepositOptions.Enabled = m_AutoBookingDeposit.Checked
			' Both radio buttons share this branch and keep each other opposite. The FTP button is
			' usable only for server download.
			Case "rbtn_DownloadDeliveryNote", "rbtn_OnlineOrder"
				rbtn_DownloadDeliveryNote.Checked = Not rbtn_OnlineOrder.Checked
				btn_FtpServer.Enabled = rbtn_DownloadDeliveryNote.Checked
			Case "m_AlwaysDoStandardAction"
				' The box hides itself once cleared. SetDefaultShopAction clears it when "<Keine
				' Standard-Aktion>" is chosen.
				m_AlwaysDoStandardAction.Visible = m_AlwaysDoStandardAction.Checked
				m_AlwaysDoStandardAction.Text = "Aktion '" & Common.GetRegKeyValue("Allgemein", "DefaultAction", "<Keine Standard-Aktion>") & "' automatisch ausführen"
			Case "m_DisplayJobsOnly"
				m_AutoPreview.Enabled = Not m_DisplayJobsOnly.Checked
			Case "m_UseLogFile"
				disp_LogFilename.Visible = m_UseLogFile.Checked
		End Select
	End Sub
	
	''' <summary>
	''' Stores the chosen directory at once, so it stays even if the dialog is cancelled.
	''' </summary>
	Public Sub GetDirectoryClick(sender As Object, e As EventArgs)
		m_UGSHome.Text = Common.GetDirectory(Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"))
		Common.SetRegKeyValue("Allgemein", "UGSHome", m_UGSHome.Text)
	End Sub
	
	''' <summary>
	''' The chosen file is stored at once. A non-empty choice opens the import/export converter for
	''' it.
	''' </summary>
	Public Sub SelectScanndyClick(sender As Object, e As EventArgs)
		m_ScanndyTXT.Text = Common.DialogFileOpen(Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"), "DATEN.DAT", ".DAT", "Lager Light (*.dat)|*.dat|CSV-Daten (*.csv)|*.csv|Text-Daten (*.txt)|*.txt|Alle Dateien (*.*)|*.*")
		Common.SetRegKeyValue("Allgemein", "ScanndyTXT", m_ScanndyTXT.Text)
		If m_ScanndyTXT.Text.Length > 0 Then
			Dim Converter As New ImportExportConverter(m_ScanndyTXT.Text)
			Converter.ShowDialog()
		End If
	End Sub
	
	''' <summary>
	''' The shop tool strip and maximizing are offered only on the shops tab. Leaving that tab also
	''' restores a maximized window to normal size.
	''' </summary>
	Public Sub ShowShopToolStrip(sender As Object, e As EventArgs)
		If TabControl.TabPages(TabControl.SelectedIndex).Name = "m_ShopsAndActions" Then
			ShopToolStrip.Visible = True
			MaximizeBox = True
		Else
			ShopToolStrip.Visible = False
			WindowState = FormWindowState.Normal
			MaximizeBox = False
		End If
	End Sub
	
	Public Sub ImportExportOptionsClick(sender As Object, e As EventArgs)
		Dim Converter As New ImportExportConverter(m_ScanndyTXT.Text)
		Converter.ShowDialog()
	End Sub
	
	''' <summary>
	''' Rebuilds the list from the registry. "Shops"/"TotalShops" gives the count N, keys "1".."N"
	''' give shop names, and each name is its own section holding the shop's fields. Sub-item order
	''' is name, HKZ, data format, online ID, user, password, URL, template, conversion type, and
	''' the other shop handlers index into it.
	''' </summary>
	Public Sub InitShops()
		Common.ReorgShops()
		m_Shops.Items.Clear()
		Dim Item As ListViewItem
		' Convert.ToInt32 throws on non-numeric text. The default "0" makes the loop run zero
		' times and leaves an empty list.
		Dim TotalShops As Integer = Convert.ToInt32(Common.GetRegKeyValue("Shops", "TotalShops", "0"))
		Dim i As Integer
		Dim ConversionType, DataFormat, OnlinePw, ShopName, Hkz, ShopTemplate, ShopUrl, OnlineId, UserName As String
		Dim Col As Integer
		For i = 1 To TotalShops
			ShopName = Common.GetRegKeyValue("Shops", i.ToString(), "")
			Hkz = Common.GetRegKeyValue(ShopName, "HKZ", "")
			DataFormat = Common.GetRegKeyValue(ShopName, "Datenformat", "")
			OnlineId = Common.GetRegKeyValue(ShopName, "OnlineID", "")
			UserName = Common.GetRegKeyValue(ShopName, "UserName", "")
			OnlinePw = Common.GetRegKeyValue(ShopName, "OnlinePW", "")
			ShopTemplate = Common.GetRegKeyValue(ShopName, "ShopTemplate", "")
			ShopUrl = Common.GetRegKeyValue(ShopName, "ShopURL", "")
			ConversionType = Common.GetRegKeyValue(ShopName, "UmwandlungsTyp", "")
			Item = New ListViewItem(New String() {ShopName, Hkz, DataFormat, OnlineId, UserName, OnlinePw, ShopUrl, ShopTemplate, ConversionType}, 0)
			' A numbered key with an empty name is skipped, so the list can hold fewer rows than
			' TotalShops.
			If ShopName.Length > 0 Then
				m_Shops.Items.Add(Item)
			End If
		Next
		For Col = 0 To m_Shops.Columns.Count - 1
			' A width of -2 sizes each column to fit its header text.
			m_Shops.Columns(Col).Width = -2
		Next
		' Must run after the list is filled, because the default-action choices come from the shop
		' names just loaded.
		InitStandardAction()
	End Sub
	
	''' <summary>
	''' Returns the dialog's own ListView, so callers see and change the live rows.
	''' </summary>
	Public Function GetShops() As ListView
		Return m_Shops
	End Function
	
	''' <summary>
	''' Needs a focused row. After OK, the row is replaced in place by the dialog's result and
	''' focused and selected again.
	''' </summary>
	Public Sub ShopModify(sender As Object, e As EventArgs)
		Dim ShopDialog As Shop
		Dim Item As ListViewItem = m_Shops.FocusedItem
		If IsNothing(Item) Then
			MsgBox("Bitte wählen Sie einen Lieferanten aus", MsgBoxStyle.Information, "Lieferanten bearbeiten/ändern")
			Exit Sub
		End If
		ShopDialog = New Shop(Item)
		If ShopDialog.ShowDialog() = DialogResult.OK Then
			Dim Index As Integer = m_Shops.FocusedItem.Index
			m_Shops.Items.RemoveAt(Index)
			m_Shops.Items.Insert(Index, ShopDialog.GetDetails())
			m_Shops.Items(Index).Focused = True
			m_Shops.Items(Index).Selected = True
		End If
	End Sub
	
	Public Sub NewToolStripButtonClick(sender As Object, e As EventArgs)
		Dim ShopDialog As New Shop(Nothing)
		If ShopDialog.ShowDialog() = DialogResult.OK Then
			' New shops go to the top of the list.
			m_Shops.Items.Insert(0, ShopDialog.GetDetails())
			m_Shops.Items(0).Focused = True
			m_Shops.Items(0).Selected = True
		End If
	End Sub
	
	''' <summary>
	''' Needs a focused row, then asks about each selected row separately. A row is removed only
	''' when the user answers Yes, after Shop.Delete has run for it.
	''' </summary>
	Public Sub CutToolStripButtonClick(sender As Object, e As EventArgs)
		If IsNothing(m_Shops.FocusedItem) Then
			MsgBox("Bitte wählen Sie einen Lieferanten aus", MsgBoxStyle.Information, "Lieferanten löschen")
			Exit Sub
		End If
		Dim ShopDialog As Shop
		Dim Item As ListViewItem
		For Each Item In m_Shops.SelectedItems
			ShopDialog = New Shop(Item)
			If MsgBox("Soll '" & Item.SubItems(0).Text & "' wirklich gelöscht werden?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Lieferant löschen...") = MsgBoxResult.Yes Then
				ShopDialog.Delete()
				m_Shops.Items.RemoveAt(Item.Index)
			End If
		Next
	End Sub
	
	''' <summary>
	''' The copy dialog starts from the focused row's values. On OK the copy is inserted at that
	''' row's index, which pushes the original one row down.
	''' </summary>
	Public Sub CopyToolStripButtonClick(sender As Object, e As EventArgs)
		If IsNothing(m_Shops.FocusedItem) Then
			MsgBox("Bitte wählen Sie einen Lieferanten aus", MsgBoxStyle.Information, "Lieferanten bearbeiten/ändern")
			Exit Sub
		End If
		Dim ShopDialog As New Shop(Nothing)
		ShopDialog.Copy(m_Shops.FocusedItem)
		If ShopDialog.ShowDialog() = DialogResult.OK Then
			Dim Index As Integer = m_Shops.FocusedItem.Index
			m_Shops.Items.Insert(Index, ShopDialog.GetDetails())
			m_Shops.Items(Index).Focused = True
			m_Shops.Items(Index).Selected = True
		End If
	End Sub
	
	''' <summary>
	''' The list is reloaded from the registry after the assistant closes, so it shows whatever the
	''' assistant stored.
	''' </summary>
	Public Sub AssistToolStripoButtonClick(sender As Object, e As EventArgs)
		Dim Assistent As New ShopAssistent()
		Assistent.ShowDialog()
		InitShops()
	End Sub
	
	''' <summary>
	''' The first entry is always the placeholder "&lt;Keine Standard-Aktion&gt;", followed by each
	''' shop name. A shop that happens to bear the placeholder name is not added twice.
	''' </summary>
	Public Sub InitStandardAction()
		m_toolStripDefaultAction.Items.Clear()
		Dim DefaultAction As String = "<Keine Standard-Aktion>"
		m_toolStripDefaultAction.Items.Add(DefaultAction)
		Dim Item As ListViewItem
		For Each Item In m_Shops.Items
			If DefaultAction <> Item.SubItems(0).Text Then
				m_toolStripDefaultAction.Items.Add(Item.SubItems(0).Text)
			End If
		Next
		DefaultAction = Common.GetRegKeyValue("Allgemein", "DefaultAction", "<Keine Standard-Aktion>")
		' FindStringExact returns -1 when the stored action names a shop no longer listed, which
		' leaves nothing selected.
		m_toolStripDefaultAction.SelectedIndex = m_toolStripDefaultAction.FindStringExact(DefaultAction)
	End Sub
	
	''' <summary>
	''' Stores the choice at once. Choosing the placeholder also clears the "always run" box.
	''' Choosing a shop only renames that box's text.
	''' </summary>
	Public Sub SetDefaultShopAction(sender As Object, e As EventArgs)
		If Not IsNothing(m_toolStripDefaultAction.SelectedItem) Then
			Common.SetRegKeyValue("Allgemein", "DefaultAction", m_toolStripDefaultAction.SelectedItem.ToString())
			If m_toolStripDefaultAction.SelectedItem.ToString() = "<Keine Standard-Aktion>" Then
				m_AlwaysDoStandardAction.Checked = False
			Else
				m_AlwaysDoStandardAction.Text = "Aktion '" & m_toolStripDefaultAction.SelectedItem.ToString() & "' automatisch ausführen"
			End If
		Else
			Common.SetRegKeyValue("Allgemein", "DefaultAction", "<Keine Standard-Aktion>")
		End If
	End Sub
	
	''' <summary>
	''' Field 2 of the login dialog is compared with a fixed string. On a match the admin group and
	''' all its children are enabled. Otherwise the children are disabled and the group keeps its
	''' state.
	''' </summary>
	Public Sub RequestAdminMode(sender As Object, e As EventArgs)
		Dim LoginDialog As New MITETORInputBox("Um diese Option zu ändern, müssen Sie sich anmelden...", "Anmeldung...", "Administrator-Name:", "", "Passwort:", "", True)
		LoginDialog.ShowDialog()
		Dim IsAdmin As Boolean = (LoginDialog.GetValue(2, False) = "<ADMIN_PASSWORD>")
		If IsAdmin Then
			m_AdminGroup.Enabled = True
		End If
		Dim Ctrl As Control
		For Each Ctrl In m_AdminGroup.Controls
			Ctrl.Enabled = IsAdmin
		Next
	End Sub
	
	''' <summary>
	''' Reuses the LeiLa file dialog with its own name and filter. Cancel or an empty name changes
	''' nothing. A valid choice is stored at once.
	''' </summary>
	Public Sub ChangeToolsDataLocationClick(sender As Object, e As EventArgs)
		m_OpenLeiLaDialog.FileName = "Werkzeug.dat"
		m_OpenLeiLaDialog.Filter = "Scanner-Daten |*.dat"
		If m_OpenLeiLaDialog.ShowDialog() <> DialogResult.OK Then
			Exit Sub
		End If
		Dim FileName As String = m_OpenLeiLaDialog.FileName
		If FileName.Length = 0 Then
			Exit Sub
		End If
		Common.SetRegKeyValue("Allgemein", "ToolsDataLocation", FileName)
		m_PathToToolsData.Text = FileName
	End Sub
	
	''' <summary>
	''' Only a hint: with LeiLa checked but no path, focus moves to the change button and the box
	''' stays checked.
	''' </summary>
	Public Sub UseLeiLaClicked(sender As Object, e As EventArgs)
		If m_UseLeiLa.Checked AndAlso m_PathToLeiLa.Text.Length = 0 Then
			MsgBox(String.Format("Die LeiLa-Datenbank wurde nicht angegeben. {0}{0}Mit 'Wechseln' kann LeiLa eingestellt werden", vbCrLf), MsgBoxStyle.Information, Me.Text)
			btn_ChangeLeiLaLocation.Focus()
		End If
	End Sub
	
	''' <summary>
	''' Cancel keeps an existing path. Cancel with no path, or an empty file name, turns LeiLa and
	''' storage off. The "?" in the preset name is a file-name wildcard.
	''' </summary>
	Public Sub ChangeLeiLaLocationClick(sender As Object, e As EventArgs)
		m_OpenLeiLaDialog.FileName = "BC-Leser.md?"
		m_OpenLeiLaDialog.Filter = "LeiLa-DB |*.mde"
		If m_OpenLeiLaDialog.ShowDialog() <> DialogResult.OK Then
			If m_PathToLeiLa.Text.Length = 0 Then
				m_UseLeiLa.Checked = False
				m_UseLeiLaStorage.Checked = False
				Exit Sub
			End If
		Else
			Dim FileName As String = m_OpenLeiLaDialog.FileName
			If FileName.Length = 0 Then
				m_UseLeiLa.Checked = False
				m_UseLeiLaStorage.Checked = False
				Exit Sub
			End If
			' The live LeiLa object is replaced, so the SQL tab uses the new file right away. The
			' storage list is not reloaded here.
			m_LeiLa = New MitetorLeiLa.LeiLa(FileName, False)
			m_PathToLeiLa.Text = FileName
			Dim Folder As String = Path.GetDirectoryName(m_PathToLeiLa.Text)
			' Registers the database folder as a trusted location for "Access". Failure only shows
			' a notice and does not undo the choice.
			If Not Common.SetTrustedLocation("Access", Folder) Then
				MsgBox("MITETOR-LeiLa konnte nicht zu den vertrauenswürdigen Speicherorten hinzugefügt werden." & vbCrLf & "Dieser Hinweis dient nur zur Information. Sie können dennoch mit MITETOR-LeiLa arbeiten!", MsgBoxStyle.Information)
			End If
		End If
	End Sub
	
	''' <summary>
	''' Binds the storage combo to the Lagerorte query, showing Lagerort and using LONr as value,
	''' then selects the row whose LONr text equals the stored Hauptlager.
	''' </summary>
	Public Sub InitHauptlager()
		Dim Hauptlager As String
		Dim Lagerorte As New DataTable
		Dim Index As Integer
		Dim Sql As String = "SELECT LONr, Lagerort FROM Lagerorte;"
		Lagerorte = m_LeiLa.RunQuery(Sql)
		Dim i As Integer
		Dim Row As Object()
		With m_Hauptlager
			.DisplayMember = "Lagerort"
			.ValueMember = "LONr"
			.DataSource = Lagerorte
		End With
		Hauptlager = Common.GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "Hauptlager", "0")
		Index = -1
		m_Hauptlager.SelectedIndex = Index
		' If several rows match, the last one wins. Items.Count equals the bound row count, so
		' Rows(i) lines up with Items(i).
		For i = 0 To m_Hauptlager.Items.Count - 1
			Row = Lagerorte.Rows(i).ItemArray
			If Row(0).ToString() = Hauptlager Then
				Index = i
			End If
		Next
		If Index >= 0 Then
			m_Hauptlager.SelectedIndex = Index
		Else
			' With no match, for example the default "0" when no storage has LONr 0, both
			' automatic booking options are disabled.
			m_AutoBookingTakeOut.Enabled = False
			m_AutoBookingDeposit.Enabled = False
		End If
	End Sub
	
	''' <summary>
	''' Stores the LONr of the selected row at once. Nothing is written while loading or when the
	''' selection is empty (-1).
	''' </summary>
	Public Sub SetDefaultBookingStock(sender As Object, e As EventArgs)
		If m_InitComplete AndAlso m_Hauptlager.SelectedIndex >= 0 Then
			Dim LONr As String
			Dim Lagerorte As DataTable = TryCast(m_Hauptlager.DataSource, DataTable)
			Dim Row As Object() = Lagerorte.Rows(m_Hauptlager.SelectedIndex).ItemArray
			LONr = Row(0).ToString()
			Common.SetProductRegKeyValue("MITETOR-LeiLa", "Lager", "Hauptlager", LONr)
		End If
	End Sub
	
	''' <summary>
	''' The list holds only the port names present at this moment. A stored port that is no longer
	''' present remains only as text.
	''' </summary>
	Public Sub InitNetO()
		m_ComPort.Items.Clear()
		For Each Port As String In SerialPort.GetPortNames()
			m_ComPort.Items.Add(Port.ToString())
		Next
	End Sub
	
	''' <summary>
	''' Each serial setting handler stores its value at once, so these changes survive Cancel.
	''' </summary>
	Public Sub SetComPort(sender As Object, e As EventArgs)
		Common.SetRegKeyValue("System\NetO", "Comport", CStr(m_ComPort.SelectedItem))
	End Sub
	
	Public Sub SetBaudRate(sender As Object, e As EventArgs)
		Common.SetRegKeyValue("System\NetO", "Baudrate", CStr(m_Baudrate.SelectedItem))
	End Sub
	
	Public Sub SetByteSize(sender As Object, e As EventArgs)
		Common.SetRegKeyValue("System\NetO", "Datenbits", CStr(m_ByteSize.SelectedItem))
	End Sub
	
	Public Sub SetParity(sender As Object, e As EventArgs)
		Common.SetRegKeyValue("System\NetO", "Parity", CStr(m_Parity.SelectedItem))
	End Sub
	
	Public Sub SetStopBits(sender As Object, e As EventArgs)
		Common.SetRegKeyValue("System\NetO", "Stopbits", CStr(m_StopBits.SelectedItem))
	End Sub
	
	Public Sub SetDeviceProtocol(sender As Object, e As EventArgs)
		Common.SetRegKeyValue("System\NetO", "Protocol", CStr(m_DeviceProtocol.SelectedItem))
	End Sub
	
	Public Sub SetPollTimeout(sender As Object, e As EventArgs)
		Common.SetRegKeyValue("System\NetO", "Timeout", m_PollTimeout.Text)
	End Sub
	
	Public Sub SelectNetOBackupPath(sender As Object, e As EventArgs)
		Dim Result As DialogResult = m_NetOBackupPathDialog.ShowDialog()
		If Result = DialogResult.OK Then
			m_NetOBackupPath.Text = m_NetOBackupPathDialog.SelectedPath
		End If
		Common.GetRegKeyValue("System\NetO", "BackupPath", m_NetOBackupPath.Text)
	End Sub
	
	Public Sub SetBackupPath(sender As Object, e As EventArgs)
		Common.SetRegKeyValue("System\NetO", "BackupPath", m_NetOBackupPath.Text)
	End Sub
	
	''' <summary>
	''' Prepares the ActiveX control, checks each serial setting, then asks separately about a
	''' download and an upload. Any missing or unknown value shows a message and ends without a
	''' transfer.
	''' </summary>
	Public Sub DownloadData(sender As Object, e As EventArgs)
		Dim UgsHome As String
		Dim Result As Integer
		Try
			' If creation or initialization fails, the message assumes the component is not
			' registered. A handler for progress events is attached only when the control is newly
			' created.
			If IsNothing(m_NetoCtl) Then
				m_NetoCtl = New AxNETOLib.AxNetoCtl()
				m_NetoCtl.CreateControl()
				AddHandler m_NetoCtl.OnProgress, AddressOf NetO_Progress
				CType(m_NetoCtl, System.ComponentModel.ISupportInitialize).BeginInit()
				InitNetO()
				CType(m_NetoCtl, System.ComponentModel.ISupportInitialize).EndInit()
			End If
		Catch ex As Exception
			MsgBox("NetO.DLL ist nicht registriert", MsgBoxStyle.Exclamation)
			Exit Sub
		End Try
		Try
			If m_ComPort.Text.Length = 0 Then
				MsgBox("COM-Port konnte nicht initialisiert!", MsgBoxStyle.Exclamation)
				Exit Sub
			End If
			' The port number is the trailing number of the name. For example, "COM3" gives 3 and
			' "/dev/ttyS0" gives 0. A name without one throws and is caught below.
			m_NetoCtl.COMport = Convert.ToInt16(System.Text.RegularExpressions.Regex.Match(m_ComPort.Text, "\d+$").Value)
		Catch ex As Exception
			MsgBox("COM-Port nicht vorhanden oder NetO.Dll nicht registriert - bitte prüfen!" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Exclamation)
			Exit Sub
		End Try
		' These two values are fixed here and have no option in the dialog.
		m_NetoCtl.PollSpeed = 150
		m_NetoCtl.RxTxDelay = 1
		If m_Baudrate.SelectedItem.ToString().Length = 0 Then
			MsgBox("Keine Baud-Rate angegeben!", MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		' The baud rate and timeout text must be whole numbers. Convert throws otherwise, and that
		' exception is not caught in this method.
		m_NetoCtl.Baudrate = CInt(Convert.ToInt64(m_Baudrate.SelectedItem))
		If m_ByteSize.SelectedItem.ToString().Length = 0 Then
			MsgBox("Keine Datengröße angegeben!", MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		m_NetoCtl.ByteSize = Convert.ToInt16(m_ByteSize.SelectedItem)
		If m_PollTimeout.Text.Length = 0 Then
			MsgBox("Keine Timeout-Wert angegeben!", MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		m_NetoCtl.PollTimeout = CInt(Convert.ToInt64(m_PollTimeout.Text))
		Dim Files As Object()
		' The German parity names map to the codes 0, 1 and 2. Anything else stops the transfer.
		Select Case m_Parity.SelectedItem
			Case "Keine"
				m_NetoCtl.Parity = 0
			Case "Ungerade"
				m_NetoCtl.Parity = 1
			Case "Gerade"
				m_NetoCtl.Parity = 2
			Case Else
				MsgBox("Keine Parität angegeben!", MsgBoxStyle.Exclamation)
				Exit Sub
		End Select
		' Stop bits map "1", "1,5" and "2" to the codes 0, 1 and 2. "1,5" uses a comma as shown in
		' the list.
		Select Case m_StopBits.SelectedItem
			Case "1"
				m_NetoCtl.StopBits = 0
			Case "1,5"
				m_NetoCtl.StopBits = 1
			Case "2"
				m_NetoCtl.StopBits = 2
			Case Else
				MsgBox("Ungültiger Wert für Stopbits!", MsgBoxStyle.Exclamation)
				Exit Sub
		End Select
		Select Case m_DeviceProtocol.SelectedItem
			Case "Kein IrDA"
				m_NetoCtl.IrDADevice = NETOLib.enumIRDADev.irdaNone
			' "Litelink" is also accepted with a trailing space.
			Case "Litelink", "Litelink "
				m_NetoCtl.IrDADevice = NETOLib.enumIRDADev.irdaLitelink
			Case "Tekram"
				m_NetoCtl.IrDADevice = NETOLib.enumIRDADev.irdaTekram
			Case "ActiSys"
				m_NetoCtl.IrDADevice = NETOLib.enumIRDADev.irdaActiSys
			Case "IRU1300"
				m_NetoCtl.IrDADevice = NETOLib.enumIRDADev.irdaIRU1300
			Case Else
				MsgBox("Kein Wert Übertragungs-Protokoll angegeben!", MsgBoxStyle.Exclamation)
				Exit Sub
		End Select
		' A trailing separator is added, so "C:\UGS" becomes "C:\UGS\". The download target is the
		' upper-cased form.
		UgsHome = Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS") & "\"
		If MsgBox("Daten.Dat download?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
			Result = m_NetoCtl.Download("&&&&&&", UgsHome.ToUpper(), NETOLib.enumDownType.dtFiles)
		End If
		If MsgBox("Daten.Dat upload?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
			' The upload array has eleven slots. Only slot 1 is filled, with the full path of
			' DATEN.DAT in the UGS home.
			Files = New Object(10) {}
			Files(1) = UgsHome & "DATEN.DAT"
			Result = m_NetoCtl.Upload("&&&&&&", Files)
		End If
		' Dropping the reference makes the next call create a new control.
		m_NetoCtl = Nothing
	End Sub
	
	''' <summary>
	''' A progress event with total 0 arrives at the start and at the end of a transfer. The Static
	''' flag tells them apart: the first sets it, and the second clears it and makes the backup
	''' copy.
	''' </summary>
	Public Sub NetO_Progress(sender As Object, e As AxNETOLib._INetoCtlEvents_ProgressEvent)
		Dim BackupFile, UgsHome, DatenDatFile As String
		Static FirstCallDone As Boolean = False
		If e.total = 0 Then
			If Not FirstCallDone Then
				FirstCallDone = True
			Else
				FirstCallDone = False
				UgsHome = Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS") & "\"
				DatenDatFile = UgsHome & "DATEN.DAT"
				' The backup path is joined without a separator. "D:\Sicherung\" gives
				' "D:\Sicherung\DATEN.DAT", but "D:\Sicherung" would give "D:\SicherungDATEN.DAT".
				BackupFile = m_NetOBackupPath.Text & "DATEN.DAT"
				' No copy is made when no backup path is set, or when it equals the UGS home
				' ignoring case. The UGS home includes its trailing "\".
				If m_NetOBackupPath.Text.Length > 0 And Not (m_NetOBackupPath.Text.ToUpper() = UgsHome.ToUpper()) Then
					FileCopy(DatenDatFile, BackupFile)
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' Values written at once by the individual handlers are already stored, so Cancel does not
	''' undo them.
	''' </summary>
	Public Sub OkClicked(sender As System.Object, e As System.EventArgs)
		SaveValues
		Me.Close
	End Sub
	
	''' <summary>
	''' Saving and then reloading reapplies all dependent enabling logic from the stored values,
	''' including RecursiveActivate.
	''' </summary>
	Public Sub SaveClicked(sender As System.Object, e As System.EventArgs)
		SaveValues
		InitValues
	End Sub
	
	Public Sub CancelClicked(sender As System.Object, e As System.EventArgs)
		Me.Close
	End Sub
        Public Sub Btn_FtpServerClick(sender As Object, e As System.EventArgs)
            Dim Dlg As New FtpServer
            Dlg.ShowDialog
        End Sub

        Public Sub UseLoLaClicked(sender As System.Object, e As System.EventArgs)
            If m_UseLoLa.Checked AndAlso m_PathToLoLa.Text.Length = 0 Then
                MsgBox(String.Format("Die LeiLa-Datenbank wurde nicht angegeben. {0}{0}" & _
                                     "Mit 'Wechseln' kann LeiLa eingestellt werden", ControlChars.NewLine), MsgBoxStyle.Information, Me.Text)
                btn_ChangeLoLaLocation.Focus
            End If
        End Sub

        ''' <summary>
        ''' Like the LeiLa chooser, but for .sdb/.s3db files. A valid choice is kept only in the
        ''' text box until SaveValues writes it.
        ''' </summary>
        Public Sub ChangeLoLaLocationClick(sender As System.Object, e As System.EventArgs)
            Dim FileName As String
            m_OpenLeiLaDialog.FileName = "*.s3db"
            m_OpenLeiLaDialog.FileName = ""
            m_OpenLeiLaDialog.Filter = "LeiLa-DB |*.sdb;*.s3db"
            If m_OpenLeiLaDialog.ShowDialog <> DialogResult.OK Then
                ' Cancel with no path, or an empty file name, turns LoLa and storage off. Cancel
                ' keeps an existing path.
                If m_PathToLoLa.Text.Length = 0 Then
                    m_UseLoLa.Checked = False
                    m_UseLeiLaStorage.Checked = False
                End If
            Else
                FileName = m_OpenLeiLaDialog.FileName
                If FileName.Length = 0 Then
                    m_UseLoLa.Checked = False
                    m_UseLeiLaStorage.Checked = False
                Else
                    m_PathToLoLa.Text = FileName
                End If
            End If
        End Sub

        Public Sub KlarPrisHomepageClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
            Dim InfoDialog As New Advertise("www.suprice.de", "KLarPris")
            InfoDialog.ShowDialog()
        End Sub

        Public Sub SignOnToKlarPrisDeClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
            Dim InfoDialog As New Advertise("https://app.suprice.de/login/signup", "KLarPris - Anmeldung")
            InfoDialog.ShowDialog()
        End Sub

        ''' <summary>
        ''' The command is logged before it runs. RunSQL's Boolean result picks the success or error
        ''' message. Empty text is refused before reaching the database.
        ''' </summary>
        Public Sub ExecuteLeiLaSqlCommand(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If m_LeiLaSqlCmd.Text.Length > 0 Then
                Common.LogMessage(String.Format("Options/ExecuteLeiLaSqlCommand: Auszuführendes SQL-CMD: {0}", m_LeiLaSqlCmd.Text), "")
                If m_LeiLa.RunSQL(m_LeiLaSqlCmd.Text) Then
                    MsgBox("SQL-Command erfolgreich ausgeführt!", MsgBoxStyle.OkOnly, "SQL-Command...")
                Else
                    MsgBox("SQL-Command fehlerhaft - bitte prüfen!", MsgBoxStyle.Exclamation, "SQL-Command Fehler...")
                End If
            Else
                MsgBox("SQL-Command darf nicht leer sein", MsgBoxStyle.OkOnly, "SQL-Command Fehler...")
            End If
        End Sub

#End Region
	
	#Region "Properties"
	''' <summary>
	''' Like every property below, this reads the live control, not the registry, so unsaved edits
	''' are visible to callers.
	''' </summary>
	Public ReadOnly Property UseKlarPris As Boolean
		Get
			Return m_UseKlarPris.Checked
		End Get
	End Property
	
	Public ReadOnly Property UseLogFile As Boolean
		Get
			Return m_UseLogFile.Checked
		End Get
	End Property
	
	Public ReadOnly Property UseLaFu As Boolean
		Get
			Return m_UseLaFu.Checked
		End Get
	End Property
	
	Public ReadOnly Property UseSystemPriceList As Boolean
		Get
			Return m_UseSystemPriceList.Checked
		End Get
	End Property
	
	Public ReadOnly Property UseLagerLight As Boolean
		Get
			Return m_UseLagerLight.Checked
		End Get
	End Property
	
	Public ReadOnly Property UseToolsManagement As Boolean
		Get
			Return m_UseToolsManagement.Checked
		End Get
	End Property
	
	Public ReadOnly Property UseLicenseCheck As Boolean
		Get
			Return m_UseLicenseCheck.Checked
		End Get
	End Property
	
	Public ReadOnly Property AdminMode As Boolean
		Get
			Return m_AdminMode.Checked
		End Get
	End Property
	
	Public ReadOnly Property UseLeiLaStorage As Boolean
		Get
			Return m_UseLeiLaStorage.Checked
		End Get
	End Property
	Public Property UseNetO As Boolean
		Get
			Return m_UseNetO.Checked
		End Get
		Set 
			m_UseNetO.Checked=Value
		End Set
	End Property
	
	Public ReadOnly Property UseLeiLaPrices As Boolean
		Get
			Return m_UseLeiLaPrices.Checked
		End Get
	End Property
	Public Property UseLeiLa As Boolean
		Get
			Return m_UseLeiLa.Checked
		End Get
		Set 
			m_UseLeiLa.Checked=Value
		End Set
	End Property
	Public Property UseLoLa As Boolean
		Get
			Return m_UseLoLa.Checked
		End Get
		Set 
			m_UseLoLa.Checked=Value
		End Set
	End Property
	Public Property UseForeignBindings As Boolean
		Get
			Return m_UseForeignBindings.Checked
		End Get
		Set 
			m_UseForeignBindings.Checked=Value
		End Set
	End Property
	Public Property PathToLola As String
		Get
			Return m_PathToLoLa.Text
		End Get
		Set 
			m_PathToLoLa.Text=Value
		End Set
	End Property
	Public ReadOnly Property PathToLeila As String
		Get
			Return m_PathToLeiLa.Text
		End Get
	End Property
	
	''' <summary>
	''' The buttons are checked in this order. With none checked, for example after LoLa is
	''' unchecked, the result is None.
	''' </summary>
	Public ReadOnly Property UsageMode As KlarPrisApi.UsageState
		Get
			If rbtn_UsageModeLeiLa.Checked Then Return KlarPrisApi.UsageState.LoLa
			If rbtn_UsageModeKlarPris.Checked Then Return KlarPrisApi.UsageState.KlarPris
			If rbtn_UsageModeLeiLaAndKlarPris.Checked Then Return KlarPrisApi.UsageState.LoLaAndKlarPris
			Return KlarPrisApi.UsageState.None
		End Get
	End Property
	
	
	Public ReadOnly Property UseLeiLaOnline As Boolean
		Get
			Return m_UseLeiLaOnline.Checked
		End Get
	End Property
	
	Public ReadOnly Property UseReverseSearch As Boolean
		Get
			Return m_UseReverseSearch.Checked
		End Get
	End Property
	''' <summary>
	''' Returns the file path chosen in SelectScanndyClick.
	''' </summary>
	Public ReadOnly Property DatenDat As String	'ScanndyTXT
		Get
			Return m_ScanndyTXT.Text
		End Get
	End Property
	
	Public ReadOnly Property UgsDirectory As String
		Get
			Return m_UGSHome.Text
		End Get
	End Property
	Public ReadOnly Property AlwaysDoStandardAction As Boolean
		Get
			Return m_AlwaysDoStandardAction.Checked
		End Get
	End Property
	Public ReadOnly Property ShowToolTips As Boolean
		Get
			Return m_ShowToolTip.Checked
		End Get
	End Property
	
	Public ReadOnly Property AutomaticConversion As Boolean
		Get
			Return m_AutomaticConversion.Checked
		End Get
	End Property
	
	''' <summary>
	''' Reads the same check box as CreateOrders.
	''' </summary>
	Public ReadOnly Property CheckForScheduledOrders As Boolean
		Get
			Return m_CheckForUpcomingOrders.Checked
		End Get
	End Property
	
	''' <summary>
	''' Holds the date the dialog was loaded plus the stored time. Callers should use only the time
	''' part.
	''' </summary>
	Public ReadOnly Property UpcomingOrdersSchedule As Date
		Get
			Return m_UpcomingOrdersSchedule.Value
		End Get
	End Property
	
	Public ReadOnly Property ToolsDataLocation As String
		Get
			Return m_PathToToolsData.Text
		End Get
	End Property
	
	Public Property DoLeiLaDatanormUpdate As Boolean
		Get
			Return m_DoLeiLaDatanormUpdate.Checked
		End Get
		Set (value As Boolean)
			m_DoLeiLaDatanormUpdate.Checked=value
		End Set
	End Property
	
	Public ReadOnly Property LeiLaDatanormUpdateSchedule As Date
		Get
			Return m_LeiLaDatanormUpdateSchedule.Value
		End Get
	End Property
	''' <summary>
	''' True means delivery notes come from the server. False means the online-order button is
	''' active instead.
	''' </summary>
	Public ReadOnly Property GetDeliveryNotesFromServer As Boolean
		Get
			Return rbtn_DownloadDeliveryNote.Checked
		End Get
	End Property
	
	Public ReadOnly Property AutoDeliveryCheckOut As Boolean
		Get
			Return m_AutoBookingTakeOut.Checked
		End Get
	End Property
	
	Public ReadOnly Property AutoDeliveryCheckIn As Boolean
		Get
			Return m_AutoBookingDeposit.Checked
		End Get
	End Property
	
	Public ReadOnly Property CreateOrders As Boolean
		Get
			Return m_CheckForUpcomingOrders.Checked
		End Get
	End Property
	
	Public ReadOnly Property UseWebAccess As Boolean
		Get
			Return m_UseWebAccess.Checked
		End Get
	End Property
	
	#End Region
	
End Class
End Namespace
