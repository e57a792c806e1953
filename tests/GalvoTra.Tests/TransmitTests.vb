Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports GalvoTra.Common
Imports Xunit

''' <summary>
''' Transfers through TransmitData's own dispatch, one a file type: the file each writes and the
''' page, program or server it hands it to; then the rules they rest on (shop choice, default
''' action, order log, backup and booking after a transfer).
''' </summary>
Public Class TransmitTests
    Implements IDisposable

    ''' <summary>
    ''' The main window is shown before any transfer, so it is the first open form.
    ''' </summary>
    Private m_MainForm As GalvoTra.MainForm
    ''' <summary>
    ''' A fresh temporary folder per test, set as UGSHome, so each test's output files start empty.
    ''' </summary>
    Private m_Home As String
    ''' <summary>
    ''' Full path of the order file 4711.ugs written in the constructor and passed to every
    ''' TransmitData.
    ''' </summary>
    Private m_Order As String
    ''' <summary>
    ''' The order list rows; the checked rows are the positions a transfer should send.
    ''' </summary>
    Private m_Articles As ListView
    ''' <summary>
    ''' Texts of the message boxes closed by CloseDialogs, for tests that check a transfer's report
    ''' or its silence.
    ''' </summary>
    Private m_Messages As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer fires through the message loop, so it also runs while a transfer waits
    ''' in a modal dialog.
    ''' </summary>
    Private WithEvents m_Closer As New Timer With {.Interval = 100}

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this setup and Dispose frame every single
    ''' test.
    ''' </summary>
    Public Sub New()
        m_Home = Path.Combine(Path.GetTempPath(), "TransmitTests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(m_Home)
        SetRegKeyValue("Allgemein", "UGSHome", m_Home)
        SetRegKeyValue("Allgemein", "UseLicenseCheck", "Nein")
        SetRegKeyValue("Allgemein", "UseLaFu", "Nein")
        SetRegKeyValue("Allgemein", "NotifyMe", "Nein")
        ' Opened documents are recorded by a stand-in for xdg-open
        RecordOpenedFiles(m_Home)
        ' Several transfers announce their result through the main window, Application.OpenForms(0);
        ' forms left open by other tests (Mono's print dialogs) would stand before it.
        For Each l_Form As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' Disposing removes the form from OpenForms, so the loop runs over a copy taken with
            ' ToList.
            l_Form.Dispose()
        Next
        m_MainForm = New GalvoTra.MainForm
        m_MainForm.Show()

        ' UGSFile resolves the bare name to the path read back below. The file holds a V record
        ' for order 4711 and A records for quantities 2 and 5.5 of wholesaler GC.
        Dim l_Order As New GalvoTra.UGSFile("4711.ugs")
        File.WriteAllText(l_Order.GetPathAndFilename, l_Order.CreateUGS_V_Satz("4711", "", "") &
                          l_Order.CreateUGS_A_Satz("GC", "4001234567890", 2) & l_Order.CreateUGS_A_Satz("GC", "ABC-123", 5.5))
        m_Order = l_Order.GetPathAndFilename
        ' As the order list shows them: Nr, Menge, HKZ, Bezeichnung, EK, Betrag
        m_Articles = New ListView With {.CheckBoxes = True}
        ' Three rows: a plain one; one whose number carries an arrow prefix and whose name holds a
        ' semicolon; and one that stays unchecked. The outputs below expect the prefix gone and,
        ' in the CSV-like formats, the semicolon turned into a comma.
        For Each l_Row As String() In {New String() {"4001234567890", "2,000", "GC", "Kupferrohr 15 mm", "1,50 €", "3,00 €"},
                                       New String() {"--> ABC-123", "5,500", "GC", "Pressmuffe; 15 mm", "2,00 €", "11,00 €"},
                                       New String() {"NICHT-BESTELLT", "1,000", "GC", "nicht angehakt", "9,00 €", "9,00 €"}}
            ' Checked is derived from the number, so only the NICHT-BESTELLT row stays unchecked.
            m_Articles.Items.Add(New ListViewItem(l_Row) With {.Checked = Not l_Row(0).StartsWith("NICHT")})
        Next
        m_Closer.Start()
    End Sub

    ''' <summary>
    ''' Removes the Shops key and turns the two LeiLa settings back to Nein, since the direct-order,
    ''' default-action and LeiLa tests set them.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_Closer.Dispose()
        m_MainForm.Dispose()
        GalvoTra.Common.DeleteRegKey("Shops")
        SetProductRegKeyValue("MITETOR-LeiLa", "Allgemein", "LogOrdersInLeiLa", "Nein")
        SetProductRegKeyValue("MITETOR-LeiLa", "Lager", "AutoBookingDeposit", "Nein")
    End Sub

    ''' <summary>
    ''' Answers the dialogs a transfer opens: the employee dialog with OK, message boxes by closing
    ''' them (their texts are kept).
    ''' </summary>
    Private Sub CloseDialogs(sender As Object, e As EventArgs) Handles m_Closer.Tick
        ' Handles at most one form per tick and leaves the loop right after, since answering or
        ' closing a form changes OpenForms. A second waiting dialog is handled 100 ms later.
        For Each l_Form As Form In Application.OpenForms
            If TypeOf l_Form Is GalvoTra.Mitarbeiterverwaltung Then
                CType(l_Form, GalvoTra.Mitarbeiterverwaltung).M_OKClick(Nothing, Nothing)
                Exit For
            ElseIf l_Form.GetType().Name = "MessageBoxForm" Then
                m_Messages.Add(Field(Of String)(l_Form, "msgbox_text"))
                l_Form.Close()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>A shop as Options lists it: name, HKZ, format, id, user, password, URL, template, type.</summary>
    Private Function Shop(p_Format As String, p_Url As String, p_Template As String, Optional p_Type As String = "") As ListViewItem
        ' Index map used across the tests: 1 HKZ; 3 ID, which is also the FTP login and the
        ' customer number in the outputs; 6 URL; 7 template or target file; 8 the type that picks
        ' the variant.
        Return New ListViewItem({"Großhandel " & p_Format, "GC", p_Format, "K-4711", "monteur", "geheim", p_Url, p_Template, p_Type})
    End Function

    Private Function Transfer(p_Shop As ListViewItem) As GalvoTra.TransmitData
        ' The third argument is False in every test. The object is returned so tests can read its
        ' state after Transfer has run the shop.
        Transfer = New GalvoTra.TransmitData(m_Order, m_Articles, False)
        Transfer.Transfer(p_Shop)
    End Function

    Private Shared Function Template(p_Name As String) As String
        ' As the program names them (KlarPrisSetup, ShopAssistent): the pictures beside a template are found by its last "\"
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Templates") & "\" & p_Name
    End Function

    ''' <summary>
    ''' HTML forms, fax pages and the e-mail CSV are expected in the user's application data folder,
    ''' not in UGSHome.
    ''' </summary>
    Private Function Written(p_Name As String) As String
        Return File.ReadAllText(Path.Combine(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData, p_Name))
    End Function

    ''' <summary>pyftpdlib on 127.0.0.1:p_Port, user lafu/geheim, writing into p_Folder.</summary>
    Private Shared Function FtpArguments(p_Port As Integer, p_Folder As String) As String
        ' pyftpdlib options: -i address, -p port, -w allow writes, -d root folder, and -u and -P
        ' the only login, which matches the ID and password the FTP shops below are given.
        Return String.Format("-m pyftpdlib -i 127.0.0.1 -p {0} -w -d ""{1}"" -u lafu -P geheim", p_Port, p_Folder)
    End Function

    ''' <summary>Starts one of Debian's Python servers (pyftpdlib, aiosmtpd) on 127.0.0.1 and waits for its port.</summary>
    Private Shared Function StartServer(p_Port As Integer, p_Arguments As String) As Process
        Dim l_Server As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", p_Arguments) With {.UseShellExecute = False})
        ' Up to 100 connection attempts 100 ms apart, about ten seconds. The first accepted
        ' connection proves the server listens, and the probe client is closed at once.
        For l_Try As Integer = 1 To 100
            Try
                Using l_Client As New Sockets.TcpClient("127.0.0.1", p_Port)
                    Return l_Server
                End Using
            Catch ex As Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        ' A server that never listened is killed before throwing, so no process is left running.
        l_Server.Kill()
        Throw New InvalidOperationException("Server startet nicht: " & p_Arguments)
    End Function

    <Fact>
    Public Sub IdsFormGoesToTheShopAddressOfTheDirectory()
        Dim l_Port As Integer = FreePort()
        Dim l_Data As String = Path.Combine(m_Home, "verzeichnis.txt")
        ' Two directory entries, one per line. The first has ID 100001 and the shop path
        ' /shop/100001 on the local port; the second has /shop/200001.
        File.WriteAllText(l_Data, "1;100001;Musterhandel;Weg 1;12345;Stadt;DE;1001;K-4711;monteur;geheim;http://127.0.0.1:" & l_Port & "/shop/100001" & vbLf &
                          "2;200001;Nordhandel;Ring 3;24103;Kiel;DE;1001;;;nord;http://127.0.0.1:" & l_Port & "/shop/200001" & vbLf)
        Dim l_Directory As New IDSConnect.DirectoryServer(l_Port, l_Data)
        l_Directory.Start()
        ' Both directory services are registered, differing only in the path segment after the
        ' server's base URL.
        SetRegKeyValue("System\IDS-Connect", "Verzeichnis1", l_Directory.BaseURL & "1/services")
        SetRegKeyValue("System\IDS-Connect", "Verzeichnis2", l_Directory.BaseURL & "2/services")
        Dim l_Shop As ListViewItem = Shop("IDS", "https://vorgabe.example/ids", Template("IDS-ConnectTemplate.html"), "IDS-Connect")
        ' The IDS-Connect ID is stored under the shop's name and is looked up in the directory
        ' during the transfer.
        SetRegKeyValue(l_Shop.Text, "IDS-Connect-ID", "100001")

        Transfer(l_Shop)

        Dim l_Form As String = Written("GC.html")
        ' The form's action is the shop address found for ID 100001, replacing the shop's own URL.
        Assert.Contains("action=""http://127.0.0.1:" & l_Port & "/shop/100001""", l_Form)
        Assert.Contains("<ArtNo>4001234567890</ArtNo>", l_Form)
        ' Quantities are written with a point and three decimals, and the arrow prefix is gone
        ' from the article number.
        Assert.Contains("<Qty>5.500</Qty>", l_Form)
        Assert.Contains("<ArtNo>ABC-123</ArtNo>", l_Form)
        Assert.DoesNotContain("NICHT-BESTELLT", l_Form)
        ' No template placeholder may remain unreplaced.
        Assert.DoesNotContain("[MITETOR-", l_Form)
        Assert.EndsWith("GC.html", Opened(m_Home))
        ' Unknown login: the directory refuses, the shop's own address stays
        SetRegKeyValue(l_Shop.Text, "IDS-Connect-ID", "999999")
        Transfer(l_Shop)
        Assert.Contains("action=""https://vorgabe.example/ids""", Written("GC.html"))
        GalvoTra.Common.DeleteRegKey("System\IDS-Connect")
    End Sub

    <Theory>
    <InlineData("FAX mit Preisen", "FAX-mit-Preisen.html", "<td>4001234567890</td><td>Kupferrohr 15 mm</td><td style='text-align: right;'>1,50 EUR</td><td style='text-align: right;'>3,00 EUR</td>")>
    <InlineData("FAX ohne Preise", "FAX-ohne-Preise.html", "<td>4001234567890</td><td>Kupferrohr 15 mm</td></tr>")>
    <InlineData("Preisanfrage", "Preisanfrage.html", "<td style='text-align: right;'>2,000</td><td>Kupferrohr 15 mm</td><td class='underline'>")>
    <InlineData("Materialentnahme", "Materialentnahme.html", "<td>4001234567890</td><td>Kupferrohr 15 mm</td><td class='underline'>")>
    Public Sub FaxVariantsWriteTheirColumns(p_Variant As String, p_Template As String, p_Row As String)
        ' The type column chooses the FAX variant and its template; the URL stays empty.
        Transfer(Shop("FAX", "", Template(p_Template), p_Variant))

        Dim l_Fax As String = Written("GC.html")
        Assert.Contains(p_Row, l_Fax)
        ' The second row starts with position 2, followed by its quantity with a comma,
        ' right-aligned.
        Assert.Contains("<tr><td>2</td><td style='text-align: right;'>5,500</td>", l_Fax)
        ' Only the priced variant sums the amounts: 3,00 + 11,00 = 14,00 EUR. The unchecked 9,00
        ' is left out.
        If p_Variant = "FAX mit Preisen" Then Assert.Contains("Summe netto: 14,00 EUR", l_Fax)
        Assert.DoesNotContain("[MITETOR-", l_Fax)
        ' The stylesheet for the fax pages is written into the same folder.
        Assert.True(File.Exists(Path.Combine(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData, "fax.css")))
        Assert.EndsWith("GC.html", Opened(m_Home))
    End Sub

    <Theory>
    <InlineData("UGS", "UGSTemplate.html", "AGC        ABC-123                                   5.500")>
    <InlineData("OCI", "OCITemplate.html", "<INPUT type=hidden name='A002' value='ABC-123'>" & vbCrLf & "<INPUT type=hidden name='M002' value='5,500'>")>
    <InlineData("EASYSCAN", "EasyScanTemplate.html", "<input type=hidden name='EANCODE' value='ABC-123'>")>
    Public Sub HtmlFormsCarryTheCheckedPositions(p_Format As String, p_Template As String, p_Position As String)
        ' The same checked positions in three form formats. UGS uses a fixed-width A record with a
        ' point. OCI uses hidden fields numbered per position (002 for the second, comma
        ' decimals). EasyScan uses EANCODE fields.
        Transfer(Shop(p_Format, "https://shop.example/bestellung", Template(p_Template)))

        Dim l_Form As String = Written("GC.html")
        Assert.Contains(p_Position, l_Form)
        Assert.Contains("action=""https://shop.example/bestellung""", l_Form)
        Assert.DoesNotContain("NICHT-BESTELLT", l_Form)
        Assert.DoesNotContain("[MITETOR-", l_Form)
        Assert.EndsWith("GC.html", Opened(m_Home))
    End Sub

    <Fact>
    Public Sub TimCsvLabelWinAndKwpWriteTheFileOfTheTemplateSetting()
        Dim l_Target As String = Path.Combine(m_Home, "ausgabe")
        ' For these formats the template setting is the target file. TIM writes one tab-separated
        ' line per checked position.
        Transfer(Shop("TIM", "", l_Target & ".tim"))
        Dim l_Tim As String() = File.ReadAllLines(l_Target & ".tim")
        Assert.Equal(2, l_Tim.Length)
        ' Index 2 holds the article, index 8 the quantity with a point and one decimal (2.0, then
        ' 5.5 on line two), and index 10 holds 001.
        Assert.Equal({"", "4001234567890", "1", "", "", "", "", "2.0", "", "001"}, l_Tim(0).Split(ControlChars.Tab).Skip(1).Take(10).ToArray)
        Assert.Equal("5.5", l_Tim(1).Split(ControlChars.Tab)(8))

        Transfer(Shop("CSV", "", l_Target & ".csv"))
        ' CSV line: order number, an empty field, article, quantity with comma and three decimals,
        ' HKZ.
        Assert.Contains("4711;;4001234567890;2,000;GC", File.ReadAllText(l_Target & ".csv"))

        Transfer(Shop("LabelWin", "", l_Target & ".txt", "TEXT-Datei"))
        ' LabelWin writes a header, then for each position the article, name, quantity, the order
        ' number as customer, and an empty job. The semicolon in the name became a comma, so it
        ' cannot split the field.
        Assert.Equal({"Artikelnummer;Bezeichnung;Menge;Kunde;Auftrag", "4001234567890;Kupferrohr 15 mm;2,000;4711;", "ABC-123;Pressmuffe, 15 mm;5,500;4711;"},
                     File.ReadAllLines(l_Target & ".txt"))

        Transfer(Shop("KWP", "", l_Target & ".xml", "KWP-Buchungsautomat"))
        Dim l_Kwp As New Xml.XmlDocument
        l_Kwp.Load(l_Target & ".xml")
        ' One booking element per position, each referring to order 4711. Quantities use a point
        ' without trailing zeros.
        Assert.Equal({"4711", "4711"}, l_Kwp.SelectNodes("/Buchungen/BuchungHauptlagerAufVorgang/VorgangsNr").Cast(Of Xml.XmlNode).Select(Function(n) n.InnerText).ToArray)
        Assert.Equal({"2", "5.5"}, l_Kwp.SelectNodes("//Buchungsmenge").Cast(Of Xml.XmlNode).Select(Function(n) n.InnerText).ToArray)
        ' A booking file not yet taken by the automat is not overwritten
        File.WriteAllText(l_Target & ".xml", "offen")
        ' The second transfer finds the file still present and keeps it, and CloseDialogs collects
        ' the warning it shows.
        Transfer(Shop("KWP", "", l_Target & ".xml", "KWP-Buchungsautomat"))
        Assert.Equal("offen", File.ReadAllText(l_Target & ".xml"))
        Assert.Contains("noch nicht abgeschlossen", String.Join("|", m_Messages))
    End Sub

    <Fact>
    Public Sub PdsMovesTheOrderToTheChosenEmployee()
        ' One registered employee. CloseDialogs confirms the selection dialog that the PDS
        ' transfer opens.
        SetRegKeyValue("Mitarbeiterverwaltung", "TotalStuffMembers", "1")
        SetRegKeyValue("Mitarbeiterverwaltung", "1", "Hans")
        ' The employee's Ausgang folder is prepared under UGSHome to receive the order file.
        Directory.CreateDirectory(Path.Combine(m_Home, "Hans", "Ausgang"))

        Dim l_Transfer As GalvoTra.TransmitData = Transfer(Shop("PDS", "A", Path.Combine(m_Home, "pdsmde.dat"), "PDS (pdsmde.dat)"))

        ' Each checked position: article, quantity, order number 4711, an empty field, then the
        ' shop's URL field, here A.
        Assert.Equal({"4001234567890;2,000;4711;;A", "ABC-123;5,500;4711;;A"}, File.ReadAllLines(Path.Combine(m_Home, "pdsmde.dat")))
        Assert.True(File.Exists(Path.Combine(m_Home, "Hans", "Ausgang", "4711.ugs")))
        ' The order file is moved, not copied, and IsTaskListModified reports that the task list
        ' changed.
        Assert.False(File.Exists(m_Order))
        Assert.True(l_Transfer.IsTaskListModified)
        GalvoTra.Common.DeleteRegKey("Mitarbeiterverwaltung")
    End Sub

    <Fact>
    Public Sub ExeAndSoftwedgeStartTheNamedProgramOnTheWrittenFile()
        Dim l_Program As String = Path.Combine(m_Home, "programm.sh")
        ' The script copies its last argument to erhalten.txt, so the test sees which file the
        ' program was given.
        File.WriteAllText(l_Program, "#!/bin/sh" & vbLf & "for a; do l=""$a""; done; cp ""$l"" """ & m_Home & "/erhalten.txt""" & vbLf)
        ' Marks the script executable so it can be started directly.
        Process.Start("chmod", "+x """ & l_Program & """").WaitForExit()
        Dim l_Received As String = Path.Combine(m_Home, "erhalten.txt")

        ' The program path sits in the URL field and /q in the template field. The received file
        ' equals the UGS order itself: its V record and both A records.
        Transfer(Shop("EXE", l_Program, "/q", "Programm ausführen"))
        ' The program runs in its own process, so the file is polled for up to five seconds.
        For l_Try As Integer = 1 To 50
            If File.Exists(l_Received) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal({"V4711", "AGC        4001234567890                             2.000", "AGC        ABC-123                                   5.500"},
                     File.ReadAllLines(l_Received))

        File.Delete(l_Received)
        Dim l_Keys As String = Path.Combine(m_Home, "tasten.ini")
        File.WriteAllText(l_Keys, "[Tasten]" & vbLf & "NachArtikel={TAB}")
        ' Softwedge writes an INI from the keys file. It starts with that file's [Tasten] section,
        ' then adds the customer number from the shop ID, the position count, and one [PositionN]
        ' section per checked position.
        Transfer(Shop("Softwedge", l_Program, l_Keys, "Tastatur-Steuerung"))
        For l_Try As Integer = 1 To 50
            If File.Exists(l_Received) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Dim l_Ini As String = File.ReadAllText(l_Received)
        Assert.StartsWith("[Tasten]", l_Ini)
        Assert.Contains("Kundennummer=K-4711", l_Ini)
        Assert.Contains("Positionen=2", l_Ini)
        ' Sections are joined with Environment.NewLine, so the expected line ending follows the
        ' platform.
        Assert.Contains(String.Join(Environment.NewLine, "[Position2]", "ArtikelNr=ABC-123", "Menge=5,500"), l_Ini)
    End Sub

    <Theory>
    <InlineData("FTP (UGS)", "GC.ugs", "AGC        ABC-123                                   5.500")>
    <InlineData("FTP (UGL)", "A", "POA0000000002          ABC-123        00000005500Pressmuffe; 15 mm")>
    <InlineData("FTP (Scanner-Daten)", "DATEN.DAT", "Scanner-Inhalt")>
    Public Sub FtpTypesUploadToTheServer(p_Format As String, p_RemoteName As String, p_Content As String)
        Dim l_Port As Integer = FreePort()
        Dim l_Remote As String = Path.Combine(m_Home, "ftp")
        Directory.CreateDirectory(l_Remote)
        Directory.CreateDirectory(Path.Combine(m_Home, "NetOArchive"))
        ' The only file with this content lies in NetOArchive under the ScanndyTXT file's name, so
        ' the scanner variant is expected to upload that copy.
        File.WriteAllText(Path.Combine(m_Home, "NetOArchive", "DATEN.DAT"), "Scanner-Inhalt")
        SetRegKeyValue("Allgemein", "ScanndyTXT", Path.Combine(m_Home, "DATEN.DAT"))
        ' The UGL customer number is stored under the shop name that Shop builds.
        SetRegKeyValue("Großhandel " & p_Format, "UGL_KundenNr", "12345")
        Using l_Server As Process = StartServer(l_Port, FtpArguments(l_Port, l_Remote))
            Try
                Dim l_Shop As ListViewItem = Shop(p_Format, "ftp://127.0.0.1:" & l_Port & "/", Template("UGLTemplate.txt"), "FTP (Filetransfer)")
                ' The ID column doubles as the FTP login.
                l_Shop.SubItems(3).Text = "lafu"
                Transfer(l_Shop)
            Finally
                ' Killing in Finally stops the server even if the transfer throws.
                l_Server.Kill()
            End Try
        End Using
        ' Matched by name prefix, and exactly one upload is expected.
        Dim l_Uploaded As String() = Directory.GetFiles(l_Remote, p_RemoteName & "*")
        Assert.Single(l_Uploaded)
        ' The UGL record holds POA, the position padded to 10 digits, the article, and 5,500
        ' written as 00000005500 in thousandths; the name keeps its semicolon.
        Assert.Contains(p_Content, File.ReadAllText(l_Uploaded(0), Text.Encoding.GetEncoding("ISO-8859-1")))
        ' No message box appeared during the upload.
        Assert.Empty(m_Messages)
    End Sub

    <Fact>
    Public Sub FtpUgsSendsOnlyTheOrderAtHand()
        Dim l_Port As Integer = FreePort()
        Dim l_Remote As String = Path.Combine(m_Home, "ftp")
        Directory.CreateDirectory(l_Remote)
        Using l_Server As Process = StartServer(l_Port, FtpArguments(l_Port, l_Remote))
            Try
                Dim l_Shop As ListViewItem = Shop("FTP (UGS)", "ftp://127.0.0.1:" & l_Port & "/", "", "FTP (Filetransfer)")
                l_Shop.SubItems(3).Text = "lafu"
                Transfer(l_Shop)
                ' The second transfer to the same remote name runs after the second position is
                ' unchecked.
                m_Articles.Items(1).Checked = False
                Transfer(l_Shop)
            Finally
                l_Server.Kill()
            End Try
        End Using
        Dim l_Sent As String() = File.ReadAllLines(Path.Combine(l_Remote, "GC.ugs"))
        ' Two lines, the V record and one A record, show that the second upload replaced the first
        ' rather than adding to it.
        Assert.Equal(2, l_Sent.Length)
        Assert.StartsWith("AGC        4001234567890", l_Sent(1))
    End Sub

    <Fact>
    Public Sub DirectOrderHandsEachWholesalerItsCheckedPositions()
        Dim l_Port As Integer = FreePort()
        Dim l_Remote As String = Path.Combine(m_Home, "ftp")
        Directory.CreateDirectory(l_Remote)
        ' The settings hold one shop, sending FTP (UGS) for HKZ GC with the test's login and the
        ' local port.
        SetRegKeyValue("Shops", "TotalShops", "1")
        SetRegKeyValue("Shops", "1", "Großhandel FTP")
        For Each l_Setting As String() In {({"HKZ", "GC"}), ({"Datenformat", "FTP (UGS)"}), ({"OnlineID", "lafu"}), ({"OnlinePW", "geheim"}),
                                           ({"ShopURL", "ftp://127.0.0.1:" & l_Port & "/"}), ({"UmwandlungsTyp", "FTP (Filetransfer)"})}
            SetRegKeyValue("Großhandel FTP", l_Setting(0), l_Setting(1))
        Next
        Dim l_List As GalvoTra.m_Auftragsliste = OrderListTests.OpenList()
        Dim l_Preview As ListView = Field(Of ListView)(l_List, "m_Preview")
        For Each l_Row As ListViewItem In m_Articles.Items
            ' Items are cloned because a ListViewItem can belong to only one ListView.
            l_Preview.Items.Add(CType(l_Row.Clone(), ListViewItem))
        Next
        ' A checked row for another wholesaler, GX, which no configured shop serves.
        l_Preview.Items.Add(New ListViewItem({"0815", "1,000", "GX", "anderer Großhändler", "1,00 €", "1,00 €"})).Checked = True
        Using l_Server As Process = StartServer(l_Port, FtpArguments(l_Port, l_Remote))
            Try
                l_List.ItemTransferToolStripMenuItemClick(Nothing, Nothing)
            Finally
                l_Server.Kill()
                ' Every settings key besides the four sections counts as a shop
                GalvoTra.Common.DeleteRegKey("Großhandel FTP")
            End Try
        End Using
        ' GC.ugs is expected to hold only the GC positions: the V record plus the two checked
        ' rows, without the unchecked row or the GX row.
        Dim l_Sent As String() = File.ReadAllLines(Path.Combine(l_Remote, "GC.ugs"))
        Assert.Equal(3, l_Sent.Length)
        Assert.StartsWith("AGC        4001234567890", l_Sent(1))
        Assert.StartsWith("AGC        ABC-123", l_Sent(2))
    End Sub

    <Fact>
    Public Sub NexMartMailsTheOrderAsCsv()
        Dim l_Port As Integer = FreePort()
        Dim l_Mailbox As String = Path.Combine(m_Home, "mail")
        ' Mail settings point at the local port, and the recipient set here is checked in the
        ' stored mail.
        SetRegKeyValue("System\Mail", "SmtpServer", "127.0.0.1:" & l_Port)
        SetRegKeyValue("System\Mail", "Absender", "lager@betrieb.example")
        SetRegKeyValue("System\Mail", "Empfaenger", "bestellung@handel.example")
        ' aiosmtpd's Mailbox handler stores each mail in a Maildir at the given folder, placing
        ' delivered messages in its new subfolder.
        Using l_Server As Process = StartServer(l_Port, String.Format("-m aiosmtpd -n -l 127.0.0.1:{0} -c aiosmtpd.handlers.Mailbox ""{1}""", l_Port, l_Mailbox))
            Try
                Transfer(Shop("NEXMART", "", "", "E-Mail"))
            Finally
                l_Server.Kill()
            End Try
        End Using
        ' CSV: customer number from the shop ID, article, quantity, and the name with its
        ' semicolon replaced.
        Assert.Equal({"Kundennummer;Artikelnummer;Menge;Bezeichnung", "K-4711;4001234567890;2,000;Kupferrohr 15 mm", "K-4711;ABC-123;5,500;Pressmuffe, 15 mm"},
                     File.ReadAllLines(Path.Combine(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData, "GC.CSV")))
        Dim l_Mail As String = File.ReadAllText(Directory.GetFiles(Path.Combine(l_Mailbox, "new")).Single)
        Assert.Contains("To: bestellung@handel.example", l_Mail)
        ' The CSV's file name appears in the mail, which carries it as an attachment.
        Assert.Contains("GC.CSV", l_Mail)
        Assert.Empty(m_Messages)
    End Sub

    <Fact>
    Public Sub LeiLaImportsTheArticlesAndEveryTransferIsLoggedBackedUpAndBooked()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()
        ' UGSHome is set again after the stock store is created, so backups and bookings land in
        ' this test's folder.
        SetRegKeyValue("Allgemein", "UGSHome", m_Home)
        SetProductRegKeyValue("MITETOR-LeiLa", "Allgemein", "LogOrdersInLeiLa", "Ja")
        SetProductRegKeyValue("MITETOR-LeiLa", "Lager", "AutoBookingDeposit", "Ja")

        ' Type BI imports both positions into ArtikelBasis beside the store's 4711 and 0815, and
        ' journals both.
        Transfer(Shop("LeiLa", "", "", "BI"))
        Assert.Equal({"4001234567890", "ABC-123"}, l_Store.Query("SELECT Nr FROM ArtikelBasis WHERE Nr <> '4711' AND Nr <> '0815' ORDER BY Nr;"))
        Assert.Equal(2, l_Store.Query("SELECT ArtNr FROM BestellJournal;").Count)
        Assert.Contains("erfolgreich in LeiLa", String.Join("|", m_Messages))

        ' A format that may book: the order goes to the Wareneingang archive
        Transfer(Shop("UGS", "https://shop.example", Template("UGSTemplate.html")))
        ' Each transfer journals its two positions, 2 + 2 = 4.
        Assert.Equal(4, l_Store.Query("SELECT ArtNr FROM BestellJournal;").Count)
        ' Auto booking puts the UGS order, named after the order number, into the Wareneingang
        ' archive.
        Assert.True(File.Exists(Path.Combine(m_Home, "LagerBuchungen", "Wareneingang", "4711.ugs")))
        Dim l_Backups As String() = Directory.GetFiles(Path.Combine(m_Home, "Backup"))
        ' One backup per transfer, two in all, and the first one listed is expected to hold the
        ' ABC-123 A record.
        Assert.Equal(2, l_Backups.Length)
        Assert.Contains("AGC        ABC-123", File.ReadAllText(l_Backups(0)))
        SetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", "Nein")
    End Sub

    <Fact>
    Public Sub ShopIsChosenByHkzAndDefaultAction()
        Dim l_Csv As String = Path.Combine(m_Home, "gc.csv")
        SetRegKeyValue("Shops", "TotalShops", "2")
        ' Two shops with the CSV format, each writing to its own file; only their HKZ tells them
        ' apart.
        For Each l_Entry As String() In {New String() {"1", "Andere", "XY", Path.Combine(m_Home, "xy.csv")}, New String() {"2", "Meine", "GC", l_Csv}}
            SetRegKeyValue("Shops", l_Entry(0), l_Entry(1))
            SetRegKeyValue(l_Entry(1), "HKZ", l_Entry(2))
            SetRegKeyValue(l_Entry(1), "Datenformat", "CSV")
            SetRegKeyValue(l_Entry(1), "ShopTemplate", l_Entry(3))
        Next
        ' A transfer for HKZ GC is expected to pick the second shop, whose HKZ matches.
        Call New GalvoTra.TransmitData(m_Order, m_Articles, False).Transfer(m_Articles, "GC")
        Assert.True(File.Exists(l_Csv))
        Assert.False(File.Exists(Path.Combine(m_Home, "xy.csv")))

        ' A default action that no shop has opens the dialog (closed here) instead of failing
        File.Delete(l_Csv)
        ' A default action naming no shop.
        SetRegKeyValue("Allgemein", "DefaultAction", "Gelöscht")
        Using l_Closer As New Timer With {.Interval = 300}
            ' Closes the dialog 300 ms after the timer starts; ?. skips a tick with no open
            ' dialog.
            AddHandler l_Closer.Tick, Sub() Application.OpenForms.OfType(Of GalvoTra.TransmitData).FirstOrDefault?.Close()
            l_Closer.Start()
            Dim l_Dialog As New GalvoTra.TransmitData(m_Order, m_Articles, False)
            l_Dialog.ShowDialog()
            ' GetLastAction holds only its text sub-item, so no shop was run.
            Assert.Equal(0, l_Dialog.GetLastAction.SubItems.Count - 1)
        End Using
        Assert.False(File.Exists(l_Csv))
        SetRegKeyValue("Allgemein", "DefaultAction", "Meine")
        ' With a default action naming a shop, showing the dialog runs that shop and returns by
        ' itself, writing gc.csv.
        Call New GalvoTra.TransmitData(m_Order, m_Articles, False).ShowDialog()
        Assert.True(File.Exists(l_Csv))
        GalvoTra.Common.DeleteRegKeyValue("Allgemein", "DefaultAction")
    End Sub

    <Fact>
    Public Sub ActionDialogShowsEachShopOnItsOwnRowAndStartsWithTheFirstByName()
        ' Only these three shops, listed in another order than by name
        GalvoTra.Common.ReorgShops()
        For l_Index As Integer = 1 To CInt(GetRegKeyValue("Shops", "TotalShops", "0"))
            GalvoTra.Common.DeleteRegKey(GetRegKeyValue("Shops", l_Index.ToString, ""))
        Next
        SetRegKeyValue("Shops", "TotalShops", "3")
        For Each l_Entry As String() In {New String() {"1", "Fax Schulz", "FAX"}, New String() {"2", "Zentral Nord", "CSV"}, New String() {"3", "Bad Meier", "UGS"}}
            SetRegKeyValue("Shops", l_Entry(0), l_Entry(1))
            SetRegKeyValue(l_Entry(1), "Datenformat", l_Entry(2))
        Next
        Dim l_Rows As New List(Of String)
        Using l_Closer As New Timer With {.Interval = 300}
            AddHandler l_Closer.Tick,
                Sub()
                    Dim l_Dialog As GalvoTra.TransmitData = Application.OpenForms.OfType(Of GalvoTra.TransmitData).FirstOrDefault
                    If l_Dialog Is Nothing Then Exit Sub
                    Dim l_Actions As ListView = Field(Of ListView)(l_Dialog, "m_Actions")
                    ' Records the focused and the selected items' names as the dialog opens.
                    l_Rows.Add(l_Actions.FocusedItem.Text & " / " & String.Join(", ", l_Actions.SelectedItems.Cast(Of ListViewItem).Select(Function(i) i.Text)))
                    For Each l_Item As ListViewItem In l_Actions.Items
                        ' Each item's format sub-item must share the item's Y position; otherwise
                        ' the row is marked as drawn off its row.
                        l_Rows.Add(l_Item.Text & " " & l_Item.SubItems(2).Text & If(l_Item.SubItems(2).Bounds.Y = l_Item.Bounds.Y, "", " off its row"))
                    Next
                    l_Dialog.Close()
                End Sub
            l_Closer.Start()
            Call New GalvoTra.TransmitData(m_Order, m_Articles, False).ShowDialog()
        End Using
        ' Expected: the alphabetically first shop is focused and selected, and the rows are sorted
        ' by name.
        Assert.Equal({"Bad Meier / Bad Meier", "Bad Meier UGS", "Fax Schulz FAX", "Zentral Nord CSV"}, l_Rows)
    End Sub

    <Fact>
    Public Sub KlarPrisSetupRegistersAnIdsConnectShop()
        Dim l_Setup As New GalvoTra.KlarPrisSetup
        Field(Of TextBox)(l_Setup, "m_Login").Text = "ich@betrieb.example"
        Field(Of TextBox)(l_Setup, "m_Password").Text = "geheim"
        l_Setup.SaveKlarPrisSetupClick(Nothing, Nothing)

        ' The shop list is read back through Options.
        Dim l_KlarPris As ListViewItem = New GalvoTra.Options().GetShops.Items.Cast(Of ListViewItem).Single(Function(s) s.Text = "KlarPris")
        ' Name and HKZ are the shop name, the format is IDS, and the login serves as both ID and
        ' user.
        Assert.Equal({"KlarPris", "KlarPris", "IDS", "ich@betrieb.example", "ich@betrieb.example", "geheim"},
                     l_KlarPris.SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(6).Select(Function(s) s.Text).ToArray)
        Assert.Equal("IDS-Connect", l_KlarPris.SubItems(8).Text)
        ' The stored template path ends with a backslash-separated Templates folder, like Template
        ' above.
        Assert.EndsWith("Templates\IDS-ConnectTemplate.html", l_KlarPris.SubItems(7).Text)
    End Sub
End Class

''' <summary>
''' The web server's worker ends instead of spinning when web access is off or its listener fails.
''' </summary>
Public Class WebServerTests

    <Theory>
    <InlineData("Nein")>
    <InlineData("Ja")>
    Public Sub WorkerEndsWithoutWebAccessOrListener(p_UseWebAccess As String)
        ' Port 0 lets the operating system choose a free port, which this listener then occupies
        ' so that the web server cannot listen on it.
        Dim l_Taken As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l_Taken.Start()
        Try
            SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseLoLa", "Ja")
            SetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", "Nein")
            SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseWebAccess", p_UseWebAccess)
            ' The web access URL points at the occupied port.
            SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "WebAccessURL", String.Format("http://127.0.0.1:{0}/", CType(l_Taken.LocalEndpoint, IPEndPoint).Port))
            Dim l_Server As New GalvoTra.WebServer
            ' StartWebAccess is the worker's handler, called directly on a pool thread.
            Dim l_Worker As Threading.Tasks.Task = Threading.Tasks.Task.Run(Sub() l_Server.StartWebAccess(Nothing, New System.ComponentModel.DoWorkEventArgs(Nothing)))
            ' The worker must end within ten seconds in both cases: with web access off, and with
            ' it on but its listener unable to start.
            Assert.True(l_Worker.Wait(10000))
        Finally
            l_Taken.Stop()
            ' The LoLa settings are restored even when the wait fails.
            SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseWebAccess", "Nein")
            SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseLoLa", "Nein")
        End Try
    End Sub
End Class
