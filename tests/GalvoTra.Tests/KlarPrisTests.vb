Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports GalvoTra
Imports Xunit

''' <summary>
''' The KlarPris order window against the price API stand-in (stubs/PriceApi, its data files):
''' orders, one order's prices per wholesaler, and the rules of KlarPrisApi they rest on.
''' </summary>
Public Class KlarPrisTests
    Implements IDisposable

    Private m_Server As PriceApi.PriceServer
    Private m_Orders As String

    Public Sub New()
        Dim l_Free As New TcpListener(IPAddress.Loopback, 0)
        l_Free.Start()
        Dim l_Port As Integer = CType(l_Free.LocalEndpoint, IPEndPoint).Port
        l_Free.Stop()
        m_Server = New PriceApi.PriceServer(l_Port)
        m_Server.Start()

        m_Orders = Path.Combine(Path.GetTempPath(), "KlarPrisTests-" & Guid.NewGuid().ToString("N"))
        Common.SetRegKeyValue("Allgemein", "UGSHome", m_Orders)
        Common.SetRegKeyValue("Allgemein", "UseKlarPris", "Ja")
        Common.SetRegKeyValue("System\KlarPris", "ApiRoot", m_Server.BaseURL)
        Common.SetRegKeyValue("KlarPris", "UserName", "demo")
        Common.SetRegKeyValue("KlarPris", "OnlinePW", "demo")

        Dim l_Order As UGSFile = New UGSFile("").Create("Kunde4711", "A-1", False, "", m_Orders)
        l_Order.Append(l_Order.CreateUGS_A_Satz("", "100200", 2))
        l_Order.Append(l_Order.CreateUGS_A_Satz("", "200500", 1))
        l_Order.Append(l_Order.CreateUGS_A_Satz("", "999999X", 3))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Server.Stop()
        Directory.Delete(m_Orders, True)
    End Sub

    Private Shared Function Cell(ByVal p_Grid As DataGridView, ByVal p_Row As Integer, ByVal p_Column As String) As Object
        Return p_Grid.Rows(p_Row).Cells(p_Grid.Columns(p_Column).Index).Value
    End Function

    <Fact>
    Public Sub OrderWindowShowsTheOrdersAndEachPositionsPricesPerWholesaler()
        Dim l_Window As New KlarPris("https://api.suprice.de")

        Dim l_Orders As DataGridView = l_Window.GetOrders()
        Assert.Equal(1, l_Orders.RowCount)
        Assert.Equal("Kunde4711.ugs", l_Orders.Rows(0).Cells(0).Value)
        Assert.Equal("3", l_Orders.Rows(0).Cells(2).Value)
        Assert.Equal(Path.Combine(m_Orders, "Kunde4711.ugs"), l_Window(0))
        Assert.Equal("", l_Window(1))
        Assert.Null(l_Window.GetActiveOrderById(1))

        Dim l_Positions As DataGridView = l_Window.GetActiveOrderById(0)
        Assert.Equal(3, l_Positions.RowCount)
        ' Line totals per wholesaler: net price times amount
        Assert.Equal("100200", Cell(l_Positions, 0, "Nr"))
        Assert.Equal(15.9, CDbl(Cell(l_Positions, 0, "Elektro-Großhandel Nord")), 6)
        Assert.Equal(14.2, CDbl(Cell(l_Positions, 0, "Haustechnik Süd")), 6)
        Assert.Equal(0.0, CDbl(Cell(l_Positions, 0, "Sanitär West")))
        Assert.Equal("LS-B16-1", Cell(l_Positions, 0, "11_Nr"))
        Assert.Equal("100200", Cell(l_Positions, 0, "12_Nr"))
        Assert.Equal(5.4, CDbl(Cell(l_Positions, 1, "Sanitär West")), 6)
        Assert.Equal("*** Artikel nicht gefunden ***", Cell(l_Positions, 2, "Kurztext"))

        ' The web server finds each wholesaler's total at a column index divisible by 4, its name
        ' after "---" in the header; wholesalers without any price are hidden.
        Dim l_Total As DataGridViewColumn = l_Positions.Columns("Haustechnik Süd")
        Assert.Equal(0, l_Total.Index Mod 4)
        Assert.Equal("Haustechnik Süd", Split(l_Total.HeaderText, "---")(1).Replace(vbCrLf, ""))
        Assert.True(l_Total.Visible)
        Assert.False(l_Positions.Columns("1.GC-Variante").Visible)
    End Sub

    <Fact>
    Public Sub FailedLoginIsReportedAndEveryPositionStaysUnpriced()
        Common.SetRegKeyValue("KlarPris", "OnlinePW", "falsch")
        Dim l_Errors As New List(Of MessageBoxIcon)
        Dim l_Progress As New List(Of String)
        Dim l_Window As New KlarPris(Sub(p_Icon, p_Message) l_Errors.Add(p_Icon), Sub(p_Status, p_Amount) l_Progress.Add(p_Status & p_Amount))

        Dim l_Positions As DataGridView = l_Window.GetActiveOrderById(0)

        Assert.Equal(MessageBoxIcon.Warning, Assert.Single(l_Errors))
        Assert.Equal({"Init3", "PerformStep1", "PerformStep2", "PerformStep3", "Close0"}, l_Progress)
        Assert.Equal(3, l_Positions.RowCount)
        For Each l_Row As DataGridViewRow In l_Positions.Rows
            Assert.Equal("*** Artikel nicht gefunden ***", l_Row.Cells(l_Positions.Columns("Kurztext").Index).Value)
        Next
        Assert.True(l_Positions.Columns("unbekannt").Visible)
    End Sub

    <Fact>
    Public Sub AmountZeroCountsAsOneAndTenDigitNumbersAreRetriedWithSevenDigits()
        Dim l_Api As New KlarPrisApi(KlarPrisApi.UsageState.KlarPris, "demo", "demo", , m_Server.BaseURL & "/api/")

        Assert.True(l_Api.SearchProducts("100200", 0))
        Assert.True(l_Api.SearchProducts("7512345000", 2))
        Assert.False(l_Api.SearchProducts("4711", 1))

        Dim l_Values As DataTable = l_Api.KlarPrisValues
        Assert.Equal(7.1, CDbl(l_Values.Rows(0)("Haustechnik Süd")), 6)
        Assert.Equal("7512345", l_Values.Rows(1)("Nr"))
        Assert.Equal(3990.0, CDbl(l_Values.Rows(1)("Sanitär West")), 6)
        Assert.Equal({10.0, 20.0, 30.0}, l_Values.Rows.Cast(Of DataRow).Select(Function(p_Row) CDbl(p_Row("Pos"))))
    End Sub

End Class
