' Reads and writes UGL order files, a fixed-width text format of records tagged KOP (header), ADR
' (address), POA/POT (positions) and END. The constructor fixes the target path and the address
' data. Save turns the checked rows of a ListView into POA records, either into a built-in header
' and footer or into a template file with bracketed placeholders. Import, GetAuftragsDaten and
' ConvertToUgs read those records back at the same column offsets that Save writes. IsUGLFile and
' GetFiles pick out UGL files by their first and last record.
Namespace GalvoTra
Public Class UGLFile
	Private m_UGSHome As String
	Private m_Filename As String
	Private m_leilaFirma As String
	Private m_leilaStrasse As String
	Private m_leilaPLZ As String
	Private m_leilaOrt As String
	Private m_Template As String

	''' <summary>
	''' An empty filename makes the constructor propose a fresh name in the UGSHome folder from the
	''' registry and let the user confirm it in a save dialog. Otherwise the given path is used
	''' unchanged. The address fields come from the registry section "Firma" only when LeiLa reports
	''' it is in use; otherwise they hold literal placeholder words.
	''' </summary>
	Public Sub New(Optional p_Filename As String = "", Optional p_Template As String = "")
		If p_Filename.Length = 0 Then
			m_UGSHome = Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS")
			m_Filename = Me.GenerateFilename(m_UGSHome)
			m_Filename = Common.DialogFileSaveAs(m_UGSHome, m_Filename, ".UGL", "UGL-Dateien (*.ugl, *.0??)|*.0??;*.ugl|Alle Dateien (*.*)|*.*", True)
		Else
			m_Filename = p_Filename
		End If
		If p_Template.Length > 0 Then
			m_Template = p_Template
		Else
			m_Template = ""
		End If
		Dim tmpLeila As New MitetorLeiLa.LeiLa("", False)
		If (tmpLeila.UseLeiLa = True) Then
			m_leilaFirma = Common.GetRegKeyValue("Firma", "Firma", "")
			m_leilaStrasse = Common.GetRegKeyValue("Firma", "Strasse", "")
			m_leilaPLZ = Common.GetRegKeyValue("Firma", "PLZ", "")
			m_leilaOrt = Common.GetRegKeyValue("Firma", "Ort", "")
		Else
			m_leilaFirma = "Firma"
			m_leilaStrasse = "Strasse"
			m_leilaPLZ = "PLZ"
			m_leilaOrt = "Ort"
		End If
	End Sub

	''' <summary>
	''' Builds "A" plus the current year without its first digit, then two-digit month and day, then
	''' a three-digit counter extension. The counter starts at 1 and rises until no file of that
	''' name exists, so the third file of a day gets ".003".
	''' </summary>
	Public Function GenerateFilename(p_Path As String) As String
		Dim tmpRC As String
		Dim tmpBaseName As String
		Dim tmpI As Integer = 1

		tmpBaseName = p_Path & System.IO.Path.DirectorySeparatorChar & "A" & Microsoft.VisualBasic.Mid(CStr(Year(Now)), 2) & Format(Month(Now), "0#") & Format(Microsoft.VisualBasic.Day(Now), "0#")
		Do While Common.FileExists(tmpBaseName & "." & Format(tmpI, "00#"), Date.MinValue) = True
			tmpI = tmpI + 1
		Loop

		tmpRC = "A" & Microsoft.VisualBasic.Mid(CStr(Year(Now)), 2) & Format(Month(Now), "0#") & Format(Microsoft.VisualBasic.Day(Now), "0#") & "." & Format(tmpI, "00#")
		Return p_Path & System.IO.Path.DirectorySeparatorChar & tmpRC
	End Function

	Public Function GetFilename() As String
		Return System.IO.Path.GetFileName(m_Filename)
	End Function

	Public Function GetPathAndFilename() As String
		Return m_Filename
	End Function

	''' <summary>
	''' Only checked rows are written. If no row is checked, no file is created, but a shop's order
	''' number in the registry has still been advanced.
	''' </summary>
	Public Sub Save(ByVal p_ArticleCollection As System.Windows.Forms.ListView, Optional p_Shop As String = "")
		Dim tmpLineFormatted As String = ""
		Dim tmpArticle As String
		Dim tmpAmount As String
		Dim tmpDatum As String
		Dim tmpUser As String
		Dim tmpHandelsartikel As String
		Dim tmpPreis As String
		Dim tmpTeilsumme As String
		Dim tmpHPKundenNummer As String = ""
		Dim tmpHPAnfrageart As String = ""
		Dim tmpHPBestellNummer As String = ""
		Dim tmpIntBestellNummer As Integer
		Dim tmpHeader As String
		Dim tmpFooter As String

		If m_Filename.Length = 0 Then Exit Sub

		Dim tmpItem As System.Windows.Forms.ListViewItem
		Dim tmpTemplate As String = ""
		' A template path that does not exist is treated like no template, so the built-in header
		' and footer are used instead.
		If m_Template.Length > 0 Then
			If (System.IO.File.Exists(m_Template)) Then
				Dim tmpReader = New System.IO.StreamReader(m_Template)
				tmpTemplate = tmpReader.ReadToEnd()
				tmpReader.Close()
			Else
				tmpTemplate = ""
			End If
		End If

		' Default header, used when no shop is given. It holds the current time but no customer or
		' order data.
		tmpHeader = "KOPOnline              AN" & Format(Now.Hour, "0#") & Format(Now.Minute, "0#") & Format(Now.Second, "0#") & "                                                                                  EUR02.00ONLINE                                                                         " & vbNewLine
		If p_Shop.Length > 0 Then
			tmpHPKundenNummer = Common.GetRegKeyValue(p_Shop, "UGL_KundenNr", "0")
			tmpHPAnfrageart = Common.GetRegKeyValue(p_Shop, "UGL_Anfrageart", "AN")
			tmpHPBestellNummer = Common.GetRegKeyValue(p_Shop, "UGL_BestellNr", "0")
			' The stored order number is incremented and written back before the file is written,
			' so each call with a shop uses up one number. A non-numeric registry value makes
			' Convert.ToInt32 throw.
			tmpIntBestellNummer = Convert.ToInt32(tmpHPBestellNummer) + 1
			Common.SetRegKeyValue(p_Shop, "UGL_BestellNr", tmpIntBestellNummer.ToString)
			' Example: request type "AN" and number 42 give "AN-000000000042".
			tmpHPBestellNummer = tmpHPAnfrageart & Format((tmpIntBestellNummer), "-000000000000")
			tmpDatum = Format(Now.Year, "000#") & Format(Now.Month, "0#") & Format(Now.Day, "0#")
			tmpUser = Format(Now.Year, "000#") & Format(Now.Month, "0#") & Format(Now.Day, "0#")
			' Customer number is left-aligned in 10 columns followed by 10 blank columns. This
			' puts the request type at column 24, which is where GetAuftragsDaten reads its second
			' field.
			tmpHeader = "KOP" & tmpHPKundenNummer & Space(10 - tmpHPKundenNummer.Length) & Space(10) & tmpHPAnfrageart & tmpHPBestellNummer & Space(50) & Space(15) & tmpUser & "EUR04.00" & Space(40) & tmpDatum & vbNewLine
			If tmpTemplate.Length > 0 Then
				tmpTemplate = Replace(tmpTemplate, "[Kundennr]", tmpHPKundenNummer & Space(10 - tmpHPKundenNummer.Length))
				tmpTemplate = Replace(tmpTemplate, "[Lieferantennummer]", Space(10))
				tmpTemplate = Replace(tmpTemplate, "[Anfrageart]", tmpHPAnfrageart)
				tmpTemplate = Replace(tmpTemplate, "[Anfragenummer]", tmpHPBestellNummer)
				tmpTemplate = Replace(tmpTemplate, "[Kundenauftragstext]", Space(50))
				tmpTemplate = Replace(tmpTemplate, "[Vorgangsnummer]", Space(15))
				tmpTemplate = Replace(tmpTemplate, "[Lieferdatum]", tmpUser)
				tmpTemplate = Replace(tmpTemplate, "[Sachbearbeiter]", Space(40))
				tmpTemplate = Replace(tmpTemplate, "[Dokumentendatum]", tmpDatum)
			End If
		End If
		' ADR record: company padded to 90 columns, street to 30, three spaces, postcode to 6,
		' city to 30.
		tmpFooter = "ADR" & m_leilaFirma & Space(90 - m_leilaFirma.Length) & m_leilaStrasse & Space(30 - m_leilaStrasse.Length) & "   " & m_leilaPLZ & Space(6 - m_leilaPLZ.Length) & m_leilaOrt & Space(30 - m_leilaOrt.Length) & vbNewLine

		If tmpTemplate.Length > 0 Then
			tmpTemplate = Replace(tmpTemplate, "[Name1]", m_leilaFirma & Space(30 - m_leilaFirma.Length))
			tmpTemplate = Replace(tmpTemplate, "[Name2]", Space(30))
			tmpTemplate = Replace(tmpTemplate, "[Name3]", Space(30))
			tmpTemplate = Replace(tmpTemplate, "[Strasse]", m_leilaStrasse & Space(30 - m_leilaStrasse.Length))
			tmpTemplate = Replace(tmpTemplate, "[Land]", Space(3))
			tmpTemplate = Replace(tmpTemplate, "[PLZ]", m_leilaPLZ & Space(6 - m_leilaPLZ.Length))
			tmpTemplate = Replace(tmpTemplate, "[Ort]", m_leilaOrt & Space(30 - m_leilaOrt.Length))
		End If

		Common.LogMessage("*** UGLFile-Erstellung BEGIN ***", "")
		For i As Integer = 0 To p_ArticleCollection.Items.Count - 1
			tmpItem = p_ArticleCollection.Items(i)
			tmpArticle = tmpItem.SubItems(0).Text
			tmpAmount = tmpItem.SubItems(1).Text
			tmpHandelsartikel = tmpItem.SubItems(3).Text
			tmpPreis = tmpItem.SubItems(4).Text
			tmpTeilsumme = tmpItem.SubItems(5).Text
			If tmpItem.Checked = True Then
				' Zusammenstellen der Lieferungen
				Common.LogMessage("PositionsNr: " & (i + 1).ToString, "")
				' POA record starts with the one-based row index as ten digits, so unchecked rows
				' leave gaps in the numbering. Ten spaces follow, and the article number begins at
				' column 24.
				tmpLineFormatted = tmpLineFormatted & "POA" & (i + 1).ToString("0000000000") & Space(10)

				Common.LogMessage("UGL-Artikel-Nr: " & tmpArticle, "")
				' A leading "--> " marker on the article number is removed before it is written.
				If InStr(tmpArticle, "--> ") = 1 Then
					tmpArticle = Microsoft.VisualBasic.Mid(tmpArticle, 5)
				End If
				tmpLineFormatted = tmpLineFormatted & tmpArticle & Space(15 - tmpArticle.Length)

				Common.LogMessage("UGL-Menge: " & tmpAmount, "")
				' Quantity is written in thousandths, without decimals or group separators,
				' zero-padded to 11 digits. Example: 2.5 becomes "00000002500" at columns 39-49.
				tmpAmount = FormatNumber(Common.StringToDouble(tmpAmount) * 1000, 0, vbFalse, vbFalse, vbFalse)
				tmpLineFormatted = tmpLineFormatted & Microsoft.VisualBasic.Replace(Space(11 - tmpAmount.Length), " ", "0") & tmpAmount

				Common.LogMessage("UGL-Kurztext: " & tmpHandelsartikel, "")
				' The short text is cut to 80 characters and padded back to 80, occupying columns
				' 50-129.
				If tmpHandelsartikel.Length > 80 Then
					tmpHandelsartikel = Microsoft.VisualBasic.Left(tmpHandelsartikel, 80)
				End If
				tmpLineFormatted = tmpLineFormatted & tmpHandelsartikel & Space(80 - tmpHandelsartikel.Length)

				Common.LogMessage("UGL-Einzelpreis: " & tmpPreis, "")
				tmpPreis = FormatNumber(Common.StringToDouble(tmpPreis) * 100, 0, vbFalse, vbFalse, vbFalse)
				' Unit price in hundredths, padded to 11 digits plus a trailing "0", giving 12
				' columns (130-141). Example: 12.34 becomes "000000012340".
				tmpLineFormatted = tmpLineFormatted & Microsoft.VisualBasic.Replace(Space(11 - tmpPreis.Length), " ", "0") & tmpPreis & "0"

				Common.LogMessage("UGL-Teilsumme: " & tmpTeilsumme, "")
				tmpTeilsumme = FormatNumber(Common.StringToDouble(tmpTeilsumme) * 100, 0, vbFalse, vbFalse, vbFalse)
				' Line total in hundredths at columns 142-152, then ten zeros, 18 spaces and the
				' closing "H".
				tmpLineFormatted = tmpLineFormatted & Microsoft.VisualBasic.Replace(Space(11 - tmpTeilsumme.Length), " ", "0") & tmpTeilsumme & Microsoft.VisualBasic.Replace(Space(10), " ", "0") & Space(18) & "H" & vbNewLine

			End If
		Next
		If tmpLineFormatted.Length > 0 Then
			If tmpTemplate.Length > 0 Then
				' With a template, all POA lines replace the single [ArtikelDaten] placeholder.
				' The template must then supply its own header, address and END lines.
				tmpLineFormatted = Replace(tmpTemplate, "[ArtikelDaten]", tmpLineFormatted)
			Else
				tmpLineFormatted = tmpHeader & tmpFooter & tmpLineFormatted & "END" & vbNewLine
			End If

			Dim tmpWriter As New System.IO.StreamWriter(m_Filename)
			tmpWriter.Write(tmpLineFormatted)
			tmpWriter.Close()
		End If
		Common.LogMessage("*** UGLFile-Erstellung END ***", "")
	End Sub

	''' <summary>
	''' Returns a new ListView whose rows mirror the six columns Save reads: article, quantity, an
	''' unknown third column, text, unit price and line total. Every imported row is checked.
	''' </summary>
	Public Function Import() As System.Windows.Forms.ListView
		Dim tmpRC As New System.Windows.Forms.ListView
		Dim tmpLine As String
		Dim tmpResult As String
		Dim tmpPartNr As String
		Dim tmpWeight As String
		Dim tmpDescription As String
		Dim tmpPrice As String
		Dim tmpItem As System.Windows.Forms.ListViewItem

		Using tmpReader As System.IO.StreamReader = New System.IO.StreamReader(m_Filename)
			tmpLine = tmpReader.ReadLine
			While Not tmpLine Is Nothing
				If (Left(tmpLine, 3)).ToUpper = "POA" Then
					tmpPartNr = Trim(Mid(tmpLine, 24, 15))
					' Quantity comes back from thousandths (columns 39-49). The unit price is
					' derived as line total divided by quantity, so 00000002500 and a total of
					' 00000003085 give quantity 2.500 and price 12.34.
					tmpWeight = FormatNumber(Convert.ToDouble(Mid(tmpLine, 39, 11)) / 1000, 3)
					tmpDescription = Mid(tmpLine, 50, 80)
					tmpResult = FormatNumber(Convert.ToDouble(Mid(tmpLine, 142, 11) / 100), 2)
					tmpPrice = FormatCurrency((Convert.ToDouble(tmpResult) / Convert.ToDouble(tmpWeight)), 2)
					tmpResult = FormatCurrency(tmpResult)

					tmpItem = New System.Windows.Forms.ListViewItem({tmpPartNr, tmpWeight, "??", tmpDescription, tmpPrice, tmpResult}, 0)
					tmpItem.Checked = True
					tmpRC.Items.Add(tmpItem)
				End If
				' Text-only POT records become rows with zero quantity and prices. Their text is
				' taken from column 24.
				If (Left(tmpLine, 3)).ToUpper = "POT" Then
					tmpPartNr = "n.a."
					tmpWeight = FormatNumber(0.0)
					tmpDescription = Mid(tmpLine, 24, 80)
					tmpResult = FormatNumber(0.0)
					tmpPrice = FormatCurrency(0.0)
					tmpResult = FormatCurrency(tmpResult)

					tmpItem = New System.Windows.Forms.ListViewItem({tmpPartNr, tmpWeight, "??", tmpDescription, tmpPrice, tmpResult}, 0)
					tmpItem.Checked = True
					tmpRC.Items.Add(tmpItem)
				End If
				tmpLine = tmpReader.ReadLine()
			End While
			tmpReader.Close()
		End Using
		Return tmpRC
	End Function

	''' <summary>
	''' A file counts as UGL when its first line starts with "KOP" and its last line starts with
	''' "END". Any read error gives False. So does an empty file, because indexing its empty line
	''' array throws and the exception is caught.
	''' </summary>
	Public Function IsUGLFile(p_Filename As String) As Boolean
		Dim tmpRC As Boolean
		If System.IO.File.Exists(p_Filename) = False Then
			Common.LogMessage(String.Format("FileClasses/IsUGLFile: Datei '{0}' nicht vorhanden.", p_Filename), "")
			Return False
		End If

		Try
			Dim tmpLines() As String = System.IO.File.ReadAllLines(p_Filename)
			Dim tmpLoBo As Integer = tmpLines.GetLowerBound(0)
			Dim tmpUpBo As Integer = tmpLines.GetUpperBound(0)

			Dim tmpKey As String = Left(tmpLines(tmpLines.GetLowerBound(0)), 3)
			If tmpKey.CompareTo("KOP") = 0 Then
				tmpKey = Left(tmpLines(tmpLines.GetUpperBound(0)), 3)
				If tmpKey.CompareTo("END") = 0 Then
					tmpRC = True
				Else
					Common.LogMessage(String.Format("FileClasses/IsUGLFile: Datei '{0}' enthält keinen 'END'-Satz. (Gefunden: {1})", p_Filename, tmpKey), "")
					tmpRC = False
				End If
				Return tmpRC
			End If
		Catch ex As Exception
			tmpRC = False
			Return tmpRC
		End Try
		Return False
	End Function

	''' <summary>
	''' Lists files in the start file's folder that match this instance's filename as a search
	''' pattern, were written after the given time, and pass IsUGLFile. The result is Nothing when
	''' no file qualifies.
	''' </summary>
	Public Function GetFiles(p_StartFilename As String, p_LastAccessTime As String) As UGLFile()
		Dim tmpdir As String
		Dim tmpfiles() As String
		Dim tmpresults() As UGLFile
		Dim tmpCount As Integer = 0

		tmpdir = System.IO.Path.GetDirectoryName(p_StartFilename)
		tmpfiles = System.IO.Directory.GetFiles(tmpdir, m_Filename)

		For Each tmpfile As String In tmpfiles
			' The time text is parsed per file, so an unparsable value throws only when at least
			' one file matched the pattern.
			Dim tmpLastAccessTime As DateTime = DateTime.Parse(p_LastAccessTime)
			If (DateTime.Compare(System.IO.File.GetLastWriteTime(tmpfile), tmpLastAccessTime) > 0) Then
				If IsUGLFile(tmpfile) = True Then
					tmpCount = tmpCount + 1
					' The array grows by one element per accepted file.
					ReDim Preserve tmpresults(tmpCount - 1)
					tmpresults(tmpCount - 1) = New UGLFile(tmpfile, "")
				End If
			End If
		Next tmpfile
		Return tmpresults
	End Function

	''' <summary>
	''' Returns two values from the first line: columns 4-23 and columns 24-43, trimmed. A blank
	''' field keeps its default, "LAGER" or "BESTELLUNG".
	''' </summary>
	Public Function GetAuftragsDaten() As String()
		GetAuftragsDaten = New String() {"LAGER", "BESTELLUNG"}

		Using tmpReader As System.IO.StreamReader = New System.IO.StreamReader(m_Filename)
			Dim tmpLine As String = tmpReader.ReadLine
			Dim tmpTemp As String = Mid(tmpLine, 4, 20).Trim
			If tmpTemp.Length <> 0 Then
				GetAuftragsDaten(0) = tmpTemp
			End If
			tmpTemp = Mid(tmpLine, 24, 20).Trim
			If tmpTemp.Length <> 0 Then
				GetAuftragsDaten(1) = tmpTemp
			End If
		End Using

		Return GetAuftragsDaten
	End Function

	''' <summary>
	''' Creates a UGS file named after the two header fields from GetAuftragsDaten. It then appends
	''' one A record per POA line, taking the article number from column 24.
	''' </summary>
	Public Function ConvertToUgs() As UGSFile
		Dim tmpRC As New UGSFile("")
		Dim tmpDaten() As String
		Dim tmpAKZ As String
		Dim tmpAuftrag As String
		Dim tmpLabel As String
		Dim tmpMenge As Double
		Dim tmpLine As String
		Dim tmpZeilen() As String

		tmpDaten = GetAuftragsDaten()
		tmpRC = tmpRC.Create(tmpDaten(0), tmpDaten(1), False, "", "")

		tmpZeilen = System.IO.File.ReadAllLines(m_Filename)
		For Each tmpLine In tmpZeilen
			If Left(tmpLine, 3).CompareTo("POA") = 0 Then
				tmpAuftrag = Mid(tmpLine, 24, 15).Trim
				' The quantity is read from columns 40-49 and divided by 1000, matching the
				' thousandths Save writes.
				tmpMenge = Convert.ToDouble(Mid(tmpLine, 40, 10).Trim) / 1000
				tmpAKZ = ""
				tmpLabel = tmpRC.CreateUGS_A_Satz(tmpAKZ, tmpAuftrag, tmpMenge)
				tmpRC.Append(tmpLabel)
			End If
		Next
		Return tmpRC
	End Function

End Class
End Namespace
