Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports ClosedXML.Excel
Imports GalvoTra
Imports Xunit

''' <summary>
''' The KlarPris order window against the price API stand-in (stubs/PriceApi, its data files):
''' orders, one order's prices per wholesaler, and the rules of KlarPrisApi they rest on.
''' </summary>
Public Class KlarPrisTests
    Implements IDisposable

    ''' <summary>
    ''' Serves the price API on a free local port for one test; every KlarPrisApi and KlarPris
    ''' object here reaches it through the ApiRoot setting or BaseURL.
    ''' </summary>
    Private m_Server As PriceApi.PriceServer
    ''' <summary>
    ''' Per-test order folder, set as UGSHome, so each test sees only the orders it writes; Dispose
    ''' deletes it together with everything the tests add to it.
    ''' </summary>
    Private m_Orders As String

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this setup runs before every test and Dispose
    ''' after it.
    ''' </summary>
    Public Sub New()
        m_Server = New PriceApi.PriceServer(FreePort())
        m_Server.Start()

        m_Orders = Path.Combine(Path.GetTempPath(), "KlarPrisTests-" & Guid.NewGuid().ToString("N"))
        Common.SetRegKeyValue("Allgemein", "UGSHome", m_Orders)
        Common.SetRegKeyValue("Allgemein", "UseKlarPris", "Ja")
        Common.SetRegKeyValue("System\KlarPris", "ApiRoot", m_Server.BaseURL)
        Common.SetRegKeyValue("KlarPris", "UserName", "demo")
        Common.SetRegKeyValue("KlarPris", "OnlinePW", "demo")

        ' Written into m_Orders as Kunde4711.ugs with three positions; 999999X has no price on the
        ' server, so its row later shows the not-found text.
        Dim l_Order As UGSFile = New UGSFile("").Create("Kunde4711", "A-1", False, "", m_Orders)
        l_Order.Append(l_Order.CreateUGS_A_Satz("", "100200", 2))
        l_Order.Append(l_Order.CreateUGS_A_Satz("", "200500", 1))
        l_Order.Append(l_Order.CreateUGS_A_Satz("", "999999X", 3))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Server.Stop()
        ' Recursive, so split orders, exported workbooks and a store placed under m_Orders are
        ' removed as well.
        Directory.Delete(m_Orders, True)
    End Sub

    ''' <summary>
    ''' Value of a cell by row index and column name, the name being turned into an index through
    ''' Columns.
    ''' </summary>
    Private Shared Function Cell(ByVal p_Grid As DataGridView, ByVal p_Row As Integer, ByVal p_Column As String) As Object
        Return p_Grid.Rows(p_Row).Cells(p_Grid.Columns(p_Column).Index).Value
    End Function

    <Fact>
    Public Sub OrderWindowShowsTheOrdersAndEachPositionsPricesPerWholesaler()
        Dim l_Window As New KlarPris("https://api.suprice.de")

        Dim l_Orders As DataGridView = l_Window.GetOrders()
        ' Only Kunde4711.ugs is in the folder, so there is one row; cell 2 holds its position
        ' count as text, 3.
        Assert.Equal(1, l_Orders.RowCount)
        Assert.Equal("Kunde4711.ugs", l_Orders.Rows(0).Cells(0).Value)
        Assert.Equal("3", l_Orders.Rows(0).Cells(2).Value)
        ' The window's indexer gives the full path of the order in that row and an empty string
        ' for a row that is not there; GetActiveOrderById gives Nothing for it.
        Assert.Equal(Path.Combine(m_Orders, "Kunde4711.ugs"), l_Window(0))
        Assert.Equal("", l_Window(1))
        Assert.Null(l_Window.GetActiveOrderById(1))

        Dim l_Positions As DataGridView = l_Window.GetActiveOrderById(0)
        Assert.Equal(3, l_Positions.RowCount)
        ' Line totals per wholesaler: net price times amount
        Assert.Equal("100200", Cell(l_Positions, 0, "Nr"))
        ' Row 0 is 100200 × 2: Nord's total 15.90 is 7.95 × 2, Süd's 14.20 is 7.10 × 2, and a
        ' wholesaler without a price shows 0.
        Assert.Equal(15.9, CDbl(Cell(l_Positions, 0, "Elektro-Großhandel Nord")), 6)
        Assert.Equal(14.2, CDbl(Cell(l_Positions, 0, "Haustechnik Süd")), 6)
        Assert.Equal(0.0, CDbl(Cell(l_Positions, 0, "Sanitär West")))
        Assert.Equal("LS-B16-1", Cell(l_Positions, 0, "11_Nr"))
        Assert.Equal("100200", Cell(l_Positions, 0, "12_Nr"))
        ' Row 1 is 200500 × 1, so West's 5.40 is its single-piece price.
        Assert.Equal(5.4, CDbl(Cell(l_Positions, 1, "Sanitär West")), 6)
        Assert.Equal("*** Artikel nicht gefunden ***", Cell(l_Positions, 2, "Kurztext"))

        ' The web server finds each wholesaler's total at a column index divisible by 4, its name
        ' after "---" in the header; wholesalers without any price are hidden.
        Dim l_Total As DataGridViewColumn = l_Positions.Columns("Haustechnik Süd")
        ' Index 8 would pass, index 9 not; Split(…)(1) takes the part after the first "---", and
        ' line breaks in it are dropped before comparing.
        Assert.Equal(0, l_Total.Index Mod 4)
        Assert.Equal("Haustechnik Süd", Split(l_Total.HeaderText, "---")(1).Replace(vbCrLf, ""))
        Assert.True(l_Total.Visible)
        ' 1.GC-Variante has no price for any position, so its column is hidden.
        Assert.False(l_Positions.Columns("1.GC-Variante").Visible)
    End Sub

    <Fact>
    Public Sub FailedLoginIsReportedAndEveryPositionStaysUnpriced()
        ' Only this test changes the password; the next instance's constructor sets demo again.
        Common.SetRegKeyValue("KlarPris", "OnlinePW", "falsch")
        Dim l_Errors As New List(Of MessageBoxIcon)
        Dim l_Progress As New List(Of String)
        ' This constructor takes an error callback and a progress callback; the lambdas record
        ' each icon, and each status joined with its amount.
        Dim l_Window As New KlarPris(Sub(p_Icon, p_Message) l_Errors.Add(p_Icon), Sub(p_Status, p_Amount) l_Progress.Add(p_Status & p_Amount))

        ' The errors and progress steps asserted below are all recorded by the time this returns.
        Dim l_Positions As DataGridView = l_Window.GetActiveOrderById(0)

        Assert.Equal(MessageBoxIcon.Warning, Assert.Single(l_Errors))
        ' One Init with the 3 positions, one PerformStep per position counted 1 to 3, then Close
        ' with 0: each position is still stepped through after the failed login.
        Assert.Equal({"Init3", "PerformStep1", "PerformStep2", "PerformStep3", "Close0"}, l_Progress)
        Assert.Equal(3, l_Positions.RowCount)
        For Each l_Row As DataGridViewRow In l_Positions.Rows
            Assert.Equal("*** Artikel nicht gefunden ***", l_Row.Cells(l_Positions.Columns("Kurztext").Index).Value)
        Next
        Assert.True(l_Positions.Columns("unbekannt").Visible)
    End Sub

    <Fact>
    Public Sub AmountZeroCountsAsOneAndTenDigitNumbersAreRetriedWithSevenDigits()
        ' The skipped optional argument keeps its default; the API path is the server root plus
        ' /api/.
        Dim l_Api As New KlarPrisApi(KlarPrisApi.UsageState.KlarPris, "demo", "demo", , m_Server.BaseURL & "/api/")

        ' Amount 0: row 0 later shows Süd at 7.10, the price of a single piece.
        Assert.True(l_Api.SearchProducts("100200", 0))
        ' A ten-digit number: the stored row carries 7512345 and West's 3990.00 for 2 pieces, so
        ' the search fell back to the first seven digits.
        Assert.True(l_Api.SearchProducts("7512345000", 2))
        ' An unknown number returns False yet still adds a row, as the three Pos values below
        ' show.
        Assert.False(l_Api.SearchProducts("4711", 1))

        Dim l_Values As DataTable = l_Api.KlarPrisValues
        Assert.Equal(7.1, CDbl(l_Values.Rows(0)("Haustechnik Süd")), 6)
        Assert.Equal("7512345", l_Values.Rows(1)("Nr"))
        Assert.Equal(3990.0, CDbl(l_Values.Rows(1)("Sanitär West")), 6)
        ' Positions are numbered in steps of ten, one per call, the failed call included.
        Assert.Equal({10.0, 20.0, 30.0}, l_Values.Rows.Cast(Of DataRow).Select(Function(p_Row) CDbl(p_Row("Pos"))))
    End Sub

    <Fact>
    Public Sub CombinedSearchStaysCombinedWhenThePriceServiceFails()
        ' A local wholesaler under a name of the service keeps the service's columns; the next one gets four of its own
        Common.SetProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB", Path.Combine(m_Orders, "LeiLa", "BC-Leser.mde"))
        Using l_LoLa As New LoLa(LoLa.LoLaView.Invisible)
            ' The first supplier shares its name with a column of the service; the second has a
            ' name of its own.
            l_LoLa.ExecuteNonQuery("INSERT INTO Lieferanten VALUES(800001, 'HTS', 'Haustechnik Süd', 'Lieferant', datetime('now'), '2001-01-01 00:00:00', '2001-01-01 00:00:00');")
            l_LoLa.ExecuteNonQuery("INSERT INTO Lieferanten VALUES(800002, 'LOK', 'Lokal', 'Lieferant', datetime('now'), '2001-01-01 00:00:00', '2001-01-01 00:00:00');")
        End Using
        Dim l_Api As New KlarPrisApi(KlarPrisApi.UsageState.LoLaAndKlarPris, "demo", "demo", , m_Server.BaseURL & "/api/")
        Dim l_Columns As DataColumnCollection = l_Api.KlarPrisValues.Columns
        ' Equal remainders mod 4 mean both columns sit at the same offset within a block of four,
        ' e.g. ordinals 8 and 16.
        Assert.Equal(l_Columns("Haustechnik Süd").Ordinal Mod 4, l_Columns("Lokal").Ordinal Mod 4)
        ' With the server down, the next search must fail.
        m_Server.Stop()
        ' AnswerMessages clicks OK on the message boxes the failure raises while the search
        ' throws.
        AnswerMessages(Sub() Assert.ThrowsAny(Of Exception)(Function() l_Api.SearchProducts("100200", 1)), "OK")
        ' After the failure the usage state is still the combined one the object was built with.
        Assert.Equal(KlarPrisApi.UsageState.LoLaAndKlarPris, l_Api.ApiUsage)
    End Sub

    ''' <summary>The web server's answer to p_Url (a POST of p_Body if given) in the charset its pages declare, asked again while its listener restarts (no or an empty answer).</summary>
    Private Shared Function Ask(ByVal p_Url As String, Optional ByVal p_Body As String = Nothing) As String
        ' Up to 20 tries half a second apart; a WebException other than a timeout, or an empty
        ' body, leads to another try, while a timeout or any other exception ends the test.
        For l_Try As Integer = 1 To 20
            Try
                Dim l_Request As HttpWebRequest = WebRequest.CreateHttp(p_Url)
                l_Request.Timeout = 15000
                If p_Body IsNot Nothing Then
                    l_Request.Method = "POST"
                    Using l_Body As New StreamWriter(l_Request.GetRequestStream())
                        l_Body.Write(p_Body)
                    End Using
                End If
                ' Decoding as ISO-8859-1 keeps umlauts, as in Warenkorbrückgabe, comparable.
                Using l_Answer As New StreamReader(l_Request.GetResponse().GetResponseStream(), Text.Encoding.GetEncoding("ISO-8859-1"))
                    Dim l_Text As String = l_Answer.ReadToEnd()
                    If l_Text.Length > 0 Then Return l_Text
                End Using
            Catch ex As WebException When ex.Status <> WebExceptionStatus.Timeout
            End Try
            Threading.Thread.Sleep(500)
        Next
        ' After 20 failed tries the empty string makes the caller's Assert.Contains fail.
        Return ""
    End Function

    <Fact>
    Public Sub WebServerAnswersAnyPostAndOrdersEachPositionFromItsCheapestWholesaler()
        ' A second free port, separate from the price API's, for the web server's own listener.
        Dim l_Root As String = String.Format("http://127.0.0.1:{0}/", FreePort())
        Common.SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseLoLa", "Ja")
        Common.SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UsageMode", "KlarPris")
        Common.SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseWebAccess", "Ja")
        Common.SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "WebAccessURL", l_Root)
        ' With this switched off, the order list comes from the UGSHome folder, which holds just
        ' Kunde4711.ugs.
        Common.SetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", "Nein")
        Dim l_Server As New WebServer
        l_Server.Start()
        Try
            ' The first line of a posted body is looked for again as plain text
            Assert.Contains("Auftragsliste: 1 Auftrag", Ask(l_Root, "--a(b" & vbCrLf & "x"))
            ' 100200: Haustechnik Süd (7,10) is cheaper than Elektro-Großhandel Nord (7,95); umlauts as declared
            Dim l_Show As String = Ask(l_Root & "?task=Show&FileId=0")
            ' The show page lists 100200 with quantity 2.00 as an OrderItem, the amount written
            ' with a decimal point.
            Assert.Contains("<OrderItem><ArtNo>100200</ArtNo><Qty>2.00</Qty>", l_Show)
            Assert.Contains("Warenkorbrückgabe", l_Show)
            ' Deleting an order that is gone (a second click on its link) fails alone: its connection ends, the next request is answered
            Threading.Thread.Sleep(1500)
            ' FileId 5 names no order in a list of one.
            Dim l_Gone As HttpWebRequest = WebRequest.CreateHttp(l_Root & "?task=Delete&FileId=5")
            l_Gone.Timeout = 15000
            Dim l_Status As WebExceptionStatus = WebExceptionStatus.Success
            Try
                l_Gone.GetResponse().Close()
            Catch ex As WebException
                l_Status = ex.Status
            End Try
            ' Any status but Timeout passes, whether an error answer or a dropped connection, as
            ' long as the request did not hang.
            Assert.NotEqual(WebExceptionStatus.Timeout, l_Status)
            Assert.Contains("Auftragsliste: 1 Auftrag", Ask(l_Root))
            ' Stopped while it waits for a request
            Threading.Thread.Sleep(1500)
            l_Server.Stop()
            ' Polls up to 50 times at 100 ms, about five seconds, pumping the message loop between
            ' polls.
            For l_Wait As Integer = 1 To 50
                If Not l_Server.IsRunning Then Exit For
                Application.DoEvents()
                Threading.Thread.Sleep(100)
            Next
            Assert.False(l_Server.IsRunning)
        Finally
            ' Stop runs a second time after a passed test and is the only Stop after a failed
            ' assert, so the listener is ended either way.
            l_Server.Stop()
            ' Restores the switches to off, so other tests do not start with web access enabled.
            Common.SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseWebAccess", "Nein")
            Common.SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseLoLa", "Nein")
            Common.SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UsageMode", "None")
        End Try
    End Sub

    ''' <summary>
    ''' Lagerfuchs → Aufträge with LeiLa off: m_Auftragsliste.ShowDialog opens the KlarPris window
    ''' on the order "Baustelle" (100200 × 6 from Haustechnik Süd, 200500 × 1 and 7512345 × 2 from
    ''' Sanitär West, by their numbers); p_Steps runs on its positions once the row is clicked.
    ''' </summary>
    Private Sub InOrderWindow(ByVal p_Steps As Action(Of KlarPris, DataGridView))
        ' Baustelle sorts before Kunde4711, so it is row 0 of the order list.
        Dim l_Order As UGSFile = New UGSFile("").Create("Baustelle", "B-2", False, "", m_Orders)
        l_Order.Append(l_Order.CreateUGS_A_Satz("", "100200", 6) & l_Order.CreateUGS_A_Satz("", "200500", 1) & l_Order.CreateUGS_A_Satz("", "7512345", 2))
        Common.SetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", "Nein")
        ' Exceptions inside the timer handler are kept here and thrown after ShowDialog returns,
        ' so the test fails on the caller's side once the dialogs have closed.
        Dim l_Error As Exception = Nothing
        Using l_Timer As New Timer With {.Interval = 100}
            AddHandler l_Timer.Tick,
                Sub()
                    ' Ticks every 100 ms while the modal dialogs run, until the KlarPris window is
                    ' open and visible; stopping the timer makes the steps run once.
                    Dim l_Window As KlarPris = Application.OpenForms.OfType(Of KlarPris).FirstOrDefault
                    If l_Window Is Nothing OrElse Not l_Window.Visible Then Return
                    l_Timer.Stop()
                    Try
                        Dim l_Orders As DataGridView = Field(Of DataGridView)(l_Window, "m_Orders")
                        ' Row 1 first, then row 0: the current row really changes, so row 0's
                        ' positions are loaded as on a click even if row 0 was already current.
                        l_Orders.CurrentCell = l_Orders(0, 1)
                        l_Orders.CurrentCell = l_Orders(0, 0)
                        p_Steps(l_Window, Field(Of DataGridView)(l_Window, "m_Positions"))
                    Catch ex As Exception
                        l_Error = ex
                    End Try
                    ' Closed whether or not p_Steps threw, so a failure does not leave the window
                    ' open.
                    l_Window.Close()
                End Sub
            l_Timer.Start()
            ' Blocks in its own message loop; the timer's ticks run inside it.
            Call New m_Auftragsliste().ShowDialog()
        End Using
        ' Wrapped so that both the message and the original exception reach xUnit.
        If l_Error IsNot Nothing Then Throw New Exception(l_Error.Message, l_Error)
    End Sub

    ''' <summary>The item of the positions' context menu, clicked on the row p_Row.</summary>
    Private Shared Sub MenuClick(ByVal p_Window As KlarPris, ByVal p_Positions As DataGridView, ByVal p_Row As Integer, ByVal p_Item As String)
        ' Column 3 is just some cell of the row; setting it makes p_Row the current row the menu
        ' item is expected to act on.
        p_Positions.CurrentCell = p_Positions(3, p_Row)
        Field(Of ToolStripMenuItem)(p_Window, p_Item).PerformClick()
    End Sub

    ''' <summary>
    ''' Values of one column, looked up by name, top row first.
    ''' </summary>
    Private Shared Function Column(ByVal p_Grid As DataGridView, ByVal p_Column As String) As Object()
        Return p_Grid.Rows.Cast(Of DataGridViewRow).Select(Function(p_Row) p_Row.Cells(p_Column).Value).ToArray
    End Function

    <Fact>
    Public Sub ChangedAmountScalesTheTotalsPerWholesaler()
        InOrderWindow(
            Sub(p_Window, p_Positions)
                ' The input dialog is found as a plain Form; its first TextBox and its OK button
                ' are used.
                WerkzeugTests.WithDialog(Of Form)(Sub() MenuClick(p_Window, p_Positions, 0, "m_ChangeAmount"),
                    Sub(p_Input)
                        p_Input.Controls.OfType(Of TextBox).First.Text = "10"
                        p_Input.Controls.OfType(Of Button).First(Function(p_Button) p_Button.Text = "OK").PerformClick()
                    End Sub)
                ' Amount 10 scales row 0's totals: Nord 7.95 × 10 = 79.5 and Süd 7.10 × 10 = 71.0,
                ' while the net price stays 7.95 and row 1 keeps 5.40.
                Assert.Equal(10.0, CDbl(Cell(p_Positions, 0, "Menge")))
                Assert.Equal(79.5, CDbl(Cell(p_Positions, 0, "Elektro-Großhandel Nord")), 6)
                Assert.Equal(71.0, CDbl(Cell(p_Positions, 0, "Haustechnik Süd")), 6)
                Assert.Equal(7.95, CDbl(Cell(p_Positions, 0, "11_NetPrice")), 6)
                Assert.Equal(5.4, CDbl(Cell(p_Positions, 1, "Sanitär West")), 6)
            End Sub)
    End Sub

    <Fact>
    Public Sub DeletedPositionLeavesTheGridAndTheTotals()
        InOrderWindow(
            Sub(p_Window, p_Positions)
                MenuClick(p_Window, p_Positions, 1, "m_DeletePosition")
                Assert.Equal({"100200", "7512345"}, Column(p_Positions, "Nr"))
                ' West's column now sums to 7512345's 3990.00 alone; 200500's 5.40 left with its
                ' row.
                Assert.Equal(3990.0, Column(p_Positions, "Sanitär West").Sum(Function(p_Total) CDbl(p_Total)), 6)
            End Sub)
    End Sub

    <Fact>
    Public Sub SplitWritesOneOrderPerWholesalerAndListsThem()
        InOrderWindow(
            Sub(p_Window, p_Positions)
                MenuClick(p_Window, p_Positions, 0, "m_SplitOrder")
                ' One order per wholesaler with a price, named after the order and the wholesaler
                ' with the space turned into a hyphen; the refreshed list is in name order.
                Assert.Equal({"Baustelle.ugs", "Baustelle_Haustechnik-Süd.ugs", "Baustelle_Sanitär-West.ugs", "Kunde4711.ugs"}, Column(Field(Of DataGridView)(p_Window, "m_Orders"), "Auftrag"))
                ' Read back as the order list reads them: article number and amount of each A record
                Dim l_Positions As Func(Of String, String()) = Function(p_Name)
                                                                   Dim l_Order As New UGSFile(Path.Combine(m_Orders, p_Name))
                                                                   ' Skip(1) leaves out the file's first line, so only
                                                                   ' the position lines are read.
                                                                   Return l_Order.Read().Skip(1).Select(Function(p_Line) l_Order.GetArtikelNr(p_Line) & " x " & l_Order.GetMenge(p_Line)).ToArray
                                                               End Function
                ' 100200 goes to Süd, whose 7.10 beats Nord's 7.95; West gets the other two
                ' positions.
                Assert.Equal({"100200 x 6"}, l_Positions("Baustelle_Haustechnik-Süd.ugs"))
                Assert.Equal({"200500 x 1", "7512345 x 2"}, l_Positions("Baustelle_Sanitär-West.ugs"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ExcelExportWritesThePositionsWithPricesAsNumbers()
        ' The export writes Baustelle.xlsx next to the order in m_Orders.
        InOrderWindow(Sub(p_Window, p_Positions) MenuClick(p_Window, p_Positions, 0, "m_ExcelExport"))
        Using l_Book As New XLWorkbook(Path.Combine(m_Orders, "Baustelle.xlsx"))
            Dim l_Sheet As IXLWorksheet = l_Book.Worksheet(1)
            Assert.Equal({"Nr", "100200", "200500", "7512345"}, {1, 2, 3, 4}.Select(Function(p_Row) l_Sheet.Cell(p_Row, 4).GetText()))
            Assert.Equal("11_NetPrice", l_Sheet.Cell(1, 8).GetText())
            ' Column 8 holds the net price and column 9 the total for 6 pieces, 7.95 × 6 = 47.7,
            ' both stored as numbers.
            Assert.Equal(7.95, l_Sheet.Cell(2, 8).GetDouble(), 6)
            Assert.Equal(47.7, l_Sheet.Cell(2, 9).GetDouble(), 6)
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickShowsTheRowsWholesalerWithItsPrices()
        Dim l_Shown As String() = Nothing
        InOrderWindow(
            Sub(p_Window, p_Positions)
                ' Cell (3, 0) lies in row 0, the 100200 position.
                WerkzeugTests.WithDialog(Of KlarPrisArtikelDetails)(Sub() p_Window.PositionDoubleClick(p_Positions, New DataGridViewCellEventArgs(3, 0)),
                    Sub(p_Details)
                        l_Shown = {Field(Of Label)(p_Details, "lbl_Lieferant").Text, Field(Of TextBox)(p_Details, "m_Netto").Text, Field(Of TextBox)(p_Details, "m_Brutto").Text}
                        p_Details.Close()
                    End Sub)
            End Sub)
        ' Row 0's wholesaler is Süd, the cheaper one; the prices appear with comma decimals and
        ' the euro sign.
        Assert.Equal({"Haustechnik Süd", "7,10 €", "12,40 €"}, l_Shown)
    End Sub

    <Fact>
    Public Sub AnOrderAddedMeanwhileDoesNotChangeWhatARowShows()
        InOrderWindow(
            Sub(p_Window, p_Positions)
                ' Aaa.ugs sorts before Baustelle.ugs on disk, so a list read again would move
                ' Kunde4711 to row 2.
                File.Copy(Path.Combine(m_Orders, "Baustelle.ugs"), Path.Combine(m_Orders, "Aaa.ugs"))
                Dim l_Orders As DataGridView = Field(Of DataGridView)(p_Window, "m_Orders")
                l_Orders.CurrentCell = l_Orders(0, 1)
                ' Row 1 still gives Kunde4711's positions: rows follow the list as shown, not the
                ' folder as it is now.
                Assert.Equal({"100200", "200500", "999999X"}, Column(p_Positions, "Nr"))
            End Sub)
    End Sub

End Class
