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
        l_Store.RunSQL("INSERT INTO Bestaende (LONr, ArtikelNr, Menge, Lagerplatz, GHNr) VALUES (2, '0815', 2, '', 1);")
        Using l_Inquiry As New GalvoTra.LagerAuskunft
            l_Inquiry.Show()
            Dim l_Grid As DataGridView = Field(Of DataGridView)(l_Inquiry, "m_LagerBestaende")
            Assert.Equal(2, l_Grid.Rows.Count)

            For Each l_Filter As String In {"rohr", "4711"}
                Field(Of TextBox)(l_Inquiry, "m_Filter").Text = l_Filter
                l_Inquiry.FilterResult(Nothing, New KeyPressEventArgs(ChrW(Keys.Enter)))
                Assert.Equal(1, l_Grid.Rows.Count)
                Assert.Equal({"4711", "10", "Rohr", "Großhandel", "Hauptlager"}, l_Grid.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value.ToString()))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ReorderListOrdersArticlesBelowTheirMinimumUpToTheirMaximumPerLocation()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()
        For Each l_SQL As String In {"ALTER TABLE ArtikelBasis ADD COLUMN MaximalBestand SHORT",
                                     "INSERT INTO ArtikelBasis (Nr, Lieferant, Bezeichnung, Mindestbestand, MaximalBestand) VALUES ('4712', 1, 'Bogen', 5, 12);",
                                     "INSERT INTO Bestaende (LONr, ArtikelNr, Menge, Lagerplatz, GHNr) VALUES (2, '4712', 3, '', 1);",
                                     "INSERT INTO Bestaende (LONr, ArtikelNr, Menge, Lagerplatz, GHNr) VALUES (1, '0815', 1, '', 1);"}
            Assert.True(l_Store.RunSQL(l_SQL), l_SQL)
        Next

        Dim l_Check As New GalvoTra.Bestandskontrolle
        l_Check.Show()
        l_Check.BuildOrder(Nothing, Nothing)

        ' 4711 (10 in stock, minimum 5) is not listed; without a maximum the minimum is the target
        Dim l_Home As String = GetRegKeyValue("Allgemein", "UGSHome", "")
        Assert.Equal("HAUPTLAGER.ugs", l_Check.GetFilename())
        Dim l_Orders As New GalvoTra.UGSFile(Path.Combine(l_Home, "HALLE 3.ugs"))
        Assert.Equal({"VHALLE 3" & Space(28) & "NACHBESTELLUNG", "A" & Space(10) & "4712" & Space(31) & "9.000".PadLeft(12)}, l_Orders.Read())
        l_Orders = New GalvoTra.UGSFile(Path.Combine(l_Home, "HAUPTLAGER.ugs"))
        Assert.Equal("0815", l_Orders.GetArtikelNr(l_Orders.Read()(1)))
        Assert.Equal(1, l_Orders.GetMenge(l_Orders.Read()(1)))
    End Sub

    <Fact>
    Public Sub MinMaxImportSetsTheValuesReportsFaultyLinesAndResetClearsThem()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()
        Dim l_Csv As String = Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", ""), "minmax.csv")
        File.WriteAllText(l_Csv, "4711;8;20" & vbCrLf & "0815;;" & vbCrLf & "x1;abc;3" & vbCrLf & "0816;4" & vbCrLf)

        Using l_Dialog As New GalvoTra.MinMaxBestaende
            l_Dialog.Show()
            Field(Of TextBox)(l_Dialog, "m_ImportFilename").Text = l_Csv
            Dim l_Messages As List(Of String) = AnswerMessages(Sub() l_Dialog.Btn_ImportClick(Nothing, Nothing), "OK")

            Assert.Single(l_Messages)
            Assert.StartsWith("2 Änderungen wurden durchgeführt.", l_Messages(0))
            Assert.Contains("x1" & vbCrLf, l_Messages(0))
            Assert.Equal({"0815", "1", "1", "4711", "8", "20"}, l_Store.Query("SELECT Nr, Mindestbestand, MaximalBestand FROM ArtikelBasis ORDER BY Nr;"))

            AnswerMessages(Sub() l_Dialog.Btn_ResetClick(Nothing, Nothing), "Yes")
            Assert.Equal({"0", "0", "0", "0"}, l_Store.Query("SELECT Mindestbestand, MaximalBestand FROM ArtikelBasis;"))
        End Using
    End Sub

End Class
