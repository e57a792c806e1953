' Handles the order list form's keys, menus and buttons. The order list holds the order files, and
' m_Preview holds the article rows of the order that is loaded. Most actions build a file path
' from m_UGSHome plus column 1 of the focused order, then work on that file or on the rows in
' m_Preview. Actions that change files end by calling FileReloadToolStripButtonClick so the list
' is read again. Transfers wait in a DoEvents loop until backgroundWorker is idle before they send
' anything. F7 and F8 move the selection only between checked article rows.
Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml.Serialization
Imports MITETORDataExchange.MITETORDataExchange

Imports GalvoTra.Common
Imports System.IO.Compression
Imports System.Linq

Namespace GalvoTra
Partial Public Class m_Auftragsliste
	Inherits System.Windows.Forms.Form


#Region "Dialog-Box-Keys"

	''' <summary>
	''' Returning True marks a shortcut as handled so the form does no default work with it. F7 and
	''' F8 reuse the article navigation handlers, and any key not listed goes to the base form.
	''' </summary>
	Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
		Select Case (keyData)
			Case Keys.F3 'Suche
				SearchArtikel()
				Return True
			Case Keys.F7
				GotoPreviousArticleClick(Nothing, Nothing)
				Return True
			Case Keys.F8
				GotoNextArticleClick(Nothing, Nothing)
				Return True
			Case Keys.Delete
				' The list that has focus decides what Delete removes: order files from the order
				' list, or article rows from the preview. If neither list has focus, nothing is
				' deleted.
				If m_Auftraege.Focused Then FileDeleteToolStripMenuItemClick(Nothing, Nothing)
				If m_Preview.Focused Then ItemDeleteToolStripMenuItemClick(Nothing, Nothing)
			Case Else
				Return MyBase.ProcessDialogKey(keyData)
		End Select
	End Function

#End Region

