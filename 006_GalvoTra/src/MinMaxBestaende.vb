' Imports minimum and maximum stock levels for articles of one supplier from a semicolon-separated
' CSV file into the ArtikelBasis table, and can reset those levels to zero. The constructor opens
' the LeiLa connection that every handler shares. The load handler fills the supplier and
' storage-location combo boxes, and their selected values are then put into every UPDATE and
' DELETE statement. The file chosen through the select button is kept in the filename text box,
' and the import reads it from there. For a specific location, the import also deletes the
' article's stock rows in every other location.
Namespace GalvoTra
Public Partial Class MinMaxBestaende
	Private m_Options As Options
	Private m_LeiLa As MitetorLeiLa.LeiLa
	
	Public Sub New()
		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()
		
		' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
		m_Options = New Options
		' RunSQL's return value is ignored here, so the ALTER TABLE failing because the column
		' already exists does not stop the form from opening.
		m_LeiLa = New MitetorLeiLa.LeiLa("", False)
		' Feld Maximalbestand wie in der Bestandskontrolle anlegen, falls noch nicht vorhanden
		m_LeiLa.RunSQL("ALTER TABLE ArtikelBasis ADD COLUMN MaximalBestand SHORT")
		
	End Sub
	
	Sub MinMaxBestaendeLoad(sender As Object, e As EventArgs)
		'* ComboBox für Lieferanten aufbauen.....
		cb_Lieferanten.DataSource = m_LeiLa.RunQuery("SELECT ID, Name FROM Lieferanten;")
		cb_Lieferanten.DisplayMember = "Name"
		cb_Lieferanten.ValueMember = "ID"
		If cb_Lieferanten.Items.Count > 0
			cb_Lieferanten.SelectedItem = cb_Lieferanten.Items(0)
		Else
			MsgBox("Übernahme nicht möglich,da keine Lieferanten angelegt wurden.", _
			       MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Fehler...")
				Me.Close
		End If
		
		'* auch ComboBox für Lagerorte aufbauen:
		cb_Lagerorte.DataSource = m_LeiLa.RunQuery("Select * from Lagerorte UNION Select -1, '<ALLE>' from Lagerorte;")
		cb_Lagerorte.DisplayMember = "Lagerort"
		cb_Lagerorte.ValueMember = "LONr"
		If cb_Lagerorte.Items.Count > 0
			cb_Lagerorte.SelectedItem = cb_Lagerorte.Items(0)
		Else
			MsgBox("Übernahme nicht möglich,da keine Lagerort(e) angelegt wurden.", _
			       MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Fehler...")
				Me.Close
		End If
		
	End Sub
	
	Sub Btn_SelectFileClick(sender As Object, e As EventArgs)
		m_ImportFilename.Text = ""
		Dim l_Dialog As New OpenFileDialog
			
		With l_Dialog
			.Filter = "CSV-Dateien|*.csv"
			.CheckFileExists = True
			.AddExtension = True
			.DefaultExt = ".csv"
			.FileName = "*.csv"
			.Title = "Datei mit Min-/Max-Bestandsangaben..."
		End With
			
		If l_Dialog.ShowDialog() = DialogResult.Cancel Then Exit Sub
			
		' The text box stays empty unless the chosen file ends in .csv in any letter case, and the
		' import handler does nothing while it is empty.
		If IO.Path.GetExtension(l_Dialog.FileName).ToUpper.Equals(".CSV") Then
			m_ImportFilename.Text = l_Dialog.FileName
		End If 
		
	End Sub
	
	Sub Btn_ImportClick(sender As Object, e As EventArgs)
		Dim l_Content As String
		Dim l_Text As String
		Dim l_ErrorLines As String = ""
		Dim l_ChangeCounter As integer = 0
		Dim l_Strings() As String
		Dim l_Delimiters() As Char
		Dim l_Elements() As String
		Dim l_StatusForm As StatusForm
		Dim l_SQL_String As String = "UPDATE ArtikelBasis SET Mindestbestand = {0}, Maximalbestand = {1} WHERE Nr='{2}' AND Lieferant={3};"
		
		If m_ImportFilename.Text.Length = 0 Then
			Exit Sub
		End If
		
		Using l_Fileread As IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(m_ImportFilename.Text)
			l_Content = l_Fileread.ReadToEnd
		End Using
		
		With l_Content
			' Splitting on CR alone leaves the LF of CR LF line endings at the start of the next
			' line. Only the article number, the first field, is later trimmed of CR and LF.
			l_Strings = .Split(ControlChars.Cr)
			l_Delimiters = New Char() {ControlChars.Cr, ControlChars.Lf}
		End With
		
		' The upper bound is the line count minus one, so the status form is given one step fewer
		' than the loop performs.
		l_StatusForm = New StatusForm(l_Strings.GetUpperBound(0))
		l_StatusForm.Show
		
		For Each l_Text In l_Strings
			l_StatusForm.PerformStep("Min-/Max- Bestände werden übernommen...", 1)
			l_Elements = l_Text.Split(";")
			Dim l_ElementsCount As Integer = 0
			For Each l_Element As String In l_Elements
				l_ElementsCount = l_ElementsCount + 1
			Next
			
			If l_ElementsCount < 3 Then
				Common.LogMessage(String.Format("Min-/Max-Import: Spalten-Anzahl ({0}) in der CSV-Datei stimmt nicht", l_ElementsCount))
				Continue For
			End If
			
			Dim l_ArtikelNr As String = l_Elements(0).Trim(l_Delimiters)
			Dim l_Min As String = l_Elements(1)
			Dim l_Max As String = l_Elements(2)
			
			' Empty fields get defaults: "4711;;" imports Min 1 and Max 1, and "4711;5;" imports
			' Min 5 and Max 5.
			If l_Min.Length = 0 Then l_Min = "1"
			If l_Max.Length = 0 Then l_Max = l_Min
			
			Dim l_Temp As Int64
			Try
				' The sum is discarded. It only checks that both values parse as whole numbers, so
				' non-numeric values never reach the SQL string, and the counter counts parsed
				' lines rather than successful updates.
				l_Temp = Convert.ToInt64(l_Min) + Convert.ToInt64(l_Max)
				l_ChangeCounter = l_ChangeCounter + 1
			Catch l_Error As Exception
				' This appends "- <first field>" plus CRLF to the error list that is shown in the
				' final message box.
				l_ErrorLines = String.Format("{0}- {1}{2}", IIf(l_ErrorLines.Length = 0, "", l_ErrorLines), l_Elements(0), vbCrLf)
				Common.LogMessage(String.Format("Min-/Max-Import Fehler: {0}", l_Error.Message))
				Continue For
			End Try
			
			Try 
				Dim l_SQL As String = String.format(l_SQL_String, l_Min, l_Max, l_ArtikelNr.Replace("'", "''"), cb_Lieferanten.selectedValue.toString)
				Common.LogMessage(String.Format("Function ImportMinMax: Update SQL => {0}", l_SQL))
				
				If m_LeiLa.RunSQL(l_SQL) = False
					Common.LogMessage(String.Format("Function ImportMinMax: Änderung für Min/Max fehlgeschlagen {0}", l_SQL))
				End If 

				' When one real location is selected (LONr > 0), the location becomes exclusive
				' for this article and supplier: stock rows in all other locations are deleted.
				' The '<ALLE>' entry (-1) skips this step.
				If cb_Lagerorte.SelectedValue > 0
					Dim l_SQL_DELETE As String = "Delete * from Bestaende where LONr <> {0} AND ArtikelNr='{1}' AND GHNr={2};"
					Dim l_SQL1 As String = string.format(l_SQL_DELETE, cb_Lagerorte.selectedValue, l_ArtikelNr.Replace("'", "''"), cb_Lieferanten.selectedValue.toString)
				
					If m_LeiLa.RunSQL(l_SQL1) = false
						Common.LogMessage(string.Format("Function ImportMinMax: Löschen fehlgeschlagen {0}", l_SQL1))
					End If
				End If
			Catch l_Error As Exception
				Common.LogMessage(String.Format("Min-/Max-Import Fehler: {0}", l_Error.Message))
				If Debugger.IsAttached Then Debugger.Break
			End Try
			
			
		Next
		
		l_StatusForm.Close
		
		Dim l_TextEnde As String = String.Format("{1} Änderungen wurden durchgeführt.{0}{0}Folgende Artikel waren fehlerhaft:{0}{2}{0}{0}Bitte prüfen!", 
		                                         vbCrLf, l_ChangeCounter, l_ErrorLines)
		MsgBox(l_TextEnde, MsgBoxStyle.Information, "Verarbeitung beendet...")
	End Sub
	
	Sub Btn_ResetClick(sender As Object, e As EventArgs)
		Dim l_Text As String = String.Format("Sollen wirklich ALLE Min-/Max-Bestände auf '0' gesetzt werden?")
		Dim l_SQL_String As String
		Dim l_SQL As String
		
		If cb_Lagerorte.SelectedValue < 0  'ALLE Lagerorte!
			l_Text = String.Format("Sollen die Min-/Max-Bestände für alle Lagerorte wirklich auf '0' gesetzt werden?")
			' For all locations, only the supplier's articles with a non-zero level are reset.
			l_SQL_String = "UPDATE ArtikelBasis SET Mindestbestand = 0, Maximalbestand = 0 WHERE (Mindestbestand > 0 OR Maximalbestand > 0) AND Lieferant={0};"
			l_SQL = String.Format(l_SQL_String, cb_Lieferanten.SelectedValue.ToString)
		Else 'Bestimmter Lagerort!
			l_Text = String.Format("Sollen die Min-/Max-Bestände im Lagerort '{0}' wirklich auf '0' gesetzt werden?", cb_Lagerorte.Text)
			' For one location, the join limits the reset to articles of this supplier that have a
			' stock row in that location. The levels themselves live in ArtikelBasis, so they are
			' cleared for those articles as a whole, not per location.
			l_SQL_String = "UPDATE Bestaende " &
				" INNER JOIN ArtikelBasis ON (Bestaende.ArtikelNr = ArtikelBasis.Nr)" &
				"   AND (Bestaende.GHNr = ArtikelBasis.Lieferant)" &
				"   SET ArtikelBasis.Mindestbestand = 0, ArtikelBasis.MaximalBestand = 0 " &
				" WHERE (((Bestaende.GHNr)={0}) AND ((Bestaende.LONr)={1}));"
			l_SQL = String.Format(l_SQL_String, cb_Lieferanten.selectedValue, cb_Lagerorte.selectedValue)
		End If
		
		' Nothing runs unless the user answers Yes.
		If MsgBox(l_Text, vbCritical + vbYesNo) <> MsgBoxResult.Yes Then Exit Sub
		
		Me.Cursor = Cursors.WaitCursor
		Me.UseWaitCursor = True
		
		If m_LeiLa.RunSQL(l_SQL) = false
			Common.LogMessage(String.Format("Function Reset-MinMax: Abfrage fehlgeschlagen {0}", l_SQL))
		End If 
		
		Me.UseWaitCursor = False
		Me.Cursor = Cursors.Default
		
	End Sub
	
	Sub Btn_CloseClick(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	
End Class
End Namespace
