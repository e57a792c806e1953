Imports GalvoTra.Common
Imports System.IO.File
Imports GalvoTra.Translations
Imports MitetorLeiLa
Imports GalvoTra.UGSFile

Namespace GalvoTra
''' <summary>
''' Builds an HTML page from a template in two steps. The constructor copies the template to the
''' output path and collects address values. Transfer fills the shop, login, customer and order
''' placeholders, adds one pair of hidden form fields per checked article, rewrites the copy and
''' opens it.
''' </summary>
Public Class OCIFile
    Private m_TemplateSrcDir As String
    Private m_Filename As String
    Private m_KDNr As String
    Private m_AuftragsNr As String

    Private m_leilaFirma As String
    Private m_leilaStrasse As String
    Private m_leilaPLZ As String
    Private m_leilaOrt As String

    Public Sub New(p_FileToCreate As String, p_Template As String)

        ' Existiert die Datei schon ?
        If FileExists(p_FileToCreate, Date.MinValue) Then
            ' The copy below does not overwrite, so an existing output file is deleted first.
            Delete(p_FileToCreate)
        End If

        ' Template-Directory holen
        m_TemplateSrcDir = Left$(p_Template, InStrRev(p_Template, "\"))

        ' Template kopieren
        Copy(p_Template, p_FileToCreate)
        ' Transfer rewrites this copy in place, which removes its placeholders, so each Transfer
        ' needs a fresh copy from this constructor.
        m_Filename = p_FileToCreate

        Dim oLeiLa = New LeiLa("", False)
        ' The address comes from GetRegKeyValue under "Firma" when UseLeiLa is set; otherwise
        ' literal labels are used, as in FAXFile.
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

        ' Logos kopieren
        Dim szLogoFile As String
        Dim szDirectory As String
        Dim szCSSFile As String
        szDirectory = Left$(p_Template, InStrRev(p_Template, "\"))
        szLogoFile = szDirectory & "mitetor.jpg"
        ' Although it is named szCSSFile, this variable holds a second image, which is copied to
        ' the application data folder in the same way as the first.
        szCSSFile = szDirectory & "logo.jpg"

        If FileExists(szLogoFile, Date.MinValue) = True Then 'Logo kopieren
            Copy(szLogoFile, My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\mitetor.jpg", True)
        End If
        If FileExists(szCSSFile, Date.MinValue) = True Then 'Logo kopieren
            Copy(szCSSFile, My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\logo.jpg", True)
        End If

    End Sub

    Public Function GetPathAndFilename() As String
        ' Returns the output path upper-cased.
        Return m_Filename.ToUpper
    End Function

    ''' <summary>
    ''' Customer and order numbers are taken from the p_UGSFile object passed in. p_Password is
    ''' written into the page as plain text through [MITETOR-ONLINE-PW].
    ''' </summary>
    Public Sub Transfer(p_UGSFilename As String, p_ArticleCollection As ListView, p_UserID As String, p_UserName As String, p_Password As String, p_ShopUrl As String, p_UGSFile As UGSFile, p_ShopName As String)

        ' Transfer der Daten
        Dim htmlText As String
        Dim lineItems As Integer
        Dim Result As String
        Dim htmlFileWriter As System.IO.StreamWriter

        ' Datei neu einlesen
        Dim objReader As New System.IO.StreamReader(m_Filename)
        htmlText = objReader.ReadToEnd
        objReader.Close()

        ' Shop URL
        Result = Strings.Replace(htmlText, "[MITETOR-SHOP-URL]", p_ShopUrl)
        ' Strings.Replace returns Nothing for empty text, so each guard keeps the previous
        ' htmlText in that case.
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        'Shop Name
        Result = Strings.Replace(htmlText, "[MITETOR-GH]", p_ShopName)
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        ' User ID
        Result = Strings.Replace(htmlText, "[MITETOR-ONLINE-ID]", p_UserID)
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        ' User Name
        Result = Strings.Replace(htmlText, "[MITETOR-ONLINE-USR]", p_UserName)
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        ' Password
        Result = Strings.Replace(htmlText, "[MITETOR-ONLINE-PW]", p_Password)
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        ' Kundennummer
        Dim customerNr As String
        customerNr = p_UGSFile.GetKDNr
        ' An empty customer number, and likewise an empty order number below, is shown as "nicht
        ' angegeben" instead of a blank.
        Result = Strings.Replace(htmlText, "[MITETOR-Customer-No]", IIf(customerNr.Length = 0, "nicht angegeben", customerNr))
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        ' Auftragsnummer
        Dim orderNr As String
        orderNr = p_UGSFile.GetAuftragsNr
        Result = Strings.Replace(htmlText, "[MITETOR-Order-No]", IIf(orderNr.Length = 0, "nicht angegeben", orderNr))
        If Not IsNothing(Result) Then
            htmlText = Result
        End If

        ' Durchlauf der Items
        Dim item As ListViewItem

        lineItems = 0
        Dim itemContent As String
        itemContent = ""

        ' Hier alle Positionen, die transferiert werden sollen
        For Each item In p_ArticleCollection.Items

            ' Unchecked rows are skipped and use up no field number.
            If item.Checked = True Then
                lineItems = lineItems + 1
                ' Each checked row yields an A field and an M field with a three-digit index, e.g.
                ' the third row gives A003 and M003. A003 holds the article number with "--> "
                ' removed wherever it occurs, and M003 holds the quantity as displayed. From the
                ' 1000th row on, the index has four digits.
                itemContent = itemContent & String.Format("<INPUT type=hidden name='A{0,3:D3}' value='{1}'>" & vbCrLf, lineItems, System.Net.WebUtility.HtmlEncode(Strings.Replace(item.SubItems(0).Text, "--> ", "")))
                itemContent = itemContent & String.Format("<INPUT type=hidden name='M{0,3:D3}' value='{1}'>" & vbCrLf, lineItems, System.Net.WebUtility.HtmlEncode(item.SubItems(1).Text))
            End If
        Next

        ' UGS-Contents ersetzen (siehe oben)
        Result = Strings.Replace(htmlText, "[MITETOR-UGS-Content]", itemContent)
        ' With no checked rows, the placeholder is replaced by nothing.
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
