Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports GalvoTra.Common
Imports Xunit

''' <summary>
''' Stock data of the stock tests: a new UGS folder and LeiLa store, set up as the setup assistant
''' and the options leave them: supplier 1 "GH", articles 4711 and 0815 (with a minimum, so they are
''' kept in stock), locations 1 "Hauptlager" (the main store) and 2 "Halle 3", 10 of 4711 in stock.
''' </summary>
Friend Module StockTestData

    ''' <summary>
    ''' Each call builds a separate store: its own temporary UGS folder, the settings that point the
    ''' program at it, and the seed rows. The settings are written first, so they are in place when
    ''' the store object is constructed.
    ''' </summary>
    Function NewStockStore() As MitetorLeiLa.LeiLa
        ' The GUID in "N" format is 32 hex digits without hyphens, so no two calls share a folder
        ' and no test sees the stock or journal of another.
        Dim l_Home As String = Path.Combine(Path.GetTempPath(), "StockTests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(l_Home)
        ' Files that the program opens (LaunchFile) are opened by no viewer here
        Environment.SetEnvironmentVariable("BROWSER", "true")
        ' The tests read UGSHome back with GetRegKeyValue to build archive, server and data paths
        ' under this same temporary folder.
        SetRegKeyValue("Allgemein", "UGSHome", l_Home)
        SetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", "Ja")
        ' The database path lies in a LeiLa subfolder of the new folder, so each test's database
        ' path is distinct.
        SetProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB", Path.Combine(l_Home, "LeiLa", "BC-Leser.mde"))
        SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseLoLa", "Nein")
        ' Main store 1 matches the first Lagerorte row below. The tests expect "Hauptlager" to
        ' receive LONr 1 and "Halle 3" to receive 2.
        SetProductRegKeyValue("MITETOR-LeiLa", "Lager", "Hauptlager", "1")
        Dim l_Store As New MitetorLeiLa.LeiLa("", True)
        ' The supplier row is expected to get number 1, which ArtikelBasis.Lieferant and
        ' Bestaende.GHNr refer to. Only 4711 gets a stock row, so 0815 starts with no stock
        ' anywhere.
        For Each l_SQL As String In {"INSERT INTO Lieferanten (Name, Kürzel) VALUES ('Großhandel', 'GH');",
                                     "INSERT INTO ArtikelBasis (Nr, Lieferant, Bezeichnung, Preis, Mindestbestand) VALUES ('4711', 1, 'Rohr', 2.5, 5);",
                                     "INSERT INTO ArtikelBasis (Nr, Lieferant, Bezeichnung, Preis, Mindestbestand) VALUES ('0815', 1, 'Muffe', 1, 2);",
                                     "INSERT INTO Lagerorte (Lagerort) VALUES ('Hauptlager');",
                                     "INSERT INTO Lagerorte (Lagerort) VALUES ('Halle 3');",
                                     "INSERT INTO Bestaende (LONr, ArtikelNr, Menge, Lagerplatz, GHNr) VALUES (1, '4711', 10, '', 1);"}
            ' The statement is passed as the assertion message, so a failed seed names the SQL
            ' that failed.
            Assert.True(l_Store.RunSQL(l_SQL), l_SQL)
        Next
        Return l_Store
    End Function

    ''' <summary>
    ''' Stock takes the first Menge row for the article at the location and returns 0 when there is
    ''' no row, so a location never booked reads as 0 instead of failing. Query returns text, which
    ''' CDbl parses in the current culture.
    ''' </summary>
    Function Stock(p_Store As MitetorLeiLa.LeiLa, p_ArtikelNr As String, p_LONr As Integer) As Double
        Dim l_Menge As List(Of String) = p_Store.Query(String.Format("SELECT Menge FROM Bestaende WHERE ArtikelNr='{0}' AND LONr={1};", p_ArtikelNr, p_LONr))
        Return If(l_Menge.Count = 0, 0, CDbl(l_Menge(0)))
    End Function

    ''' <summary>An order file in the UGS folder: V record, then "Nr;Menge" as A records.</summary>
    Function WriteOrder(p_Name As String, p_KDNr As String, ParamArray p_Positions As String()) As String
        ' WriteOrder writes the file where UGSFile places an order of that name and returns that
        ' path, which the Booking constructor and File.Move then take.
        Dim l_Order As New GalvoTra.UGSFile(p_Name)
        Dim l_Text As String = l_Order.CreateUGS_V_Satz(p_KDNr, "A-1", "")
        For Each l_Position As String In p_Positions
            ' Each position is "Nr;Menge": for example, "4711;4" gives article 4711 with amount 4.
            ' The supplier code is always GH.
            l_Text &= l_Order.CreateUGS_A_Satz("GH", l_Position.Split(";"c)(0), CDbl(l_Position.Split(";"c)(1)))
        Next
        File.WriteAllText(l_Order.GetPathAndFilename, l_Text)
        Return l_Order.GetPathAndFilename
    End Function

    ''' <summary>
    ''' Field reads a private instance field by reflection. These flags find fields declared on the
    ''' object's own type only, so a misspelt name or a base-class field makes GetField return
    ''' Nothing and the call throw.
    ''' </summary>
    Function Field(Of T)(p_Object As Object, p_Name As String) As T
        Return CType(p_Object.GetType().GetField(p_Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(p_Object), T)
    End Function

    ''' <summary>
    ''' Binding port 0 lets the system pick a free loopback port, which is read and then released so
    ''' the caller can use it.
    ''' </summary>
    Function FreePort() As Integer
        Dim l_Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l_Listener.Start()
        FreePort = CType(l_Listener.LocalEndpoint, Net.IPEndPoint).Port
        l_Listener.Stop()
    End Function

    ''' <summary>
    ''' WaitFor pumps messages until the worker is done, because the worker's completion reaches
    ''' this thread through the message loop; waiting without DoEvents could keep IsBusy True
    ''' indefinitely.
    ''' </summary>
    Sub WaitFor(p_Worker As BackgroundWorker)
        While p_Worker.IsBusy
            Application.DoEvents()
        End While
    End Sub

    ''' <summary>
    ''' Runs p_Action; each message box it opens is answered with the button p_Answer ("Yes", "OK",
    ''' ...) or closed, and its text is returned.
    ''' </summary>
    Function AnswerMessages(p_Action As Action, Optional p_Answer As String = "Yes") As List(Of String)
        Dim l_Texts As New List(Of String)
        ' A Windows Forms timer ticks on this thread, and only while messages are pumped. A
        ' message box opened inside p_Action runs its own modal loop, and that loop is where the
        ' tick answers it.
        Using l_Timer As New Timer With {.Interval = 100}
            AddHandler l_Timer.Tick,
                Sub()
                    ' Only one box is handled per tick, and the loop is left at once, since
                    ' closing a form changes Application.OpenForms during the enumeration. A
                    ' second box is answered on a later tick.
                    For Each l_Form As Form In Application.OpenForms
                        If l_Form.GetType().Name <> "MessageBoxForm" Then Continue For
                        ' The text comes from the private msgbox_text field of the runtime's
                        ' MessageBoxForm and is read before the box is closed.
                        l_Texts.Add(Field(Of String)(l_Form, "msgbox_text"))
                        Dim l_Button As Button = l_Form.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = p_Answer)
                        ' Without a button captioned p_Answer, the box is closed; for example, an
                        ' OK-only box when the default "Yes" is asked.
                        If l_Button Is Nothing Then l_Form.Close() Else l_Button.PerformClick()
                        Exit For
                    Next
                End Sub
            ' The timer runs only around p_Action: it is started just before the call and disposed
            ' by Using afterwards, so boxes opened later go unanswered.
            l_Timer.Start()
            p_Action()
        End Using
        Return l_Texts
    End Function

    ''' <summary>
    ''' Files and addresses that the program opens (xdg-open) are recorded: xdg-open becomes a
    ''' script in p_Folder that appends its argument to p_Folder/geoeffnet.txt.
    ''' </summary>
    Sub RecordOpenedFiles(p_Folder As String)
        ' The script is written with LF line ends so sh reads the shebang. Each call of it appends
        ' one line with all its arguments to geoeffnet.txt.
        File.WriteAllText(Path.Combine(p_Folder, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$@"" >> """ & p_Folder & "/geoeffnet.txt""" & vbLf)
        ' chmod must finish before the program can start the script.
        Process.Start("chmod", "+x """ & Path.Combine(p_Folder, "xdg-open") & """").WaitForExit()
        ' Putting the folder first in PATH makes this xdg-open be found before any other for child
        ' processes started after this call.
        Environment.SetEnvironmentVariable("PATH", p_Folder & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ''' <summary>What RecordOpenedFiles recorded, once there is something (at most 5 s).</summary>
    Function Opened(p_Folder As String) As String
        ' Opened polls up to 50 times at 100 ms intervals, about 5 s, and returns "" if the file
        ' never appears. Trim drops the newline that echo writes.
        Dim l_File As String = Path.Combine(p_Folder, "geoeffnet.txt")
        For l_Try As Integer = 1 To 50
            If File.Exists(l_File) Then Return File.ReadAllText(l_File).Trim
            Threading.Thread.Sleep(100)
        Next
        Return ""
    End Function
End Module

''' <summary>
''' Bookings: the four kinds from the order list's "Buchen" drop-down, "Direkt Buchen" and the
''' automatic bookings of order files.
''' </summary>
Public Class BookingTests

    ''' <summary>As the order list hands its checked positions (Nr, Menge, HKZ, text) to Booking.</summary>
    Private Shared Function BookFromOrderList(p_Vorgang As String, p_Source As String, p_Destination As String, ParamArray p_Positions As String()) As GalvoTra.Booking
        ' The preview mirrors the order list: each position becomes a checked item with the
        ' columns Nr, Menge, HKZ "GH" and a text. For example, "0815;2,5" gives Nr 0815 and Menge
        ' "2,5".
        Dim l_Preview As New ListView With {.CheckBoxes = True}
        For Each l_Position As String In p_Positions
            l_Preview.Items.Add(New ListViewItem({l_Position.Split(";"c)(0), l_Position.Split(";"c)(1), "GH", "Text"})).Checked = True
        Next
        ' The constructor starts the PrepareData worker, which has to be finished before the
        ' location lists are used; hence the wait.
        Dim l_Booking As New GalvoTra.Booking(p_Vorgang, l_Preview)
        WaitFor(Field(Of BackgroundWorker)(l_Booking, "m_BackgroundWorkerPrepareData"))
        ' Only a transfer ("Umlagerung") is given a source location. The other kinds pass Nothing
        ' and skip this step.
        If p_Source IsNot Nothing Then
            ' The location is found by its number text and focused, as a click would leave it,
            ' before its selection handler is called.
            Field(Of ListView)(l_Booking, "m_SourceStock").FindItemWithText(p_Source).Focused = True
            l_Booking.M_SourceStockSelected(Nothing, Nothing)
            ' Each selection starts the UpdateData worker. Waiting for it keeps the source and
            ' destination updates from overlapping and lets OKClick see finished data.
            WaitFor(Field(Of BackgroundWorker)(l_Booking, "m_BackgroundWorkerUpdateData"))
        End If
        Field(Of ListView)(l_Booking, "m_DestinationStock").FindItemWithText(p_Destination).Focused = True
        l_Booking.M_DestinationStockSelected(Nothing, Nothing)
        WaitFor(Field(Of BackgroundWorker)(l_Booking, "m_BackgroundWorkerUpdateData"))
        ' OKClick books the checked positions. The Booking is returned so the caller can read its
        ' status label.
        l_Booking.OKClick(Nothing, Nothing)
        Return l_Booking
    End Function

    <Fact>
    Public Sub EachKindFromTheOrderListChangesStockAndWritesTheJournal()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()

        ' 9999 is not in the catalogue: it is neither booked nor counted
        Dim l_Receipt As GalvoTra.Booking = BookFromOrderList("Wareneingang", Nothing, "2", "4711;4", "0815;2,5", "9999;1")
        ' Three positions are passed, but only 4711 and 0815 are booked, so the status counts 2.
        Assert.Equal("2 Positionen wurden gebucht!", Field(Of Label)(l_Receipt, "m_StatusMsg").Text)
        ' Location 2 had no stock, so the receipt leaves exactly the received 4 of 4711 there,
        ' beside 2.5 of 0815.
        Assert.Equal(4, Stock(l_Store, "4711", 2))
        Assert.Equal(2.5, Stock(l_Store, "0815", 2))
        BookFromOrderList("Entnahme", Nothing, "1", "4711;3")
        ' Taking 3 from location 1: 10 - 3 = 7.
        Assert.Equal(7, Stock(l_Store, "4711", 1))
        BookFromOrderList("Umlagerung", "1", "2", "4711;5")
        ' The transfer moves 5 from location 1 to location 2, leaving 7 - 5 = 2 at location 1 and
        ' 4 + 5 = 9 at location 2.
        Assert.Equal(2, Stock(l_Store, "4711", 1))
        Assert.Equal(9, Stock(l_Store, "4711", 2))
        BookFromOrderList("Inventur", Nothing, "2", "4711;6")
        ' Inventory sets the counted amount, so location 2 goes from 9 to 6, not to 9 + 6.
        Assert.Equal(6, Stock(l_Store, "4711", 2))

        ' Query returns the rows' values one after another, five per journal row. A removal is
        ' written with a negative amount, a transfer as two rows (-5 at the source, +5 at the
        ' destination) and an inventory with the counted amount. Every row carries supplier index
        ' 1.
        Assert.Equal({"4711", "4", "2", "Wareneingang", "1", "0815", "2,5", "2", "Wareneingang", "1",
                      "4711", "-3", "1", "Entnahme", "1",
                      "4711", "-5", "1", "Umlagerung", "1", "4711", "5", "2", "Umlagerung", "1",
                      "4711", "6", "2", "Inventur", "1"},
                     l_Store.Query("SELECT ArtNr, Menge, LONr, Bewegungsgrund, GHndx FROM LagerJournal;"))
    End Sub

    <Fact>
    Public Sub TakingMoreThanIsInStockLeavesZeroAndAJournalCorrection()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()
        ' 12 are asked for, but only 10 lie at location 1.
        BookFromOrderList("Entnahme", Nothing, "1", "4711;12")
        ' The stock does not go below 0.
        Assert.Equal(0, Stock(l_Store, "4711", 1))
        ' The journal is expected to hold a correction row with amount 0, followed by the removal
        ' with its full -12.
        Assert.Equal({"0", "Korrektur", "-12", "Entnahme"}, l_Store.Query("SELECT Menge, Bewegungsgrund FROM LagerJournal;"))
    End Sub

    <Fact>
    Public Sub DirektBuchenMovesTheOrderFromTheMainStoreToTheCustomersLocation()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()
        ' "Baustelle Meier" is the V record's customer field, and 9999 is unknown to the store.
        Dim l_Order As String = WriteOrder("Meier.ugs", "Baustelle Meier", "4711;4", "9999;1")
        Dim l_Booking As New GalvoTra.Booking("Umlagerung", l_Order)

        ' The single message box is confirmed with OK, and its text is collected.
        Dim l_Messages As List(Of String) = AnswerMessages(Sub() l_Booking.DirectBooking("Umlagerung", False), "OK")

        ' Only 4711 is counted, as 9999 cannot be booked.
        Assert.Equal({"1 Position wurde gebucht!"}, l_Messages)
        ' A location named after the customer is created and, following 1 and 2, receives LONr 3.
        Assert.Equal({"3"}, l_Store.Query("SELECT LONr FROM Lagerorte WHERE Lagerort='Baustelle Meier';"))
        ' The 4 pieces leave the main store (10 - 4 = 6) and arrive at the new location 3.
        Assert.Equal(6, Stock(l_Store, "4711", 1))
        Assert.Equal(4, Stock(l_Store, "4711", 3))
        ' The unknown article goes to the error order
        Assert.Equal("#FEHLER#-Baustelle Meier.ugs", l_Booking.GetBuchungsfehler.GetFilename)
        ' Read()(1) is the file's second record, the first A record after the V record, and it
        ' holds the unknown article.
        Assert.Equal("9999", l_Booking.GetBuchungsfehler.GetArtikelNr(l_Booking.GetBuchungsfehler.Read()(1)))
    End Sub

    <Fact>
    Public Sub AutomaticBookingOfAnOrderFileHappensOnce()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()
        Dim l_Order As String = WriteOrder("Lieferschein-Entnahme.ugs", "Kunde", "4711;4")

        ' The same order file is booked twice, each time by a new Booking.
        For l_Run As Integer = 1 To 2
            Dim l_Booking As New GalvoTra.Booking("Entnahme", l_Order)
            ' With True, neither run shows a message box.
            Assert.Empty(AnswerMessages(Sub() l_Booking.DirectBooking("Entnahme", True)))
        Next

        ' Only one run took stock: 10 - 4 = 6, not 2.
        Assert.Equal(6, Stock(l_Store, "4711", 1))
        ' The booked order file is expected under LagerBuchungen\Entnahme of the UGS folder,
        ' keeping its name.
        Assert.True(File.Exists(Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", ""), "LagerBuchungen", "Entnahme", "Lieferschein-Entnahme.ugs")))
    End Sub

    <Fact>
    Public Sub DirectBookingStopsWithoutAMainStore()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()
        ' The main store setting is removed before the Booking is created.
        DeleteProductRegKeyValue("MITETOR-LeiLa", "Lager", "Hauptlager")
        Dim l_Booking As New GalvoTra.Booking("Wareneingang", WriteOrder("Lieferung.ugs", "GH", "4711;4"))

        Dim l_Messages As List(Of String) = AnswerMessages(Sub() l_Booking.DirectBooking("Wareneingang", True), "OK")

        ' Exactly one message is expected, and it reports the stop.
        Assert.Single(l_Messages)
        Assert.StartsWith("ABBRUCH", l_Messages(0))
        ' A main store that is not a location stops as well
        SetProductRegKeyValue("MITETOR-LeiLa", "Lager", "Hauptlager", "9")
        l_Booking = New GalvoTra.Booking("Wareneingang", WriteOrder("Lieferung-2.ugs", "GH", "4711;4"))
        l_Messages = AnswerMessages(Sub() l_Booking.DirectBooking("Wareneingang", True), "OK")
        ' Location 9 is not among locations 1 and 2, so the stop message names it.
        Assert.Equal({"ABBRUCH: Das Hauptlager '9' ist nicht als Lagerort vorhanden."}, l_Messages)
        ' Neither attempt booked anything, so location 1 still holds the seeded 10.
        Assert.Equal(10, Stock(l_Store, "4711", 1))
    End Sub

    <Fact>
    Public Sub InLoLaModeTheSuppliersShortCodeIsBookedAsItsNumber()
        ' The store is still created and seeded, and then LeiLa is switched off and LoLa on before
        ' the booking.
        NewStockStore()
        SetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", "Nein")
        SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseLoLa", "Ja")
        ' This invisible LoLa instance is used only to query its tables.
        Dim l_LoLa As New GalvoTra.LoLa(GalvoTra.LoLa.LoLaView.Invisible)

        BookFromOrderList("Wareneingang", Nothing, "2", "4711;4")

        ' LoLa's stock table uses its own column names: lo for the location, nr for the article.
        Dim l_Stock As DataTable = l_LoLa.ExecuteQuery("SELECT id, Menge FROM Bestaende WHERE lo=2 AND nr='4711';")
        Assert.Equal(1, l_Stock.Rows.Count)
        ' The test expects the row id 800001 and the received 4 pieces as the amount.
        Assert.Equal(800001L, CLng(l_Stock.Rows(0)("id")))
        Assert.Equal(4.0, CDbl(l_Stock.Rows(0)("Menge")))
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("Lieferscheine")>
    Public Sub DeliveryNotesFromTheServerAreBookedInOnce(p_DestFolder As String)
        ' The theory runs with the notes' destination as the UGS folder itself ("") and as a
        ' subfolder.
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()
        Dim l_Server As String = Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", ""), "Server")
        Dim l_Dest As String = Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", ""), p_DestFolder)
        Directory.CreateDirectory(l_Server)
        Directory.CreateDirectory(l_Dest)
        ' The notes are written where orders go and then moved, so the Server folder alone holds
        ' them.
        File.Move(WriteOrder("LS-1.ugs", "GH", "4711;4", "0815;2"), Path.Combine(l_Server, "LS-1.ugs"))
        File.Move(WriteOrder("LS-2.ugs", "GH", "4711;1"), Path.Combine(l_Server, "LS-2.ugs"))
        ' As the FtpServer dialog saves them, here for a folder in place of the FTP server
        For Each l_Setting As String() In {({"Server", l_Server}), ({"UserId", "lager"}), ({"Password", "geheim"}),
                                           ({"DestDirectory", l_Dest}), ({"TransferMode", "LocalCopy"})}
            SetRegKeyValue("System\Download", l_Setting(0), l_Setting(1))
        Next
        SetRegKeyValue("Allgemein", "NotifyMe", "Nein")

        Using l_MainForm As New GalvoTra.MainForm
            ' Both downloads pass without message boxes, and the second meets the same two notes
            ' again.
            Assert.Empty(AnswerMessages(Sub() l_MainForm.DownloadDeliveryNotes()))
            Assert.Empty(AnswerMessages(Sub() l_MainForm.DownloadDeliveryNotes()))
        End Using

        ' Each note is booked in once: 10 + 4 + 1 = 15 of 4711, and 0 + 2 = 2 of 0815 at main
        ' store 1.
        Assert.Equal(15, Stock(l_Store, "4711", 1))
        Assert.Equal(2, Stock(l_Store, "0815", 1))

        ' Local copy as the dialog saves it, with its user and password fields empty
        SetRegKeyValue("System\Download", "UserId", "")
        SetRegKeyValue("System\Download", "Password", "")
        ' LS-3 is the only new note; LS-1 and LS-2 are still on the server and must not be booked
        ' again.
        File.Move(WriteOrder("LS-3.ugs", "GH", "0815;1"), Path.Combine(l_Server, "LS-3.ugs"))
        Using l_MainForm As New GalvoTra.MainForm
            Assert.Empty(AnswerMessages(Sub() l_MainForm.DownloadDeliveryNotes()))
        End Using
        ' 2 + 1 = 3 of 0815 at the main store.
        Assert.Equal(3, Stock(l_Store, "0815", 1))
    End Sub

End Class
