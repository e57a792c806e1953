Imports System.IO

Namespace GalvoTra
''' <summary>
''' The order window when LeiLa is not used: the orders (UGS files in the UGS folder) and, for
''' one order, the prices of each position per wholesaler through KlarPrisApi. The web server
''' reads the same lists through GetOrders and GetActiveOrderById.
''' </summary>
Partial Public Class KlarPris
    Inherits System.Windows.Forms.Form

    Public Delegate Sub ErrorHandlerCallBack(ByVal p_MessageBoxIcon As MessageBoxIcon, ByVal p_ErrorMsg As String)
    Public Delegate Sub ReportProgressCallBack(ByVal p_Status As String, ByVal p_Amount As Integer)

    Private m_ApiRoot As String
    Private m_ErrorHandler As ErrorHandlerCallBack
    Private m_ReportProgress As ReportProgressCallBack
    ' The order shown and its prices; the menu of the positions works on them.
    Private m_Filename As String
    Private m_Api As KlarPrisApi

    ''' <summary>
    ''' p_ApiRoot is the price service's address; the setting System\KlarPris\ApiRoot replaces it.
    ''' </summary>
    Public Sub New(ByVal p_ApiRoot As String)
        InitializeComponent()
        m_ApiRoot = Common.GetRegKeyValue("System\KlarPris", "ApiRoot", p_ApiRoot)
        m_ErrorHandler = AddressOf ShowError
        m_ReportProgress = AddressOf ShowProgress
    End Sub

    Public Sub New(ByVal p_ErrorHandler As ErrorHandlerCallBack, ByVal p_ReportProgress As ReportProgressCallBack)
        Me.New("https://api.suprice.de")
        m_ErrorHandler = p_ErrorHandler
        m_ReportProgress = p_ReportProgress
    End Sub

    ''' <summary>
    ''' The order file of row p_FileId in GetOrders; "" when there is no such row.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal p_FileId As Integer) As String
        Get
            Dim l_Files As List(Of String) = GetOrderFiles()
            If p_FileId < 0 Or p_FileId >= l_Files.Count Then
                Return ""
            End If
            Return l_Files(p_FileId)
        End Get
    End Property

    ''' <summary>
    ''' One row per order: file name, date, positions and the full path, ordered by file name.
    ''' </summary>
    Public Function GetOrders() As DataGridView
        Dim l_Grid As DataGridView = NewGrid()
        FillOrders(l_Grid)
        Return l_Grid
    End Function

    ''' <summary>
    ''' The positions of order p_FileId in the columns of KlarPrisApi's cache (GH, Pos, Menge, Nr,
    ''' EAN, Wnr, Kurztext, then per wholesaler NetPrice, total, Nr, ListPrice); Nothing when the
    ''' order no longer exists.
    ''' </summary>
    Public Function GetActiveOrderById(ByVal p_FileId As Integer) As DataGridView
        Dim l_Grid As DataGridView = NewGrid()
        If Not FillPositions(Me(p_FileId), l_Grid) Then
            Return Nothing
        End If
        Return l_Grid
    End Function

    Private Function NewGrid() As DataGridView
        Dim l_Grid As New DataGridView
        l_Grid.AllowUserToAddRows = False
        Return l_Grid
    End Function

    Private Function GetOrderFiles() As List(Of String)
        Dim l_UGSHome As String = Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS")
        Dim l_Files As New List(Of String)
        If Directory.Exists(l_UGSHome) Then
            l_Files.AddRange(Directory.GetFiles(l_UGSHome, "*.ugs"))
        End If
        l_Files.Sort(StringComparer.OrdinalIgnoreCase)
        Return l_Files
    End Function

    Private Sub FillOrders(ByVal p_Grid As DataGridView)
        p_Grid.Rows.Clear()
        p_Grid.Columns.Clear()
        p_Grid.Columns.Add("Auftrag", "Auftrag")
        p_Grid.Columns.Add("Datum", "Datum")
        p_Grid.Columns.Add("Positionen", "Positionen")
        p_Grid.Columns.Add("Datei", "Datei")
        p_Grid.Columns("Datei").Visible = False
        For Each l_File As String In GetOrderFiles()
            Dim l_Info As New FileInfo(l_File)
            ' The first record is the V record, every further one a position.
            Dim l_Positions As Integer = Math.Max(New UGSFile(l_File).Read().Count - 1, 0)
            ' The row gets its cells before it is added: Mono selects a row added with values before
            ' it sets them, and OrdersSelectionChanged reads the row's file.
            Dim l_Row As New DataGridViewRow
            l_Row.CreateCells(p_Grid, l_Info.Name, l_Info.LastWriteTime.ToShortDateString & " " & l_Info.LastWriteTime.ToLongTimeString, l_Positions.ToString, l_File)
            p_Grid.Rows.Add(l_Row)
        Next
    End Sub

    ''' <summary>
    ''' Looks up every position of the order file with the price service and shows them; the
    ''' window keeps the order and its KlarPrisApi.
    ''' </summary>
    Private Function FillPositions(ByVal p_Filename As String, ByVal p_Grid As DataGridView) As Boolean
        If Not File.Exists(p_Filename) Then
            Return False
        End If

        Dim l_Order As New UGSFile(p_Filename)
        Dim l_Records As List(Of String) = l_Order.Read()
        m_Filename = p_Filename
        m_Api = CreateApi()

        m_ReportProgress("Init", Math.Max(l_Records.Count - 1, 1))
        For l_iC As Integer = 1 To l_Records.Count - 1
            m_Api.SearchProducts(l_Order.GetArtikelNr(l_Records(l_iC)), l_Order.GetMenge(l_Records(l_iC)))
            m_ReportProgress("PerformStep", l_iC)
        Next
        m_ReportProgress("Close", 0)
        ShowPositions(p_Grid)
        Return True
    End Function

    ''' <summary>
    ''' Shows KlarPrisValues. The header of each wholesaler's total column reads "Gesamt---" and
    ''' its name.
    ''' </summary>
    Private Sub ShowPositions(ByVal p_Grid As DataGridView)
        Dim l_Values As DataTable = m_Api.KlarPrisValues
        p_Grid.Rows.Clear()
        p_Grid.Columns.Clear()
        For Each l_Column As DataColumn In l_Values.Columns
            Dim l_Header As String = l_Column.ColumnName
            If l_Column.Ordinal > 6 AndAlso (l_Column.Ordinal - 7) Mod 4 = 1 Then
                l_Header = "Gesamt---" & vbCrLf & l_Column.ColumnName
            End If
            Dim l_Index As Integer = p_Grid.Columns.Add(l_Column.ColumnName, l_Header)
            p_Grid.Columns(l_Index).Visible = (l_Column.ColumnMapping <> MappingType.Hidden)
            If l_Column.DataType Is GetType(Double) Then
                p_Grid.Columns(l_Index).DefaultCellStyle.Format = IIf(l_Column.Ordinal > 6, "N2", "0.###")
                p_Grid.Columns(l_Index).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
        Next
        For Each l_Row As DataRow In l_Values.Rows
            p_Grid.Rows.Add(l_Row.ItemArray)
        Next
    End Sub

    ''' <summary>
    ''' The service as the options ask for it: LoLa's usage mode when LoLa is used, else KlarPris
    ''' when it is switched on, with the login of the KlarPris setup.
    ''' </summary>
    Private Function CreateApi() As KlarPrisApi
        Dim l_Options As New Options
        Dim l_Usage As KlarPrisApi.UsageState = KlarPrisApi.UsageState.None
        If l_Options.UseLoLa Then
            l_Usage = l_Options.UsageMode
        ElseIf l_Options.UseKlarPris Then
            l_Usage = KlarPrisApi.UsageState.KlarPris
        End If
        l_Options.Dispose()

        Dim l_Api As New KlarPrisApi(l_Usage, Common.GetRegKeyValue("KlarPris", "UserName", ""), Common.GetRegKeyValue("KlarPris", "OnlinePW", ""), , m_ApiRoot & "/api/")
        If l_Api.ApiUsage = KlarPrisApi.UsageState.KlarPris AndAlso Not l_Api.IsActive Then
            m_ErrorHandler(MessageBoxIcon.Warning, "Die Anmeldung bei KlarPris ist fehlgeschlagen; es werden keine Preise abgefragt.")
        End If
        Return l_Api
    End Function

    Private Sub ShowError(ByVal p_MessageBoxIcon As MessageBoxIcon, ByVal p_ErrorMsg As String)
        MessageBox.Show(p_ErrorMsg, Me.Text, MessageBoxButtons.OK, p_MessageBoxIcon)
    End Sub

    Private Sub ShowProgress(ByVal p_Status As String, ByVal p_Amount As Integer)
        Select Case p_Status
            Case "Init"
                m_ProgressBar.Maximum = p_Amount
                m_ProgressBar.Value = 0
                m_StatusLabel.Text = "Preise werden abgefragt..."
            Case "PerformStep"
                m_ProgressBar.Value = Math.Min(p_Amount, m_ProgressBar.Maximum)
            Case "Close"
                m_ProgressBar.Value = 0
                m_StatusLabel.Text = ""
        End Select
        m_StatusStrip.Refresh()
    End Sub

    Public Sub KlarPrisLoad(ByVal sender As Object, ByVal e As EventArgs)
        FillOrders(m_Orders)
        m_Orders.AutoResizeColumns()
    End Sub

    Public Sub OrdersSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        If m_Orders.CurrentRow Is Nothing Then
            Return
        End If
        Cursor = Cursors.WaitCursor
        FillPositions(CStr(m_Orders.CurrentRow.Cells("Datei").Value), m_Positions)
        m_Positions.AutoResizeColumns()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Doppelklick auf eine Position zeigt Preise und Bestand je Lagerort des Artikels.
    ''' </summary>
    Public Sub PositionDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 Then Return
        Dim l_Row As DataGridViewRow = m_Positions.Rows(e.RowIndex)
        ' The row's wholesaler is the one that SplitOrder gives the position to; its columns are
        ' <id>_NetPrice, name, <id>_Nr and <id>_ListPrice.
        Dim l_Wholesaler As String = m_Api.GetArticleWholesaler(l_Row.Cells("Nr").Value)
        For Each l_Column As DataGridViewColumn In m_Positions.Columns
            Dim l_Id As String = Split(l_Column.Name, "_")(0)
            If l_Column.Name = l_Id & "_NetPrice" AndAlso Replace(m_Api(CInt(l_Id)), " ", "-") = l_Wholesaler Then
                Using l_Details As New KlarPrisArtikelDetails(CInt(l_Id), m_Api(CInt(l_Id)), CStr(l_Row.Cells("Nr").Value), CStr(l_Row.Cells("Kurztext").Value), CDbl(l_Row.Cells(l_Column.Index).Value), CDbl(l_Row.Cells(l_Id & "_ListPrice").Value))
                    l_Details.ShowDialog()
                End Using
                Return
            End If
        Next
        Using l_Details As New KlarPrisArtikelDetails(CStr(l_Row.Cells("Nr").Value))
            l_Details.ShowDialog()
        End Using
    End Sub

    Public Sub ChangeAmountClick(ByVal sender As Object, ByVal e As EventArgs)
        If m_Positions.CurrentRow Is Nothing Then Return
        Dim l_Row As DataGridViewRow = m_Positions.CurrentRow
        Dim l_Amount As String = InputBox("Neue Menge für Artikel " & CStr(l_Row.Cells("Nr").Value) & ":", "Menge ändern", CStr(l_Row.Cells("Menge").Value))
        If IsNumeric(l_Amount) AndAlso m_Api.UpdateAmount(CStr(l_Row.Cells("Nr").Value), CDbl(l_Amount), CDbl(l_Row.Cells("Menge").Value)) Then
            ShowPositions(m_Positions)
        End If
    End Sub

    ''' <summary>
    ''' F2 and Entf as in the menu (Mono leaves the shortcut keys of a context menu unused).
    ''' </summary>
    Public Sub PositionsKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.F2 Then ChangeAmountClick(sender, e)
        If e.KeyCode = Keys.Delete Then DeletePositionClick(sender, e)
    End Sub

    Public Sub DeletePositionClick(ByVal sender As Object, ByVal e As EventArgs)
        If m_Positions.CurrentRow Is Nothing Then Return
        If m_Api.DeleteItem(CInt(m_Positions.CurrentRow.Cells("Pos").Value)) Then
            ShowPositions(m_Positions)
        End If
    End Sub

    ''' <summary>
    ''' One order file per wholesaler beside the order (UGSFile.Split), then the orders listed anew.
    ''' </summary>
    Public Sub SplitOrderClick(ByVal sender As Object, ByVal e As EventArgs)
        If m_Api Is Nothing Then Return
        m_Api.SplitOrder(New UGSFile(m_Filename))
        FillOrders(m_Orders)
    End Sub

    ''' <summary>
    ''' The positions as shown into the workbook beside the order (its name with .xlsx).
    ''' </summary>
    Public Sub ExcelExportClick(ByVal sender As Object, ByVal e As EventArgs)
        If m_Api Is Nothing Then Return
        Dim l_Excel As New ExcelFile(Path.ChangeExtension(m_Filename, ".xlsx"))
        l_Excel.ExportDatagridview(m_Positions, m_Api.DataCacheColumnsFormat())
    End Sub

End Class
End Namespace
