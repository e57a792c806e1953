' Stand-in für die IDS-Connect-Verzeichnis-Server (SOAP, Namensraum http://service.shk-connect.de).
' Beantwortet GetAllgemeineAuskunft (Großhändler einer Branche) und GetIndividuelleAuskunft
' (Anmeldung bei einem Großhändler, Adresse seines Shops) aus der Datendatei verzeichnis.txt;
' unter /shop/<ID> nimmt er den Warenkorb eines IDS-Formulars an und zeigt ihn als Seite.
' Der erste Pfad-Teil (/1/, /2/) wählt das Verzeichnis (Spalte 1 der Datendatei).
Imports System.Net
Imports System.Text
Imports System.Xml

''' <summary>
''' Serves SOAP-style XML answers and a form echo page through an HttpListener on 127.0.0.1. Start
''' runs Listen on a background thread, which reads each request body as UTF-8 and hands path, body
''' and content type to Answer. An answer beginning with "&lt;?xml" is sent as XML and anything else
''' as HTML; an exception gives status 500. Paths whose first segment is "shop" go to ShopPage,
''' which tabulates the posted multipart or URL-encoded fields. Otherwise the first segment selects
''' rows of the semicolon data file by column 1, and the file is reread for each such answer. A path
''' ending in /AllgemeineAuskuenfte lists the entries of the requested branch, or all entries when
''' the branch is empty; any other path checks the login and returns status 3, 2 or 0 with the shop
''' address.
''' </summary>
Public Class DirectoryServer
    Private Const c_Namespace As String = "http://service.shk-connect.de"
    Private m_Listener As New HttpListener
    Private m_DataFile As String
    Private m_Port As Integer

    Public Sub New(ByVal p_Port As Integer, ByVal p_DataFile As String)
        m_Port = p_Port
        m_DataFile = p_DataFile
        m_Listener.Prefixes.Add(BaseURL)
    End Sub

    Public ReadOnly Property BaseURL As String
        Get
            Return String.Format("http://127.0.0.1:{0}/", m_Port)
        End Get
    End Property

    Public Sub Start()
        m_Listener.Start()
        Dim l_Thread As New Threading.Thread(AddressOf Listen)
        l_Thread.IsBackground = True
        l_Thread.Start()
    End Sub

    Private Sub Listen()
        Do
            Dim l_Context As HttpListenerContext = m_Listener.GetContext()
            Try
                Dim l_Body As String
                Using l_Reader As New IO.StreamReader(l_Context.Request.InputStream, Encoding.UTF8)
                    l_Body = l_Reader.ReadToEnd
                End Using
                Dim l_Answer As String = Answer(l_Context.Request.Url.AbsolutePath, l_Body, l_Context.Request.ContentType)
                Dim l_Bytes As Byte() = Encoding.UTF8.GetBytes(l_Answer)
                l_Context.Response.ContentType = IIf(l_Answer.StartsWith("<?xml"), "text/xml; charset=utf-8", "text/html; charset=utf-8")
                l_Context.Response.OutputStream.Write(l_Bytes, 0, l_Bytes.Length)
            Catch ex As Exception
                l_Context.Response.StatusCode = HttpStatusCode.InternalServerError
                Console.WriteLine(ex.Message)
            End Try
            l_Context.Response.Close()
        Loop
    End Sub

    ''' <summary>
    ''' Die Einträge eines Verzeichnisses: Verzeichnis;ID;Name;Strasse;PLZ;Ort;Land;Branche;
    ''' Kundennummer;Benutzername;Passwort;Shop-Adresse.
    ''' </summary>
    Private Function Entries(ByVal p_Directory As String) As List(Of String())
        Dim l_Entries As New List(Of String())
        For Each l_Line As String In IO.File.ReadAllLines(m_DataFile, Encoding.UTF8)
            Dim l_Fields As String() = l_Line.Split(";"c)
            If Not l_Line.StartsWith("#") AndAlso l_Fields.Length >= 12 AndAlso l_Fields(0) = p_Directory Then l_Entries.Add(l_Fields)
        Next
        Return l_Entries
    End Function

    Public Function Answer(ByVal p_Path As String, ByVal p_Body As String, ByVal p_ContentType As String) As String
        Dim l_Parts As String() = p_Path.Trim("/"c).Split("/"c)
        If l_Parts(0) = "shop" Then Return ShopPage(l_Parts(l_Parts.Length - 1), p_Body, p_ContentType)

        Dim l_Request As New XmlDocument
        l_Request.LoadXml(p_Body)
        If p_Path.EndsWith("/AllgemeineAuskuenfte") Then
            Return GeneralInformation(l_Parts(0), Value(l_Request, "BrancheID"))
        End If
        Return IndividualInformation(l_Parts(0), Value(l_Request, "UnternehmensID"), Value(l_Request, "Kundennummer"),
                                     Value(l_Request, "Benutzername"), Value(l_Request, "Passwort"), Value(l_Request, "Prozesscode"))
    End Function

    Private Function Value(ByVal p_Document As XmlDocument, ByVal p_Name As String) As String
        Dim l_Nodes As XmlNodeList = p_Document.GetElementsByTagName(p_Name)
        Return IIf(l_Nodes.Count = 0, "", l_Nodes(0)?.InnerText)
    End Function

    Private Function GeneralInformation(ByVal p_Directory As String, ByVal p_BrancheID As String) As String
        Dim l_Result As New StringBuilder(Status("0", "OK"))
        For Each l_Entry As String() In Entries(p_Directory)
            If p_BrancheID.Length = 0 OrElse l_Entry(7) = p_BrancheID Then
                l_Result.AppendFormat("<Unternehmen><ID>{0}</ID><Name>{1}</Name><Strasse>{2}</Strasse><PLZ>{3}</PLZ><Ort>{4}</Ort><Land>{5}</Land>" &
                                      "<Kundennummer_erforderlich>{6}</Kundennummer_erforderlich><Benutzername_erforderlich>{7}</Benutzername_erforderlich>" &
                                      "<Passwort_erforderlich>true</Passwort_erforderlich></Unternehmen>",
                                      l_Entry(1), Esc(l_Entry(2)), Esc(l_Entry(3)), l_Entry(4), Esc(l_Entry(5)), l_Entry(6),
                                      (l_Entry(8).Length > 0).ToString.ToLower, (l_Entry(9).Length > 0).ToString.ToLower)
            End If
        Next
        Return Envelope("GetAllgemeineAuskunftAntwort", l_Result.ToString)
    End Function

    ''' <summary>
    ''' Code 3: Großhändler hier unbekannt (der Client fragt dann das andere Verzeichnis);
    ''' Code 2: Anmeldedaten falsch; Code 0: Prozessliste mit der Shop-Adresse (SHA).
    ''' </summary>
    Private Function IndividualInformation(ByVal p_Directory As String, ByVal p_ID As String, ByVal p_CustomerNo As String,
                                           ByVal p_UserName As String, ByVal p_Password As String, ByVal p_Process As String) As String
        For Each l_Entry As String() In Entries(p_Directory)
            If l_Entry(1) <> p_ID Then Continue For
            If l_Entry(8) <> p_CustomerNo OrElse l_Entry(9) <> p_UserName OrElse l_Entry(10) <> p_Password Then
                Return Envelope("GetIndividuelleAuskunftAntwort", Status("2", "Anmeldung fehlgeschlagen"))
            End If
            Return Envelope("GetIndividuelleAuskunftAntwort", Status("0", "OK") &
                            String.Format("<Prozessliste><Prozess><Prozesscode>{0}</Prozesscode><Version>2.0</Version><URL>{1}</URL></Prozess></Prozessliste>",
                                          IIf(p_Process.Length = 0, "SHA", p_Process), Esc(l_Entry(11))))
        Next
        Return Envelope("GetIndividuelleAuskunftAntwort", Status("3", "Unternehmen nicht bekannt"))
    End Function

    Private Function Status(ByVal p_Code As String, ByVal p_Message As String) As String
        Return String.Format("<Schnittstellenversion>2.0</Schnittstellenversion><Serverkennung>Stand-in</Serverkennung><Status><Code>{0}</Code><Meldung>{1}</Meldung></Status>", p_Code, p_Message)
    End Function

    Private Function Envelope(ByVal p_Element As String, ByVal p_Content As String) As String
        Return String.Format("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"">" &
                             "<soap:Body><ns:{0} xmlns:ns=""{1}"">{2}</ns:{0}></soap:Body></soap:Envelope>", p_Element, c_Namespace, p_Content)
    End Function

    Private Function Esc(ByVal p_Text As String) As String
        Return System.Security.SecurityElement.Escape(p_Text)
    End Function

    ''' <summary>
    ''' Der Shop des Großhändlers: zeigt, was das IDS-Formular gesendet hat (Kunde, Aktion, Warenkorb).
    ''' </summary>
    Private Function ShopPage(ByVal p_ID As String, ByVal p_Body As String, ByVal p_ContentType As String) As String
        Dim l_Fields As New StringBuilder
        If p_ContentType IsNot Nothing AndAlso p_ContentType.StartsWith("multipart/form-data") Then
            Dim l_Boundary As String = "--" & p_ContentType.Substring(p_ContentType.IndexOf("boundary=") + 9)
            For Each l_Part As String In p_Body.Split({l_Boundary}, StringSplitOptions.RemoveEmptyEntries)
                Dim l_Start As Integer = l_Part.IndexOf("name=""")
                If l_Start < 0 Then Continue For
                Dim l_Name As String = l_Part.Substring(l_Start + 6, l_Part.IndexOf("""", l_Start + 6) - l_Start - 6)
                l_Fields.AppendFormat("<tr><th>{0}</th><td><pre>{1}</pre></td></tr>", Esc(l_Name), Esc(l_Part.Substring(l_Part.IndexOf(vbCrLf & vbCrLf) + 4).Trim))
            Next
        Else
            Dim l_Form = Web.HttpUtility.ParseQueryString(p_Body)
            For Each l_Name As String In l_Form.AllKeys
                l_Fields.AppendFormat("<tr><th>{0}</th><td><pre>{1}</pre></td></tr>", Esc(l_Name), Esc(l_Form(l_Name)))
            Next
        End If
        Return String.Format("<html><body><h1>Shop {0}: Warenkorb empfangen</h1><table border='1'>{1}</table></body></html>", Esc(p_ID), l_Fields)
    End Function
End Class
