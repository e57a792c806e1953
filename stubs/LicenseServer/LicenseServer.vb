' Stand-in für den Lizenz- und Service-Server der Lizenz-Bibliothek (002, MyLicenseDLL).
' Ein kleiner HTTP-Server auf 127.0.0.1, der die Anfragen der Bibliothek in ihrer Form
' "Schlüssel::=Wert" (eine Angabe je Zeile) beantwortet: jede Lizenzprüfung wird abgelehnt
' (Licenses::=0), es wird keine Lizenz erzeugt (SerNo::=Demo). Updates, Hilfe-Adressen, Werbung,
' die Vorlagenliste des Shop-Assistenten und die Artikelsuche werden aus den Dateien im Ordner
' data berechnet; alle anderen Pfade liefern die Seiten aus data\www.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Text

''' <summary>
''' Answers requests passed in by StandInServer, choosing by the lower-cased last path segment and
''' replying with plain-text Key::=Value lines joined by CRLF. The URL list points back to this
''' server's own base address. License checks always get Licenses::=0 and license creation always
''' gets SerNo::=Demo. Updates, help addresses, advertising, templates and article search are
''' computed from the semicolon files in the data folder, which are reread on each such request. Any
''' other path is served from data\www, using index.html for a folder and status 404 when no file
''' exists.
''' </summary>
Public Class LicenseServer
    Inherits StandInServer

    Public Sub New(ByVal p_Port As Integer, Optional ByVal p_DataFolder As String = "")
        MyBase.New(p_Port, p_DataFolder)
    End Sub

    Protected Overrides Sub Answer(ByVal p_Context As HttpListenerContext)
        Dim l_Query As NameValueCollection = p_Context.Request.QueryString
        Dim l_Path As String = p_Context.Request.Url.AbsolutePath
        Dim l_Lines As New List(Of String)

        Select Case Path.GetFileName(l_Path).ToLower
            Case "get_system_urls.php"
                l_Lines.Add("LicCheckURL::=" & m_BaseURL & "/licmgr/check.php")
                l_Lines.Add("LicCreateURL::=" & m_BaseURL & "/licmgr/createlicense.php")
                l_Lines.Add("UpdateURL::=" & m_BaseURL & "/licmgr/update.php")
                l_Lines.Add("DatanormDownloadURL::=" & m_BaseURL & "/licmgr/DatanormDownload.php")
                l_Lines.Add("OnlineHelpURL::=" & m_BaseURL & "/licmgr/onlinehelp.php")
                l_Lines.Add("AdvURL::=" & m_BaseURL & "/licmgr/advertise.php")
            Case "check.php"
                l_Lines.Add("Licenses::=0")
            Case "createlicense.php"
                l_Lines.Add("SerNo::=Demo")
            Case "update.php"
                l_Lines = GetUpdate(l_Query("Product"), l_Query("Version"))
            Case "onlinehelp.php"
                For Each l_Row As String() In ReadData("hilfe.txt")
                    If l_Row(0) = l_Query("Product") Then l_Lines.Add("HelpURL::=" & m_BaseURL & l_Row(1))
                Next
            Case "advertise.php"
                l_Lines = GetAdvertise(l_Query("AdvID"))
            Case "lagerfuchs_setup.php"
                l_Lines = GetTemplates(l_Query("SucheInklLeiLa") = "Ja")
            Case "artikelsuche.php"
                l_Lines = GetArticles(l_Query("p_SearchArtikelNr"), l_Query("p_IncludeEAN") = "1", l_Query("p_ReverseSearch") = "1")
            Case Else
                SendFile(p_Context, l_Path)
                Return
        End Select

        Send(p_Context, String.Join(vbCrLf, l_Lines), "text/plain")
    End Sub

    '--- Neuere Version des Produktes aus produkte.txt (Produkt;Version;Versionshinweis;Download)
    Private Function GetUpdate(ByVal p_Product As String, ByVal p_Version As String) As List(Of String)
        Dim l_Lines As New List(Of String)
        For Each l_Row As String() In ReadData("produkte.txt")
            If l_Row(0) = p_Product AndAlso New Version(l_Row(1)) > New Version(p_Version) Then
                l_Lines.Add("Products::=1")
                l_Lines.Add("Version::=" & l_Row(1))
                l_Lines.Add("DLURL::=" & m_BaseURL & l_Row(3))
                l_Lines.Add("VIURL::=" & m_BaseURL & l_Row(2))
                Return l_Lines
            End If
        Next
        l_Lines.Add("Products::=0")
        Return l_Lines
    End Function

    '--- Die Werbung nach der zuletzt gezeigten (werbung.txt: ID;Seite), nach der letzten wieder die erste
    Private Function GetAdvertise(ByVal p_LastID As String) As List(Of String)
        Dim l_Rows As List(Of String()) = ReadData("werbung.txt")
        Dim l_Next As String() = l_Rows(0)
        For l_Index As Integer = 0 To l_Rows.Count - 2
            If l_Rows(l_Index)(0) = p_LastID Then l_Next = l_Rows(l_Index + 1)
        Next
        Return New List(Of String) From {"URL::=" & m_BaseURL & l_Next(1), "ID::=" & l_Next(0)}
    End Function

    '--- Vorlagen des Shop-Assistenten (vorlagen.txt): je Vorlage 15 Zeilen mit den Spaltennamen der Kopfzeile
    Private Function GetTemplates(ByVal p_InklLeiLa As Boolean) As List(Of String)
        Dim l_Lines As New List(Of String)
        Dim l_Rows As List(Of String()) = ReadData("vorlagen.txt", True)
        Dim l_Header As String() = l_Rows(0)
        For Each l_Row As String() In l_Rows.Skip(1)
            If l_Row(3) = "LeiLa" And Not p_InklLeiLa Then Continue For
            For l_Index As Integer = 0 To l_Header.Length - 1
                l_Lines.Add(l_Header(l_Index) & "::=" & l_Row(l_Index))
            Next
        Next
        Return l_Lines
    End Function

    '--- Artikelsuche (artikel.txt: ArtikelNr;EAN;HKZ;Kurztext;Schutzrecht;Alternativen), je Artikel 4 Zeilen
    Private Function GetArticles(ByVal p_Search As String, ByVal p_IncludeEAN As Boolean, ByVal p_Alternatives As Boolean) As List(Of String)
        Dim l_Lines As New List(Of String)
        Dim l_Rows As List(Of String()) = ReadData("artikel.txt")
        For Each l_Row As String() In l_Rows
            If l_Row(0) = p_Search Or (p_IncludeEAN And l_Row(1) = p_Search) Then
                AddArticle(l_Lines, l_Row)
                If p_Alternatives And l_Row(5).Length > 0 Then
                    For Each l_Alternative As String In l_Row(5).Split(","c)
                        AddArticle(l_Lines, l_Rows.Find(Function(p_Row) p_Row(0) = l_Alternative))
                    Next
                End If
            End If
        Next
        Return l_Lines
    End Function

    Private Sub AddArticle(ByVal p_Lines As List(Of String), ByVal p_Row As String())
        p_Lines.Add("ArtikelNr::=" & p_Row(0))
        p_Lines.Add("HKZ::=" & p_Row(2))
        p_Lines.Add("Kurztext::=" & p_Row(3))
        p_Lines.Add("Schutzrecht::=" & p_Row(4))
    End Sub

    '--- Zeilen einer Datendatei, Felder durch ";" getrennt; "#" leitet die Kopfzeile ein
    Private Function ReadData(ByVal p_File As String, Optional ByVal p_WithHeader As Boolean = False) As List(Of String())
        Dim l_Rows As New List(Of String())
        For Each l_Line As String In File.ReadAllLines(Path.Combine(m_DataFolder, p_File), Encoding.UTF8)
            If l_Line.StartsWith("#") Then
                If p_WithHeader Then l_Rows.Add(l_Line.Substring(1).Trim.Split(";"c))
            ElseIf l_Line.Length > 0 Then
                l_Rows.Add(l_Line.Split(";"c))
            End If
        Next
        Return l_Rows
    End Function

    Private Sub SendFile(ByVal p_Context As HttpListenerContext, ByVal p_Path As String)
        Dim l_File As String = Path.Combine(m_DataFolder, "www" & p_Path.Replace("/", Path.DirectorySeparatorChar))
        If Directory.Exists(l_File) Then l_File = Path.Combine(l_File, "index.html")
        If Not File.Exists(l_File) Then
            p_Context.Response.StatusCode = 404
            Return
        End If
        Send(p_Context, File.ReadAllText(l_File, Encoding.UTF8), "text/html")
    End Sub

    Private Sub Send(ByVal p_Context As HttpListenerContext, ByVal p_Text As String, ByVal p_Type As String)
        Dim l_Bytes As Byte() = New UTF8Encoding(False).GetBytes(p_Text)
        p_Context.Response.ContentType = p_Type & "; charset=utf-8"
        p_Context.Response.ContentLength64 = l_Bytes.Length
        p_Context.Response.OutputStream.Write(l_Bytes, 0, l_Bytes.Length)
    End Sub
End Class
