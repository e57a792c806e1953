Imports System.Net
Imports System.Text
Imports System.IO
Imports System.Text.RegularExpressions

Namespace GalvoTra
Public Class WebServer

    ''' <summary>
    ''' Created once in the constructor with the configured prefix. HandleWebRequests starts and
    ''' stops it around every single request, and Stop stops it from outside to end a pending wait.
    ''' </summary>
    Private m_HttpListener As HttpListener
    ''' <summary>
    ''' Response of the request being served. HandleWebRequests sets it so that progress reports
    ''' raised while the page is built can write into the same chunked response.
    ''' </summary>
    Private m_HttpListenerResponse As HttpListenerResponse
    Private m_IsListening As Boolean

    ''' <summary>
    ''' Starts True and is cleared when the listener cannot start or fails outside a running
    ''' session. StartWebAccess then ends its loop, and HandleWebRequests returns at once on later
    ''' calls.
    ''' </summary>
    Private m_IsActive As Boolean

    ''' <summary>
    ''' Holds the listener prefix read in the constructor at first, then the host the client
    ''' addressed after each request. ListOrders and CreateMenu put it in front of their links.
    ''' </summary>
    Private m_RootUri As String

    ''' <summary>
    ''' Source of the shop list and of the switches for web access, the fallback shop and admin-only
    ''' columns.
    ''' </summary>
    Dim m_Options As Options
    ''' <summary>
    ''' Hook URL per client IP address, kept across requests. CheckHttpRequest fills it and
    ''' Controller reads it for the same address, so a hook URL sent once stays in effect for later
    ''' requests from that client.
    ''' </summary>
    Dim m_HookUrl As Collections.Specialized.NameValueCollection

    ''' <summary>
    ''' HTML alert markup collected by ErrorHandlerCallBack during one pass and printed by GetPage
    ''' below the title. StartWebAccess clears it before each request.
    ''' </summary>
    Private m_ErrorHandlerCallBackInfo As String
    ''' <summary>
    ''' Written only through the BasketId property, so it holds either empty text or a shop key with
    ''' the _Basket suffix.
    ''' </summary>
    Private m_BasketId As String

#Region " WebAccess Status Info "

    Private Property ErrorHandlerCallBackInfo As String
        Get
            Return m_ErrorHandlerCallBackInfo
        End Get
        Set(value As String)
            m_ErrorHandlerCallBackInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Passed as the error callback to the order objects created in ShowOrder and ListOrders. Each
    ''' call appends one dismissible alert whose style is always "danger". Only the heading word
    ''' depends on the icon, and any icon other than Information, Warning or Exclamation gives
    ''' "Hinweis". For example Warning with "Timeout" adds an alert reading "Warnung! Timeout".
    ''' </summary>
    Public Sub ErrorHandlerCallBack(ByVal p_MessageBoxIcon As MessageBoxIcon, ByVal p_ErrorMsg As String)
        Dim AlertStyle As String = "danger"
        Dim AlertInfo As String = ""

        Select Case p_MessageBoxIcon
            Case MessageBoxIcon.Information
                AlertInfo = "Information"
            Case MessageBoxIcon.Warning
                AlertInfo = "Warnung"
            Case MessageBoxIcon.Exclamation
                AlertInfo = "Achtung"
            Case Else
                AlertInfo = "Hinweis"
        End Select

        ErrorHandlerCallBackInfo = ErrorHandlerCallBackInfo & String.Format("<div style='opacity: 1;' class='alert alert-{0} alert-dismissible fade show' role='alert'>" &
                                                 "  <strong>{1}!</strong> {2} " &
                                                 "<button type='button' class='close' data-dismiss='alert' aria-label='Schliessen'>" &
                                                 "<span aria-hidden='true'>&times;</span>  </button></div>",
                                                 AlertStyle, AlertInfo, p_ErrorMsg)

    End Sub

    ''' <summary>
    ''' Progress callback for the order objects. It turns their status calls into one ReportProgress
    ''' value that SendInfoOnProgressChanged interprets: -1 draws a fresh bar, 0 to 100 sets its
    ''' width and 101 hides it.
    ''' </summary>
    Public Sub ReportProgressCallBack(ByVal p_Status As String, ByVal p_Amount As Integer)
        ' Static, so the maximum set by an "Init" or unnamed status call stays in place for the
        ' following "PerformStep" calls, across requests too.
        Static s_ProgressMax As Integer = 100
        Static s_ProgressValue As Integer = 0
        Dim s_InfoText As String = ""
        Dim l_Step As Integer = 0

        Select Case p_Status
            Case "Init"
                s_ProgressMax = p_Amount
                l_Step = -1
            Case "PerformStep"
                ' p_Amount is the count reached so far. With a maximum of 40 and an amount of 15
                ' this gives Int(37.5) = 37 percent.
                l_Step = Int(p_Amount / s_ProgressMax * 100)
            Case "Close"
                l_Step = 101
            ' Any other status text is treated like "Init": it resets the maximum to p_Amount and
            ' redraws the bar.
            Case Else
                s_InfoText = p_Status
                s_ProgressMax = p_Amount
                l_Step = -1
        End Select

        ' ReportProgress is permitted only because the worker was created with
        ' WorkerReportsProgress. The value reaches SendInfoOnProgressChanged through the
        ' ProgressChanged handler.
        Me.m_WebAccess.ReportProgress(l_Step)

    End Sub

    Private Property BasketId As String
        Get
            Return m_BasketId
        End Get
        Set(value As String)
            ' An empty value clears the id, and any other value gets the suffix, so "12" becomes
            ' "12_Basket". The id names the basket form and its textarea in the markup from
            ' GetBasket.
            m_BasketId = IIf(Len(value) > 0, String.Format("{0}_Basket", value), "")
        End Set
    End Property

    ''' <summary>
    ''' Builds a hidden HTML form that posts a basket to a shop's order URL. Credentials and URL
    ''' come from the first shop row whose name matches case-insensitively and whose third column is
    ''' IDS. As a side effect it sets BasketId, which ShowOrder reads right after each call. When no
    ''' row matches, BasketId stays empty and the result is empty text.
    ''' </summary>
    Private ReadOnly Property GetBasket(ByVal p_ShopName As String) As String
        Get
            Common.LogMessage(String.Format("WebAccess (Property GetShop): {0} - Details ermitteln", p_ShopName), "")
            Dim l_Password As String
            Dim l_Shops As ListView = m_Options.GetShops()
            Dim l_Url As String = ""
            l_Password = ""
            Dim l_Result As String
            Dim l_CustomerNo As String = ""
            Dim l_UserName As String = ""
            ' Cleared first so a failed lookup does not leave the previous shop's id behind.
            BasketId = ""
            l_Result = ""

            ' Shop row columns are: 0 name, 1 basket key, 2 connection type, 3 customer number, 4
            ' user name, 5 password and 6 order URL.
            For Each l_Item As ListViewItem In l_Shops.Items
                If l_Item.SubItems(0).Text.ToUpper().Equals(p_ShopName.ToUpper()) And l_Item.SubItems(2).Text.ToUpper().Equals("IDS") Then
                    l_CustomerNo = l_Item.SubItems(3).Text
                    l_UserName = l_Item.SubItems(4).Text
                    l_Password = l_Item.SubItems(5).Text
                    l_Url = l_Item.SubItems(6).Text
                    BasketId = l_Item.SubItems(1).Text
                    Exit For
                End If
            Next

            ' A missing URL counts as not found, even when a row matched with an empty URL column;
            ' BasketId then keeps that row's value.
            If l_Url.Length = 0 Then
                Common.LogMessage(String.Format("WebAccess (Property GetShop): {0} - Nicht gefunden!", p_ShopName), "")
                Return l_Result
            End If

            ' The button submits the form through document.{BasketId}, which works because the
            ' form's name attribute is that same BasketId. The basket textarea starts empty and
            ' hidden.
            l_Result = "" &
                String.Format("<FORM ACTION='{0}' id='{1}_OrderForm' METHOD='POST' name='{1}' target='_blank' enctype='multipart/form-data; charset=ISO-8859-1' accept-charset='ISO-8859-1'>", l_Url, BasketId) &
                String.Format("<textarea id='{0}_Warenkorb' name='warenkorb' style='display:none;' cols=100 rows=5>", BasketId) &
                "</textarea><INPUT type=hidden name='action' value='WKS'><INPUT type=hidden name='version' value='1.3'>" &
                String.Format("<INPUT type=hidden name='kndnr' value='{0}'>", l_CustomerNo) &
                String.Format("<INPUT type=hidden name='name_kunde' value='{0}'>", l_UserName) &
                String.Format("<INPUT type=hidden name='pw_kunde' value='{0}'>", l_Password) &
                "<INPUT type=hidden name='hookurl' value='http://www.ids-hook.example/idsconnect/default.php'>" &
                String.Format("<button class='btn btn-success' onClick='document.{0}.submit()'><B>{1}</B></button>", BasketId, p_ShopName) &
                "</FORM>"

            Return l_Result
        End Get
    End Property


    ''' <summary>
    ''' Fragment written into the chunked response when a progress run starts. It holds a container
    ''' with id StatusInfoId and a bar with id bsprogress at width 0%, which the scripts from
    ''' SendInfoOnProgressChanged then resize and hide.
    ''' </summary>
    Private ReadOnly Property BootstrapProgressBar As String
        Get
            Dim l_s As String

            l_s = "<html>  <link rel='stylesheet' href='https://maxcdn.bootstrapcdn.com/bootstrap/3.4.1/css/bootstrap.min.css'>  " &
                "<script src='https://ajax.googleapis.com/ajax/libs/jquery/3.5.1/jquery.min.js'></script>  " &
                "<script src='https://maxcdn.bootstrapcdn.com/bootstrap/3.4.1/js/bootstrap.min.js'></script>" &
                "<div id='StatusInfoId' class='container'><h4>Artikel-Details werden ermittelt...</h2>" &
                "<div class='progress'><div id='bsprogress' class='progress-bar' role='progressbar' aria-valuenow='10'" &
                " aria-valuemin='0' aria-valuemax='100' style='width:0%;'></div></div></div>"

            Return l_s
        End Get
    End Property


    ''' <summary>
    ''' True while the background worker's DoWork handler, and with it the request loop, is still
    ''' running.
    ''' </summary>
    Public ReadOnly Property IsRunning
        Get
            Return Me.m_WebAccess.IsBusy
        End Get
    End Property


