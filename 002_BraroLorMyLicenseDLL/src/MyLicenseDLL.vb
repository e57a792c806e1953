Imports System.IO
Imports System.Net
Imports Microsoft.Win32

''' <summary>
''' COM clients can create this class and call its public members through the automatically
''' generated dual interface, and the fixed GUID keeps the class identity stable between builds. An
''' instance collects license, URL and advertising state from the registry and the license server,
''' mostly during construction.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True), _
System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual), _
System.Runtime.InteropServices.Guid("528E6261-0958-45E3-A182-6E8E15EC6721")> _
Public Class MyLicenseDLL

    '--- Konstante
    Private m_SerNo As String
    Private m_Owner As String
    ''' <summary>
    ''' This is the expiry as short-date text in the current culture. It is written to the registry
    ''' in that form and turned back into a date with Date.Parse, so writing and reading must happen
    ''' under the same culture settings.
    ''' </summary>
    Private m_ExpiresStr As String

    '--- Systemkonstante
    Private m_LicenseURL As String
    ''' <summary>
    ''' These URLs are filled by InitSystemUrls. When online they come from the server, and
    ''' otherwise from the values last saved in the registry. m_DatanormDownloadURL is only set in
    ''' the online branch and stays Nothing offline.
    ''' </summary>
    Private m_CreateLicenseURL As String
    Private m_AdvertiseURL As String
    Private m_AdvID As String
    Private m_UpdateURL As String
    Private m_DatanormDownloadURL As String
    Private m_OnlineHelpURL As String
    Private m_ServerURL As String
    ''' <summary>
    ''' Request timeout in milliseconds, converted from the registry's seconds in the constructor.
    ''' </summary>
    Private m_Timeout As Integer
    ''' <summary>
    ''' This is set once in the constructor by IsOnlineConnectionAvailable and is not rechecked
    ''' later. Every network-dependent method tests it first.
    ''' </summary>
    Private m_IsOnline As Boolean
    Private m_IsAdvertised As Boolean
    ''' <summary>
    ''' Filled by checkLicense only while advertising is enabled. GetAdvertiseURL() returns it.
    ''' </summary>
    Private m_AdvertiseDestinationURL As String
    Private m_IsWartungsVertrag As Boolean


    '--- Variablen
    Private m_Today As Date
    Private m_ExpirationDate As Date
    ''' <summary>
    ''' Status codes as assigned in this class: 0 license OK, 1 expired, 2 invalid or not yet
    ''' confirmed, 3 offline or error, 4 demo.
    ''' </summary>
    Private m_StatusCode As Integer
    Private m_StatusMsg As String


    '--- Web-Login
    Private m_Login As NetworkCredential
    ''' <summary>
    ''' Rebuilt for every request in mitetorHttpWebRequest, so it only ever holds the credentials
    ''' for the URI being requested.
    ''' </summary>
    Private m_LoginCache As CredentialCache
    ''' <summary>
    ''' Optional proxy from the constructor. Nothing means the request's default proxy handling
    ''' applies.
    ''' </summary>
    Private m_Proxy As WebProxy

    '--- Beziehung
    ' IP01OS --> MyConfig
    Private m_WebStream As StreamReader


    '--- Objekt-Operationen
    Public Function IsOnline() As Boolean
        ' Returns the result of the single probe made at construction time, not the current state
        ' of the connection.
        IsOnline = m_IsOnline 'L'On-Line-Status
    End Function

    Public Function GetAdvID() As String
        GetAdvID = m_AdvID
    End Function

    Public Function GetAdvertiseURL() As String
        ' The public overload only exposes the destination while advertising is on, and returns an
        ' empty string otherwise. The private overload with parameters fetches the destination
        ' from the server.
        If m_IsAdvertised Then
            GetAdvertiseURL = m_AdvertiseDestinationURL
        Else
            GetAdvertiseURL = ""
        End If
    End Function

    Public Function GetDatanormDownloadURL() As String
        GetDatanormDownloadURL = m_DatanormDownloadURL 'L'Download-Url fuer Datanorm
    End Function

    '--- Status irgendwo in der DLL Hinzugefuegt
    Public Function GetStatusCode() As Integer
        GetStatusCode = m_StatusCode
    End Function

    Public Function GetSerNo() As String
        GetSerNo = m_SerNo
    End Function

    Public Function GetOwner() As String
        GetOwner = m_Owner
    End Function

    ''' <summary>
    ''' Returns the expiry as text (m_ExpiresStr), not as a Date.
    ''' </summary>
    Public Function GetExpirationDate() As String
        GetExpirationDate = m_ExpiresStr
    End Function

    Public Function GetStatusMsg() As String
        GetStatusMsg = m_StatusMsg
    End Function

    Public Function IsAdvertised() As Boolean
        IsAdvertised = m_IsAdvertised
    End Function

    ''' <summary>
    ''' This stays False until checkLicense reads an explicit "Ja" for the "Wartung" key.
    ''' </summary>
    Public Function IstWartungsvertragsKunde() As Boolean
        IstWartungsvertragsKunde = m_IsWartungsVertrag
    End Function

    '--- Life-Time Methods
    Public Sub New()
        ' Default product name, used as the registry subkey for the per-product values.
        Me.New("MITETOR-LeiLa")
    End Sub

    ''' <summary>
    ''' The order matters. The proxy is set first because the online probe and every later request
    ''' use it. The registry values come next, because m_ServerURL must exist before the probe.
    ''' InitSystemUrls runs last, because it depends on m_IsOnline.
    ''' </summary>
    Public Sub New(ByVal p_Product As String, Optional ByVal p_Proxy As WebProxy = Nothing)
        Dim strTimeout As String

        'Als erstes: Initialisieere wenn noetig das Web-Proxy
        m_Proxy = p_Proxy

        '--- Fest Standards
        m_Login = New NetworkCredential("<USERNAME>", "<PASSWORD>") 'L'Erstelle Web-Login
        ' Placeholder cache. mitetorHttpWebRequest replaces it before each request.
        m_LoginCache = New CredentialCache 'L'Erstelle CredentialCache

        '--- Vorbelegung zur Initialisierung
        m_Today = Today
        ' Defaults to OK. Only the demo check below or a later checkLicense call changes it.
        m_StatusCode = 0
        m_StatusMsg = "Lizenz OK!"

        '--- Hole systemweiten Timeout-Faktor Pruefe auf HTTPTimeout in Sekunden
        strTimeout = GetRegKeyValue("System", "HttpTimeout", "10")
        ' The registry holds seconds. For example, the default "10" becomes 10000 ms. A
        ' non-numeric value makes Convert.ToInt32 throw, and the exception leaves the constructor.
        m_Timeout = Convert.ToInt32(strTimeout) * 1000  'L'Umrechnung nach ms

        '--- Basis-Adresse des Lizenz-Servers
        m_ServerURL = GetRegKeyValue("System", "ServerURL", "http://www.mitetor.example")

        '--- Hole die anderen Parameter
        m_Owner = GetRegKeyValue(p_Product, "Owner", "")
        ' On the first run the placeholder owner is written to the registry, but m_Owner stays
        ' empty for this instance. Only later instances read the placeholder.
        If m_Owner.Length = 0 Then SetRegKeyValue(p_Product, "Owner", "30-Tage Testlizenz")

        ' A missing serial number means demo mode. See the "Demo" test below.
        m_SerNo = GetRegKeyValue(p_Product, "SerNo", "Demo")

        m_ExpiresStr = GetRegKeyValue(p_Product, "Expires", "")

        '--- Frage auf fehlendes Daten-Feld
        If m_ExpiresStr.Length = 0 Then
            ' With no stored expiry, the 30-day trial starts today. The date is persisted so later
            ' runs count down from the same day and do not restart the trial.
            m_ExpirationDate = m_Today.AddDays(30) 'Falls nicht vorhanden
            m_ExpiresStr = m_ExpirationDate.ToShortDateString
            SetRegKeyValue(p_Product, "Expires", m_ExpiresStr)
        Else
            ' Parses the stored short date in the current culture, the same form ToShortDateString
            ' wrote.
            m_ExpirationDate = Date.Parse(m_ExpiresStr)
        End If

        If m_SerNo = "Demo" Then
            m_StatusCode = 4
            ' The message reports the whole days left. For example, if the trial started 10 days
            ' ago with a 30-day expiry, DateDiff gives 20, which becomes "20 Tag(e) verbleiben zum
            ' Testen!".
            m_StatusMsg = DateDiff(DateInterval.Day, m_Today, m_ExpirationDate) & " Tag(e) verbleiben zum Testen!"
        End If

        ' Advertising defaults to on and the maintenance contract to off. checkLicense may change
        ' both from the server's answer.
        m_IsAdvertised = True
        m_IsWartungsVertrag = False

        '--- Pruefe ob System on-Line ist
        m_IsOnline = IsOnlineConnectionAvailable()

        '--- Init HTTP-Datenstream
        m_WebStream = Nothing

        '--- Hole aktuelle SystemURL's aus WEB
        InitSystemUrls()
    End Sub

    ''' <summary>
    ''' When online, a single download of the URL list feeds every lookup. Only the first
    ''' GetWebKeyValue call passes a URL, and the later calls pass "" so they parse the cached
    ''' response. Each value is written back to the registry so that offline runs reuse it.
    ''' </summary>
    Private Sub InitSystemUrls()
        ' The offline branch never contacts the server and relies on earlier saved values.
        If IsOnline() Then
            '--- Konstante
            m_LicenseURL = GetWebKeyValue("LicCheckURL", m_ServerURL & "/licmgr/check.php", m_ServerURL & "/licmgr/get_system_urls.php")
            '--- Aktualisiere auch Registry-Eintrag
            SetRegKeyValue("System", "LicCheckURL", m_LicenseURL)


            ' The empty third argument means no new request is made. The value is looked up in the
            ' response fetched by the LicCheckURL call above, so that call must stay first.
            m_CreateLicenseURL = GetWebKeyValue("LicCreateURL", m_ServerURL & "/licmgr/createlicense.php", "")
            '--- Aktualisiere auch Registry-Eintrag
            SetRegKeyValue("System", "LicCreateURL", m_CreateLicenseURL)


            m_UpdateURL = GetWebKeyValue("UpdateURL", m_ServerURL & "/licmgr/update.php", "")
            '--- Aktualisiere auch Registry-Eintrag
            SetRegKeyValue("System", "UpdateURL", m_UpdateURL)

            m_DatanormDownloadURL = GetWebKeyValue("DatanormDownloadURL", m_ServerURL & "/licmgr/DatanormDownload.php", "")
            '--- Aktualisiere auch Registry-Eintrag
            SetRegKeyValue("System", "DatanormDownloadURL", m_DatanormDownloadURL)

            m_OnlineHelpURL = GetWebKeyValue("OnlineHelpURL", m_ServerURL & "/licmgr/onlinehelp.php", "")
            '--- Aktualisiere auch Registry-Eintrag
            SetRegKeyValue("System", "OnlineHelpURL", m_OnlineHelpURL)

            m_AdvertiseURL = GetWebKeyValue("AdvURL", m_ServerURL & "/licmgr/advertise.php", "")
            '--- Aktualisiere auch Registry-Eintrag
            SetRegKeyValue("System", "AdvURL", m_AdvertiseURL)

        Else
            ' These are the values saved by the last online run, falling back to paths built from
            ' m_ServerURL.
            m_LicenseURL = GetRegKeyValue("System", "LicCheckURL", m_ServerURL & "/licmgr/check.php")
            m_CreateLicenseURL = GetRegKeyValue("System", "LicCreateURL", m_ServerURL & "/licmgr/createlicense.php")
            m_UpdateURL = GetRegKeyValue("System", "UpdateURL", m_ServerURL & "/licmgr/update.php")
            m_OnlineHelpURL = GetRegKeyValue("System", "OnlineHelpURL", m_ServerURL & "/licmgr/onlinehelp.php")
            m_AdvertiseURL = GetRegKeyValue("System", "AdvURL", m_ServerURL & "/licmgr/advertise.php")

        End If

        ' LogMessage only writes when debug mode is enabled in the registry.
        LogMessage($"AdvURL= {m_AdvertiseURL}", "Initialisiere System-URL's")
        LogMessage($"UpdateURL= {m_UpdateURL}", "Initialisiere System-URL's")
        LogMessage($"LicCheckURL= {m_LicenseURL}", "Initialisiere System-URL's")
        LogMessage($"LicCreateURL= {m_CreateLicenseURL}", "Initialisiere System-URL's")
        LogMessage($"OnlineHelpURL= {m_OnlineHelpURL}", "Initialisiere System-URL's")

    End Sub

    ''' <summary>
    ''' Fetches when p_URL is given, otherwise re-reads the response from the last fetch. The
    ''' response lines have the form "Key::=Value" and are joined with "|" into the Static buffer.
    ''' For example, the lines "Licenses::=1" and "Owner::=X" become "Licenses::=1|Owner::=X", and
    ''' key "Owner" returns "X". The buffer persists between calls on the same instance, which lets
    ''' callers read several keys from a single request.
    ''' </summary>
    Private Function GetWebKeyValue(ByVal p_Key As String, Optional ByVal p_Default As String = "", Optional ByVal p_URL As String = "") As String
        Static strReturnData As String = ""
        If p_URL.Length <> 0 Then
            'L'Lese die Webdaten in Speicher ein
            strReturnData = ""
            ' OpenWebStream closes any stream still open from an earlier call before taking the
            ' new one.
            OpenWebStream(mitetorHttpWebRequest(p_URL))

            ' The request failed. The buffer was already cleared above, so later calls without a
            ' URL also fall back to their defaults.
            If IsNothing(m_WebStream) Then
                LogMessage($"Die Abfrage '{p_URL}' lieferte KEIN Ergebnis!", "GetWebKeyValue")
                Return (p_Default)
            End If

            Dim strLine As String
            Do While Not m_WebStream.EndOfStream
                strLine = ""
                strLine = m_WebStream.ReadLine
                If strReturnData.Length = 0 Then
                    strReturnData = strLine
                Else
                    ' "|" is the field separator in the buffer, so a value that itself contains
                    ' "|" is split into separate fields.
                    strReturnData = strReturnData + "|" & strLine
                End If
            Loop

            LogMessage($"Die Abfrage '{p_URL}' ergab: {strReturnData}", "GetWebKeyValue")
            CloseWebStream()
        End If

        ' Each field is split at "::=". A field without "::=" yields a single element and matches
        ' nothing unless it equals the key exactly, in which case index 1 does not exist and an
        ' exception is thrown.
        Dim tFieldData As String() = Split(strReturnData, "|")
        For Each strField As String In tFieldData
            Dim tLineData As String() = strField.Split(New String() {"::="}, StringSplitOptions.None)
            ' The first matching key wins, so later duplicates are ignored.
            If tLineData(0) = p_Key Then
                Return tLineData(1)
            End If
        Next
        ' An empty buffer splits into one empty field, so the default is returned.
        Return p_Default
    End Function

    ''' <summary>
    ''' Builds a GET request with the configured timeout, Basic credentials and optional proxy. It
    ''' returns the response stream, or Nothing when the request raises a WebException. Other
    ''' exception types propagate to the caller.
    ''' </summary>
    Private Function mitetorHttpWebRequest(ByVal strURL As String) As System.IO.Stream
        Dim mitetorDataIsCompressed As Boolean = False


        ' WebRequest.Create returns a WebRequest. The assignment relies on the implicit cast to
        ' HttpWebRequest for http URLs.
        Dim objHttpRequest As HttpWebRequest = WebRequest.Create(strURL)
        objHttpRequest.Timeout = m_Timeout
        ' The connection is closed after each response instead of being pooled.
        objHttpRequest.KeepAlive = False                                 'faster but unstable (10x Connections zum Root-Server)

        '--- Web-Login
        m_LoginCache = Nothing
        ' The cache is replaced so that the credentials are registered only for this exact URI.
        ' They are offered when the server answers with a Basic challenge.
        m_LoginCache = New CredentialCache
        m_LoginCache.Add(New Uri(strURL), "Basic", m_Login)
        objHttpRequest.Credentials = m_LoginCache

        '--- Enthaelt Proxy-Parameterblock
        If Not m_Proxy Is Nothing Then
            objHttpRequest.Proxy = m_Proxy
        End If

        LogMessage("Function: mitetorHttpWebRequest: Starte " & strURL, "HTTP-Aufruf")

        Try
            ' HttpWebRequest.GetResponse also throws a WebException for HTTP error statuses, so a
            ' 401 or 404 ends up in the Catch block and yields Nothing.
            Dim objHttpResponse As HttpWebResponse = objHttpRequest.GetResponse()
            Return objHttpResponse.GetResponseStream()

        Catch ex As WebException
            LogMessage("Function: mitetorHttpWebRequest: " & ex.Message, "HTTP-Aufruf")
            '--- Lese Fehlerdetails ein
            If ex.Status = WebExceptionStatus.ServerProtocolViolation Then
                Dim de As IDictionary
                Dim info As IDictionaryEnumerator = ex.Data.GetEnumerator

                Do While info.MoveNext
                    de = info.Current
                    LogMessage("Details: " & de.Count, "Additional")
                Loop
            End If
            ' Callers treat Nothing as "no data". OpenWebStream then leaves m_WebStream as
            ' Nothing, and the lookups return their defaults.
            Return Nothing

        End Try


    End Function

    '--- Pruefe ob online-Verbindung aufgebaut werden kann
    Public Function IsOnlineConnectionAvailable() As Boolean
        ' Sends an unauthenticated GET to m_ServerURL through the optional proxy, using the
        ' request's default timeout rather than m_Timeout. Any exception, including an HTTP error
        ' status, gives False.
        Try
            Dim objResponse As WebResponse
            Dim objHttpRequest As HttpWebRequest = WebRequest.Create(m_ServerURL)
            Dim objPartnerRequest As HttpWebRequest = WebRequest.Create("http://www.partner-shop.example")

            '--- Enthaelt Proxy-Parameterblock
            If Not m_Proxy Is Nothing Then
                objHttpRequest.Proxy = m_Proxy
            End If

            ' The response is closed straight away because only reachability matters.
            objResponse = objHttpRequest.GetResponse
            objResponse.Close()

            '--- Ausgabe Debuginformation
            LogMessage("MITETOR-Homepage ist online", "Online-Verbindung")
            ' The DNS lookup is only for the log. An exception here still falls into the Catch
            ' block and gives False, even though the server answered.
            For Each ip As IPAddress In System.Net.Dns.GetHostEntry(New Uri(m_ServerURL).Host).AddressList
                LogMessage("Verwendete IP-Adresse: " & ip.ToString, "Online-Verbindung")
            Next

            ' The result is stored in m_IsOnline by the constructor.
            Return True
        Catch ex As Exception
            LogMessage(ex.Message, "Online-Verbindungsfehler")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads exactly one line from the stream opened beforehand by the caller. Only a line with a
    ''' single "::=" counts. For example, "SerNo::=ABC" returns "ABC", while "A::=B::=C" has upper
    ''' bound 2 and returns the default.
    ''' </summary>
    Public Function GetValueFromHttpRequest(Optional ByVal p_Default As String = "") As String
        Dim line As String
        Dim tData As String()

        If IsNothing(m_WebStream) Then
            Return p_Default
        End If

        line = m_WebStream.ReadLine
        tData = line.Split(New String() {"::="}, StringSplitOptions.None)

        If tData.GetUpperBound(0) = 1 Then
            Return tData(1)
        Else
            Return p_Default
        End If
    End Function

    '--- Funktion setzt auch den Parameter-Namen zurueck
    Public Function GetValueFromHttpRequest(ByRef p_Parameter As String, Optional ByVal p_Default As String = "") As String
        ' Uses the same one-line parsing as the other overload, but also returns the key through
        ' p_Parameter. p_Parameter is set to "undefined" when no stream is open or the line is not
        ' a single Key::=Value pair. The incoming value of p_Parameter is only logged.
        LogMessage($"GetValueFromHttpRequest(ByRef p_Parameter ='{p_Parameter}', p_Default = '{p_Default}')", "Get Values from HTTP-Request")

        If IsNothing(m_WebStream) Then
            p_Parameter = "undefined"
            Return p_Default
        End If

        Dim line As String
        Dim tData As String()

        line = m_WebStream.ReadLine
        tData = line.Split(New String() {"::="}, StringSplitOptions.None)

        If tData.GetUpperBound(0) = 1 Then
            p_Parameter = tData(0)
            Return tData(1)
        Else
            p_Parameter = "undefined"
            Return p_Default
        End If
    End Function

    ''' <summary>
    ''' Reads the rest of the response before closing. Setting the field to Nothing is what
    ''' OpenWebStream and the readers test to see that no stream is open.
    ''' </summary>
    Private Sub CloseWebStream()
        '--- Placeholder wenn Datastream schon geschlossen ist
        If IsNothing(m_WebStream) Then
            Return
        End If

        m_WebStream.ReadToEnd()
        m_WebStream.Close()
        m_WebStream = Nothing
    End Sub

    ''' <summary>
    ''' If the new stream is Nothing, the old one is still closed and m_WebStream stays Nothing.
    ''' That is how a failed request becomes visible to GetWebKeyValue and GetValueFromHttpRequest.
    ''' </summary>
    Private Sub OpenWebStream(ByVal p_WebStream As System.IO.Stream)
        If Not IsNothing(m_WebStream) Then
            CloseWebStream()
        End If

        If Not IsNothing(p_WebStream) Then
            m_WebStream = New StreamReader(p_WebStream)
        End If
    End Sub

    '--- Auslesen der Variablen StatusCode und StatusMsg
    Public Sub checkLicense(ByVal p_Product As String, Optional ByVal p_SerNo As String = "")
        ' The steps are: optional auto-registration, then adopting a passed serial, then an early
        ' exit when offline, then the server query. The results are m_StatusCode and m_StatusMsg
        ' plus the owner, advertising and maintenance flags, which callers read through the
        ' getters afterwards.
        Dim tmpData As String
        Dim LicFound As Integer
        Dim LicCheckURL As String



        '--- pruefe auf AutoRegister
        If InStr(m_SerNo, "AutoRegister") Then
            '--- Versuche die LizenzNr auzulesen
            p_SerNo = CreateLicense(m_Owner, p_Product, m_SerNo)
            ' This runs before the server check. RegisterLicense only persists while m_StatusCode
            ' is still 0, which holds because a serial containing "AutoRegister" is not "Demo". If
            ' CreateLicense fails, its "Demo" result is what gets stored.
            RegisterLicense(p_SerNo, p_Product)
        End If

        '--- Generiere aus einer App eine Lizenz anfordern
        If p_SerNo.Length > 0 Then
            '--- Die Lizenz-Datei ist noch nicht aktiviert (auch kein Demo vorhanden)
            m_SerNo = p_SerNo
            ' Code 2 holds until the server confirms the serial. It also replaces a demo's code 4,
            ' so the demo expiry branch further down is skipped whenever a serial is passed in.
            m_StatusCode = 2 '4=Demo
        End If

        '--- Steuer ob Werbetafel oder Wartungseintrag gezeigt werden soll
        If Not m_IsOnline Then
            ' Offline, the identity fields are replaced with "unbekannt", advertising is turned
            ' off and the code becomes 3. m_StatusMsg keeps the text set in the constructor.
            m_SerNo = "unbekannt"
            m_Owner = "unbekannt"
            m_IsAdvertised = False
            m_IsWartungsVertrag = False
            m_OnlineHelpURL = ""
            m_StatusCode = 3
            Exit Sub
        End If


        Try
            If p_SerNo.Length = 0 Then
                ' Without a passed serial, the stored serial is checked. Otherwise the passed one
                ' is checked, which by now equals m_SerNo.
                LicCheckURL = $"{m_LicenseURL}?Product={p_Product}&SerNo={m_SerNo}"
            Else
                LicCheckURL = $"{m_LicenseURL}?Product={p_Product}&SerNo={p_SerNo}"
            End If

            ' This is the only fresh download in the method before the advertising lookup. The
            ' keys read below come from this cached response. A non-numeric value makes
            ' Convert.ToInt32 throw, and the Catch block then sets code 3.
            tmpData = GetWebKeyValue("Licenses", "0", LicCheckURL)
            LogMessage(tmpData, "Ermittelte Lizenzen zu SerNo=" & p_SerNo)
            LicFound = Convert.ToInt32(tmpData)


            '--- Wenn keine Lizenz gefunden wurde, in den Fehlerbehandlungszweig abbiegen
            If LicFound = 0 Then
                ' Zero licenses ends the method here, so the advertising lookup at the end does
                ' not run.
                m_StatusCode = 2
                m_StatusMsg = "Lizenz ungültig"
                Exit Sub
            Else
                '--- Lizenz is gueltig

                '--- Pruefe ablaufdatum, wenn Demo, ueber Lokale Registry
                tmpData = GetWebKeyValue("Expires", "2000-01-01 00:00:00", "")
                LogMessage(tmpData, "Läuft ab: ")

                '--- Pruefe ob dieses als Demo abgewickelt ist
                If m_StatusCode = 4 Then
                    ' A demo takes its expiry from the registry text, not from the server. If that
                    ' date is more than 30 days ahead, it is moved to yesterday. For example, a
                    ' stored date 45 days ahead gives DateDiff 45 > 30, the expiration becomes Now
                    ' minus one day, and the check below reports code 1.
                    m_ExpirationDate = Date.Parse(m_ExpiresStr)
                    '--- Zeitdifferenz zur DEMO-Aliquotierung werden nur 30 Tage akzeptiert
                    If DateDiff("d", Now, m_ExpirationDate) > 30 Then
                        m_ExpirationDate = Now.AddDays(-1)
                        m_ExpiresStr = m_ExpirationDate.ToShortDateString
                    End If


                Else
                    ' A non-demo license uses the server's Expires value. A missing key yields the
                    ' year-2000 default, which makes the license expired.
                    m_ExpirationDate = Date.Parse(tmpData)
                End If


                ' Read from the cached response. It is only applied to m_Owner when exactly one
                ' license matched.
                tmpData = GetWebKeyValue("Owner", "30-Tage Testlizenz", "")
                LogMessage(tmpData, "Lizenz-Inhaber: ")

                ' Only exactly one matching license is valid. For example, LicFound = 2 is
                ' reported as invalid.
                If LicFound <> 1 Then
                    m_StatusCode = 2
                    m_StatusMsg = "Lizenz ungültig"
                Else

                    '--- Lizenz ist gueltig und aktivierbar
                    If m_Today > m_ExpirationDate Then
                        m_StatusCode = 1
                        m_StatusMsg = "Lizenz abgelaufen"
                    Else
                        ' A demo keeps code 4 and its days-remaining message instead of becoming
                        ' 0.
                        If Not m_StatusCode = 4 Then
                            m_StatusCode = 0
                            m_StatusMsg = "Lizenz OK"
                        End If
                    End If

                    m_Owner = tmpData
                End If



                '--- Sollen wir Werbung zeigen?
                tmpData = GetWebKeyValue("AdvertiseMe", "Ja", "")
                LogMessage(tmpData, "Advertisment aktiviert: ")

                ' Advertising stays on unless the server sends a value other than "Ja". A missing
                ' key defaults to "Ja".
                If tmpData = "Ja" Then
                    '--- Hole Werbetafeleintrag
                    m_IsAdvertised = True
                Else
                    m_IsAdvertised = False
                End If


                '--- Ist der Wartungsvertrag aktiv?
                tmpData = GetWebKeyValue("Wartung", "Nein", "")
                LogMessage(tmpData, "Wartungsvertrag aktiv: ")

                ' The maintenance contract is active only when the server explicitly sends "Ja". A
                ' missing key means "Nein".
                If tmpData = "Ja" Then
                    m_IsWartungsVertrag = True
                Else
                    m_IsWartungsVertrag = False
                End If

            End If

        Catch ex As Exception
            ' Any exception sets code 3 and replaces the owner. m_IsAdvertised keeps its earlier
            ' value, so the advertising lookup below may still run.
            m_StatusCode = 3
            m_Owner = "unbekannter Lizenz-Inhaber"
            m_StatusMsg = "Fehler: " & ex.Message
        End Try

        '--- Fakultative Lesen der Download-Url
        If m_IsAdvertised Then
            ' This calls the private overload, which makes a new request and replaces the cached
            ' response.
            m_AdvertiseDestinationURL = GetAdvertiseURL(p_Product, m_SerNo)
        End If
    End Sub

    '--- Bei Gueltigkeit NEUE Lizenz aus Lagerfuchs registrieren
    Public Sub RegisterLicense(ByVal strSerNo As String, ByVal strProduct As String)
        ' Persists only when the status is 0, for example after checkLicense confirmed a valid
        ' license. The registry then holds the serial, the expiry as a short date, and the owner.
        If GetStatusCode() = 0 Then
            m_SerNo = strSerNo
            m_ExpiresStr = m_ExpirationDate.ToShortDateString

            SetRegKeyValue(strProduct, "SerNo", m_SerNo)
            SetRegKeyValue(strProduct, "Expires", m_ExpiresStr)
            SetRegKeyValue(strProduct, "Owner", m_Owner)
        End If
    End Sub

    '--- Anstatt Aurto-Register zu waehlen kann Lizens generiert werden
    Public Function CreateLicense(ByVal p_Owner As String, ByVal p_Product As String, ByVal p_SerNo As String) As String
        ' Returns "Demo" unless the first response line is a single Key::=Value pair, in which
        ' case the value is returned and the key is ignored. Errors set code 3 on this instance.
        Dim strLicense As String = "Demo"
        Try
            Dim CreateLicURL As String = $"{m_CreateLicenseURL}?Product={p_Product}&SerNo={p_SerNo}&Owner={p_Owner}"
            ' If the request fails, m_WebStream stays Nothing and the read below returns "Demo".
            OpenWebStream(mitetorHttpWebRequest(CreateLicURL))
            '--- Der Eintrag steht auch auf jeder Zeile und einem Parameter - hier nur die SerNo
            strLicense = GetValueFromHttpRequest("Demo")
        Catch ex As Exception
            m_StatusCode = 3
            m_Owner = "unbekannter Lizenz-Inhaber"
            m_StatusMsg = "Fehler: " & ex.Message
        End Try

        ' Runs on both the success and the error path, so no response stream stays open.
        CloseWebStream()
        Return strLicense
    End Function

    '--- Pruefe ob ein Update auf eine spezifische Version vorliegt
    Public Function mitetorUpdate(ByVal strProduct As String, ByVal strVersion As String) As String()
        ' Index 0 holds the available version, 1 the download URL, 2 the version-notes URL, and 3
        ' "Ja" or "Nein" for whether an update may be offered. Dim strReturnData(4) declares upper
        ' bound 4, so the array has five slots and index 4 stays Nothing.
        Dim strHTMLdata As String
        Dim strReturnData(4) As String 'Wir brauchen 4 Rueckgabewerte
        Dim strUpdateURL As String


        '--- Platzhalter wenn keine Version uebergeben wird bzw. nicht online
        If strVersion.Length = 0 Or Not m_IsOnline Then
            ' With no version or no connection, the given version is echoed back with empty URLs
            ' and "Nein", so no update is offered.
            strReturnData(0) = strVersion
            strReturnData(1) = ""
            strReturnData(2) = ""
            strReturnData(3) = "Nein"

            Return strReturnData
        End If

        '--- Die Update-Url
        strUpdateURL = $"{m_UpdateURL}?Product={strProduct}&Version={strVersion}&SerNo={m_SerNo}"

        ' There is no Try block here, so a non-numeric Products value makes Convert.ToInt32 throw
        ' out of this method.
        strHTMLdata = GetWebKeyValue("Products", "0", strUpdateURL)
        LogMessage(strHTMLdata, "Gefundene Produkte: " & strProduct)

        If Convert.ToInt32(strHTMLdata) = 0 Then
            '--- Ausgabekonvention, wie bei IP01OS
            strReturnData(0) = strVersion
            strReturnData(1) = ""
            strReturnData(2) = ""
            strReturnData(3) = "Nein"

            Return strReturnData
        End If

        '--- Parse die Web-Data
        strReturnData(0) = GetWebKeyValue("Version", "1.0.0", "")
        LogMessage(strReturnData(0), "Online verfügbare Versions:")
        ' Both URLs are read from the cached response and fall back to the base server URL.
        strReturnData(1) = GetWebKeyValue("DLURL", m_ServerURL, "")
        LogMessage(strReturnData(1), "Zuständige Update-URL")
        strReturnData(2) = GetWebKeyValue("VIURL", m_ServerURL, "")
        LogMessage(strReturnData(2), "Versionshinweis-URL")

        '--- Hoche den Wartungsvertrag ein um das Updateprozedere zuzulassen oder auszublenden
        If m_IsWartungsVertrag Then
            ' Uses the flag from the last checkLicense call. Before that call it is False, which
            ' gives "Nein".
            strReturnData(3) = "Ja"
        Else
            strReturnData(3) = "Nein"
        End If


        '--- Vertrag MITETOR-LeiLa (Demo), keine Updates anzeigen
        If m_SerNo.ToUpper = "DEMO" Then
            ' A demo serial, in any letter case, never gets an update offer, even with a
            ' maintenance contract.
            strReturnData(3) = "Nein"
        End If

        Return strReturnData
    End Function

    '--- Liefere Verweis auf Online Help, wenn Online verfügbar
    Public Function OnlineHelp(ByVal strProduct As String) As String
        Dim strHTMLdata As String
        Dim strOnHelpURL As String

        ' The function-name variable is the return value, so the offline exit returns "".
        OnlineHelp = ""
        If Not m_IsOnline Then Return OnlineHelp

        strOnHelpURL = $"{m_OnlineHelpURL}?Product={strProduct}"
        Try
            ' Returns the HelpURL value, or "" when the key is missing or the request fails.
            strHTMLdata = GetWebKeyValue("HelpURL", "", strOnHelpURL)
            LogMessage("Function: OnlineHelp: " & strHTMLdata, "Help-String ermitteln")

            Return strHTMLdata

        Catch ex As Exception
            Return ""
        End Try
    End Function

    '--- Hole die URL zum Anzeigen von Werbung online ab
    Private Function GetAdvertiseURL(ByVal p_Product As String, ByVal p_SerNo As String) As String
        ' Sends the advertising ID stored in the registry and saves the ID from the answer for the
        ' next call. For example, stored "0" sends ?AdvID=0&SerNo=X. If the response contains
        ' ID::=7, the next call sends AdvID=7.
        If Not m_IsOnline Then Return ""

        Try
            Dim strAdvURL As String
            Dim strTmp As String
            Dim strAdvID As String
            Dim strWebAdvURL As String

            GetAdvertiseURL = ""

            strTmp = GetRegKeyValue(p_Product, "AdvID", "0")
            strWebAdvURL = $"{m_AdvertiseURL}?AdvID={strTmp}"

            ' SerNo is appended only when a serial is known.
            If p_SerNo.Length > 0 Then strWebAdvURL = strWebAdvURL & "&SerNo=" & p_SerNo
            LogMessage("Prüfe Werbung für Product=" & p_Product & " und SerNo=" & p_SerNo, "Advertise")
            strAdvURL = GetWebKeyValue("URL", m_ServerURL, strWebAdvURL)
            ' The empty URL means this reads the same response fetched in the line above.
            strAdvID = GetWebKeyValue("ID", "0")

            '--- Update die Werbe-ID des Produktes
            SetRegKeyValue(p_Product, "AdvID", strAdvID)
            Return strAdvURL

        Catch ex As Exception

            '--- Im Fehlerfall: Setze Werbung freischalten und Standart-Url
            SetRegKeyValue(p_Product, "AdvID", "0")
            ' On any failure the stored ID is reset to "0" and the base server URL is returned.
            Return m_ServerURL
        End Try

    End Function

    '--- Pruefe ob das letzte "Advertise" laengeren Zeit herliegt
    Public Function AdvertiseNow(ByVal p_ProductName As String) As Boolean
        ' Returns True at most once per day, after noon. The next due time is kept in the
        ' registry. Advertising must be on and the probe must have succeeded.
        If Not m_IsAdvertised Or Not m_IsOnline Then Return False

        Dim tmpNow As DateTime = Now
        Dim tmpNextAdv As DateTime
        Dim sNextAdv As String

        sNextAdv = GetRegKeyValue(p_ProductName, "NextAdv", "")

        If sNextAdv.Length = 0 Then
            ' With no stored time, the first due time is today at 12:00. It is stored as short
            ' date plus fixed time and parsed back in the same culture.
            sNextAdv = tmpNow.ToShortDateString & " 12:00:00" 'Mittags um 12
            SetRegKeyValue(p_ProductName, "NextAdv", sNextAdv)
        End If

        tmpNextAdv = DateTime.Parse(sNextAdv)

        ' There is one minute of grace. For example, with 12:00 stored, a call at 11:00 gives
        ' False, and a call at 12:05 gives True and moves the due time to tomorrow at 12:00.
        If tmpNextAdv.AddMinutes(1) < tmpNow Then
            Dim tmpYest As DateTime = tmpNow.AddDays(1)
            SetRegKeyValue(p_ProductName, "NextAdv", tmpYest.ToShortDateString & " 12:00:00")
            Return True
        Else
            Return False
        End If

    End Function

    '--- Zugriff auf die lokale Registry
    Private Sub SetRegKeyValue(ByVal parmKey As String, _
                               ByVal parmName As String, _
                               ByVal parmValue As String)

        ' Values live under HKEY_CURRENT_USER\SOFTWARE in the manager's subkey, with one subkey
        ' per parmKey ("System" or a product name). They are stored as strings and the key is
        ' created on first write.
        Dim txtSubKey As String
        Dim rk As RegistryKey


        txtSubKey = "SOFTWARE\BelreRio\LicenseManager\" & parmKey
        rk = Registry.CurrentUser.OpenSubKey(txtSubKey, True)

        If rk Is Nothing Then
            ' CreateSubKey also creates any missing intermediate keys of the relative path.
            rk = Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
            rk.CreateSubKey("BelreRio\LicenseManager\" & parmKey)
            rk.Close()
        End If

        ' The key is reopened writable because the handle from CreateSubKey was not kept.
        rk = Registry.CurrentUser.OpenSubKey(txtSubKey, True)
        rk.SetValue(parmName, parmValue)
        rk.Close()

    End Sub

    Private Function GetRegKeyValue(ByVal parmKey As String, _
                                    ByVal parmName As String, _
                                    Optional ByVal parmDefault As String = "") As String

        ' Returns parmDefault when the subkey or value is missing, empty, or the text "False". For
        ' example, an absent HttpTimeout returns "10".
        Dim rk As RegistryKey
        Dim txtSubKey As String
        Dim strResult As String

        txtSubKey = "SOFTWARE\BelreRio\LicenseManager\" & parmKey
        rk = Registry.CurrentUser.OpenSubKey(txtSubKey, True)

        If rk Is Nothing Then
            Return parmDefault
        End If

        strResult = rk.GetValue(parmName, parmDefault).ToString()
        rk.Close()

        '--- Liefere als Wert Default wobei "False" von Registry als " " geliefert wird
        If strResult.Length = 0 Or strResult.ToString = "False" Then
            Return parmDefault
        Else
            Return strResult
        End If
    End Function

    '--- Schalte Debug-Modus on/off
    Public Sub DebugOn(ByVal p_DebugMe As Boolean, Optional ByVal p_LogFile As String = "")
        ' LogMessage rereads this flag on every call, so the change applies to the very next log
        ' entry.
        If p_DebugMe Then
            SetRegKeyValue("System", "DebugMode", "Ja")
        Else
            SetRegKeyValue("System", "DebugMode", "Nein")
        End If

        'L'Log-File-Path
        If p_LogFile.Length = 0 Then
            ' A default log path is used when none is given.
            SetRegKeyValue("System", "Logfile", "C:\NORTATEC\MITETOR-Lagerfuchs.log")
        Else
            SetRegKeyValue("System", "Logfile", p_LogFile)
        End If

    End Sub

    '--- Schreibe in eine Log-Datei um Kapazitaetsprobleme zu finden
    Private Sub LogMessage(ByVal p_Msg As String, ByVal p_Title As String)

        ' Each call reads the registry once or twice and opens the file anew. Nothing is cached
        ' between calls.
        Dim strDebugMode As String
        Dim strLogFile As String
        Const d_DebugMsg As String = "(Licmgt.dll): "
        ' The timestamp uses the current culture's date and time format.
        Dim strFinalMsg As String = CStr(Now) & " " & d_DebugMsg & p_Title & ": " & p_Msg


        '--- Ein Ausschreiben von Log-FIles ist nur aktiv, wenn dies in der Registry eingestellt wurde.
        '--- 1. Frage Status Registry
        strDebugMode = GetRegKeyValue("System", "DebugMode", "Nein")

        If strDebugMode = "Ja" Then
            '--- 2. Hole Log-Datei-Name
            strLogFile = GetRegKeyValue("System", "Logfile", "C:\NORTATEC\MITETOR-Lagerfuchs.log")

            '--- Schreibe Timestamp und Log Message mit Titel
            Try
                ' AppendText creates the file if it is missing, but not its folder. A missing
                ' folder lands in the Catch block, which shows a modal message box and waits for
                ' the user.
                Dim sw As StreamWriter = File.AppendText(strLogFile)
                sw.WriteLine(strFinalMsg)
                sw.Close()
            Catch ex As Exception
                MsgBox($"Log '{strLogFile}' konnte nicht geschrieben werden. Bitte prüfen Sie die Pfad & Dateiangaben")
            End Try
        End If
    End Sub
End Class
