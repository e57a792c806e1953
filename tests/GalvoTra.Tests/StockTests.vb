Imports System.IO
Imports System.Windows.Forms
Imports GalvoTra.Common
Imports Xunit

''' <summary>
''' The stock screens on the LeiLa store: stock inquiry, reorder list, min/max import.
''' </summary>
Public Class StockTests

    <Fact>
    Public Sub StockInquiryListsStockPerArticleAndLocationAndFiltersByNumberOrText()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()
        ' Adds a second stock row, for article 0815 at location number 2 with an empty storage
        ' place. The grid is expected to list one row per article and location.
        l_Store.RunSQL("INSERT INTO Bestaende (LONr, ArtikelNr, Menge, Lagerplatz, GHNr) VALUES (2, '0815', 2, '', 1);")
        Using l_Inquiry As New GalvoTra.LagerAuskunft
            l_Inquiry.Show()
            Dim l_Grid As DataGridView = Field(Of DataGridView)(l_Inquiry, "m_LagerBestaende")
            ' Two rows: the one inserted above, and the row that the filter checks below identify
            ' as 4711 with 10 in stock at the main location.
            Assert.Equal(2, l_Grid.Rows.Count)

            ' A lower-case part of the name and the article number are both expected to narrow the
            ' grid to the same single 4711 row.
            For Each l_Filter As String In {"rohr", "4711"}
                Field(Of TextBox)(l_Inquiry, "m_Filter").Text = l_Filter
                ' FilterResult is the filter box's key handler. Only the Enter character is
                ' passed, so the filter is applied as when the user confirms the text.
                l_Inquiry.FilterResult(Nothing, New KeyPressEventArgs(ChrW(Keys.Enter)))
                Assert.Equal(1, l_Grid.Rows.Count)
                ' Cell order is number, quantity, name, wholesaler, location. ToString is called
                ' on each value, so every column must be filled for this comparison to run.
                Assert.Equal({"4711", "10", "Rohr", "Großhandel", "Hauptlager"}, l_Grid.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value.ToString()))
            Next
            ' A hit in the location column filters on that column; a bracket is searched as text
            Field(Of TextBox)(l_Inquiry, "m_Filter").Text = "halle"
            l_Inquiry.FilterResult(Nothing, New KeyPressEventArgs(ChrW(Keys.Enter)))
            ' Single() also fails if more than one row is left, so the location text must not
            ' match the 4711 row.
            Assert.Equal("0815", l_Grid.Rows.Cast(Of DataGridViewRow).Single().Cells(0).Value.ToString())
            Field(Of TextBox)(l_Inquiry, "m_Filter").Text = "rohr ("
            l_Inquiry.FilterResult(Nothing, New KeyPressEventArgs(ChrW(Keys.Enter)))
            ' The expected count equals the unfiltered one, and reaching this line shows that the
            ' bracket did not throw while filtering.
            Assert.Equal(2, l_Grid.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ReorderListOrdersArticlesBelowTheirMinimumUpToTheirMaximumPerLocation()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()
        ' Each statement's result is asserted below, so the MaximalBestand column must not exist
        ' yet in a new store. 0815 is given no maximum here and serves as the case without one.
        For Each l_SQL As String In {"ALTER TABLE ArtikelBasis ADD COLUMN MaximalBestand SHORT",
                                     "INSERT INTO ArtikelBasis (Nr, Lieferant, Bezeichnung, Mindestbestand, MaximalBestand) VALUES ('4712', 1, 'Bogen', 5, 12);",
                                     "INSERT INTO Bestaende (LONr, ArtikelNr, Menge, Lagerplatz, GHNr) VALUES (2, '4712', 3, '', 1);",
                                     "INSERT INTO Bestaende (LONr, ArtikelNr, Menge, Lagerplatz, GHNr) VALUES (1, '0815', 1, '', 1);",
                                     "INSERT INTO ArtikelBasis (Nr, Lieferant, Bezeichnung, Mindestbestand, MaximalBestand) VALUES ('4713', 1, 'Winkel', 5, 20);",
                                     "INSERT INTO Bestaende (LONr, ArtikelNr, Menge, Lagerplatz, GHNr) VALUES (1, '4713', 2, '', 1);",
                                     "INSERT INTO ArtikelBasis (Nr, Lieferant, Bezeichnung, Mindestbestand, MaximalBestand) VALUES ('4714', 1, 'Nippel', 5, 12);",
                                     "INSERT INTO Bestaende (LONr, ArtikelNr, Menge, Lagerplatz, GHNr) VALUES (1, '4714', 40000, '', 1);"}
            Assert.True(l_Store.RunSQL(l_SQL), l_SQL)
        Next

        ' Expected orders: 4712 has 3 of minimum 5 in Halle 3, so 12 − 3 = 9. 4713 has 2 of 5 at
        ' the main location, so 20 − 2 = 18. 0815 has 1 in stock and no maximum and orders 1. 4714
        ' lies far above its maximum.
        Dim l_Check As New GalvoTra.Bestandskontrolle
        l_Check.Show()
        ' Sorted by Bedarf the locations alternate: Hauptlager 1, Halle 3 9, Hauptlager 18
        Dim l_Grid As DataGridView = Field(Of DataGridView)(l_Check, "_dgv_Bedarf")
        l_Grid.Sort(l_Grid.Columns("Bedarf"), System.ComponentModel.ListSortDirection.Ascending)
        ' BuildOrder runs after the sort, so the main location's rows are not adjacent. One file
        ' per location holding both of its articles shows that it groups by location, not by row
        ' sequence.
        l_Check.BuildOrder(Nothing, Nothing)

        ' 4711 (10 in stock, minimum 5) is not listed; without a maximum the minimum is the target
        Dim l_Home As String = GetRegKeyValue("Allgemein", "UGSHome", "")
        ' Files are named after the upper-cased location name, and the reported name is the main
        ' location's one.
        Assert.Equal("HAUPTLAGER.ugs", l_Check.GetFilename())
        Dim l_Orders As New GalvoTra.UGSFile(Path.Combine(l_Home, "HALLE 3.ugs"))
        ' Worked layout: V, then the location in a 35-character field, then NACHBESTELLUNG. The A
        ' record is A plus 10 blanks, the article in a 35-character field, and the quantity 9 with
        ' three decimals right-aligned in 12 characters.
        Assert.Equal({"VHALLE 3" & Space(28) & "NACHBESTELLUNG", "A" & Space(10) & "4712" & Space(31) & "9.000".PadLeft(12)}, l_Orders.Read())
        ' The variable is reassigned, so the lambdas below call GetArtikelNr and GetMenge on the
        ' main location's file. Skip(1) drops its V record, and sorting removes any dependence on
        ' record order.
        l_Orders = New GalvoTra.UGSFile(Path.Combine(l_Home, "HAUPTLAGER.ugs"))
        ' One order for the location; 4714 (40000 in stock) is not ordered
        Assert.Equal({"0815 1", "4713 18"}, l_Orders.Read().Skip(1).Select(Function(l) l_Orders.GetArtikelNr(l) & " " & l_Orders.GetMenge(l)).OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub MinMaxImportSetsTheValuesReportsFaultyLinesAndResetClearsThem()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()
        Dim l_Csv As String = Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", ""), "minmax.csv")
        ' Four lines: a valid one, one with empty values, one whose minimum is not a number, and
        ' one with only two fields.
        File.WriteAllText(l_Csv, "4711;8;20" & vbCrLf & "0815;;" & vbCrLf & "x1;abc;3" & vbCrLf & "0816;4" & vbCrLf)

        Using l_Dialog As New GalvoTra.MinMaxBestaende
            l_Dialog.Show()
            Field(Of TextBox)(l_Dialog, "m_ImportFilename").Text = l_Csv
            ' The import's messages are answered with OK. Exactly one is expected: the summary
            ' that counts 2 changes and lists the rejected x1 line.
            Dim l_Messages As List(Of String) = AnswerMessages(Sub() l_Dialog.Btn_ImportClick(Nothing, Nothing), "OK")

            Assert.Single(l_Messages)
            Assert.StartsWith("2 Änderungen wurden durchgeführt.", l_Messages(0))
            Assert.Contains("x1" & vbCrLf, l_Messages(0))
            ' Query returns the selected values flattened row by row, so six values are two
            ' articles with number, minimum and maximum. 4711 takes 8 and 20 from its line, and
            ' 0815 is expected at 1 and 1.
            Assert.Equal({"0815", "1", "1", "4711", "8", "20"}, l_Store.Query("SELECT Nr, Mindestbestand, MaximalBestand FROM ArtikelBasis ORDER BY Nr;"))

            ' The reset asks first, and answering Yes lets it clear both values. Four zeros are
            ' two articles with two columns each.
            AnswerMessages(Sub() l_Dialog.Btn_ResetClick(Nothing, Nothing), "Yes")
            Assert.Equal({"0", "0", "0", "0"}, l_Store.Query("SELECT Mindestbestand, MaximalBestand FROM ArtikelBasis;"))
        End Using
    End Sub

    <Fact>
    Public Sub LocationsShowStockAndValueAndExportToExcel()
        NewStockStore()
        Using l_Locations As New GalvoTra.LeiLaLagerorte
            l_Locations.Show()
            Dim l_List As ListView = Field(Of ListView)(l_Locations, "m_Lagerorte")
            ' The second column holds the location name, and the main location comes before Halle
            ' 3.
            Assert.Equal({"Hauptlager", "Halle 3"}, l_List.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
            ' LagerorteClick works on the focused item, so focus is set instead of performing a
            ' real click.
            l_List.Items(0).Focused = True
            l_Locations.LagerorteClick(Nothing, Nothing)

            Dim l_Position As ListViewItem = Field(Of ListView)(l_Locations, "m_Positionen").Items.Cast(Of ListViewItem).Single()
            ' Quantity is shown with three decimals, and the value is 10 × 2,50 € = 25,00 €. The
            ' total equals it because 4711 is the location's only position.
            Assert.Equal({"4711", "10,000", "Rohr", "25,00 €"}, l_Position.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(i) i.Text))
            Assert.Equal("25,00 €", Field(Of Label)(l_Locations, "m_TotalValue").Text)

            AnswerMessages(Sub() l_Locations.MenuToolStripCreateExcelClick(Nothing, Nothing))
            ' The workbook is named Material_ plus the chosen location's name.
            Assert.True(IsWorkbook(Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", ""), "Material_Hauptlager.xlsx")))
        End Using
    End Sub

    <Fact>
    Public Sub PurchaseVolumePerArticleAndDiscountGroupInTheDateRangeAndExcelExport()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()
        ' Discount group R1 of 20 % for wholesaler 1, assigned to 4711 only.
        l_Store.RunSQL("INSERT INTO Rabattgruppen (HKZ, RabNr, Rabatt, Beschreibung) VALUES (1, 'R1', 0.2, 'Rohre');")
        l_Store.RunSQL("UPDATE ArtikelBasis SET Rab = 'R1' WHERE Nr = '4711';")
        ' As the order list logs what it sends
        Dim l_Sent As New ListView
        For Each l_Position As String() In {({"4711", "10", "GH"}), ({"4711", "5", "GH"}), ({"0815", "3", "GH"})}
            ' All three positions are checked: 4711 twice (10 and 5) and 0815 once (3). LogOrders
            ' journals them with format UGS.
            l_Sent.Items.Add(New ListViewItem(l_Position)).Checked = True
        Next
        l_Store.LogOrders(l_Sent, "UGS")

        Using l_History As New GalvoTra.LeiLaOrderHistory
            l_History.Show()
            ' Per article: number, name, quantity, positions, value, wholesaler. 4711 sums 10 + 5
            ' = 15 in 2 positions, worth 15 × 2,50 × 0,8 = 30 after its 20 % discount. 0815 is 3 ×
            ' 1 = 3.
            Assert.Equal({"0815;Muffe;3;1;3;Großhandel", "4711;Rohr;15;2;30;Großhandel"}, Rows(Field(Of DataGridView)(l_History, "m_Bestellungen")))
            ' Per discount group: articles without a group fall under an empty name with no rate,
            ' carrying 0815's 3. Rohre carries 4711's 30.
            Assert.Equal({";;3;Großhandel", "Rohre;0,2;30;Großhandel"}, Rows(Field(Of DataGridView)(l_History, "m_Rabattgruppen")))

            l_History.M_AktualisierenClick(Nothing, Nothing)
            AnswerMessages(Sub() l_History.MaterialExport2Excel(Nothing, Nothing))
            ' The exported workbook takes the window title as its file name.
            Assert.True(IsWorkbook(Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", ""), l_History.Text & ".xlsx")))
        End Using

        ' Orders on the start date are counted
        Using l_History As New GalvoTra.LeiLaOrderHistory
            l_History.Show()
            ' Orders logged moments ago carry today's date, so a start date of today still
            ' includes them and no empty-result message appears.
            Field(Of DateTimePicker)(l_History, "m_StartDate").Value = Date.Today
            Assert.Empty(AnswerMessages(Sub() l_History.M_AktualisierenClick(Nothing, Nothing), "OK"))
            Assert.Equal(2, Rows(Field(Of DataGridView)(l_History, "m_Bestellungen")).Count)
        End Using

        ' Orders before the range are not counted
        Dim l_Empty As New List(Of String)
        Using l_History As New GalvoTra.LeiLaOrderHistory
            ' This form is never shown. An end date of yesterday excludes every order, and the one
            ' message answered is the notice that there are none. The list is kept for the asserts
            ' after disposal.
            Field(Of DateTimePicker)(l_History, "m_EndDate").Value = Date.Today.AddDays(-1)
            l_Empty = AnswerMessages(Sub() l_History.M_AktualisierenClick(Nothing, Nothing), "OK")
        End Using
        Assert.Single(l_Empty)
        Assert.Contains("KEINE Bestellungen", l_Empty(0))
    End Sub

    <Fact>
    Public Sub LoLaInventoryValuesTheStockPerLocation()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()
        l_Store.RunSQL("INSERT INTO Bestaende (LONr, ArtikelNr, Menge, Lagerplatz, GHNr) VALUES (2, '0815', 4, 'R1', 1);")
        l_Store.RunSQL("INSERT INTO Bestaende (LONr, ArtikelNr, Menge, Lagerplatz, GHNr) VALUES (2, '4711', 2, 'R2', 1);")
        SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseLoLa", "Ja")

        Using l_Inventory As New GalvoTra.LoLaInventur
            l_Inventory.Show()
            ' Before a location is chosen, the label shows 34,00 €. That equals all stock
            ' together: 10 × 2,50 at the main location plus 9 in Halle 3.
            Assert.Equal("34,00 €", Field(Of Label)(l_Inventory, "lbl_LocationValue").Text)
            l_Inventory.GetInventoryData("Halle 3")
            ' Each row: number twice, name with a trailing blank, quantity, price, value. 4 × 1 =
            ' 4 and 2 × 2,5 = 5, totalling the 9,00 € below.
            Assert.Equal({"0815;0815;Muffe ;4;1;4", "4711;4711;Rohr ;2;2,5;5"}, Rows(Field(Of DataGridView)(l_Inventory, "dgv_InventurData")))
            Assert.Equal("9,00 €", Field(Of Label)(l_Inventory, "lbl_LocationValue").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Joins each row's cells with ';' and sorts the rows, so grid order does not matter.
    ''' Convert.ToString gives an empty string for a missing value.
    ''' </summary>
    Private Shared Function Rows(p_Grid As DataGridView) As IEnumerable(Of String)
        Return p_Grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(";", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) Convert.ToString(c.Value)))).OrderBy(Function(r) r)
    End Function

    Private Shared Function IsWorkbook(p_File As String) As Boolean
        ' An .xlsx workbook is a ZIP package, whose first two bytes are the letters P and K.
        Return File.Exists(p_File) AndAlso File.ReadAllBytes(p_File).Take(2).SequenceEqual({CByte(AscW("P"c)), CByte(AscW("K"c))})
    End Function

End Class
