' Exports ListView and DataGridView contents to an Excel workbook through late-bound COM
' automation, then saves it under the given path and opens it. The constructor starts Excel and
' adds one workbook whose cells every export fills. If any setup step fails, a flag is cleared:
' the three ListView exports then offer a CSV file instead, and the grid export stops. Each export
' writes headers into row 1 and data from row 2, shows a progress form, autofits columns and calls
' Save. Save closes the workbook and quits Excel, so one instance serves one export.
Imports GalvoTra.Common
Namespace GalvoTra
Friend Class ExcelFile

	''' <summary>
	''' Set only when the whole constructor setup succeeds; each export checks it before touching
	''' Excel.
	''' </summary>
	Private m_IsExcelInstalled As Boolean
	''' <summary>
	''' These fields are typed Object, so every member call on them is bound at run time.
	''' </summary>
	Private m_ExcelApp As Object
	Private m_wBook As Object
	Private m_wBooks As Object
	Private m_wSheet As Object
	Private m_wSheets As Object

	Private m_Filename As String

	''' <summary>
	''' Created at the start of the constructor and of each Excel export, and disposed and set to
	''' Nothing at their end.
	''' </summary>
	Private m_DlgStatus As StatusForm

	''' <summary>
	''' The CSV file beside the workbook when no Excel is found: its name upper-cased with ".CSV" for
	''' ".XLSX", in the workbook's folder as it is spelled (file systems may tell case apart).
	''' </summary>
	Private Function CsvFilename() As String
		Dim l_Workbook As String = m_Filename.Replace("\"c, System.IO.Path.DirectorySeparatorChar)
		Return System.IO.Path.Combine(System.IO.Path.GetDirectoryName(l_Workbook), Replace(System.IO.Path.GetFileName(l_Workbook).ToUpper, ".XLSX", ".CSV"))
	End Function

	''' <summary>
	''' Any exception from starting Excel or adding the workbook is caught and only leaves the flag
	''' False; the progress form is disposed in both cases.
	''' </summary>
	Sub New(ByVal p_Filename As String)

		m_Filename = p_Filename

		m_DlgStatus = New StatusForm(3)
		m_DlgStatus.Show()

		Try
			m_DlgStatus.PerformStep("Excel wird initialisiert", 1)

			m_ExcelApp = CreateObject("Excel.Application")
			m_DlgStatus.PerformStep("Excel wird initialisiert", 2)

			m_wBooks = m_ExcelApp.Workbooks
			m_wBook = m_wBooks.Add()
			m_wSheets = m_wBook.Worksheets
			m_wSheet = m_wSheets.Item(1)

			m_DlgStatus.PerformStep("Excel wird initialisiert", 3)

			' Set after the last setup call, so a failure at any earlier step counts as no Excel.
			m_IsExcelInstalled = True

		Catch ex As Exception
			m_IsExcelInstalled = False
		End Try

		m_DlgStatus.Dispose()
		m_DlgStatus = Nothing

	End Sub

	''' <summary>
	''' Subitems 0 to 2 and the even indexes from 4 on are written as text, and the odd indexes from
	''' 3 on as currency prices. In each row, the lowest positive price gets a colored cell.
	''' </summary>
	Sub ExportPreisspiegel(ByVal p_Positionen As ListView)

		If Not m_IsExcelInstalled Then
			Dim l_Anwort As MsgBoxResult = MsgBox("Excel konnte nicht initialisiert werden!" & vbCrLf & vbCrLf & "Soll statt dessen eine CSV-Datei erstellt werden?", MsgBoxStyle.OkCancel + _
																												 MsgBoxStyle.Question, _
																										   "Datenexport...")
			If l_Anwort = MsgBoxResult.Ok Then

				' The file name is upper-cased, and a name without ".XLSX" is used unchanged.
				Dim l_File As New CSVFile(CsvFilename())

				l_File.ExportPreisspiegel(p_Positionen)

			End If


		Else

			m_DlgStatus = New StatusForm(p_Positionen.Items.Count)
			m_DlgStatus.Show()

			m_DlgStatus.PerformStep("Daten an Excel übergeben...", 1)

			For nCs As Integer = 0 To p_Positionen.Columns.Count - 1 Step 1

				' The "@" format makes Excel keep the value as text instead of converting it to a
				' number or date.
				m_ExcelApp.Cells(1, nCs + 1).numberformat = "@"
				m_ExcelApp.Cells(1, nCs + 1) = p_Positionen.Columns(nCs).Text

			Next nCs

			Dim l_Zeile As Integer = 1

			Dim l_Min As Double = 0
			Dim l_MinIDX As Integer = 0
			For Each l_Pos As ListViewItem In p_Positionen.Items

				Dim nCs As Integer
				Dim l_Wert As String

				m_DlgStatus.PerformStep("", 1)
				l_Zeile = l_Zeile + 1
				' Reset for each row, so the lowest price is chosen within that row only.
				l_Min = 0
				l_MinIDX = 0

				For nCs = 0 To l_Pos.SubItems.Count - 1 Step 1

					l_Wert = l_Pos.SubItems(nCs).Text

					' The loop runs 3, 5, 7 and so on as price columns; 4, 6 and so on fall
					' through to text.
					If nCs > 2 And (nCs Mod 2 = 1) Then


						Dim l_Preis As Double = StringToDouble(l_Wert)

						m_ExcelApp.Cells(l_Zeile, nCs + 1).NumberFormat = "_-* #,##0.00 [$€-407]_-;-* #,##0.00 [$€-407]_-;_-* ""-""?? [$€-407]_-;_-@_-"
						m_ExcelApp.Cells(l_Zeile, nCs + 1) = l_Preis

						' The first positive price seeds the minimum, and later lower positive
						' prices replace it. Example: prices 0, 12.5, 9.0 at indexes 3, 5, 7 give
						' 12.5 at index 5, then 9.0 at index 7, so Excel column 8 is colored. A
						' tie keeps the earlier column.
						If l_Min = 0 And l_Preis > 0 Then
							l_Min = l_Preis
							l_MinIDX = nCs
						End If

						If l_Preis > 0 AndAlso l_Preis < l_Min Then
							l_Min = l_Preis
							l_MinIDX = nCs
						End If

					Else

						m_ExcelApp.Cells(l_Zeile, nCs + 1).numberformat = "@"
						m_ExcelApp.Cells(l_Zeile, nCs + 1) = l_Wert

					End If

				Next nCs

				' Index 0 is never a price column, so 0 means the row had no positive price and
				' nothing is colored.
				If l_MinIDX > 0 Then

					m_ExcelApp.Cells(l_Zeile, l_MinIDX + 1).Interior.Color = 52224


				End If

			Next l_Pos

			m_wSheet.Columns.AutoFit()


			' The file is opened only if saving succeeded.
			If Save() Then LaunchFile(m_Filename)


			m_DlgStatus.Dispose()
			m_DlgStatus = Nothing

		End If


	End Sub


	''' <summary>
	''' Only checked items are written to Excel. Subitems 1, 4 and 5 become currency values, and the
	''' rest become text.
	''' </summary>
	Sub ExportPositionen(ByVal p_Positionen As ListView)

		If Not m_IsExcelInstalled Then
			Dim l_Anwort As MsgBoxResult = MsgBox("Excel konnte nicht initialisiert werden!" & vbCrLf & vbCrLf & "Soll statt dessen eine CSV-Datei erstellt werden?", MsgBoxStyle.OkCancel + _
																												 MsgBoxStyle.Question, _
																										   "Datenexport...")
			If l_Anwort = MsgBoxResult.Ok Then

				Dim l_File As New CSVFile(CsvFilename())

				l_File.ExportPreisspiegel(p_Positionen)

			End If


		Else

			m_DlgStatus = New StatusForm(p_Positionen.Items.Count)
			m_DlgStatus.Show()

			m_DlgStatus.PerformStep("Daten an Excel übergeben...", 1)

			For nCs As Integer = 0 To p_Positionen.Columns.Count - 1 Step 1

				m_ExcelApp.Cells(1, nCs + 1).numberformat = "@"
				m_ExcelApp.Cells(1, nCs + 1) = p_Positionen.Columns(nCs).Text

			Next nCs

			Dim l_Zeile As Integer = 1

			For Each l_Pos As ListViewItem In p_Positionen.CheckedItems

				Dim nCs As Integer
				Dim l_Wert As String

				m_DlgStatus.PerformStep("", 1)
				l_Zeile = l_Zeile + 1

				For nCs = 0 To l_Pos.SubItems.Count - 1 Step 1

					l_Wert = l_Pos.SubItems(nCs).Text

					Select Case nCs

						Case 1, 4, 5 'Preise und Rabatt

							Dim l_Preis As Double = StringToDouble(l_Wert)

							m_ExcelApp.Cells(l_Zeile, nCs + 1).NumberFormat = "_-* #,##0.00 [$€-407]_-;-* #,##0.00 [$€-407]_-;_-* ""-""?? [$€-407]_-;_-@_-"
							m_ExcelApp.Cells(l_Zeile, nCs + 1) = l_Preis


						Case Else
							m_ExcelApp.Cells(l_Zeile, nCs + 1).NumberFormat = "@"
							' Removes the "--> " marker wherever it appears in the text.
							m_ExcelApp.Cells(l_Zeile, nCs + 1) = Replace(l_Wert, "--> ", "")

					End Select

				Next nCs

			Next l_Pos

			m_wSheet.Columns.AutoFit()

			If Save() Then LaunchFile(m_Filename)

			m_DlgStatus.Dispose()
			m_DlgStatus = Nothing

		End If



	End Sub

	''' <summary>
	''' Writes all items. Subitem 1 becomes a number with its own format, subitem 3 becomes
	''' currency, and the rest become text with the "--&gt; " marker removed.
	''' </summary>
	Sub ExportBestandsdaten(ByVal p_Positionen As ListView)

		If Not m_IsExcelInstalled Then
			Dim l_Anwort As MsgBoxResult = MsgBox("Excel konnte nicht initialisiert werden!" & vbCrLf & vbCrLf & "Soll statt dessen eine CSV-Datei erstellt werden?", MsgBoxStyle.OkCancel + _
																												 MsgBoxStyle.Question, _
																										   "Datenexport...")
			If l_Anwort = MsgBoxResult.Ok Then

				Dim l_File As New CSVFile(CsvFilename())

				l_File.ExportPreisspiegel(p_Positionen)

			End If


		Else

			m_DlgStatus = New StatusForm(p_Positionen.Items.Count)
			m_DlgStatus.Show()

			m_DlgStatus.PerformStep("Daten an Excel übergeben...", 1)

			For nCs As Integer = 0 To p_Positionen.Columns.Count - 1 Step 1

				m_ExcelApp.Cells(1, nCs + 1).numberformat = "@"
				m_ExcelApp.Cells(1, nCs + 1) = p_Positionen.Columns(nCs).Text

			Next nCs

			Dim l_Zeile As Integer = 1

			For Each l_Pos As ListViewItem In p_Positionen.Items

				Dim nCs As Integer
				Dim l_Wert As String

				m_DlgStatus.PerformStep("", 1)
				l_Zeile = l_Zeile + 1

				For nCs = 0 To l_Pos.SubItems.Count - 1 Step 1

					l_Wert = l_Pos.SubItems(nCs).Text

					Select Case nCs

						Case 1

							Dim l_Preis As Double = StringToDouble(l_Wert)

							m_ExcelApp.Cells(l_Zeile, nCs + 1).NumberFormat = "#.##0,000"
							m_ExcelApp.Cells(l_Zeile, nCs + 1) = l_Preis
						Case 3
							Dim l_Preis As Double = StringToDouble(l_Wert)

							m_ExcelApp.Cells(l_Zeile, nCs + 1).NumberFormat = "_-* #,##0.00 [$€-407]_-;-* #,##0.00 [$€-407]_-;_-* ""-""?? [$€-407]_-;_-@_-"
							m_ExcelApp.Cells(l_Zeile, nCs + 1) = l_Preis

						Case Else
							m_ExcelApp.Cells(l_Zeile, nCs + 1).NumberFormat = "@"
							m_ExcelApp.Cells(l_Zeile, nCs + 1) = Replace(l_Wert, "--> ", "")

					End Select

				Next nCs

			Next l_Pos

			m_wSheet.Columns.AutoFit()

			If Save() Then LaunchFile(m_Filename)

			m_DlgStatus.Dispose()
			m_DlgStatus = Nothing

		End If



	End Sub

	''' <summary>
	''' Hidden grid columns are skipped. l_Col counts only the visible ones, so the Excel columns
	''' stay adjacent.
	''' </summary>
	Sub ExportDatagridview(ByVal p_Data As DataGridView, ByVal p_ColFormat() As String)

		If Not m_IsExcelInstalled Then
			MsgBox("Excel konnte nicht initialisiert werden!", MsgBoxStyle.Exclamation, "Datenexport...")
			Exit Sub
		End If

		m_DlgStatus = New StatusForm(p_Data.Columns.Count + 1)
		m_DlgStatus.Show()


		m_DlgStatus.PerformStep("Daten an Excel übergeben...", 1)
		Dim l_Col = 0
		Dim l_Row As Integer

		For nCs As Integer = 0 To p_Data.ColumnCount - 1 Step 1
			m_DlgStatus.PerformStep("", 1)
			If p_Data.Columns.Item(nCs).Visible = True Then
				l_Col = l_Col + 1

				' p_ColFormat is indexed by the grid column, not the Excel column, so it needs an
				' entry at the index of every visible column.
				m_ExcelApp.Columns(l_Col).NumberFormat = p_ColFormat(nCs)

				For nCr As Integer = 0 To p_Data.RowCount - 1 Step 1
					l_Row = nCr + 1

					Dim l_Text = p_Data(nCs, nCr).Value

					' The header is written together with the first data row, so a grid with no
					' rows gets no headers.
					If nCr = 0 Then
						Dim l_Kopf As String = p_Data.Columns.Item(nCs).HeaderText
						m_ExcelApp.Cells(l_Row, l_Col) = l_Kopf
					End If

					' Data is shifted one row down, below the header in row 1.
					m_ExcelApp.Cells(l_Row + 1, l_Col) = l_Text


				Next nCr


			End If


		Next nCs

		m_wSheet.Columns.AutoFit()

		m_DlgStatus.PerformStep("Excel wird gestartet...", 1)

		If Save() Then LaunchFile(m_Filename)


		m_DlgStatus.Dispose()
		m_DlgStatus = Nothing
	End Sub

	''' <summary>
	''' SaveAs, Close and Quit run in order. A failure at any of them skips the rest, logs the
	''' message and returns False.
	''' </summary>
	Private Function Save() As Boolean

		Try

			m_wBook.SaveAs(m_Filename)

			m_wBook.Close()

			m_ExcelApp.Quit()


		Catch ex As Exception

			LogMessage("Excel-Save Function. Datei nicht gespeichert" & ex.Message, "")
			Return False

		End Try

		Return True

	End Function


End Class
End Namespace
