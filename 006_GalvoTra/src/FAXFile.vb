Imports GalvoTra.Common
Imports System.IO.File
Imports GalvoTra.Translations
Imports MitetorLeiLa

Namespace GalvoTra
''' <summary>
''' Fills an HTML fax template in two steps. The constructor makes a fresh copy of the template and
''' collects the company address values. Transfer then replaces the [MITETOR-...] placeholders in
''' that copy, writes the result back to the same path and opens it.
''' </summary>
Public Class FAXFile
    Private m_TemplateSrcDir As String
    Private m_Filename As String
    Private m_KDNr As String
    Private m_AuftragsNr As String

    ''' <summary>
    ''' Address values for [MITETOR-FIRMA], [MITETOR-STRASSE], [MITETOR-PLZ] and [MITETOR-ORT]; they
    ''' are set once in the constructor and read by Transfer.
    ''' </summary>
    Private m_leilaFirma As String
    Private m_leilaStrasse As String
    Private m_leilaPLZ As String
    Private m_leilaOrt As String

    Public Sub New(p_FileToCreate As String, p_Template As String)
        ' Existiert die Datei schon ?
        If FileExists(p_FileToCreate, Date.MinValue) Then
            ' Copy below is called without the overwrite flag and throws when the target already
            ' exists, so an older output file is deleted first.
            Delete(p_FileToCreate)
        End If

        ' Template-Directory holen
        m_TemplateSrcDir = Left$(p_Template, InStrRev(p_Template, "\"))

        ' Template kopieren
        Copy(p_Template, p_FileToCreate)
        ' Transfer reads and rewrites this copy in place, and the placeholders are gone once it
        ' has run, so each Transfer relies on a fresh copy made by this constructor.
        m_Filename = p_FileToCreate

        Dim oLeiLa = New LeiLa("", False)
        ' When UseLeiLa is set, the address comes from GetRegKeyValue under "Firma" with an empty
        ' default. Otherwise the literal field labels are inserted, so the template still shows
        ' where the address belongs.
        If oLeiLa.UseLeiLa Then
            'Logo Firma
            m_leilaFirma = GetRegKeyValue("Firma", "Firma", "")
            m_leilaStrasse = GetRegKeyValue("Firma", "Strasse", "")
            m_leilaPLZ = GetRegKeyValue("Firma", "PLZ", "")
            m_leilaOrt = GetRegKeyValue("Firma", "Ort", "")
        Else
            'Logo Firma
            m_leilaFirma = "Firma"
            m_leilaStrasse = "Strasse"
            m_leilaPLZ = "PLZ"
            m_leilaOrt = "Ort"
        End If

        ' Logo und Stylesheet kopieren
        Dim szLogoFile As String
        Dim szDirectory As String
        Dim szCSSFile As String
        ' InStrRev finds the last backslash and Left$ keeps it, e.g. "C:\Vorlagen\fax.htm" gives
        ' "C:\Vorlagen\". A path without a backslash gives an empty string, so the logo and
        ' stylesheet are then looked up relative to the current directory.
        szDirectory = Left$(p_Template, InStrRev(p_Template, "\"))
        szLogoFile = szDirectory & "meinlogo.jpg"
        szCSSFile = szDirectory & "fax.css"
        If FileExists(szLogoFile, Date.MinValue) = True Then 'Logo kopieren
            ' The logo and stylesheet go to the user's application data folder and overwrite older
            ' copies; a source file that does not exist is skipped without error.
            Copy(szLogoFile, My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\meinlogo.jpg", True)
        End If
        If FileExists(szCSSFile, Date.MinValue) = True Then 'Stylesheet kopieren
            Copy(szCSSFile, My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\fax.css", True)
        End If

    End Sub

    Public Function GetPathAndFilename() As String
        ' Returns the output path upper-cased rather than as it was passed to the constructor.
        Return m_Filename.ToUpper
    End Function

    ''' <summary>
    ''' Only checked list rows are written. Subitems are read by position: 0 is the article number
    ''' (a leading "--&gt; " marks a variation), 1 the quantity, 3 the description, 4 the unit net
    ''' price and 5 the total net price. p_TransferType chooses the row layout.
    ''' </summary>
    Public Sub Transfer(p_UGSFilename As String, p_ArticleCollection As ListView, p_UserID As String, p_UserName As String, p_Password As String, p_ShopUrl As String, p_ShopName As String, p_TransferType As String)

        ' Transfer der Daten
        Dim htmlText As String
        Dim lineItems As Integer
        Dim priceColumns As Boolean
        Dim totalNetPrice As Double

        ' Datei neu einlesen
        Dim objReader As New System.IO.StreamReader(m_Filename)
        htmlText = objReader.ReadToEnd
        objReader.Close()
        ' Running sum of column 5 over every checked row, whatever the transfer type; it fills
        ' [MITETOR-TotalPrice] at the end.
        totalNetPrice = 0 ' Netto-Preis, der am Ende abgerechnet werden soll, insgesamt

        ' Preiscolumns werden nur bei Preistransfer angezeigt, ansonsten weggelassen
        priceColumns = False

        ' Zunaechst einmal alles ersetzen, was nicht UGS-Datei spezifisch ist
        Dim ugsFile As UGSFile
        Dim Result As String
        Dim htmlFileWriter As System.IO.StreamWriter

        ' UGS File oeffnen
        ugsFile = New UGSFile(p_UGSFilename)

        ' Ersetzen der Kunden- und Auftragsnummer laut UGS-Datei
        Result = Strings.Replace(htmlText, "[MITETOR-Customer-No]", ugsFile.GetKDNr)
        ' Strings.Replace returns Nothing when the text is empty, so this guard, repeated after
        ' every replacement, keeps htmlText from becoming Nothing.
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        ' Auftragsnummer
        Result = Strings.Replace(htmlText, "[MITETOR-Order-No]", ugsFile.GetAuftragsNr)
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        ' Shop-Namen
        Result = Strings.Replace(htmlText, "[MITETOR-GH]", p_ShopName)
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        ' Online-ID und Benutzer
        Result = Strings.Replace(htmlText, "[MITETOR-ONLINE-ID]", p_UserID)
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        Result = Strings.Replace(htmlText, "[MITETOR-ONLINE-USR]", p_UserName)
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        'Logo Firma
        Result = Strings.Replace(htmlText, "[MITETOR-FIRMA]", m_leilaFirma)
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        'Logo Strasse
        Result = Strings.Replace(htmlText, "[MITETOR-STRASSE]", m_leilaStrasse)
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        'Logo PLZ
        Result = Strings.Replace(htmlText, "[MITETOR-PLZ]", m_leilaPLZ)
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        'Logo Ort
        Result = Strings.Replace(htmlText, "[MITETOR-ORT]", m_leilaOrt)
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        ' Datum heute
        Result = Strings.Replace(htmlText, "[MITETOR-DATE]", Now.ToLongDateString)
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        Dim heuteunix As String
        ' Month and day are padded to two digits with "0#", e.g. month 3 and day 5 become "03" and
        ' "05", giving a year-month-day string.
        heuteunix = Now.Year.ToString & "-" & Format(Now.Month, "0#") & "-" & Format(Now.Day, "0#")
        Result = Strings.Replace(htmlText, "[MITETOR-DATE]", heuteunix)
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        ' Uhrzeit Jetzt
        Result = Strings.Replace(htmlText, "[MITETOR-TIME]", Now.ToLongTimeString)
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        ' Durchlauf der Items
        Dim item As ListViewItem

        lineItems = 0
        Dim itemContent As String
        itemContent = ""
        Dim maxItems As Integer

        ' Hier alle Positionen, die transferiert werden sollen
        For maxItems = 0 To (p_ArticleCollection.Items.Count - 1)
            ' Rows are walked by index and filtered on Checked, so unchecked rows get no position
            ' number and add nothing to the total.
            item = p_ArticleCollection.Items(maxItems)

            If item.Checked = True Then
                ' Artikelnummer
                Dim tmpArticle As String
                tmpArticle = item.SubItems(0).Text

                ' Variation vorhanden ???
                If InStr(tmpArticle, "--> ") = 1 Then
                    ' Mid$ from position 5 strips exactly the four-character "--> " prefix, e.g.
                    ' "--> 4711-A" becomes "4711-A". The prefix is removed only when it starts the
                    ' text.
                    tmpArticle = Mid$(tmpArticle, 5)
                End If
                ' Article number and description are HTML-encoded so that characters such as & or
                ' < cannot break the generated table markup.
                tmpArticle = System.Net.WebUtility.HtmlEncode(tmpArticle)

                ' Bezeichnung
                Dim tmpDescription As String
                tmpDescription = System.Net.WebUtility.HtmlEncode(item.SubItems(3).Text)

                ' Einzel-Preis Netto
                Dim tmpSingleNetPrice As String
                Dim tmpSingleNetPriceRaw() As String
                tmpSingleNetPrice = item.SubItems(4).Text
                ' Only the text before the first space is kept, e.g. "12,50 EUR" gives "12,50".
                ' That value is put into a right-aligned cell with " EUR" appended again.
                tmpSingleNetPriceRaw = Split(tmpSingleNetPrice, " ")
                tmpSingleNetPrice = String.Format("<td style='text-align: right;'>{0} EUR</td>", tmpSingleNetPriceRaw(0))

                ' Gesamt-Preis Netto
                Dim tmpTotalNetPrice As String
                Dim tmpTotalNetPriceRaw() As String
                tmpTotalNetPrice = item.SubItems(5).Text
                tmpTotalNetPriceRaw = Split(tmpTotalNetPrice, " ")
                tmpTotalNetPrice = tmpTotalNetPriceRaw(0) ' Fuer Aufaddierung

                ' Zum Gesamt-Gesamtpreis noch diesen hinzuaddieren
                totalNetPrice = totalNetPrice + Convert.ToDouble(tmpTotalNetPrice)

                ' Fuer die Ausgabe auf Papier MIT Waehrung, siehe oben
                tmpTotalNetPrice = String.Format("<td style='text-align: right;'>{0} EUR</td>", tmpTotalNetPrice)

                ' Eine Zeile mehr
                lineItems = lineItems + 1

                ' "FAX mit Preisen" adds unit and total price cells. "Preisanfrage" drops the
                ' article number and adds an empty underlined cell. "Materialentnahme" keeps the
                ' article number and adds an empty underlined cell. Any other value gives
                ' position, quantity, article number and description only.
                Select Case p_TransferType
                    Case "FAX mit Preisen"
                        ' priceColumns is set just before the row is formatted, so both IIf calls
                        ' pick the price cells. FormatNumber shows the quantity with three
                        ' decimals in the current culture, e.g. "2" becomes "2.000" or "2,000".
                        priceColumns = True
                        ' Preis- und Betragscolumns anhaengen
                        itemContent = itemContent & String.Format("<tr><td>{0}</td><td style='text-align: right;'>{1}</td><td>{2}</td><td>{3}</td>{4}{5}</tr>",
                                    lineItems.ToString,
                                    FormatNumber(item.SubItems(1).Text, 3), ' Menge
                                    tmpArticle, ' Artikelnummer
                                    tmpDescription, ' Bezeichnung
                                    IIf(priceColumns = True, tmpSingleNetPrice, ""),
                                    IIf(priceColumns = True, tmpTotalNetPrice, ""))
                    Case "Preisanfrage"
                        itemContent = itemContent & String.Format("<tr><td>{0}</td><td style='text-align: right;'>{1}</td><td>{2}</td><td class='underline'>&nbsp;</td></tr>",
                                    lineItems.ToString,
                                    FormatNumber(item.SubItems(1).Text, 3), ' Menge
                                    tmpDescription) ' Bezeichnung
                    Case "Materialentnahme"
                        itemContent = itemContent & String.Format("<tr><td>{0}</td><td style='text-align: right;'>{1}</td><td>{2}</td><td>{3}</td><td class='underline'>&nbsp;</td></tr>",
                                    lineItems.ToString,
                                    FormatNumber(item.SubItems(1).Text, 3), ' Menge
                                    tmpArticle, ' Artikelnummer
                                    tmpDescription) ' Bezeichnung
                    Case Else
                        itemContent = itemContent & String.Format("<tr><td>{0}</td><td style='text-align: right;'>{1}</td><td>{2}</td><td>{3}</td></tr>",
                                    lineItems.ToString,
                                    FormatNumber(item.SubItems(1).Text, 3), ' Menge
                                    tmpArticle, ' Artikelnummer
                                    tmpDescription) ' Bezeichnung
                End Select

            End If
        Next

        ' UGS-Contents ersetzen (siehe oben)
        Result = Strings.Replace(htmlText, "[MITETOR-UGS-Content]", itemContent)
        ' With no checked rows, itemContent stays empty and the placeholder is simply removed.
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        ' Total-Net-Price ersetzen (siehe oben)
        Result = Strings.Replace(htmlText, "[MITETOR-TotalPrice]", FormatNumber(totalNetPrice, 2).ToString & " EUR")
        ' FormatNumber rounds the sum to two decimals, e.g. 10 plus 2.5 gives "12.50 EUR" where
        ' the culture uses a decimal point.
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        ' Neue Datei anlegen
        htmlFileWriter = New System.IO.StreamWriter(m_Filename)
        htmlFileWriter.Write(htmlText)
        htmlFileWriter.Close()

        'Anzeige
        LaunchFile(m_Filename)

    End Sub

End Class
End Namespace