#End Region

    Public Function CheckSimpleHeader(ByVal p_HeaderString) As String
        Dim l_LineInfo As String = ""
        Dim l_HookUrlHeaderName As String = "hookurl="
        Dim l_UrlParameterSet As String = System.Net.WebUtility.UrlDecode(p_HeaderString)
        Dim l_Parameters() As String
        Dim l_HookUrl As String

        l_Parameters = Split(l_UrlParameterSet, "&")
        For Each l_HookUrl In l_Parameters
            Debug.Print(l_HookUrl)
            ' Strings.Left returns the whole string when it is shorter than the prefix, so short
            ' parameters simply fail the comparison.
            If Strings.Left(l_HookUrl, l_HookUrlHeaderName.Length).ToUpper().Equals(l_HookUrlHeaderName.ToUpper) Then
                l_LineInfo = Strings.Right(l_HookUrl, l_HookUrl.Length - l_HookUrlHeaderName.Length)
            End If
        Next

        Return l_LineInfo
    End Function


    ''' <summary>
    ''' Records the hook URL a client supplies, keyed by its IP address. The URL comes either from
    ''' the hookurl query parameter of a request without a body or from the posted body. It must run
    ''' before Controller, which looks the URL up for the same address, and reading the body here
    ''' also consumes it.
    ''' </summary>
    Private Sub CheckHttpRequest(ByVal p_HttpListenerRequest As HttpListenerRequest)
        Dim l_IpAddress As String = p_HttpListenerRequest.RemoteEndPoint.Address.ToString
        ' NameValueCollection.Get returns Nothing for an unknown key, hence the conversion to
        ' empty text below.
        Dim l_HookUrl As String = m_HookUrl.Get(l_IpAddress)
        Dim l_Url As String

        If IsNothing(l_HookUrl) Then
            l_HookUrl = ""
        End If
        l_Url = p_HttpListenerRequest.QueryString.Get("hookurl")
        If IsNothing(l_Url) Then
            l_Url = ""
        End If

        If p_HttpListenerRequest.HasEntityBody = False Then
            If l_Url.Length > 0 Then

                ' Add would attach a further value to an existing key, so an existing entry is
                ' overwritten through Item instead.
                If l_HookUrl.Length = 0 Then
                    Common.LogMessage(String.Format("CheckHttpRequest: Adding new HookUrl '{0}'", l_Url), "")
                    m_HookUrl.Add(l_IpAddress, l_Url)
                Else
                    Common.LogMessage(String.Format("CheckHttpRequest: Altering existing HookUrl to '{0}'", l_Url), "")
                    m_HookUrl.Item(l_IpAddress) = l_Url
                End If
            Else
                ' Typical start of Webserver
                Common.LogMessage("CheckHttpRequest: No client data was sent with the HttpListenerRequest.", "")
            End If

        Else
            ' The reader uses the request's declared content encoding and reads the body line by
            ' line, until the end or until a hook URL is found in URL-encoded form.
            Dim l_Stream As IO.Stream = p_HttpListenerRequest.InputStream
            Dim l_Encoding As System.Text.Encoding = p_HttpListenerRequest.ContentEncoding
            Dim l_Reader As StreamReader = New IO.StreamReader(l_Stream, l_Encoding)
            Dim IsFirstMultiPartHeader As Boolean

            Common.LogMessage("CheckHttpRequest: Start analizing client data:", "")

            ' Placeholder only. On the first body line it is replaced by a literal match of that
            ' line, which in a multipart body is the boundary.
            Dim FirstLineRegex As Regex = New Regex("")
            ' Detects the part header of a multipart field named hookurl. The dot wildcards accept
            ' either quote character around the name.
            Dim MultiPartHeader As Regex = New Regex("Content-Disposition:.*form-data;.*name=.hookurl.*")
            ' Accepts lines starting with http: or https:, and the match value is the whole line.
            Dim ValidUrl As Regex = New Regex("^https{0,1}:.*")
            Dim l_LineCounter As Integer = 0

            While l_Reader.EndOfStream = False
                Dim l_Line As String = l_Reader.ReadLine()
                Dim l_HtLineInfo As String

                Common.LogMessage(l_Line, "")

                ' Check if Custom Header is named
                l_HtLineInfo = CheckSimpleHeader(l_Line)
                ' A URL-encoded body such as "hookurl=..." sets the entry directly and ends
                ' reading, leaving the rest of the body unread.
                If l_HtLineInfo.Length > 0 Then
                    m_HookUrl.Item(l_IpAddress) = l_HtLineInfo
                    Exit While
                End If

                If l_LineCounter = 0 Then
                    FirstLineRegex = New Regex(Regex.Escape(l_Line))
                End If

                ' Until the hookurl part header appears, lines are only scanned for it.
                If IsFirstMultiPartHeader = False Then
                    Dim Hm As Match = MultiPartHeader.Match(l_Line)

                    If Hm.Success Then
                        IsFirstMultiPartHeader = True
                    End If

                Else
                    ' After that header, lines containing the boundary text are passed over. Any
                    ' other line starting with http: or https: overwrites the stored URL, so the
                    ' last such line wins.
                    Dim FirstSideMatch As Match = FirstLineRegex.Match(l_Line)
                    If FirstSideMatch.Success Then

                        ' Form Post with HookUrl message was recognized
                        IsFirstMultiPartHeader = True

                    Else
                        Dim HookUrlMatch = ValidUrl.Match(l_Line)

                        If HookUrlMatch.Success Then
                            m_HookUrl.Item(l_IpAddress) = HookUrlMatch.Value
                        End If
                    End If

                End If

                l_LineCounter += 1
            End While

            Common.LogMessage("CheckHttpRequest: Finished analizing client data:", "")

            ' Both are closed once reading ends, including after the early exit on a URL-encoded
            ' hook URL.
            l_Stream.Close()
            l_Reader.Close()
        End If

    End Sub


    ''' <summary>
    ''' Prepares the listener and the background worker without starting either. Start runs the
    ''' worker, whose DoWork handler serves requests, and progress reports are routed to
    ''' SendInfoOnProgressChanged.
    ''' </summary>
    Public Sub New()
        ' Adresse und Port aus der Einstellung, z.B. "http://+:80/" für alle Netzwerk-Adressen.
        m_RootUri = Common.GetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "WebAccessURL", "http://127.0.0.1:8080/")

        ' Create a http listener 
        m_HttpListener = New HttpListener()
        ' Lets NTLM-authenticated connections be reused without authenticating every request
        ' again.
        m_HttpListener.UnsafeConnectionNtlmAuthentication = True
        ' HttpListener requires the prefix to end with a slash, which the default value does.
        m_HttpListener.Prefixes.Add(m_RootUri)

        m_IsListening = False
        m_IsActive = True

        m_Options = New Options
        m_HookUrl = New Collections.Specialized.NameValueCollection


        ' Cancellation and progress must both be enabled, or Stop's CancelAsync and the
        ' ReportProgress calls in ReportProgressCallBack would not be permitted.
        Me.m_WebAccess = New System.ComponentModel.BackgroundWorker
        Me.m_WebAccess.WorkerSupportsCancellation = True
        Me.m_WebAccess.WorkerReportsProgress = True
        AddHandler Me.m_WebAccess.DoWork, AddressOf StartWebAccess
        AddHandler Me.m_WebAccess.ProgressChanged, AddressOf SendInfoOnProgressChanged
    End Sub

    ''' <summary>
    ''' Serves exactly one request per call. It starts the listener, blocks in GetContext until a
    ''' client connects, builds the reply, writes it, closes the response and stops the listener
    ''' again. StartWebAccess calls it repeatedly, so the listener is down between requests.
    ''' </summary>
    Public Sub HandleWebRequests()
        Dim l_Buffer As Byte()
        Dim l_Target As String

        Dim l_Context As HttpListenerContext

        ' A listener that failed to start once is not retried.
        If Not Me.m_IsActive Then Exit Sub

        Try
            Me.m_HttpListener.Start()
        Catch ex As System.Net.HttpListenerException
            Common.LogMessage(String.Format("HandleWebRequests: Fehler-# {0} - {1}", ex.ErrorCode, ex.Message), "")

            ' Only this error code also shows a message box. Every start failure is logged and
            ' turns the server off.
            If ex.ErrorCode = 183 Then
                MsgBox(String.Format("Start des internen Web-Servers fehlgeschlagen: {0}{0}" &
                                     "Systemmeldung: {0}{0}" &
                                     "{1}{0}{0}" &
                                     "Ist ggfs. ein zweiter Lagerfuchs aktiv?",
                                     vbCrLf, ex.Message), vbCritical, "Webserver nicht gestartet...")
            End If
            Me.m_IsActive = False
            Exit Sub
        End Try

        Me.m_IsListening = True

        Common.LogMessage("HTTP-Listener gestartet...", "")
        ' Blocks until a request arrives. Stop, called from another thread, ends this wait with an
        ' exception that StartWebAccess catches.
        l_Context = Me.m_HttpListener.GetContext()
        Dim Request As HttpListenerRequest = l_Context.Request

        ' Runs before Controller, so a hook URL sent with this very request is already stored when
        ' ShowOrder reads it.
        CheckHttpRequest(Request)

        m_RootUri = String.Format("http://{0}/", Request.UserHostName)

        Dim Response As HttpListenerResponse = l_Context.Response
        ' Published before Controller runs, so progress scripts reported while the page is built
        ' can go into this response.
        Me.m_HttpListenerResponse = Response
        Me.m_HttpListenerResponse.SendChunked = True
        Response.SendChunked = True

        ' Setting the intial header to ensure a Anttached File by the client
        Dim l_FileName As String = ""

        ' Build the ByteArray to be sent as answer
        l_Target = Controller(Request, l_FileName)

        ' Controller sets a file name only for downloads. The reply is then sent as a CSV
        ' attachment with that name and with caching disabled.
        If l_FileName.Length > 0 Then
            Response.AddHeader("Content-Disposition", String.Format("attachment;filename={0}", l_FileName))
            Response.AddHeader("Content-type", "text/csv")
            Response.AddHeader("Pragma", "no-cache")
            Response.AddHeader("Expires", "0")
        End If

        ' In the charset the pages declare (ISO-8859-1)
        l_Buffer = System.Text.Encoding.GetEncoding("ISO-8859-1").GetBytes(l_Target)


        ' Progress reports write to the same response from another thread.
        SyncLock Response
        ' Written and closed under the same lock that SendInfoOnProgressChanged takes, so a
        ' progress write cannot interleave with the page or hit a response that is being closed.
        Using l_Output As System.IO.Stream = Response.OutputStream
            l_Output.Write(l_Buffer, 0, l_Buffer.Length)
        End Using
        Response.Close()
        End SyncLock

        ' A one-second pause comes before the listener stops, and the next pass of StartWebAccess
        ' starts it again.
        System.Threading.Thread.Sleep(1000)

        m_HttpListener.Stop()

    End Sub

    ''' <summary>
    ''' Chooses the page from the value of the first query parameter only; every branch returns, so
    ''' later parameters are never examined. "?task=Show&amp;FileId=3" shows order 3, while
    ''' "?FileId=3&amp;task=Show" falls to Case Else and lists the orders. A request without a query
    ''' also lists them. p_Filename is set only for downloads, which tells HandleWebRequests to send
    ''' attachment headers.
    ''' </summary>
    Private Function Controller(ByVal p_ServerRequest As HttpListenerRequest, Optional ByRef p_Filename As String = "") As String
        Dim l_IpAddress As String = p_ServerRequest.RemoteEndPoint.Address.ToString
        Dim l_HookUrl As String = m_HookUrl.Get(l_IpAddress)
        Dim l_Filename, l_TypeOfRequest As String

        If IsNothing(l_HookUrl) Then
            l_HookUrl = ""
        End If

        l_TypeOfRequest = "GetFiles"
        l_Filename = ""

        ' The FileId is passed to this object's default member to get the file path of that order.
        Dim l_Orders As New KlarPris("https://api.suprice.de")
        Dim l_Parameters As Collections.Specialized.NameValueCollection = p_ServerRequest.QueryString

        For Each Element In l_Parameters.AllKeys
            Select Case l_Parameters.Get(Element).ToUpper
                Case "DELETE"
                    l_Filename = l_Orders(l_Parameters.Get("FileId"))
                    ' The file is deleted before the list is rebuilt, so the returned list no
                    ' longer contains it.
                    File.Delete(l_Filename)

                    Return ListOrders()

                Case "SHOW"
                    l_Filename = l_Orders(l_Parameters.Get("FileId"))

                    Return ShowOrder(l_Filename, l_Parameters.Get("FileId"), l_HookUrl)

                Case "LIST"
                    Return ListOrders()

                Case "DOWNLOAD"
                    l_Filename = l_Orders(l_Parameters.Get("FileId"))
                    ' Only the file name, without its directory, goes into the attachment header.
                    p_Filename = Path.GetFileName(l_Filename)

                    Return SendFile(l_Filename)


                Case Else
                    Return ListOrders()

            End Select
        Next

        Return ListOrders()
    End Function

    ''' <summary>
    ''' Reads the whole file as text, which HandleWebRequests then encodes like a page.
    ''' </summary>
    Private Function SendFile(ByVal p_Filename As String) As String
        Dim l_Reader As StreamReader

        l_Reader = My.Computer.FileSystem.OpenTextFileReader(p_Filename)

        Return l_Reader.ReadToEnd()
    End Function

    ''' <summary>
    ''' Builds the order detail page. It shows a table of order lines with one price column group
    ''' per shop, pre-selects the cheapest positive price in each row and adds hidden basket forms
    ''' for the shops found. A further hidden form posts the cheapest-price order as basket XML to
    ''' the client's hook URL. The menu offers the IdsConnect entry only when a usable hook URL
    ''' exists.
    ''' </summary>
    Private Function ShowOrder(ByVal p_Filename As String, ByVal p_FileId As Integer, ByVal p_HookUrl As String) As String
        Dim l_KlarPris As New KlarPris(AddressOf ErrorHandlerCallBack, AddressOf ReportProgressCallBack)
        Dim l_RawDataView As DataGridView
        Dim l_HtmlResult, l_HtmlMenu, l_BasketLines, l_HeaderLine, l_BodyLines, l_DocTitle, l_OrderText As String
        Dim l_Leq, l_OfferPrice As String
        Dim l_ArtKurz As String
        Dim l_FixedColumn As Integer
        Dim l_ArtikelPC, l_ArtikelPC2 As Double
        Dim l_TmpCheck As String
        Dim l_ItemFormat As String

        ' Nothing is returned when the order no longer exists, which leads to the alert page
        ' below.
        l_RawDataView = l_KlarPris.GetActiveOrderById(p_FileId)

        If IsNothing(p_HookUrl) OrElse Not Regex.IsMatch(p_HookUrl, "^https?://", RegexOptions.IgnoreCase) Then
            p_HookUrl = ""
        End If

        ' Feststellen ob der Auftrag nicht mehr exitiert
        If IsNothing(l_RawDataView) Then
            l_DocTitle = "Der Auftrag, den Sie angefordert haben, existiert nicht mehr<P>Bitte aktualisieren Sie die Ansicht."
            l_DocTitle = String.Format("<div class='alert alert-danger' role='alert'>{0}</div>", l_DocTitle)
            ' Here the file name becomes the page title and the alert becomes the page content.
            Return GetPage(p_Filename, l_DocTitle, CreateMenu())
        End If

        l_HeaderLine = ""
        l_BodyLines = ""
        l_HtmlResult = ""
        l_BasketLines = ""
        l_OfferPrice = ""
        l_Leq = ""
        l_FixedColumn = 0
        l_OrderText = ""

        ' Column 0 is hidden, 1 and 2 are right-aligned, 3 and 6 left-aligned, and 4 and 5 appear
        ' only in admin mode. From 7 on, only every fourth column (8, 12, ...) produces output.
        ' Each such column starts a shop group holding the price at n, the short text at n+1 and
        ' the offer price at n+2.
        For Each l_Col As DataGridViewColumn In l_RawDataView.Columns
            Select Case l_Col.Index
                Case 0
                    l_HeaderLine = String.Format("<TH style='display: none;'>{0}</TH>", l_Col.HeaderText)
                Case 1 To 2
                    l_HeaderLine = String.Format("{0}<TH class='text text-right'>{1}</TH>", l_HeaderLine, l_Col.HeaderText)
                Case 3, 6
                    l_HeaderLine = String.Format("{0}<TH class='text text-left'>{1}</TH>", l_HeaderLine, l_Col.HeaderText)
                Case 4 To 5
                    If m_Options.AdminMode Then
                        l_HeaderLine = String.Format("{0}<TH class='text text-left'>{1}</TH>", l_HeaderLine, l_Col.HeaderText)
                    End If
                Case Else

                    If l_Col.Index Mod 4 = 0 Then ' Beginning Pricing Columns

                        ' The header carries the shop name after "---", so "Preis---ShopA"
                        ' followed by a line break yields "ShopA".
                        Dim l_PriceTag() As String = Split(l_Col.HeaderText, "---")
                        Dim l_Shop As String = Replace(l_PriceTag(1), vbCrLf, "")
                        Dim l_Basket As String
                        Dim l_GroupTag As String
                        Dim l_ButtonTag As String
                        Dim l_Link As String

                        l_Basket = Me.GetBasket(l_Shop)

                        ' A shop group named "unbekannt" gets no header cell. Its index is
                        ' remembered so the body loop leaves its price cells out too, and only the
                        ' last such group is remembered.
                        If InStr(l_Shop, "unbekannt") > 0 Then
                            l_FixedColumn = l_Col.Index
                        Else

                            ' Called again so that BasketId reflects this shop. If the shop has no
                            ' form and the fallback shop is enabled in the options, the fallback's
                            ' form and BasketId are used instead.
                            l_Link = Me.GetBasket(l_Shop)
                            If l_Link.Length = 0 And m_Options.UseKlarPris Then
                                l_Link = Me.GetBasket("KlarPris")
                            End If

                            l_ButtonTag = String.Format("ToggleWholesaler('ItemsCol{0}')", l_Col.Index)
                            ' The header checkbox carries the current BasketId as its value. Its
                            ' id ItemsCol{n} is the same id the body rows give their price
                            ' checkboxes in this column.
                            l_GroupTag = String.Format("<input id='ItemsCol{0}' type='checkbox' value='{1}' onclick=""{2}"">", l_Col.Index, Me.BasketId, l_ButtonTag)
                            l_HeaderLine = String.Format("{0}<TH class='text text-center'>{1}<BR/>{2}</TH>", l_HeaderLine, l_GroupTag, l_Shop)
                            ' InStr returns 0 when the id is absent. Because l_BasketLines always
                            ' begins with "<TR>", a match never lies at position 1, so each basket
                            ' form is listed once even when several columns share a shop.
                            If Me.BasketId.Length > 0 And InStr(l_BasketLines, Me.BasketId) <= 1 Then
                                l_BasketLines = String.Format("{0}<TR><TD>{1}</TD></TR>", l_BasketLines, l_Link)
                            End If

                        End If

                    End If

            End Select

        Next
        ' Header completed
        l_HeaderLine = String.Format("<TR id='ItemsRow0'>{0}</TR>", l_HeaderLine)

        ' Data starts here
        ' Find the Price column with the Cheapest Price

        For Each l_Row As DataGridViewRow In l_RawDataView.Rows
            ' Index of the column with the lowest positive price. It stays 0 when no price is
            ' found, since price columns start at 8.
            Dim l_MinCheck As Integer = 0
            Dim l_MinPrice As Double = 0
            Dim l_Rate As Double
            Dim l_TemplateDescription As Object
            Dim l_TemplateQu As Object
            Dim l_TemplatePrice As Object

            ' Finding lowest price, in the price columns only (from 8 on; 0 and 4 hold GH and EAN)
            For Each l_Cell As DataGridViewCell In l_Row.Cells
                ' Prices sit at 8, 12, 16 and so on; non-numeric cells count as -1 and zero prices
                ' are skipped. With 12.50 at 8, 0 at 12 and 11.90 at 16, the first assignment
                ' takes 12.50 and the second replaces it with 11.90, so l_MinCheck ends at 16.
                If l_Cell.ColumnIndex > 6 And l_Cell.ColumnIndex Mod 4 = 0 Then
                    Try
                        l_Rate = Convert.ToDouble(l_Cell.Value)
                    Catch ex As Exception
                        l_Rate = -1
                    End Try
                    If l_Rate > 0 And l_MinPrice = 0 Then
                        l_MinPrice = l_Rate
                        l_MinCheck = l_Cell.ColumnIndex
                    End If
                    If l_Rate > 0 And l_MinPrice > l_Rate Then
                        l_MinPrice = l_Rate
                        l_MinCheck = l_Cell.ColumnIndex
                    End If
                End If
            Next

            ' Rows without any positive price add nothing to the order XML.
            If l_MinCheck > 0 Then ' Preferred price was found
                l_TemplateDescription = l_Row.Cells(l_MinCheck + 1).Value
                l_ArtikelPC2 = Convert.ToDouble(l_Row.Cells(2).Value)
                l_TemplateQu = l_Row.Cells(6).Value
                l_TemplatePrice = l_Row.Cells(l_MinCheck + 2).Value

                l_ArtikelPC = Convert.ToDouble(l_Row.Cells(l_MinCheck).Value)
                ' Each order item is filled from the row as follows. The article number is the
                ' short text next to the cheapest price and the quantity comes from column 2. The
                ' short text comes from column 6, the offer price from two columns after the
                ' price, and the net price is the price itself.
                l_ItemFormat = "{0}<OrderItem><ArtNo>{1}</ArtNo><Qty>{2}</Qty><Kurztext>{3}</Kurztext><OfferPrice>{4}</OfferPrice>" &
                                        "<NetPrice>{5}</NetPrice><PriceBasis>1</PriceBasis><VAT>19.00</VAT><QU>PCE</QU></OrderItem>"
                ' Format "f" gives two decimals in the current culture. Replacing the comma makes
                ' the XML use a decimal point, so 11.9 becomes "11.90" even where "11,90" would be
                ' produced.
                l_OrderText = String.Format(l_ItemFormat, l_OrderText, l_TemplateDescription,
                                            Format(l_ArtikelPC2, "f").Replace(",", "."), l_TemplateQu,
                                            Format(l_TemplatePrice, "f").Replace(",", "."), Format(l_ArtikelPC, "f").Replace(",", "."))

            End If

            l_BodyLines = ""
            l_ArtKurz = ""
            l_Leq = ""
            For Each l_CurrentCell As DataGridViewCell In l_Row.Cells
                Select Case l_CurrentCell.ColumnIndex
                    Case 0 ' Interne Auftragsposition
                        l_BodyLines = String.Format("{0}<TD style='display: none;'>{1}</TD>", l_BodyLines, l_CurrentCell.Value)
                    Case 1 To 2 ' Bereich für Bruttopreis und EAN
                        l_BodyLines = String.Format("{0}<TD class='text text-right'>{1}</TD>", l_BodyLines, l_CurrentCell.Value)
                        If l_CurrentCell.ColumnIndex = 2 Then
                            ' The quantity gets three decimals and a decimal point, so 2 becomes
                            ' "2.000". The price cells later in the row use it in their item
                            ' fragments, which relies on column 2 being visited before them.
                            l_Leq = Replace(Format(l_CurrentCell.Value, "0.000"), ",", ".")
                        End If
                    Case 3, 6
                        l_BodyLines = String.Format("{0}<TD class='text text-left'>{1}</TD>", l_BodyLines, l_CurrentCell.Value)
                    Case 4 To 5 ' Bereich für Menge und Hersteller
                        If m_Options.AdminMode Then
                            l_BodyLines = String.Format("{0}<TD class='text text-left'>{1}</TD>", l_BodyLines, l_CurrentCell.Value)
                        End If
                    Case Else ' Eigentlicher Preis Bereich
                        ' The remembered "unbekannt" column is left out here, as in the header.
                        If l_CurrentCell.ColumnIndex Mod 4 = 0 And Not l_FixedColumn = l_CurrentCell.ColumnIndex Then
                            Dim l_ButtonTag As String
                            Dim l_CheckBox As String

                            l_ArtikelPC = Convert.ToDouble(l_CurrentCell.Value)
                            ' Row ids are offset by one because ItemsRow0 is the header row.
                            l_ButtonTag = String.Format("ToggleItems('ItemsRow{0}', 'ItemsCol{1}')", l_CurrentCell.RowIndex + 1, l_CurrentCell.ColumnIndex)

                            ' Kurztext für Importdatei
                            l_ArtKurz = l_Row.Cells(l_CurrentCell.ColumnIndex + 1).Value
                            ' The checkbox value holds a small OrderItem fragment with the short
                            ' text and the row quantity. An empty short text leaves the value
                            ' empty.
                            l_TmpCheck = IIf(l_ArtKurz.Length > 0,
                                    String.Format("<OrderItem><ArtNo>{0}</ArtNo><Qty>{1}</Qty><QU>PCE</QU></OrderItem>", l_ArtKurz, l_Leq), "")

                            l_CheckBox = "&nbsp;<input id='ItemsCol{0}' type='checkbox' {1} value='{2}' onclick=""{3}"">"
                            ' Only the cheapest cell's box starts checked, matching the item that
                            ' went into the generated order XML.
                            l_CheckBox = String.Format(l_CheckBox, l_CurrentCell.ColumnIndex, IIf(l_CurrentCell.ColumnIndex = l_MinCheck, "checked", ""), l_TmpCheck, l_ButtonTag)
                            If l_CurrentCell.ColumnIndex = l_MinCheck Then
                                l_BodyLines = String.Format("{0}<TD style='white-space: nowrap' class='text text-right'><B>{1}</B>{2}</TD>", l_BodyLines,
                                                            Format(l_ArtikelPC, "f"), l_CheckBox)
                            Else
                                ' A zero price shows as an empty cell without a checkbox, so it
                                ' cannot be selected.
                                l_BodyLines = String.Format("{0}<TD style='white-space: nowrap' class='text text-right'>{1}{2}</TD>", l_BodyLines,
                                                            IIf(l_ArtikelPC = 0, "", Format(l_ArtikelPC, "f")),
                                                            IIf(l_ArtikelPC = 0, "", l_CheckBox))
                            End If

                        End If
                End Select

            Next

            l_HtmlResult = String.Format("{0}<TR id='ItemsRow{2}'>{1}</TR>", l_HtmlResult, l_BodyLines, l_Row.Index + 1)


        Next

        ' The title shows the line count: 0 gives "Keine Positionen", 1 gives "1 Position" and 3
        ' gives "3 Positionen".
        l_DocTitle = String.Format("Auftrag: {1} {2}<BR><I style='font-size: 12px;'>{0}</I>", p_Filename,
                                   IIf(l_RawDataView.RowCount = 0, "Keine", l_RawDataView.RowCount),
                                   IIf(l_RawDataView.RowCount = 1, "Position", "Positionen"))

        l_HtmlResult = String.Format("<TABLE id='Positionen' class='table table-striped table-bordered'>{0}{1}</TABLE>", l_HeaderLine, l_HtmlResult)
        l_HeaderLine = String.Format("<TR><TD><H4><button class='btn btn-danger text text-right' onClick='AbortOrdering()'>Schliessen</button>&nbsp; Positions-Auswahl an folgende Online-Shop(s) weiterleiten:</H4></TR></TD>")
        ' The baskets table starts hidden.
        l_HtmlResult = String.Format("{0}<TABLE id='Baskets' class='table table-bordered bg-primary' style='display: none;'>{1}{2}</TABLE>", l_HtmlResult, l_HeaderLine, l_BasketLines)

        ' l_Leq is reused here to hold the current date as yyyy-MM-dd.
        l_Leq = DateTime.Now.ToString("yyyy-MM-dd")

        ' Wraps the collected order items in a complete basket document stamped with the current
        ' date and time.
        l_OrderText = "<?xml version='1.0' encoding='utf-8'?>" &
                      "<Warenkorb xmlns='http://www.itek.de/Shop-Anbindung/Warenkorb/' xmlns:xsi='http://www.w3.org/2001/XMLSchema-instance'> " &
                      "<WarenkorbInfo>" &
                      String.Format("     <Date>{0}</Date>", l_Leq) &
                      String.Format("     <Time>{0}</Time>", DateTime.Now.ToLongTimeString) &
                      "     <RueckgabeKZ>Warenkorbrückgabe</RueckgabeKZ> " &
                      "     <Version>1.3</Version> " &
                      "</WarenkorbInfo> " &
                      "<Order>" &
                      "<OrderInfo><InquiryNo>Lagerfuchs</InquiryNo><ModeOfShipment>Lieferung</ModeOfShipment><Cur>EUR</Cur></OrderInfo>" &
                      l_OrderText &
                      " </Order></Warenkorb>"

        ' This hidden form is named IdsResponse, the name that the script added by CreateMenu's
        ' IdsConnect entry submits. It posts the basket XML to the hook URL, which is HTML-encoded
        ' in both places.
        l_BodyLines = "" &
                      String.Format("<FORM ENCTYPE='multipart/form-data' NAME='IdsResponse' METHOD='POST' ACTION='{0}' style='display: none;'>", WebUtility.HtmlEncode(p_HookUrl)) &
                      String.Format("<input type=xhidden name='hookurl' value='{0}'>", WebUtility.HtmlEncode(p_HookUrl)) &
                      "<textarea name='warenkorb' cols=100 rows=25>" &
                      l_OrderText &
                      "</textarea><INPUT TYPE='submit' VALUE='Übertragung läuft...'></Form>"
        l_HtmlResult = String.Format("{0}<P>{1}", l_HtmlResult, l_BodyLines)

        ' The menu string uses CreateMenu's "Name;argument|Name;argument" format, with the file id
        ' as the argument.
        l_HtmlMenu = IIf(p_HookUrl.Length > 0, CreateMenu(String.Format("SendOrder;{0}|Download;{0}|IdsConnect;javascript", p_FileId)), CreateMenu(String.Format("SendOrder;{0}|Download;{0}", p_FileId)))

        Return GetPage(l_DocTitle, l_HtmlResult, l_HtmlMenu)

    End Function

    ''' <summary>
    ''' Builds the order overview. It fetches the orders, renders columns 0 to 2 and replaces any
    ''' further column with an actions cell holding delete and show links.
    ''' </summary>
    Private Function ListOrders() As String
        Dim l_KlarPris As New KlarPris(AddressOf ErrorHandlerCallBack, AddressOf ReportProgressCallBack)
        Dim l_RawDataView As DataGridView
        Dim l_HtmlMenu, l_DocTitle, l_OrderList, l_OrderListHead, l_OrderListBody As String

        l_RawDataView = l_KlarPris.GetOrders()
        l_OrderListBody = ""
        l_OrderListHead = ""
        l_OrderList = ""

        For Each l_Col As DataGridViewColumn In l_RawDataView.Columns
            Select Case l_Col.Index

                Case 0
                    ' Opens the header row; the actions header below adds the closing tag.
                    l_OrderListHead = String.Format("<TR><TH>{0}</TH>", l_Col.HeaderText)
                Case 1 To 2
                    l_OrderListHead = String.Format("{0}<TH class='text text-right'>{1}</TH>", l_OrderListHead, l_Col.HeaderText)
                Case Else
                    ' Each column from index 3 on adds an actions header that also closes the row,
                    ' so four columns give exactly one actions header.
                    l_OrderListHead = String.Format("{0}<TH class='text text-center'>{1}</TH></TR>", l_OrderListHead, "Aktionen")
            End Select
        Next

        For Each l_Row As DataGridViewRow In l_RawDataView.Rows
            Dim l_DeleteBtn, l_ShowBtn As String
            Dim l_ListRowData As String = ""
            For Each l_Cell As DataGridViewCell In l_Row.Cells
                Select Case l_Cell.ColumnIndex

                    Case 0
                        l_OrderListBody = String.Format("{0}<TR><TD>{1}</TD>", l_OrderListBody, l_Cell.Value)
                    Case 1 To 2
                        l_OrderListBody = String.Format("{0}<TD class='text text-right'>{1}</TD>", l_OrderListBody, l_Cell.Value)
                    Case Else
                        ' FileId is the row index in this list, so the third row links with
                        ' FileId=2. Controller resolves it back to a file through the order
                        ' object.
                        l_DeleteBtn = String.Format("<a href='{0}' class='btn btn-danger' style='margin-right: 5px;'><i class='fa fa-trash'></i></a>",
                                String.Format("{0}?task=Delete&FileId={1}", m_RootUri, l_Cell.RowIndex))

                        l_ShowBtn = String.Format("<a href='{0}' class='btn btn-success'><i class='fa fa-bars'></i></a>",
                                    String.Format("{0}?task=Show&FileId={1}", m_RootUri, l_Cell.RowIndex))

                        l_OrderListBody = String.Format("{0}<TD style='text-align: center;'>{1}{2}</TD></TR>", l_OrderListBody, l_DeleteBtn, l_ShowBtn)

                End Select
            Next
        Next

        ' Uses the same singular and plural rule as ShowOrder, with "Auftrag" and "Auftr&auml;ge".
        l_DocTitle = String.Format("Auftragsliste: {0} {1}", IIf(l_RawDataView.RowCount = 0, "Keine", l_RawDataView.RowCount), IIf(l_RawDataView.RowCount = 1, "Auftrag", "Auftr&auml;ge"))
        l_OrderList = String.Format("<TABLE class='table table-striped table-bordered'>{0}{1}</TABLE>", l_OrderListHead, l_OrderListBody)
        l_HtmlMenu = CreateMenu()
        Return GetPage(l_DocTitle, l_OrderList, l_HtmlMenu)
    End Function

    ''' <summary>
    ''' Parses "Name;argument" entries separated by "|" into navbar items, placed after the fixed
    ''' home link and refresh item. Unknown names are ignored, and an empty string yields only those
    ''' two. "SendOrder;3|Download;3" adds an order item and a link to
    ''' "{root}?task=Download&amp;FileId=3".
    ''' </summary>
    Private Function CreateMenu(Optional p_MenuList As String = "") As String
        Dim l_Result As String
        Dim l_MenuOptions As String = ""

        If p_MenuList.Length > 0 Then
            Dim l_MList() As String = Split(p_MenuList, "|")
            Dim l_MElement As String
            Dim l_MLink() As String

            For Each l_MElement In l_MList
                l_MLink = Split(l_MElement, ";")

                Select Case l_MLink(0)

                    Case "SendOrder"
                        l_MenuOptions = String.Format("{0}<li><a href='#' onClick='BuildOrders()'><i class='fa fa-shopping-cart'></i>&nbsp;Bestellen</a></li>", l_MenuOptions)
                    Case "Download"
                        l_MenuOptions = String.Format("{0}<li><a href='{1}?task=Download&FileId={2}'><i class='fa fa-download'></i>&nbsp;Download</a></li>", l_MenuOptions, m_RootUri, l_MLink(1))
                    Case "IdsConnect"
                        ' Aufruf einer JS-Funktion statt eines Links
                        l_MenuOptions = String.Format("{0}<li><button class='btn btn-success' style='padding: 5px;margin-top: 10px;' onClick='{1}'><i class='fa fa-sign-in'></i>&nbsp;IDS Empfangen</button></li>{2}", l_MenuOptions, "SendToERP()", "<script>function SendToERP(){document.IdsResponse.submit();}</script>")
                End Select


            Next
        End If

        l_Result = "<nav class='navbar navbar-inverse navbar-fixed-top'>" &
                    "  <div class='container-fluid'>" &
                    "    <div class='navbar-header'>" &
                    "      <a class='navbar-brand' href='/'><i class='fa fa-home'></i>&nbsp;MITETOR-Lagerfuchs</a>" &
                    "    </div>" &
                    "    <ul class='nav navbar-nav'>" &
                    String.Format("<li><a href='#' onClick='location.reload()'><i class='fa fa-refresh'></i>&nbsp;Aktualisieren</a></li>") &
                    l_MenuOptions &
                    "    </ul>" &
                    "  </div>" &
                    "</nav>"

        Return l_Result
    End Function

    ''' <summary>
    ''' Wraps the title, content and menu into the complete HTML page. It inlines the script file
    ''' from the program's Templates folder and prints the alerts collected by ErrorHandlerCallBack
    ''' under the title. It also appends a hidden basket XML template stamped with the current date
    ''' and time.
    ''' </summary>
    Private ReadOnly Property GetPage(ByVal p_Title As String, ByVal p_Content As String, ByVal p_Menu As String) As String
        Get
            Dim l_Result, l_Js, l_LokalDate, l_LokalTime As String
            Dim l_PathToScript As String = IO.Path.Combine(Application.StartupPath, "Templates\lafu.js")

            l_Js = String.Format("<div class='alert alert-danger' role='alert'>Die Datei '{0}' konnte nicht gefunden werden." &
                                                "<P>Bitte Kontaktieren Sie die MITETOR GmbH!</div>",
                                                l_PathToScript)
            ' When the script file is missing, the alert text takes its place in the head.
            If File.Exists(l_PathToScript) Then
                Dim l_Reader As StreamReader = My.Computer.FileSystem.OpenTextFileReader(l_PathToScript)
                l_Js = String.Format("<script>{0}</script>", l_Reader.ReadToEnd)
            End If

            ' Month and day are zero-padded, so month 3 yields "03".
            l_LokalDate = DateAndTime.Now.Year.ToString & "-" & Format(DateAndTime.Now.Month, "0#") & "-" &
                Format(DateAndTime.Now.Day, "0#")
            l_LokalTime = DateAndTime.Now.ToLongTimeString


            l_Result = "<!DOCTYPE html><html lang='de'>" &
                                "<head>" &
                                "  <title>MITETOR-Lagerfuchs</title>" &
                                "  <meta http-equiv='Content-Type' content='text/html; charset=ISO-8859-1' />" &
                                "  <meta name='viewport' xcontent='width=device-width, initial-scale=1'>" &
                                "  <link rel='stylesheet' href='https://maxcdn.bootstrapcdn.com/bootstrap/3.4.1/css/bootstrap.min.css'>" &
                                "  <link rel='stylesheet' href='https://cdnjs.cloudflare.com/ajax/libs/font-awesome/4.7.0/css/font-awesome.min.css'>" &
                                "  <script src='https://ajax.googleapis.com/ajax/libs/jquery/3.5.1/jquery.min.js'></script>" &
                                "  <script src='https://maxcdn.bootstrapcdn.com/bootstrap/3.4.1/js/bootstrap.min.js'></script>" &
                                l_Js &
                            "</head>" &
                            "<body style='background: grey; padding-top: 50px;'>" &
                            "<div class='container'>" &
                            p_Menu &
                            "<div class='bg-warning' style='padding: 5px'>" &
                                String.Format("<h4 class='bg-success text text-center' style='padding: 5px;'>{0}</h4>", p_Title) &
                                ErrorHandlerCallBackInfo &
                            "</div>" &
                            "<div class='bg-success'>" &
                                String.Format("{0}", p_Content) &
                            "</div>" &
                            "</div>" &
                            "<Textarea id='WarenkorbTemplate' style='display: none;'>" &
                            "<Warenkorb xmlns='http://www.itek.de/Shop-Anbindung/Warenkorb/'  " &
                            "  xmlns:xsi='http://www.w3.org/2001/XMLSchema-instance'   " &
                            "  xsi:schemaLocation='http://www.itek.de/Shop-Anbindung/Warenkorb/ warenkorb.xsd'> " &
                            "<WarenkorbInfo>" &
                            String.Format("     <Date>{0}</Date>", l_LokalDate) &
                            String.Format("     <Time>{0}</Time>", l_LokalTime) &
                            "     <Version>1.3</Version> " &
                            "</WarenkorbInfo> " &
                            "<Order>" &
                            "     <OrderInfo>" &
                            "         <InquiryNo>Lagerfuchs</InquiryNo>" &
                            "         <ModeOfShipment>Lieferung</ModeOfShipment>" &
                            "         <Cur>EUR</Cur>" &
                            "     </OrderInfo>" &
                            "[MITETOR-UGS-Content] </Order></Warenkorb></Textarea></body></html>"

            Return l_Result
        End Get
    End Property

    ''' <summary>
    ''' RunWorkerAsync raises an exception while the worker is still busy, so Start must not be
    ''' called again before the loop has ended.
    ''' </summary>
    Public Sub Start()
        Me.m_WebAccess.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' The pending cancellation is checked by the loop condition in StartWebAccess after the
    ''' current pass.
    ''' </summary>
    Public Sub [Stop]()

        Me.m_WebAccess.CancelAsync()
        ' A listener waiting for a request ends that wait, so the worker sees the cancellation.
        Me.m_HttpListener.Stop()
    End Sub

    ''' <summary>
    ''' DoWork handler running on the worker thread. It serves one request per pass and keeps
    ''' looping while web access is enabled in the options, the server is active and no cancellation
    ''' is pending.
    ''' </summary>
    Public Sub StartWebAccess(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        If e.Cancel = True Then
            Stop
        End If

        Do
            Try
                ' Do a time-consuming work on this thread.
                ErrorHandlerCallBackInfo = ""
                ' With web access off, nothing is served and the loop condition ends the worker
                ' after this pass.
                If m_Options.UseWebAccess Then
                    Me.HandleWebRequests()
                End If

            Catch ex As Exception
                Common.LogMessage(String.Format("WebAccessStart (Backgroundworker): {0}", ex.Message), "")
                Common.LogMessage(String.Format("WebAccessStart (Backgroundworker): {0}", ex.StackTrace), "")
                ' A failed request ends its connection with the listener, which the next pass
                ' starts again; a listener that did not start ends the worker.
                If Me.m_HttpListener.IsListening Then
                    Me.m_HttpListener.Stop()
                Else
                    Me.m_IsActive = False
                End If
            End Try

            ' Ends when web access is off, the listener failed to start or Stop was called.
        Loop While m_Options.UseWebAccess And Me.m_IsActive And Not Me.m_WebAccess.CancellationPending
    End Sub

    ''' <summary>
    ''' Writes progress output into the response of the request being served. A value below 0 sends
    ''' the bar markup, 0 to 100 sends a script setting its width, and above 100 sends a script
    ''' hiding the container. For example, 37 sends a width of "37%".
    ''' </summary>
    Public Sub SendInfoOnProgressChanged(sender As Object, e As ComponentModel.ProgressChangedEventArgs)
        Dim l_Buffer As Byte()
        Dim l_Response As HttpListenerResponse = Me.m_HttpListenerResponse
        Dim l_Target As String

        Dim l_JsBar As String = String.Format("<script>document.getElementById(""bsprogress"").style.width=""{0}%"";</script>", e.ProgressPercentage)
        Dim l_JsInfo As String = String.Format("<script>document.getElementById(""StatusInfoId"").style.display=""{0}"";</script>", "none")

        ' Progress values are smaller 0 on initialize only
        l_Target = IIf(e.ProgressPercentage < 0, BootstrapProgressBar(), l_JsBar)

        ' Progress value greater as 100 indicates the closing
        If e.ProgressPercentage > 100 Then
            l_Target = l_JsInfo
        End If

        ' Encoded as UTF-8 while the page itself is sent as ISO-8859-1; the fragments written here
        ' contain only ASCII characters, which both encodings represent identically.
        l_Buffer = System.Text.Encoding.UTF8.GetBytes(l_Target)

        ' A report arriving after the page was sent finds the response closed.
        SyncLock l_Response
        Try
            Dim l_Output As System.IO.Stream = l_Response.OutputStream
            l_Output.Write(l_Buffer, 0, l_Buffer.Length)
            l_Output.Flush()
        Catch ex As Exception
            Common.LogMessage(String.Format("WebAccessStart (Backgroundworker): {0}", ex.Message), "")
        End Try
        End SyncLock


    End Sub

End Class
End Namespace