#Region "Menues & Buttons"

	''' <summary>
	''' The orders are cloned into a detached ListView first, so the list of orders to run survives
	''' clearing the selection of M_Auftraege. Each order is then selected and loaded in turn. Only
	''' the first order shows the TransmitData dialog, and the action chosen there is replayed on
	''' the remaining orders without a dialog.
	''' </summary>
	Public Sub TransferSelectedJobs(p_JobList As ListView.SelectedListViewItemCollection)
		Dim l_FirstJobList As New ListView
		Dim l_JobListItem As New ListViewItem
		Dim l_OneJobPerTransfer As Integer = 0

		For Each l_JobListItem In p_JobList
			l_FirstJobList.Items.Add(l_JobListItem.Clone)
		Next

		M_Auftraege.SelectedItems.Clear()

		Dim l_PreviousTransmitPrefix As New ListViewItem

		For Each l_JobListItem In l_FirstJobList.Items

			' The file name in sub-item 1 identifies the order. FindItemWithText also searches
			' sub-items and matches from the start of the text.
			Dim l_SelectedArticleItem As ListViewItem = M_Auftraege.FindItemWithText(l_JobListItem.SubItems(1).Text, True, 0)

			l_SelectedArticleItem.Selected = True
			l_SelectedArticleItem.Focused = True

			' Calling the click handler directly loads the focused order into m_Preview, and the
			' next line builds TransmitData from those rows.
			M_AuftraegeClicked(M_Auftraege, Nothing)

			Dim l_Transfer As New TransmitData(m_UGSHome & "\" & M_Auftraege.FocusedItem.SubItems(1).Text, m_Preview, False)
			' DoEvents keeps the form responsive while this loop waits for the background worker
			' to finish. Only then does the transfer start.
			While backgroundWorker.IsBusy
				Application.DoEvents()
			End While

			' Example with three orders: pass 0 shows the dialog and stores GetLastAction, and
			' passes 1 and 2 call Transfer with that stored item and show no dialog.
			If l_OneJobPerTransfer = 0 Then
				l_Transfer.ShowDialog()
				l_PreviousTransmitPrefix = l_Transfer.GetLastAction
			Else
				l_Transfer.Transfer(l_PreviousTransmitPrefix)
			End If
			l_SelectedArticleItem.Selected = False
			l_SelectedArticleItem.Focused = False
			' A cancelled first dialog leaves no action for the other orders: the run ends.
			If l_PreviousTransmitPrefix.Text.Length = 0 Then Exit For

			l_OneJobPerTransfer += 1  ' for first iteration only (as every other one is automatically done!)
		Next

		' After the reload the earlier orders are selected again by file name. An order that can
		' no longer be found is skipped.
		FileReloadToolStripButtonClick(Nothing, Nothing)

		If m_Auftraege.Items.Count > 0 Then
			For Each l_JobListItem In l_FirstJobList.Items
				Dim l_SelectedArticleItem As ListViewItem = m_Auftraege.FindItemWithText(l_JobListItem.SubItems(1).Text, True, 0)

				If Not IsNothing(l_SelectedArticleItem) Then
					l_SelectedArticleItem.Selected = True
					l_SelectedArticleItem.Focused = True
				End If


			Next
		End If
		m_Auftraege.Focus()
	End Sub

	''' <summary>
	''' Splitting needs exactly one selected order. The focused order's file is split using the rows
	''' in m_Preview, and the list is then reloaded so the resulting files appear.
	''' </summary>
	Public Sub FileSplitToolStripMenuItemClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

		If m_Auftraege.SelectedItems.Count > 1 Then
			MsgBox("Mehrere Aufträge ausgewählt. Trennen wird abgebrochen!", MsgBoxStyle.Information)
			Exit Sub
		End If

		If m_Auftraege.SelectedItems.Count = 0 Then
			MsgBox("Kein Auftrag ausgewählt. Übertragung wird abgebrochen!", MsgBoxStyle.Information)
			Exit Sub
		End If


		Dim ltmp As New UGSFile(m_UGSHome & "\" & m_Auftraege.FocusedItem.SubItems(1).Text)
		ltmp.Split(m_Preview)
		FileReloadToolStripButtonClick(sender, e)
	End Sub

#End Region

#Region "Treeview"

	''' <summary>
	''' The static NoRecursive flag blocks re-entry. Clearing and refilling the combo box and
	''' setting SelectedIndex can raise the selection event again, and those nested calls return at
	''' once. A trailing backslash is stripped, so "D:\Jobs\" and "D:\Jobs" give the same directory.
	''' </summary>
	Public Sub ChangeUGSDirectory(sender As System.Object, e As System.EventArgs)
		Static NoRecursive As Boolean = False

		If NoRecursive Then Exit Sub
		If IsNothing(FileDirectoryLookupLocation.SelectedItem) Then Exit Sub
		Dim selectedDirectory As String = CStr(FileDirectoryLookupLocation.SelectedItem)
		If selectedDirectory.EndsWith("\") Then selectedDirectory = selectedDirectory.Substring(0, selectedDirectory.Length - 1)


		If Not Directory.Exists(selectedDirectory) Then Exit Sub

		NoRecursive = True
		FileDirectoryLookupLocation.Items.Clear()

		Dim l_Dirlist As New List(Of String)
		' The combo box is refilled from ListDirectory. The entry selected afterwards is the first
		' one starting with the chosen directory, because FindString matches by prefix.
		l_Dirlist = ListDirectory(selectedDirectory, False)

		For Ndx As Integer = 0 To l_Dirlist.Count - 1
			FileDirectoryLookupLocation.Items.Add(l_Dirlist(Ndx))
		Next
		FileDirectoryLookupLocation.SelectedIndex = FileDirectoryLookupLocation.FindString(selectedDirectory)

		' m_UGSHome is set before the reload because the reload reads the order files from this
		' directory.
		m_UGSHome = selectedDirectory

		FileReloadToolStripButtonClick(Nothing, Nothing)

		NoRecursive = False
	End Sub

	''' <summary>
	''' A typed path is accepted only if the directory exists. An entry that begins with the typed
	''' text is reused; otherwise the text is added as a new last entry. ChangeUGSDirectory then
	''' performs the switch.
	''' </summary>
	Public Sub ChangeUGSDirectoryManualy(sender As System.Object, e As System.EventArgs)
		If Directory.Exists(FileDirectoryLookupLocation.Text) Then
			Dim indexFound As Integer = FileDirectoryLookupLocation.FindString(FileDirectoryLookupLocation.Text)
			If indexFound >= 0 Then
				FileDirectoryLookupLocation.SelectedIndex = indexFound
			Else
				FileDirectoryLookupLocation.Items.Add(FileDirectoryLookupLocation.Text)
				FileDirectoryLookupLocation.SelectedIndex = FileDirectoryLookupLocation.Items.Count - 1
			End If
			ChangeUGSDirectory(Nothing, Nothing)
		End If
	End Sub

	''' <summary>
	''' Pressing Enter in the directory box commits the typed path.
	''' </summary>
	Public Sub ChangeUGSDirectoryCommit(sender As Object, e As System.Windows.Forms.KeyEventArgs)
		If e.KeyData = Keys.Enter Then ChangeUGSDirectoryManualy(Nothing, Nothing)
	End Sub

#End Region

#Region "Context menus"

	Public Sub ExcelDateiToolStripMenuItemClick(sender As System.Object, e As System.EventArgs)

		' The workbook is named after the order file: "auftrag1.ugs" becomes "AUFTRAG1.XLSX" in
		' m_UGSHome. The name is upper-cased first so Replace finds ".UGS" whatever its original
		' case.
		Dim excelFilename As String = m_UGSHome & "\" & Replace(m_Auftraege.FocusedItem.SubItems(1).Text.ToUpper(), ".UGS", ".XLSX")
		Dim excelFile As New ExcelFile(excelFilename)

		excelFile.ExportPositionen(m_Preview)
	End Sub

	Public Sub AuftragsdatenÄndernToolStripMenuItemClick(sender As System.Object, e As System.EventArgs)
		If m_Auftraege.SelectedItems.Count = 0 Then
			MsgBox("Kein Auftrag ausgewählt. Bearbeitung wird abgebrochen!", MsgBoxStyle.Information)
			Exit Sub
		End If
		Dim ltmpFile As New UGSFile(m_UGSHome & "\" & m_Auftraege.FocusedItem.SubItems(1).Text)

		' Both fields are prefilled with the values read from the file, so an unchanged field
		' writes back its old content.
		Dim ip As New MITETORInputBox("Geben Sie eine Auftrags-Nr und ggfs. eine Kommission ein. " & vbNewLine _
								  & vbNewLine _
								  & "Alternativ können Sie z.B. im Rahmen einer Umlagerung anstelle der Auftrags-Nr auch Lagerorte angeben.",
								   "Auftragsdaten ändern",
								   "Auftrags-/ Kunden-Nr oder Entnahme-Lagerort", ltmpFile.GetKDNr(),
								    "Kommissions-Nr oder Ziel-Lagerort", ltmpFile.GetAuftragsNr(),
								    False)
		Dim rv As DialogResult = ip.ShowDialog
		If rv = Windows.Forms.DialogResult.Cancel Then Exit Sub

		' Both field values go to ModifyJobParameter in a single call.
		ltmpFile.ModifyJobParameter(ip.GetValue(1, True), ip.GetValue(2, True))

		' The order data can change the file name, so the list and the open order show the name
		' the file has afterwards.
		If m_CurFileInUse = m_Auftraege.FocusedItem.SubItems(1).Text Then
			m_CurFileInUse = ltmpFile.GetFilename
			Me.Text = "MITETOR-Lagerfuchs Ver. " & Me.GetType.Assembly.GetName.Version.ToString & " - " & m_CurFileInUse
		End If
		m_Auftraege.FocusedItem.SubItems(1).Text = ltmpFile.GetFilename

	End Sub

	''' <summary>
	''' The save dialog allows a new file name because CheckFileExists is False. The loop then asks
	''' for a jumbo number and a description until both are non-empty and not yet present in the
	''' file.
	''' </summary>
	Public Sub DatanormJumboErzeugenToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If m_Auftraege.SelectedItems.Count = 0 Then
			MsgBox("Kein Auftrag ausgewählt. Ein Jumbo kann nicht erstellt werden!", MsgBoxStyle.Information)
			Exit Sub
		End If

		Dim l_SaveFileDialog As New SaveFileDialog
		'Save the file
		l_SaveFileDialog.CheckFileExists = False
		Dim l_DialogResult As DialogResult = l_SaveFileDialog.ShowDialog

		If l_DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub

		Dim l_Datanorm As New DatanormFile(l_SaveFileDialog.FileName, "999")
		Dim JumboName As String
		Dim JumboDescription As String
		Dim JumboIndex As Integer = 1

		Do
			Dim ip As MITETORInputBox = New MITETORInputBox("Geben Sie eine Jumbo-Nummr und einen beschreibenden Text an.",
													"Jumbo-Parameter einstellen...",
													"Nummer Jumbos (z.B. WT60 )", "",
													"Beschreibung (z.B. Waschtisch 60 cm)", "", False)
			Dim rv As DialogResult = ip.ShowDialog
			If rv = Windows.Forms.DialogResult.Cancel Then Exit Sub

			JumboName = ip.GetValue(1, True)
			JumboDescription = ip.GetValue(2, False)

			' A duplicate blanks only the value that clashed, so the loop condition forces the
			' dialog to show again. Cancel leaves without writing anything.
			If l_Datanorm.JumboValueExists(2, JumboName) Then
				MsgBox("Die Jumbo-Nr '" & JumboName & "' existiert bereits - bitte ändern!")
				JumboName = ""
			ElseIf l_Datanorm.JumboValueExists(6, JumboDescription) Then
				MsgBox("Die Beschreibung '" & JumboDescription & "' existiert bereits - bitte ändern!")
				JumboDescription = ""
			End If
		Loop Until (JumboName.Length > 0 And JumboDescription.Length > 0)

		' Letzten Eintrag auslesen, neuen Index vergeben!
		If File.Exists(l_Datanorm.GetFilename) Then
			JumboIndex = l_Datanorm.GetJumboNdx() + 1
		Else
			l_Datanorm.Create(DatanormFile.DatanormType.Jumbo)
		End If

		' One line is written per checked article row, taking the article from column 0 and the
		' amount from column 1. CDbl converts the amount using the current culture.
		For Each tmpItem As ListViewItem In m_Preview.CheckedItems
			l_Datanorm.AppendJumboLine(JumboName, JumboDescription, tmpItem.SubItems(0).Text, CDbl(tmpItem.SubItems(1).Text), JumboIndex)
			JumboIndex += 1
		Next
	End Sub

	Public Sub StartenToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim l As New MitetorLeiLa.LeiLa("", False)
		l.Load()
	End Sub

	Public Sub InventurToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim l As New MitetorLeiLa.LeiLa("", False)
		l.PrintReport("Inventur")
	End Sub

	''' <summary>
	''' The Etiketten table is emptied first so the report prints only the rows checked now. The
	''' order value steps by 10 (10, 20, 30, ...). Single quotes are doubled to fit inside SQL
	''' string literals.
	''' </summary>
	Public Sub PrintLeiLaLabels(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim l_LeiLa As New MitetorLeiLa.LeiLa("", False)
		l_LeiLa.RunSQL("DELETE * FROM Etiketten;")

		Dim l_ReihenfolgeZaehler As Integer = 10

		For Each l_ListItem As ListViewItem In m_Preview.CheckedItems
			Dim l_ArtikelNr As String = Replace(l_ListItem.SubItems(0).Text, "--> ", "")
			Dim l_ArtikelBezeichnung As String = l_ListItem.SubItems(3).Text
			Dim l_ArtikelPreis As String = l_ListItem.SubItems(4).Text

			Dim l_EAN As String = ""
			' A barcode is read only when a row has exactly seven sub-items. The value "-" stands
			' for no barcode.
			If l_ListItem.SubItems.Count = 7 Then
				l_EAN = l_ListItem.SubItems(6).Text
				If l_EAN = "-" Then l_EAN = ""
			End If

			Dim l_SQL As String = "INSERT INTO Etiketten ( Nr, Bezeichnung, Preis, Barcode, Reihenfolge) " & _
								  "SELECT '" & Replace(l_ArtikelNr, "'", "''") & "' AS l_Nr, " & _
								  "'" & Replace(l_ArtikelBezeichnung, "'", "''") & "' AS l_Bezeichnung, " & _
								  "'" & Replace(l_ArtikelPreis, "'", "''") & "' As l_Preis, " & _
								  "'" & Replace(l_EAN, "'", "''") & "' AS l_EAN, " & _
								  l_ReihenfolgeZaehler.ToString & " AS l_Reihenfolge;"

			l_LeiLa.RunSQL(l_SQL)
			l_ReihenfolgeZaehler += 10
		Next

		' The report comes from the label format stored in the registry, which SelectLabelReport
		' writes and which defaults to "Lagerliste". The first Bericht value that the query
		' returns is printed.
		Dim l_ReportName As String = GetRegKeyValue("System\Print", "EtikettenFormat", "Lagerliste")

		Dim l_Bericht As New List(Of String)
		l_Bericht = l_LeiLa.Query("SELECT Bericht FROM Berichte WHERE Name='" & Replace(l_ReportName, "'", "''") & "';")

		l_LeiLa.PrintReport(l_Bericht(0))
	End Sub

	''' <summary>
	''' With no checked rows the print item is disabled. Otherwise the combo box is filled with all
	''' report names, and the stored format is preselected. FindString returns -1 when the stored
	''' name is missing, which leaves nothing selected.
	''' </summary>
	Public Sub PrintLabels(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If m_Preview.CheckedItems.Count = 0 Then
			LeiLaPrintLabelsToolStripMenuItem.Enabled = False
			Exit Sub
		Else
			LeiLaPrintLabelsToolStripMenuItem.Enabled = True
		End If

		LeiLaEtikettenToolStripComboBox.Items.Clear()
		Dim l_Ndx As Integer
		Dim l_LeiLa As New MitetorLeiLa.LeiLa("", False)

		Dim l_Bericht As New List(Of String)
		l_Bericht = l_LeiLa.Query("SELECT Name " & vbTab & _
								  "FROM Berichte ORDER BY Name;")
		For Each l_Reportname As String In l_Bericht
			LeiLaEtikettenToolStripComboBox.Items.Add(l_Reportname)
		Next
		l_Ndx = LeiLaEtikettenToolStripComboBox.FindString(GetRegKeyValue("System\Print", "EtikettenFormat", "Lagerliste"))
		LeiLaEtikettenToolStripComboBox.SelectedIndex = l_Ndx
	End Sub

	''' <summary>
	''' The chosen report name is stored under the same registry key that PrintLeiLaLabels reads
	''' when printing.
	''' </summary>
	Public Sub SelectLabelReport(sender As Object, e As EventArgs)
		If IsNothing(sender.SelectedItem) Then Exit Sub
		SetRegKeyValue("System\Print", "EtikettenFormat", sender.SelectedItem)
	End Sub

	Public Sub LaunchRemoteSupport(ByVal sender As System.Object, ByVal e As System.EventArgs)
		MainForm.LaunchRemoteSupport(sender, e)
	End Sub

	Public Sub DatanormJumboBearbeitenToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim l_JumboForm As New Jumbos
		' Jumbo editing opens only when m_UseLeiLa is set; otherwise a message is shown.
		If m_UseLeiLa Then
			l_JumboForm.ShowDialog()
		Else
			MsgBox("LeiLa ist nicht aktiviert. Jumbobearbeitung nicht möglicht!", MsgBoxStyle.Information)
		End If
	End Sub

	Public Sub ShowHelp(ByVal sender As Object, ByVal e As EventArgs)
		' The first entry of Application.OpenForms is cast to MainForm, and its help is shown.
		Dim l_Mainform As MainForm = CType(Application.OpenForms.Item(0), MainForm)
		l_Mainform.ShowHelp(Nothing, Nothing)
	End Sub

#End Region

#Region "Selfmade: Artikeldetails ansehen und bearbeiten"


	''' <summary>
	''' Details gets the typed article with amount "1" and retrieves its data. A supplier code of
	''' "??" is read as "not found", and then only a message is shown instead of the dialog.
	''' </summary>
	Public Sub QuickArticleInfoKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
		If e.KeyData = Keys.Enter Or e.KeyData = Keys.Enter Then
			' The box's own text: Mono's ToolStripTextBox.ToString does not follow typed text.
			Dim l_Details As New Details(m_QuickArticleInfo.Text, "1", "", "", "", "")

			l_Details.RetrieveData(Nothing, Nothing)
			If l_Details.GetLieferantKuerzel = "??" Then
				MsgBox(String.Format("'{0}' - wurde nicht gefunden!", m_QuickArticleInfo.Text), MsgBoxStyle.Information, "MITETOR-Lagerfuchs - Schnellauskunft")
			Else
				l_Details.ShowDialog()
			End If
		End If
	End Sub

	''' <summary>
	''' For each entry returned by GetListOfGH, the checked rows whose column 2 equals that entry
	''' are collected into a temporary list. Each non-empty group is transferred together with its
	''' entry. The rows are deleted afterwards only if m_DeleteArticlesAfterOnlineOrder is checked.
	''' </summary>
	Public Sub ArticleDeepLinkClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim l_Tobedone As New TransmitData(m_UGSHome & "\" & M_Auftraege.FocusedItem.SubItems(1).Text, m_Preview, True)
		Dim tmpList As New ListView With {.CheckBoxes = True}
		For Each j As String In GetListOfGH()

			tmpList.Items.Clear()

			For Each i As ListViewItem In m_Preview.CheckedItems
				If i.SubItems(2).Text = j Then
					tmpList.Items.Add(i.Clone)
				End If
			Next
			If tmpList.Items.Count > 0 Then l_Tobedone.Transfer(tmpList, j)
		Next

		If m_DeleteArticlesAfterOnlineOrder.Checked = True Then ItemDeleteToolStripMenuItemClick(sender, e)
	End Sub

#End Region

#Region "Treeview: _Root beenden"

	Public Sub ShowLagerauskunft(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim l_Lager_Auskunft As New LagerAuskunft
		l_Lager_Auskunft.ShowDialog()
	End Sub

	''' <summary>
	''' A digit typed on the article list opens QuickAdd with that digit as the starting amount; all
	''' other keys are ignored. MarkAsModified runs even when QuickAdd does not return ok.
	''' </summary>
	Public Sub ArtikelAendern(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
		Dim l_AmountInt32 As Integer
		If m_Preview.Items.Count = 0 Then Exit Sub
		If Not Integer.TryParse(e.KeyChar.ToString, l_AmountInt32) Then Exit Sub
		Dim ActiveListViewItem As ListViewItem = m_Preview.FocusedItem
		Dim l_QuickAdd As New QuickAdd
		Dim l_ArticleNumber As String = ActiveListViewItem.SubItems(0).Text
		If QuickAddResult.ok = l_QuickAdd.DoQuickAdd(l_ArticleNumber, e.KeyChar.ToString) Then
			' The new amount goes into column 1 of every row from GetRootIndex to GetLastIndex of
			' the focused row. For example, an amount of "5" is written with three decimals as
			' "5.000" (separator per the current culture).
			For Ndx As Integer = GetRootIndex(ActiveListViewItem) To GetLastIndex(ActiveListViewItem)
				m_Preview.Items(Ndx).SubItems(1).Text = FormatNumber(Double.Parse(l_QuickAdd.GetAmount), 3)
			Next
		End If
		MarkAsModified(True)
	End Sub

#End Region

#Region "Treeview: _Root/ Bearbeiten"

	''' <summary>
	''' Only checked rows survive, with their "--&gt; " prefix removed. Unchecked rows are dropped
	''' from m_Preview, which is then rebuilt from clones.
	''' </summary>
	Public Sub AuftragKomprimieren(sender As Object, e As EventArgs)
		Dim l_LView As New ListView
		For Each l_itm As ListViewItem In m_Preview.Items
			If l_itm.Checked Then
				l_itm.SubItems(0).Text = Replace(l_itm.SubItems(0).Text, "--> ", "")
				l_LView.Items.Add(l_itm.Clone)
			End If
		Next
		m_Preview.Items.Clear()
		For Each l_itm As ListViewItem In l_LView.Items
			m_Preview.Items.Add(l_itm.Clone)
		Next

	End Sub

	''' <summary>
	''' The search starts after the focused row. If nothing was selected, the first row becomes the
	''' start, and its own check state is not tested. The old selection is cleared before the
	''' search, so if no later checked row exists, nothing stays selected.
	''' </summary>
	Public Sub GotoNextArticleClick(ByVal sender As Object, ByVal e As EventArgs)
		m_Preview.Focus()
		' An empty list has no article to go to.
		If m_Preview.Items.Count = 0 Then Exit Sub
		If m_Preview.SelectedItems.Count = 0 Then
			m_Preview.Items(0).Selected = True
			m_Preview.Items(0).Focused = True
		End If
		m_Preview.FocusedItem.Selected = False

		For SearchIndex As Integer = m_Preview.FocusedItem.Index + 1 To m_Preview.Items.Count - 1
			If m_Preview.Items(SearchIndex).Checked Then
				m_Preview.Items(SearchIndex).EnsureVisible()
				m_Preview.Items(SearchIndex).Selected = True
				m_Preview.Items(SearchIndex).Focused = True
				Exit For
			End If
		Next
	End Sub

	''' <summary>
	''' Mirrors the forward search: with no selection the last row is the start, and the search runs
	''' toward index 0.
	''' </summary>
	Public Sub GotoPreviousArticleClick(ByVal sender As Object, ByVal e As EventArgs)
		m_Preview.Focus()
		If m_Preview.Items.Count = 0 Then Exit Sub
		If m_Preview.SelectedItems.Count = 0 Then
			m_Preview.Items(m_Preview.Items.Count - 1).Selected = True
			m_Preview.Items(m_Preview.Items.Count - 1).Focused = True
		End If
		m_Preview.FocusedItem.Selected = False

		For SearchIndex As Integer = m_Preview.FocusedItem.Index - 1 To 0 Step -1
			If m_Preview.Items(SearchIndex).Checked Then
				m_Preview.Items(SearchIndex).EnsureVisible()
				m_Preview.Items(SearchIndex).Selected = True
				m_Preview.Items(SearchIndex).Focused = True
				Exit For
			End If
		Next
	End Sub

#End Region

#Region "Mobiler Scanner"

	Public Sub GetDateiDatFromArchiveToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim dlg As New RestoreDatenDat
		Dim rd As DialogResult = dlg.ShowDialog

		' On OK the form closes so the scanner file can be evaluated, as the message tells the
		' user.
		If rd = Windows.Forms.DialogResult.OK Then
			Dim msg As String = String.Format("Die Auftragsliste wird nun geschlossen, um die Scanner-Datei auszuwerten. {0}{0}Bitte warten Sie, bis sich die Auftragsliste wieder öffnet.", vbNewLine, vbNewLine)
			MsgBox(msg, MsgBoxStyle.Information)
			Close()
		End If
	End Sub

#End Region

#Region "Transfer to Online Shop"

	''' <summary>
	''' The shop entry is looked up by the name in column 0 of Options.GetShops. If it is missing,
	''' the setup wizard runs, and the list of shops is read again unless the wizard was cancelled.
	''' </summary>
	Public Sub TransferToKlarPris(sender As Object, e As EventArgs)
		Dim KlarPrisObject As ListViewItem
		Dim opt As New Options
		Dim listOfShops As ListView = opt.GetShops
		For Each l As ListViewItem In listOfShops.Items
			If l.SubItems(0).Text.Equals("KlarPris") Then KlarPrisObject = CType(l.Clone, ListViewItem)
		Next
		If IsNothing(KlarPrisObject) Then

			Dim wizardKlarPris As New KlarPrisSetup
			Dim rv As DialogResult = wizardKlarPris.ShowDialog
			If rv = Windows.Forms.DialogResult.Cancel Then
				Exit Sub
			Else
				opt = New Options
				listOfShops = opt.GetShops
				For Each l As ListViewItem In listOfShops.Items
					If l.SubItems(0).Text.Equals("KlarPris") Then KlarPrisObject = CType(l.Clone, ListViewItem)
				Next
			End If
		End If


		' The select-all handler runs before TransmitData is built from m_Preview, and the
		' transfer waits until backgroundWorker is idle.
		ItemSelectAllToolStripMenuItemClick(Nothing, Nothing)
		Dim tobedone As New TransmitData(m_UGSHome & "\" & M_Auftraege.FocusedItem.SubItems(1).Text, m_Preview, False)
		While backgroundWorker.IsBusy
			Application.DoEvents()
		End While
		tobedone.Transfer(KlarPrisObject)

	End Sub

#End Region

#Region "Settings Import / Export"

	''' <summary>
	''' Settings export and import delegate to RegistryBackup and RegistryRestore.
	''' </summary>
	Public Sub ExportOptionsToFile(sender As Object, e As EventArgs)
		RegistryBackup("BelreRio")
	End Sub

	Public Sub ImportOptionsFromFile(sender As Object, e As EventArgs)
		RegistryRestore("")
	End Sub

#End Region

	Public Sub AuftraegeContextMenuStripOpening(sender As Object, e As CancelEventArgs)
	End Sub

	''' <summary>
	''' When printing ends, the work is handed to pd_LastPage.
	''' </summary>
	Private Sub pd_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles pd.EndPrint
		pd_LastPage()
	End Sub

	''' <summary>
	''' Bundles a file name, the total row count and the rows per page into a single object that can
	''' be passed as one argument.
	''' </summary>
	Public Class BackgroundWorkerArguments
		Public Filename As String
		Public RowsTotal As Integer
		Public RowsPerPage As Integer
	End Class

End Class
End Namespace
