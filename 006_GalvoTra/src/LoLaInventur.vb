' Shows an inventory valuation grid, summed per stock number over all locations or over one
' location picked in a toolbar combo box, along with its total value and row count. The
' constructor creates a hidden LoLa instance, loads the data for all locations, and then fills the
' location filter. Choosing a location reruns the query through the filter handler. The column
' formats set while loading are read back by the Excel export, so the grid must be loaded before
' it is exported.
Namespace GalvoTra
Public Class LoLaInventur

    ''' <summary>
    ''' Hidden LoLa instance that runs every query of this form.
    ''' </summary>
    Private m_Lola As LoLa

    Private m_Sql As String

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        Text = String.Format("{0} Ver. {1} - Inventurauswertung", Me.GetType.Assembly.GetName.Name,
                             Me.GetType.Assembly.GetName.Version.ToString)
        lbl_Title.Text = String.Format("Inventur per {0}", Now.ToShortDateString)
        m_Lola = New LoLa(LoLa.LoLaView.Invisible)
        m_Sql = ""
        ' Data loads before the filter list is filled, so the combo text is still empty and the
        ' value label reads "Alle Lagerorte".
        GetInventoryData()
        InitStockFilter()
    End Sub


    ''' <summary>
    ''' Read the inventory data of the specified location or of all locations
    ''' </summary>
    ''' <param name="p_Lagerort">Location to view inventory data for</param>
    Public Sub GetInventoryData(Optional p_Lagerort As String = "")

        Dim table As DataTable
        Dim l_Summe As Double

        ' Set inventory data sql expression and read data into dataview

        Cursor = Cursors.WaitCursor
        Application.DoEvents()

        ' A non-empty location string counts as True and adds a WHERE filter, with single quotes
        ' doubled inside the SQL literal.
        If p_Lagerort.Length Then
            m_Sql = String.Format("SELECT Lagernummer, Nr,  Kurztext, Sum(Bestand) Bestand, Einzelpreis, SUM(Gesamt) Gesamtwert " &
                                  "FROM Inventur WHERE Lagerort='{0}' Group By Lagernummer;", p_Lagerort.Replace("'", "''"))
        Else
            m_Sql = String.Format("SELECT Lagernummer, Nr,  Kurztext, Sum(Bestand) Bestand, Einzelpreis, SUM(Gesamt) Gesamtwert " &
                                  "FROM Inventur Group By Lagernummer;")
        End If
        table = m_Lola.ExecuteQuery(m_Sql)
        dgv_InventurData.DataSource = table

        ' Format currencies, dates etc.
        If dgv_InventurData.Rows.Count > 0 Then
            ' Column styles are chosen from the value types of the first row only, so nothing is
            ' formatted when the query returns no rows.
            For Each cell As DataGridViewCell In dgv_InventurData.Rows(0).Cells
                If cell.ColumnIndex = 0 Then
                    dgv_InventurData.Columns(cell.ColumnIndex).Visible = False
                End If
                If cell.Value.GetType = GetType(Double) Then
                    dgv_InventurData.Columns(cell.ColumnIndex).DefaultCellStyle.Format = "C2"
                    dgv_InventurData.Columns(cell.ColumnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
                ' This check runs after the type check, so a Bestand column returned as Double
                ' first gets "C2" and is then overwritten: 1234.5 shows as 1,234.500 rather than
                ' as currency.
                If dgv_InventurData.Columns(cell.ColumnIndex).HeaderText.ToUpper = "BESTAND" Then
                    dgv_InventurData.Columns(cell.ColumnIndex).DefaultCellStyle.Format = "#,##0.000"
                    dgv_InventurData.Columns(cell.ColumnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
            Next
        End If

        ' Summenfeld berechnen
        l_Summe = 0
        ' The total adds Gesamtwert over every grouped row, so it matches the rows shown in the
        ' grid.
        For Each row As DataRow In table.Rows
            l_Summe += row.Item("Gesamtwert")
        Next row

        Dim l_Lagerort As String = ""
        ' The label follows the combo box text, not p_Lagerort.
        Select Case tscb_StockLocation.Text
            Case "<Alle Lagerorte>", ""
                l_Lagerort = "Alle Lagerorte"
            Case Else
                l_Lagerort = tscb_StockLocation.Text
        End Select

        ' ... und anzeigen
        lbl_LocationValue.Text = String.Format("{0}", FormatCurrency(l_Summe, 2))
        lbl_LocationViewed.Text = String.Format("Wert ({0}):", l_Lagerort)
        lbl_ItemsFound.Text = String.Format("{0}", dgv_InventurData.Rows.Count.ToString("###,##0.##"))
        Cursor = Cursors.Arrow
        Application.DoEvents()
    End Sub


    Public Sub CloseClick(sender As Object, e As EventArgs)
        Close()
    End Sub


    Public Sub ExcelExportClick(sender As Object, e As EventArgs)
        Dim l_Lagerort As String = ""

        Select Case tscb_StockLocation.Text
            Case "<Alle Lagerorte>", ""
                l_Lagerort = "Inventur"
            Case Else
                l_Lagerort = tscb_StockLocation.Text
        End Select


        ' The proposed name joins the location, or "Inventur" for all locations, with today's
        ' short date and the time with underscores, such as Inventur_<date>_14_05_09.xlsx.
        Dim l_Dlg As New SaveFileDialog With {.FileName = String.Format("{0}_{1}_{2}.xlsx", l_Lagerort,
                                                                     System.DateTime.Today.ToShortDateString,
                                                                     Format(DateTime.Now, "HH_mm_ss"))
        }

        If l_Dlg.ShowDialog() = DialogResult.OK Then
            Dim l_Export As New ExcelFile(l_Dlg.FileName)
            ' Formats are indexed by column Index and taken from the grid styles that
            ' GetInventoryData set.
            Dim l_Formats(dgv_InventurData.ColumnCount) As String
            For Each col As DataGridViewColumn In dgv_InventurData.Columns
                l_Formats(col.Index) = col.DefaultCellStyle.Format
                ' Currency columns get a euro number pattern, and column 1 (Nr in the query) is
                ' forced to the Excel text format "@".
                If col.DefaultCellStyle.Format = "C2" Then
                    l_Formats(col.Index) = "#,###,##0.00€"
                End If
                If col.Index = 1 Then
                    l_Formats(col.Index) = "@"
                End If
            Next
            l_Export.ExportDatagridview(dgv_InventurData, l_Formats)
        End If
    End Sub


    Public Sub InitStockFilter()
        Dim table As DataTable

        tscb_StockLocation.Items.Clear()
        table = m_Lola.ExecuteQuery("SELECT Lagerort FROM Lagerorte;")
        ' The menu is shown only when more than one location exists. In that case "<Alle
        ' Lagerorte>" is added ahead of the location names, and with one location or none the
        ' whole menu stays hidden.
        If table.Rows.Count > 1 Then
            m_Menu.Visible = True
            tscb_StockLocation.Items.Add("<Alle Lagerorte>")
            For Each row As DataRow In table.Rows
                tscb_StockLocation.Items.Add(row.Item("Lagerort"))
            Next
        Else
            m_Menu.Visible = False
        End If
    End Sub


    Public Sub FilterStockByLocation(sender As Object, e As EventArgs)
        ' Empty text is ignored. "<Alle Lagerorte>" reloads all locations, and any other text is
        ' used as the location filter.
        If tscb_StockLocation.Text.Length = 0 Then
            Exit Sub
        End If
        If tscb_StockLocation.Text = "<Alle Lagerorte>" Then
            GetInventoryData()
        Else
            GetInventoryData(tscb_StockLocation.Text)
        End If
    End Sub
End Class
End Namespace
