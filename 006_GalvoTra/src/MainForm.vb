Namespace GalvoTra
''' <summary>
''' Das Hauptfenster: startet die Module, deren Schalter in den Einstellungen gesetzt sind, und
''' öffnet über sein Menü die Einstellungen und die Fenster, die sonst niemand öffnet.
''' </summary>
Public Partial Class MainForm
    Private m_DatanormUpdateRunning As Boolean
    Private m_WebServer As WebServer
    Private m_UpcomingOrdersChecked As Date

    Public Sub New()
        InitializeComponent()
        Me.Text = String.Format("MITETOR-Lagerfuchs Ver. {0}", Me.GetType().Assembly.GetName().Version.ToString)
    End Sub

    Public Sub MainFormLoad(sender As Object, e As EventArgs)
        If GetRegKeyValue("Allgemein", "IconifyMe", "Ja") = "Ja" Then Me.WindowState = FormWindowState.Minimized
        EnableModules()
        If GetRegKeyValue("Allgemein", "UseLicenseCheck", "Ja") = "Ja" Then CheckLicenseAndUpdate()
    End Sub

    ''' <summary>
    ''' Fragt die Lizenz-Bibliothek nach dem Lizenzstatus und nach einem Update; ein angebotenes
    ''' Update zeigt UpdateInfo.
    ''' </summary>
    Private Sub CheckLicenseAndUpdate()
        Dim l_Product As String = Me.GetType.Assembly.GetName.Name
        Dim l_License As New BraroLor.MyLicenseDLL.MyLicenseDLL(l_Product, Nothing)
        l_License.checkLicense(l_Product, "")
        Select Case l_License.GetStatusCode()
            Case 1
                MsgBox("Ihre Lizenz '" & l_License.GetSerNo() & "' ist abgelaufen!", MsgBoxStyle.Exclamation, "MITETOR-Lagerfuchs - Lizenz")
            Case 2
                MsgBox("Die Lizenz-Nr '" & l_License.GetSerNo() & "' ist ungültig!", MsgBoxStyle.Exclamation, "MITETOR-Lagerfuchs - Lizenz")
            Case 3
                MsgBox("Keine Online-Verbindung - die Lizenz konnte nicht geprüft werden!", MsgBoxStyle.Exclamation, "MITETOR-Lagerfuchs - Lizenz")
        End Select
        Dim l_Update As String() = l_License.mitetorUpdate(l_Product, Me.GetType.Assembly.GetName.Version.ToString)
        If l_Update(1).Length > 0 Then
            Dim l_UpdateInfo As New UpdateInfo(l_Product, l_Update)
            l_UpdateInfo.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Die Modul-Schalter aus den Einstellungen geben ihre Menüeinträge frei.
    ''' </summary>
    Private Sub EnableModules()
        Dim l_UseLoLa As Boolean = (GetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseLoLa", "Nein") = "Ja")
        m_LoLaCatalogueItem.Enabled = l_UseLoLa
        m_LoLaDatanormItem.Enabled = l_UseLoLa
        m_LoLaAdministrationItem.Enabled = l_UseLoLa
        m_OrdersItem.Enabled = (GetRegKeyValue("Allgemein", "UseLaFu", "Ja") = "Ja")
        m_LeiLaDatanormItem.Enabled = (GetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", "Nein") = "Ja")
        m_ReferenzArtikelItem.Enabled = (GetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseForeignBindings", "Nein") = "Ja")
        ' Die Lager-Fenster gehören zur "MITETOR-Lagerverwaltung" auf LeiLa bzw. LoLa.
        Dim l_UseStock As Boolean = (GetRegKeyValue("Allgemein", "DoLeiLaBilling", "Nein") = "Ja")
        Dim l_UseLeiLa As Boolean = (GetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", "Nein") = "Ja")
        m_LagerorteItem.Enabled = l_UseStock AndAlso (l_UseLeiLa Or l_UseLoLa)
        m_MinMaxItem.Enabled = l_UseStock AndAlso l_UseLeiLa
        m_OrderHistoryItem.Enabled = l_UseLeiLa
        m_LoLaInventurItem.Enabled = l_UseStock AndAlso l_UseLoLa
        m_ToolsManagementItem.Enabled = (GetRegKeyValue("Allgemein", "UseToolsManagement", "Nein") = "Ja")
        ' "Automatische Prüfung nach neuen Aufträgen" alle "Prüfintervall" Sekunden.
        m_OrderCheckTimer.Interval = Math.Max(1, CInt(Val(GetRegKeyValue("Allgemein", "TimeIntervall", "5")))) * 1000
        m_OrderCheckTimer.Enabled = (GetRegKeyValue("Allgemein", "UseLaFu", "Ja") = "Ja") AndAlso (GetRegKeyValue("Allgemein", "Convert", "Ja") = "Ja")
        ' Der Web-Server läuft, solange "Web-Server aktivieren" eingestellt ist.
        Dim l_UseWebAccess As Boolean = (GetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseWebAccess", "Nein") = "Ja")
        If l_UseWebAccess AndAlso (m_WebServer Is Nothing OrElse Not m_WebServer.IsRunning) Then
            m_WebServer = New WebServer
            m_WebServer.Start()
        ElseIf Not l_UseWebAccess AndAlso m_WebServer IsNot Nothing Then
            m_WebServer.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Liegt die Scanner-Datei vor, wird sie nach den Konverter-Einstellungen ein Auftrag im
    ''' UGS-Ordner und kommt ins Archiv (ImportExportConverter.ConvertToUGS).
    ''' </summary>
    Public Sub CheckForNewOrders(sender As Object, e As EventArgs)
        Dim l_ScannerFile As String = GetRegKeyValue("Allgemein", "ScanndyTXT", "C:\UGS\DATEN.DAT")
        If Not IO.File.Exists(l_ScannerFile) Then Exit Sub
        m_OrderCheckTimer.Stop()
        Try
            Using l_Converter As New ImportExportConverter(l_ScannerFile)
                ' The order list shows file times to the second.
                Dim l_Start As Date = Now.AddSeconds(-1)
                Dim l_Order As String = l_Converter.ConvertToUGS()
                If l_Order.Length > 0 Then NotifyMe(String.Format("Neuer Auftrag '{0}' aus der Scanner-Datei", IO.Path.GetFileName(l_Order)), "", ToolTipIcon.Info, 300)
                ' With a standard action (Einstellungen) the new order goes out at once.
                If l_Order.Length > 0 AndAlso GetRegKeyValue("Allgemein", "DefaultAction", "<Keine Standard-Aktion>") <> "<Keine Standard-Aktion>" Then
                    Dim l_Orders As New m_Auftragsliste
                    l_Orders.Show()
                    l_Orders.AutoTransfer(l_Start)
                    l_Orders.Close()
                End If
            End Using
        Catch ex As Exception
            LogMessage("CheckForNewOrders: " & ex.Message, "")
        End Try
        m_OrderCheckTimer.Start()
    End Sub

    ''' <summary>
    ''' Sprechblase am Symbol in der Taskleiste, wenn "Tooltips anzeigen" eingestellt ist.
    ''' </summary>
    Public Sub NotifyMe(p_Text As String, p_Title As String, p_Icon As ToolTipIcon, p_Timeout As Integer)
        If GetRegKeyValue("Allgemein", "NotifyMe", "Ja") <> "Ja" Then Exit Sub
        m_NotifyIcon.ShowBalloonTip(p_Timeout, IIf(p_Title.Length = 0, Me.Text, p_Title), p_Text, p_Icon)
    End Sub

    Public Sub ShowHelp(sender As Object, e As EventArgs)
        Dim l_LicenseDLL As New BraroLor.MyLicenseDLL.MyLicenseDLL(Me.GetType.Assembly.GetName.Name, Nothing)
        Dim l_HelpForm As New Advertise(l_LicenseDLL.OnlineHelp("MITETOR-Lagerfuchs"), "Hilfe")
        l_HelpForm.ShowDialog()
    End Sub

    Public Sub LaunchRemoteSupport(sender As Object, e As EventArgs)
        Dim l_LicenseDLL As New BraroLor.MyLicenseDLL.MyLicenseDLL(Me.GetType.Assembly.GetName.Name, Nothing)
        Dim l_SupportURL As String = l_LicenseDLL.OnlineHelp("MITETOR-Fernwartung")
        If l_SupportURL.Length = 0 Then
            MsgBox("Die Fernwartung ist nur online erreichbar.", MsgBoxStyle.Information, "MITETOR-Lagerfuchs - Fernwartung")
        Else
            LaunchFile(l_SupportURL)
        End If
    End Sub

    ''' <summary>
    ''' Startet die Aktualisierung der Datanorm-Kataloge; False, solange eine noch läuft.
    ''' </summary>
    Public Function RunAutoDatanormUpdate(p_Date As Date) As Boolean
        If m_DatanormUpdateRunning Then Return False
        m_DatanormUpdateRunning = True
        Dim l_Update As New System.Threading.Thread(Sub() DatanormUpdate(p_Date))
        l_Update.IsBackground = True
        l_Update.Start()
        Return True
    End Function

    ''' <summary>
    ''' Spielt für jeden LeiLa-Lieferanten die Dateien ein, die der Datanorm Download Manager nach
    ''' p_Date in den Ordner mit dem Kürzel des Lieferanten geladen hat (auch gepackt): erst Artikel,
    ''' dann Rabatte, dann Preise.
    ''' </summary>
    Private Sub DatanormUpdate(p_Date As Date)
        Dim l_Start As Date = Now
        Try
            Dim l_LeiLa As New MitetorLeiLa.LeiLa("", False)
            Dim l_DownloadPath As String = GetProductRegKeyValue("DatanormDownloadManager", "System", "Downloadverzeichnis", GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS") & "\Datanorm")
            For Each l_Lieferant As DataRow In l_LeiLa.RunQuery("SELECT ID, Kürzel FROM Lieferanten;").Rows
                Dim l_Path As String = l_DownloadPath & "\" & l_Lieferant("Kürzel").ToString
                If Not IO.Directory.Exists(l_Path) Then Continue For
                Dim l_Files As List(Of DatanormFile) = New DatanormFile().GetDatanormFiles(l_Path, p_Date)
                l_Files.Sort(AddressOf DatanormFile.SortFiles)
                For Each l_Type As String In {"DATANORM", "RABATTE", "DATPREIS"}
                    For Each l_File As DatanormFile In l_Files.FindAll(Function(f) f.GetFileType = l_Type)
                        LogMessage("Datanorm-Update: " & l_File.GetFilename, "")
                        Select Case l_Type
                            Case "DATANORM"
                                l_LeiLa.ImportDatanorm(l_File.GetFilename, l_Lieferant("ID").ToString)
                            Case "RABATTE"
                                l_LeiLa.ImportDatanormRabatte(l_File.GetFilename, l_Lieferant("ID").ToString)
                            Case Else
                                l_LeiLa.ImportDatanormPreise(l_File.GetFilename, l_Lieferant("ID").ToString)
                        End Select
                    Next
                Next
            Next
            SetRegKeyValue("Allgemein", "LeiLaDatanormLastUpdate", l_Start.ToString)
            If Me.IsHandleCreated Then Me.BeginInvoke(Sub() NotifyMe("Datanorm-Update abgeschlossen.", "", ToolTipIcon.Info, 3000))
        Catch ex As Exception
            LogMessage("Datanorm-Update: " & ex.Message, "")
        Finally
            m_DatanormUpdateRunning = False
        End Try
    End Sub

    ''' <summary>
    ''' Startet einmal am Tag nach der "Startzeit für Datanorm-Update" die Aktualisierung mit den
    ''' Dateien seit der letzten.
    ''' </summary>
    Public Sub DatanormScheduleTick(sender As Object, e As EventArgs)
        If GetRegKeyValue("Allgemein", "DoLeiLaDatanormUpdate", "Nein") <> "Ja" Then Exit Sub
        Dim l_Start As Date = Today.Add(TimeSpan.Parse(GetRegKeyValue("Allgemein", "LeiLaDatanormUpdateSchedule", "12:00:00")))
        Dim l_LastUpdate As Date = Date.Parse(GetRegKeyValue("Allgemein", "LeiLaDatanormLastUpdate", Date.MinValue.ToString))
        If Now >= l_Start AndAlso l_LastUpdate < l_Start Then RunAutoDatanormUpdate(l_LastUpdate)
    End Sub

    ''' <summary>
    ''' "Bestell-Bedarf prüfen" einmal am Tag nach der eingestellten Zeit; mit "Einlagerung ... nach
    ''' Download vom FTP-Server" jede Minute die Lieferscheine.
    ''' </summary>
    Public Sub StockScheduleTick(sender As Object, e As EventArgs)
        m_StockTimer.Stop()
        If GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "CheckForUpcomingOrders", "Nein") = "Ja" Then
            Dim l_Start As Date = Today.Add(TimeSpan.Parse(GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "UpcomingOrdersSchedule", "15:00:00")))
            If Now >= l_Start AndAlso m_UpcomingOrdersChecked < l_Start Then
                m_UpcomingOrdersChecked = Now
                CheckForUpcomingOrders()
            End If
        End If
        If GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "AutoBookingDeposit", "Nein") = "Ja" AndAlso
           GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "GetDeliveryNotesFromServer", "Nein") = "Ja" Then DownloadDeliveryNotes()
        m_StockTimer.Start()
    End Sub

    ''' <summary>
    ''' Zeigt die Artikel unter ihrem Mindestbestand (Bestandskontrolle); "Bestellen" legt je
    ''' Lagerort einen Auftrag im UGS-Ordner an.
    ''' </summary>
    Public Sub CheckForUpcomingOrders()
        Using l_Check As New Bestandskontrolle
            If l_Check.BedarfErmitteln().Rows.Count = 0 Then Exit Sub
            l_Check.ShowDialog()
            If l_Check.GetFilename.Length > 0 Then NotifyMe(String.Format("Nachbestellung '{0}' im UGS-Ordner angelegt", l_Check.GetFilename), "", ToolTipIcon.Info, 300)
        End Using
    End Sub

    ''' <summary>
    ''' Holt neue Lieferscheine vom Server des Dialogs FtpServer in dessen Zielordner und bucht jeden
    ''' als Wareneingang ins Hauptlager.
    ''' </summary>
    Public Sub DownloadDeliveryNotes()
        Dim l_Server As New FtpServer
        If Not l_Server.InitCompleted Then Exit Sub
        Dim l_Ftp As New FTPFile(l_Server.Server, l_Server.UserId, l_Server.Password)
        For Each l_RemoteFile As String In l_Ftp.GetFiles()
            Dim l_DeliveryNote As String = l_Ftp.DownloadFTP(l_RemoteFile, l_Server.DestDirectory, False)
            If String.IsNullOrEmpty(l_DeliveryNote) Then Continue For
            ' Booking liest den Lieferschein aus dem UGS-Ordner.
            Dim l_ToBook As String = IO.Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"), IO.Path.GetFileName(l_DeliveryNote))
            If IO.Path.GetFullPath(l_ToBook) <> IO.Path.GetFullPath(l_DeliveryNote) Then IO.File.Copy(l_DeliveryNote, l_ToBook, True)
            Dim l_Booking As New Booking("Wareneingang", l_ToBook)
            l_Booking.DirectBooking("Wareneingang", True)
            NotifyMe(String.Format("Lieferschein '{0}' als Wareneingang gebucht", IO.Path.GetFileName(l_DeliveryNote)), "", ToolTipIcon.Info, 300)
        Next
    End Sub

    ''' <summary>
    ''' Öffnet das Fenster, dessen Typ im Tag des Menüeintrags steht.
    ''' </summary>
    Public Sub ScreenClick(sender As Object, e As EventArgs)
        Dim l_Screen As Form = CType(Activator.CreateInstance(CType(CType(sender, ToolStripMenuItem).Tag, Type)), Form)
        l_Screen.Show()
    End Sub

    Public Sub ToolsManagementClick(sender As Object, e As EventArgs)
        Dim l_Tools As New WerkzeugVerwaltung
        l_Tools.Show()
    End Sub

    ''' <summary>
    ''' Die Auftragsliste; ohne LeiLa zeigt sie das KlarPris-Fenster (m_Auftragsliste.ShowDialog).
    ''' </summary>
    Public Sub OrdersClick(sender As Object, e As EventArgs)
        Dim l_Orders As New m_Auftragsliste
        l_Orders.ShowDialog()
    End Sub

    Public Sub OptionsClick(sender As Object, e As EventArgs)
        Dim l_Options As New Options
        l_Options.ShowDialog()
        EnableModules()
    End Sub

    Public Sub LoLaViewClick(sender As Object, e As EventArgs)
        Dim l_LoLa As New LoLa(CType(sender, ToolStripMenuItem).Tag)
        l_LoLa.Show()
    End Sub

    Public Sub NotifyIconDoubleClick(sender As Object, e As EventArgs)
        Me.WindowState = FormWindowState.Normal
        Me.Activate()
    End Sub

    Public Sub CloseClick(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
End Namespace
