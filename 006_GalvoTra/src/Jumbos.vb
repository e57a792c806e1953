Imports System.IO

Namespace GalvoTra
Public Class Jumbos
	#Region "Locale Variable"
	Private m_Filename As String
	Private m_LastRowEdited As Integer
	Private m_IsLoadingFile As Boolean
	Private m_IsAppendingComponent As Boolean
	Private m_IsAppendingJumbo As Boolean
	Private m_LeiLa As MitetorLeiLa.LeiLa
	Private m_MultiTable As DataTable
	Private m_OldComponentCellValue As ComponentCellValue
	#End Region
	
	Public Sub New()
		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()
		
		' Initialisieren Sie alle Initialisierungen unterhalb von InitializeComponent().
		m_LastRowEdited = -1
		m_IsLoadingFile = False
		m_IsAppendingComponent = False
		m_IsAppendingJumbo = False
		
		' Titel anzeigen:
		m_Filename = "unbenannt"
		Me.Text = String.format("MITETOR-Jumbos/Sets - {0}",m_Filename)
		
		m_LeiLa = New MitetorLeiLa.LeiLa("", False)
		
		m_MultiTable=New DataTable
		' The markup table is read once here. GetMulti works only on this copy, so later changes
		' to Preiskalkulation are not seen while the form is open.
		m_MultiTable = m_LeiLa.RunQuery("SELECT Faktor, [Preis von] as MinPreis, [Preis bis] as MaxPreis FROM Preiskalkulation;")
		
	End Sub
	
	Public Structure ComponentCellValue
        Public Value as String
        Public RowNdx as Integer
        Public ColNdx as Integer
    End Structure
    
    ''' <summary>
	''' Multiplikator auf Basis der Preiskalkulation ermitteln und ausgeben
	''' </summary>
	''' <param name="p_Price"></param>
	''' <returns></returns>
	Public function GetMulti(p_Price as string) as double
		' Double.ToString uses the current culture, and a German decimal comma would break the
		' filter expression, so it is turned into a dot. For example, "12,5" becomes "12.5".
		p_Price = Replace(p_Price, ",", ".")
		' The bounds are strict, so a price exactly equal to a table boundary matches no row. No
		' match, or more than one match, falls back to factor 1.3. An empty result gives bounds 0
		' and -1 and so also returns 1.3.
		Dim result as DataRow() = m_MultiTable.Select($"MinPreis<{p_Price} AND MaxPreis > {p_Price}")
		dim singleResult as boolean = (result.GetLowerBound(0) = result.GetUpperBound(0))
		if False = singleResult then
			return 1.3
		end if
		return Convert.ToDouble(result(0).ItemArray(0))
    End Function
    
	''' <summary>
	''' Die Komponenten für den selektierten Jumbo laden
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	Public Sub LoadComponents(sender As Object, e As EventArgs)
		' Any runtime error in this handler continues with the next statement, including a missing
		' current row.
		On Error Resume Next
		If m_IsLoadingFile Then Exit Sub
		If m_Jumbo.CurrentRow.IsNewRow Then Exit Sub		
		
		' Speicherung zeitweise unterbinden, da durch die
		' Art der Datanorm-Dateien die Positionen sonst hin und her sortiert werden...
		If m_IsAppendingJumbo Then
			m_Components.Rows.Clear()
			Exit Sub
		End If
		' A real jumbo row is current: its components can be edited (Mono raises neither
		' RowValidated nor Leave of the jumbo grid when a row is chosen).
		m_Components.Enabled = True
		
		' Reselecting the jumbo that is already loaded does nothing. This also makes the second
		' call in PreiseBerechnen return early once the selection change has loaded the row.
		If m_Jumbo.CurrentRow.Index = m_LastRowEdited Then Exit Sub
		
		' Liste der Positionen leeren, wenn gerade weider daran gearbeitet wurde
		If m_Components.Rows.Count > 1 Then
			' The placeholder row always counts, so more than 1 means at least one real component.
			' Those components are written back to the previously edited jumbo before the list is
			' cleared.
			SaveJumbo(m_LastRowEdited)
			m_EK.Text = FormatCurrency(0)
			m_VK.Text = FormatCurrency(0)
			m_Components.Rows.Clear()
		End If
		
		m_LastRowEdited = m_Jumbo.CurrentRow.Index
		
		' Die Positionen des aktuellen Jumbos laden
		' Die Auflistungen der Komponenten sammeln:
		Dim strComponents() As String = Split(CType(m_Jumbo.CurrentRow.Cells(2).Value, String), "|")		
				
		' Die Komponenten selektieren:
		Dim sqlStatement as String = _
				"SELECT ArtikelBasis.Nr, ArtikelBasis.Preis, ArtikelBasis.Bezeichnung, Lieferanten.Kürzel " & _
				"FROM ArtikelBasis INNER JOIN Lieferanten ON ArtikelBasis.Lieferant = Lieferanten.ID " & _
				"WHERE <Condition> " & _
				"ORDER BY ArtikelBasis.Nr;"
		
		' Die Bedingungen zusammenstellen:
		Dim condition as String =""
		dim components as String
		For Each components In strComponents
			Dim details() As String = Split(components, ";")
			If details.GetUpperBound(0) > 0 Then
				condition = String.Format("{0}{1}ArtikelBasis.Nr='{2}'", _
						condition, _
						IIf(Len(condition)>0, " OR ", ""), _
						Replace(details(1), "'", "''"))
			End If
		Next

		' Nur weitermachen, wenn Bedingungen vorliegen (a jumbo without components costs 0):
		If condition.Length = 0 then
			CalculatePrices()
			Exit sub
		End If
		
		' Die Preise dieser Komponenten ermitteln:
		ShowProgressBar(m_ComponentsProgressBar, strComponents.GetUpperBound(0)+1, 1, 1)
			
		VisualizeProgress(m_ComponentsProgressBar, 0)
				
		' Condition IN SQL-Statement eintragen:
		sqlStatement = Replace(sqlStatement, "<Condition>", condition)
		
		dim result As DataTable
		result = New DataTable
		
		result = m_LeiLa.RunQuery(sqlStatement)
		
		Dim Item As DataGridViewRow
		
		for each component As String in strComponents
			' This sleeps 125 ms per component on the UI thread, so 20 components add 2.5 s.
			VisualizeProgress(m_ComponentsProgressBar, 125)
			' Each component starts without a row, so a failed lookup never repeats the one before.
			Item = Nothing
			
			' Die Teildaten auseinandernehmen
			Dim details() As String = Split(component, ";")
			' Array enthält mindestens 2 Elemente
			If details.GetUpperBound(0) > 0 Then				
				' Suchen (lediglich) nach der Anzahl der Einträge
				Dim row() As DataRow = result.Select("Nr='" & Replace(details(1), "'", "''") & "'")						
				Dim ekStart As Double = 0
				Dim ek2 As Double = 0
				Dim faktor As Double = 1.3
				Dim vkPos As Double = 0
				' Quantities are stored in thousandths, e.g. "1;<Nr>;2500" gives 2.5. SaveJumbo
				' writes the inverse, and both must use the same scale.
				Dim menge As Double = CType(details(2), Double) / 1000
				Dim bez as String = ""
				Dim GH as String = ""
				
				' Falls es keine bzw. keine eindeutige Angabe (mehr) gibt --> LeiLa-Lookup
				If row.Length = 0 then
					Item = GetArticleDetails(details(1))
				End If				
				
				' Den höchsten Einkaufspreis ermitteln (wegen möglicher Lieferanten-Duplikate)
				
				dim current as Double = 0
				dim tempRow as DataGridViewRow
								
				' Several rows per number can come from the supplier join. The row with the
				' highest net EK wins, the first one also at EK 0. If there are no rows, ek2
				' stays 0, and the position VK becomes 0.
				For each HighEK As DataRow in row
					faktor = 1.3
					tempRow = GetArticleDetails(CType(HighEK.ItemArray(0), String))
					current = Double.Parse(Ctype(tempRow.Cells(2).Value, String), System.Globalization.NumberStyles.Currency)
					if IsNothing(Item) OrElse ek2 < current then
						Item = tempRow
						ek2 = current
					End If
				Next
				
				' Den Multi errechnen	
				faktor= GetMulti(ek2.ToString())
				
				' Berechnen:
				vkPos = ek2 * faktor * menge

				' Jumbo-Datensatz aktualisieren
				Item.Cells(1).Value = CType(menge, String)
				Item.Cells(4).Value = FormatCurrency(vkPos)
				
				' Daten einer Row zu Row kopieren				
				m_Components.Rows.Add(Item.Clone)
				' Rows.Add inserts before the new-row placeholder, so the row just added is at
				' Count - 2.
				CopyComponent(Item, m_Components.Rows(m_Components.Rows.Count - 2))
				
			End If
		Next
		
		CalculatePrices()
		
		m_ComponentsProgressBar.Visible = False
		
	End Sub
	
	Public Sub CalculatePrices()
		' Summe der Preise berechnen
		dim EK_all as Double = 0
		dim VK_all as Double = 0
		Dim EK as Double
		Dim EK_Artikel as Double
		Dim Menge as Double
		Dim VK as Double
		
		for each row as DataGridViewRow in m_Components.Rows
			' Mit Parse muss der 'Betrag' formatiert werden (wegen € und Tausendertrennzeichen)
			If Not row.IsNewRow Then
				' Cell 1 is the quantity column and cell 3 the factor column, so VK = price ×
				' quantity × factor. For example, 10.00 × 2 × 1.3 = 26.00, and EK_all grows by
				' 20.00.
				EK = Convert.ToDouble(row.Cells(1).Value)
				EK_Artikel = Double.Parse(Ctype(row.Cells(2).Value, String), System.Globalization.NumberStyles.Currency)
				Menge = Convert.ToDouble(row.Cells(3).Value)
				VK = EK_Artikel * EK * Menge
				row.Cells(4).Value = FormatCurrency(VK)
				EK_all = EK_all + (EK_Artikel * EK)
				VK_all = VK_all + VK
			End if
		Next
		
		If Not m_Jumbo.CurrentRow.IsNewRow Then
			m_Jumbo.CurrentRow.Cells(3).Value = FormatCurrency(EK_all)
			m_Jumbo.CurrentRow.Cells(4).Value = FormatCurrency(VK_all)
		End if
		
		m_EK.Text = FormatCurrency(EK_all)
		m_VK.Text = FormatCurrency(VK_all)
		
	End Sub
	
	''' <summary>
	''' Die Daten des Jumbos sichern
	''' </summary>
	''' <param name="p_RowNdx"></param>
	Public sub SaveJumbo(p_RowNdx As Integer)
		if p_RowNdx < 0 then Exit Sub
		If m_Jumbo.Rows(p_RowNdx).IsNewRow Then Exit Sub
		
		' Die Daten des Jumbos sichern
		' Die Auflistungen der Komponenten zusammenstellen:
		dim Component As String = ""
		
		' Alle Comments des aktuellen Jumbos sammeln:			
		for each Row as DataGridViewRow in m_Components.Rows
			If Not Row.IsNewRow Then
				Dim Menge As Double = Convert.ToDouble(Row.Cells(1).Value) * 1000
				' Each component is written as "1;<Nr>;<quantity × 1000>" and joined with "|".
				' This is the format that LoadComponents splits, and that FileOpen rebuilds from
				' fields 7 to 9. Convert.ToInt64 rounds, so 2.5004 is stored as 2500.
				Component = String.Format(
					"{0}{1}1;{2};{3}", 
					Component, 
					IIf(Component.Length>0, "|", ""),
					Row.Cells(0).Value, 
					Convert.ToInt64(Menge))
			End If
		Next
				
		m_Jumbo.Rows(p_RowNdx).Cells(2).Value = Component
	End Sub	
	
	Public Sub PreiseBerechnenToolStripMenuItemClick(sender As Object, e As EventArgs)
		ShowProgressBar(m_JumbosProgressBar, m_Jumbo.Rows.Count, 1, 1)
		For each Row as DataGridViewRow in m_Jumbo.Rows
			VisualizeProgress(m_JumbosProgressBar, 0)
			If Not Row.IsNewRow Then
				' Moving the current cell makes LoadComponents work on this row.
				m_Jumbo.CurrentCell = m_Jumbo.Rows(Row.Index).Cells(0)
				LoadComponents(Nothing, Nothing)
			End If
		Next
		m_JumbosProgressBar.Visible = False
	End Sub
	
	''' <summary>
	''' Die Preise wurden aktualisiert...
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	Public Sub ComponentsRowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs)
		' The first removal after the user appends a component is ignored and resets the flag, so
		' it does not trigger a save.
		If m_IsAppendingComponent Then
			m_IsAppendingComponent = False
			Exit Sub
		End if
		
		' Without even the entry row the list was cleared (Rows.Clear), and there is nothing to
		' save; removing the last component leaves the entry row and saves the empty list.
		If m_Components.Rows.Count = 0 Then Exit Sub
		
		' Gibt es eine Row?
		If IsNothing(m_Jumbo.CurrentRow) Then Exit Sub
		If m_Jumbo.CurrentRow.IsNewRow then Exit Sub
		
		' Im aktuellen Jumbo-Record bleiben
		If m_LastRowEdited = m_Jumbo.CurrentRow.Index Then
			SaveJumbo(m_Jumbo.CurrentRow.Index)
		End If
		
		CalculatePrices()
	End Sub
	
	Public Sub ComponentsUserAddedRow(sender As Object, e As DataGridViewRowEventArgs)
		' A row the user adds has a changed cell; Mono raises this event also when the current cell
		' only moves onto the entry row, as it does while the last component is removed.
		m_IsAppendingComponent = m_Components.IsCurrentCellDirty
	End Sub
	
	Public Sub ComponentsRowValidated(sender As Object, e As DataGridViewCellEventArgs)
		m_IsAppendingComponent = False
	End Sub

	Public Sub ShowProgressBar(p_ProgressBar as ProgressBar, p_Maximum as Integer, p_Value as Integer, Optional p_Step As Integer = 1)
		p_ProgressBar.Visible = true
		p_ProgressBar.Maximum = p_Maximum
		p_ProgressBar.Minimum = 0
		p_ProgressBar.Value = 1	' <-- seems to be a bug...
		p_ProgressBar.Step = p_Step
	End Sub
	
	Public Sub HideProgressBar(p_ProgressBar as ProgressBar)
		p_ProgressBar.Visible = False
	End Sub
	
	Public Sub VisualizeProgress(p_ProgressBar as ProgressBar, Optional p_Delay As Integer = 0)
		System.Threading.Thread.Sleep(p_Delay)
		p_ProgressBar.PerformStep
	End Sub
	
	''' <summary>
	''' Die Preise bleiben stets fix - da bisher keine Änderung erwartet wird...
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	Public Sub JumboUserAddedRow(sender As Object, e As DataGridViewRowEventArgs)
		' While a new jumbo is being entered, the component grid stays disabled until the row is
		' validated.
		m_IsAppendingJumbo = True
		m_Components.Enabled = False
	End Sub
	
	Public Sub JumboRowValidated(sender As Object, e As DataGridViewCellEventArgs)
		m_IsAppendingJumbo = False		
		m_Components.Enabled = True
	End Sub
	
	''' <summary>
	''' Vor dem endgültigen Löschen eines Jumbos: Nachfrage, ob wirklich alles gelöscht werden soll...
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	Public Sub JumboUserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs)
		If MsgBox("Sollen der gewählte Jumbo wirklich gelöscht werden?", MsgBoxStyle.YesNo or MsgBoxStyle.Question) = MsgBoxResult.No then
			e.Cancel = True
		End If
	End Sub
	
	''' <summary>
	''' Removed rows above the loaded jumbo move it up; once it is removed itself, its components
	''' are saved into no other jumbo.
	''' </summary>
	Public Sub JumboRowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs)
		If e.RowIndex + e.RowCount <= m_LastRowEdited Then
			m_LastRowEdited -= e.RowCount
		ElseIf e.RowIndex <= m_LastRowEdited Then
			m_LastRowEdited = -1
		End If
	End Sub
	
	''' <summary>
	''' Sichern und die Componenten initial löschen
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	Public Sub JumboCellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs)
		' Comments löschen
		If m_IsAppendingJumbo then m_Components.Rows.Clear()
	End Sub
	
	''' <summary>
	''' Speichern der Daten, wenn Jumbo verlassen wird (weil ja beim Löschen von Einträgen störend)
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	Public Sub JumboLeave(sender As Object, e As EventArgs)
		' Components can be edited only while a real jumbo row is current.
		If m_Jumbo.CurrentRow.IsNewRow Then	
			m_Components.Enabled = False
			m_Components.Rows.Clear()
		Else
			m_Components.Enabled = True
		End If
	End Sub
	
	Public Sub FileOpenToolStripMenuItemClick(sender As Object, e As EventArgs)
		Dim filename as String
		filename = Common.DialogFileOpen("","datanorm.600","600","Jumbo-Dateien|*.???|Alle Dateien (*.*)|*.*")
		if filename.Length > 0 Then
			m_Filename = filename
			m_LastRowEdited = -1
			m_Components.Rows.Clear()
			
			' Datanorm-Datei lesen und die Daten in die Liste übertragen...
			using datanormfile As New IO.StreamReader(m_Filename)
				Dim strCurrentLine As String
				Dim strLastLine As String = ""
				Dim strArtikelNr As String = ""
				Dim strArtikelBez As String = ""
				Dim strComponent As String = ""
				Dim numRows As Integer = 0
	
				' Erste Zeile lesen
				strCurrentLine = datanormfile.ReadLine()
				' While this flag is set, the SelectionChanged events raised by Clear and Add do
				' not load components into a half-filled grid.
				m_IsLoadingFile = True
				m_Jumbo.Rows.Clear()
				Do Until strCurrentLine Is Nothing
					Dim details() As String = Split(strCurrentLine, ";")
					' Relevant ist nur der Inhalt von Typ 'J'
					' Größere Sätze werden mit Untertypen gebaut
					Select Case details(0).ToUpper
					Case "J"
						Dim row As String()
						' Als ersten Wert die Artikelnummer einfügen:
						If strLastLine = details(2)
							' Consecutive lines with the same jumbo number are appended to the
							' previous row. That row is at Count - 2 because the new-row
							' placeholder stays last. The same number appearing again after
							' another jumbo starts a new row.
							Dim currentValue = m_Jumbo.Rows(m_Jumbo.Rows.Count - 2).Cells(2)
							currentValue.Value = currentValue.Value & "|" & String.Format("{0};{1};{2}", details(7), details(8), details(9))
						Else 
							strArtikelNr = details(2)
							strArtikelBez = Common.UmlauteNormalisieren(details(6))
							If details.GetUpperBound(0) > 7 Then
								strComponent = String.Format("{0};{1};{2}", details(7), details(8), details(9))
							Else
								strComponent = ""
							End If
							strLastLine = details(2)
							row = New String() {strArtikelNr, strArtikelBez, strComponent}
							' Row hinzufügen
							m_Jumbo.Rows.Add(row)
						End If	'strLastLine
						
						
					End Select	' details(0)
					
					' Nächste Zeile lesen
					strCurrentLine = datanormfile.ReadLine()
				Loop
				
				datanormfile.Close()
				m_IsLoadingFile = false
				' A loaded file holds no jumbo that is being entered (Mono reports the empty grid's
				' new-entry row as added and never validates it).
				m_IsAppendingJumbo = False
				
			End Using	' datanormfile
			
			Me.Text = String.format("MITETOR-Jumbos/Sets - {0}",m_Filename)
			
			' Hier noch die Components (Sub-Jumbos) laden:
			' Die Methode setzt voraus, daß Components-Grid leer ist und der Jumbo an erster Stelle steht
			LoadComponents(Nothing, Nothing)
			
		End if	' filename.Length > 0
		
		ValidateJumboContent()
		
	End Sub
	
	Public Sub NeuToolStripMenuItemClick(sender As Object, e As EventArgs)
		m_Jumbo.Rows.Clear()
		m_Components.Rows.Clear()
		m_Filename = "unbenannt"
		Me.Text = String.format("MITETOR-Jumbos/Sets - {0}", m_Filename)
	End Sub
	
	Public Sub SaveFile()
		Dim Datanorm As New DatanormFile(m_Filename, "")
	
		Datanorm.Create(DatanormFile.DatanormType.Jumbo)
		' Die einzelnen Zeilen schreiben...
		Dim strLine As String
		Dim row As DataGridViewRow
		Dim strComponents() As String
		Dim strComponent As String
		Dim counter As Integer = 0
		for each row in m_Jumbo.Rows
			If Not row.IsNewRow then
				m_Jumbo.CurrentCell = row.Cells(0)
				' Screen refresh erzwingen
				me.Refresh()
				strComponents = Split(CType(m_Jumbo.Rows(row.Index).Cells(2).Value, String), "|")
				For Each strComponent in strComponents
					counter = counter + 1
					' The field layout matches what FileOpen reads: field 2 is the jumbo number,
					' field 6 the description, and fields 7 to 9 the component triple. The counter
					' runs across the whole file and is not reset for each jumbo.
					strLine = String.Format("J;N;{0};{1};L;{0};{2};{3}{4}", row.Cells(0).Value, counter, row.Cells(1).Value, strComponent, vbCrLf)
					Common.LogMessage(String.Format("Jumbo SaveFile: Jumbo {0} => {1}", row.Cells(0).Value, strLine), "")
					Datanorm.AppendLine(strLine)
				Next
			end if
		Next
		
		Me.Text = String.format("MITETOR-Jumbos/Sets - {0}", m_Filename)
		
	End Sub
	
	Public Sub SpeichernToolStripMenuItemClick(sender As Object, e As EventArgs)
		' Without a file on disk, such as the "unbenannt" default, the user is asked for a name
		' instead.
		If Common.FileExists(m_Filename, DateTime.MinValue) Then
			Kill(m_Filename)
			SaveFile()
		Else
			SpeichernUnterToolStripMenuItemClick(sender, e)
		End if
	End Sub
	
	Public Sub SpeichernUnterToolStripMenuItemClick(sender As Object, e As EventArgs)
		dim filename As String
		filename = Common.DialogFileSaveAs("","datanorm.600","600","Jumbo-Dateien|*.???|Alle Dateien (*.*)|*.*",True)
		if filename.Length = 0 then Exit Sub
		m_Filename = filename
		If Common.FileExists(m_Filename, DateTime.MinValue) then Kill(m_Filename)
		SaveFile()		
	End Sub
	
	Public Sub DatanormErzeugenToolStripMenuItemClick(sender As Object, e As EventArgs)
		' Hier nur den Dateinamen erfragen und die Funktion zweigen...
		Dim strDatanorm As String = "DATANORM.001"
		Dim strDatpreis As String = "DATPREIS.001"
		dim Input As New MITETORInputBox("Für die Bereitstellung der DATANORM-Daten müssen die folgenden Dateinamen angegeben werden...", "DATANORM-Preisliste erzeugen", "Datanorm-Artikeldatensätze:", strDatanorm, "Preisdaten (Netto-Preise", strDatpreis, False)
		If Input.ShowDialog() = DialogResult.Cancel Then Exit Sub
	
		strDatanorm = Input.GetValue(1, True)
		strDatpreis = Input.GetValue(2, True)
	
		Dim destPath as String = Common.GetDirectory("")
		If destPath.Length = 0 Then Exit Sub
	
		' Die Funktion zur Bereitstellung aufrufen	
		strDatanorm = Common.NormalizeFilename(destPath & "\" & strDatanorm, "")
		strDatpreis = Common.NormalizeFilename(destPath & "\" & strDatpreis, "")
		CreateDatanormFiles(strDatanorm, strDatpreis)
		
	End Sub
	
	Public Sub CreateDatanormFiles(p_Datanorm As String, p_Datpreis As String)
		
		' Components are reloaded for every jumbo first, so cells 3 and 4 hold current EK and VK
		' before export.
		PreiseBerechnenToolStripMenuItemClick(Nothing, Nothing)

		dim strFilenameOrg As String
		Dim Datanorm As New DatanormFile(p_Datanorm, "")
		dim strFilenameNew As String
		Dim Datpreis As New DatanormFile(p_Datpreis, "")
		Datanorm.Create(DatanormFile.DatanormType.Stammdaten)
		Datpreis.Create(DatanormFile.DatanormType.Datpreis)
		
		' fortlaufender Zähler und Zwischenspeicher für die Items oberhalb 80 Zeichen
		Static itCounter As Integer = 0
		Dim strItem As String
		Dim itFinish As String
		
		' Die einzelnen Zeilen schreiben...
		Dim strLine As String
		Dim row As DataGridViewRow
		Dim strDescriptionArtikel As String
		Dim strDescriptionJumbo As String
		Dim longTextLine As String
		Dim strDatpreisLine As String
		Dim ekJumbo As Double
		Dim vkJumbo As Double
		Dim blanz As String
		Dim pnr As String
		
		for each row in m_Jumbo.Rows
			' Because itCounter is Static it keeps its value between calls, so it is reset at the
			' first row to give each export keys from T1 upwards.
			if row.Index = 0 then
				itCounter = 1
			else
				itCounter = itCounter + 1
			End If
			If Not row.IsNewRow then
				strDescriptionJumbo = Common.UmlauteNormalisieren(row.Cells(1).Value.ToString())
				strItem = "T" & itCounter.ToString()
				longTextLine = Datanorm.BuildLongText(strItem, strDescriptionJumbo)
				'Mit Parse muss der 'Betrag' formatiert werden (wegen € und Tausendertrennzeichen)
				ekJumbo = Double.Parse(Ctype(row.Cells(3).Value, String), System.Globalization.NumberStyles.Currency) * 100
				vkJumbo = Double.Parse(Ctype(row.Cells(4).Value, String), System.Globalization.NumberStyles.Currency) * 100

				' Prüfen, ob der Datanorm-Text länger als 80 Zeichen ist
				If strDescriptionJumbo.Length > 80
					strLine = String.Format(
						"A;N;{0};40;{1};1;;;{2};;;;;;{3};{4}",
						row.Cells(0).Value,
						Datanorm.BuildShortText(strDescriptionJumbo),
						Convert.ToInt64(vkJumbo).ToString(),
						strItem,
						vbCrLf)
					Datanorm.AppendLine(longTextLine)
				else
					strLine = String.Format(
						"A;N;{0};40;{1};1;;;{2};;;;;;;{3}",
						row.Cells(0).Value,
						Datanorm.BuildShortText(strDescriptionJumbo),
						Convert.ToInt64(vkJumbo).ToString(),
						vbCrLf)
				End If
				
				strDatpreisLine = String.Format(
					"P;A;{0};2;{1};;;;;;;{2}",
					row.Cells(0).Value,
					Convert.ToInt64(ekJumbo).ToString(),
					vbCrLf)
				
				'Neue Zeile(n) in Datanorm-File schreiben 
				Datanorm.AppendLine(strLine)		
				Datpreis.AppendLine(strDatpreisLine)		
			End If	'row.IsNewRow
		Next
		
		' Datei sichern und neu anlegen
		strFilenameOrg = Path.GetExtension(Datanorm.GetFilename())
		strFilenameOrg = Mid(strFilenameOrg, 2)		
		dim cnt As Integer = Convert.ToInt64(strFilenameOrg) + 1
		' Only the extension is counted up: a "001" elsewhere in the path stays as it is.
		strFilenameNew = Path.ChangeExtension(Datanorm.GetFilename(), cnt.ToString("D3"))

        FileCopy(Datanorm.GetFilename(), strFilenameNew)

		' Durch die Originaldatei laufen und immer von A;A; + T;A;...
		' nach A;N; + T;N;... übergehen
		Using datanormfileSrc As New StreamReader(Datanorm.GetFilename())
			Using datanormfileDst As New StreamWriter(strFilenameNew)
				Dim strFileLineNew As String
				Dim strFileLineOrg As String
				Do Until datanormfileSrc.EndOfStream
					strFileLineOrg = datanormfileSrc.ReadLine()
					strFileLineNew = Replace(strFileLineOrg, "A;N;", "A;A;")
					strFileLineNew = Replace(strFileLineNew, "T;N;", "T;A;")
					datanormfileDst.WriteLine(strFileLineNew)
				Loop
			End Using
		End Using
		
	End Sub
	
	Public Sub CopyComponent(p_Src As DataGridViewRow, p_Dst As DataGridViewRow)
		For i as Integer = 0 To p_Src.Cells.Count - 1
			If i <> 1 Then
				p_Dst.Cells(i).Value = p_Src.Cells(i).Value
			End If
		Next
		' The quantity is set last because setting cell 1 raises ComponentsCellValueChanged, which
		' saves the jumbo and recalculates prices. The price and factor cells must already be in
		' place when that happens.
		p_Dst.Cells(1).Value = p_Src.Cells(1).Value
	End Sub
	
	Public Function GetArticleDetails(p_ArtikelNo As String) As DataGridViewRow
		' Without a new-entry row, so the cloned columns (sized to their cells) meet only full rows.
		Dim l_Grid As New DataGridView With {.AllowUserToAddRows = False}
		
		' Die Komponenten selektieren:
		Dim sqlStatement as String = _
				"SELECT ArtikelBasis.Bezeichnung, Lieferanten.Kürzel " & _
				"FROM ArtikelBasis INNER JOIN Lieferanten ON ArtikelBasis.Lieferant = Lieferanten.ID " & _
				"WHERE <Condition> " & _
				"ORDER BY ArtikelBasis.Nr;"

		' Faktor
		Dim Faktor As Double = 1, EK As Double = 1, EK_Gesamt As Double = 0, VK_Gesamt As Double = 1

		Dim Lookup as String()
		
		' Die Bedingungen zusammenstellen:
		sqlStatement = sqlStatement.Replace("<Condition>", String.Format("ArtikelBasis.Nr='{0}'", Replace(p_ArtikelNo, "'", "''")))
		
		Dim QueryResult As DataTable = New DataTable()
		
		Dim ArtBez as String = "*** Artikel in LeiLa nicht gefunden! ***"
		Dim Lieferant as String = "???"
		QueryResult = m_LeiLa.RunQuery(sqlStatement)
		' One hit per supplier of the number: the highest net EK wins. Without a hit the row keeps
		' EK 1, factor 1 and the "not found" description, which gives VK 1.00.
		For Each l_Hit As DataRow In QueryResult.Rows
			Dim l_EK As Double = m_LeiLa.GetNettoEK(l_Hit.ItemArray(1).ToString(), p_ArtikelNo)
			If l_Hit Is QueryResult.Rows(0) OrElse l_EK > EK Then
				EK = l_EK
				Faktor = GetMulti(EK.ToString())
				ArtBez = l_Hit.ItemArray(0).ToString()
				Lieferant = l_Hit.ItemArray(1).ToString()
			End If
		Next
		VK_Gesamt = Faktor * EK
		
		Lookup = New String() {p_ArtikelNo, EK_Gesamt, FormatCurrency(EK), Faktor.ToString(), _
		                       FormatCurrency(VK_Gesamt), ArtBez, Lieferant}
		
		' The columns are cloned from the component grid so that cell indices match when
		' CopyComponent copies by index. Cell 1 (quantity) starts at 0.
		l_Grid.Columns.AddRange(dispNr.Clone, dispAmount.Clone, dispEK.Clone, dispFaktor.Clone, dispVK.Clone, dispText.Clone, dispGH.Clone)
		l_Grid.Rows.Add(Lookup)
		Return l_Grid.Rows(0)
	End Function
	
	Public Sub ComponentsCellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
		If e.RowIndex < 0 Then Exit Sub
		
		
		
		' Cell-update
		Select Case e.ColumnIndex
			
			
			Case 0	'Position
				Dim lookUpRow As DataGridViewRow = GetArticleDetails(CType(m_Components.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, String))
				CopyComponent(lookUpRow, m_Components.Rows(e.RowIndex))
			
			Case 1	'Menge
				If m_Jumbo.CurrentRow.IsNewRow Then Exit Sub
				SaveJumbo(m_Jumbo.CurrentRow.Index)
				CalculatePrices()
				
		End Select
		
	End Sub
	
	Public Sub ComponentsCellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs)
		Dim strMessage As String
		Select Case e.ColumnIndex
			Case 0	'Nummer
				m_LastRowEdited = m_Jumbo.CurrentRow.Index
	
			' Columns 1 and 3 become editable only once the cell has a value, which the article
			' lookup from column 0 provides. Every column other than 0, 1 and 3 is blocked.
			Case 1, 3	'EK/Menge (numerische Zellen)
				Dim vc As String = CType(m_Components.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, String)
	
				If IsNothing(vc) Then
					strMessage = String.Format("Sie können diesen Datensatz noch nicht ändern.{0}{0}Bitte zuerst eine Artikel-Nr eingeben", vbCrLf)
					MsgBox(strMessage, MsgBoxStyle.Critical)
					e.Cancel = True
				End If
	
			Case Else	'--> Hinweis, daß diese Daten hier nicht geändert werden können
				strMessage = String.Format("Diese Daten können nicht geändert werden!", vbCrLf)
				MsgBox(strMessage, MsgBoxStyle.Information)
				e.Cancel = True
		
		End Select
	End Sub
	
	Public Sub NeuNummerierenToolStripMenuItemClick(sender As Object, e As EventArgs)
		Dim msg As String="Bitte einen Startwert vorgeben (z.B. 1000)..."
		dim inputDialog As New MITETORInputBox(msg, "Jumbos nummerieren...", "Startwert", "10000", "Schrittweite", "10", False)
		' Fragen
		If inputDialog.ShowDialog() = DialogResult.Cancel Then Exit Sub
		Dim startValue As Integer
		Dim incrWert As Integer
		Dim strStartwert As String
		Dim strSchritte As String

		Try
			strStartwert= inputDialog.GetValue(1, True)
			strSchritte = inputDialog.GetValue(2, True)
			' msg is set before each conversion so the catch reports the value that failed. Values
			' outside the Integer range also end up there.
			msg = String.Format("Der Startwert '{0}'ist ungültig!", strStartwert)
			startValue = Convert.ToInt64(strStartwert)
			msg = String.Format("Die Schrittweite '{0}'ist ungültig!", strSchritte)
			incrWert = Convert.ToInt64(strSchritte)
			
		Catch Ex As Exception
			MsgBox(msg, MsgBoxStyle.Critical, "Fehlerhafte Eingabe...")
			Exit Sub
		
		End Try
		
		' Suchen und behandeln
		For Each row as DataGridViewRow in m_Jumbo.Rows
			If Not row.IsNewRow Then
				' With start 10000 and step 10, the numbers are 10000, 10010, 10020 and so on.
				row.Cells(0).Value = startValue.ToString()
			End If
		
			' Wert hochzählen
			startValue = startValue + incrWert
		
		Next

	End Sub	

	Public Function ValidateJumboContent() as Boolean
		Dim vc As Boolean = True
		Dim counter As Integer = 0
		Dim title as String
		Dim message As String
		Dim description As String
		Dim txtWait As String
		Dim result As Integer
		Dim prefColor As System.Drawing.Color

		For Each Row As DataGridViewRow In m_Jumbo.Rows
			For Each cell As DataGridViewCell in Row.Cells
				If Not IsNothing(cell.Value) Then
					Select Case cell.ColumnIndex
	
						Case 0	'Nummer
							' Nummer validieren
						Case 1	'Bezeichnung
							' Validierungen für die Bezeichnung
							If cell.Value.ToString().Length > 79 Then
								cell.Style.ForeColor = System.Drawing.Color.Red
								cell.ToolTipText = String.Format("Beschreibung zu lang! {0}Es sind Max. 80 Zeichen erlaubt.{0}Der Text wird bei der DATANORM-Ausgabe gekürzt", vbCrLf)
								vc = False
							Else
								cell.Style.ForeColor = prefColor
								cell.ToolTipText = Nothing
							End If
									
						Case Else	
								
					End Select
				End If
			Next
			
		Next
		
		Return vc
	End Function
	
	Public Sub SuchenToolStripMenuItemClick(sender As Object, e As EventArgs)
		Dim msg As String = "Artikel-Nr:"
		Dim Suchen As String = InputBox(msg, "Artikel suchen...", "")
		If Suchen.Length = 0 Then Exit Sub
		
		For Each row as DataGridViewRow in m_Jumbo.Rows
			If row.Cells(0).Value = Suchen Then
				' Selecting the row loads its components through SelectionChanged.
				m_Jumbo.CurrentCell = row.Cells(0)
				Exit Sub
			End If
		Next
		
		MsgBox(String.Format("Artikel '{0}' nicht gefunden!", Suchen), MsgBoxStyle.Exclamation)
		
	End Sub

End Class
End Namespace
