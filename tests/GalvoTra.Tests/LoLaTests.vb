Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The LoLa catalogue: its database comes up from the LeiLa store (empty or filled) and its views
''' open on it.
''' </summary>
Public Class LoLaTests
    Implements IDisposable

    ''' <summary>
    ''' Tests the LoLa catalogue form against a store kept in a temporary folder. The constructor
    ''' points the UGSHome registry value and the LeiLa database path into that folder.
    ''' FillLeiLaStore writes sample rows through MitetorLeiLa.LeiLa, and each test then builds a
    ''' GalvoTra.LoLa in one view and checks CanUse, query results or the form's private controls.
    ''' Controls are reached by name through Field, and handlers are called directly with Nothing
    ''' arguments. xUnit makes a new instance for each test, so the GUID in the folder name gives
    ''' every test an empty store of its own.
    ''' </summary>
    Private ReadOnly m_UGSHome As String = Path.Combine(Path.GetTempPath(), "LoLaTests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' The folder must exist before the registry points at it; the store file itself lies one
        ' level deeper, in LeiLa, and is not created here.
        Directory.CreateDirectory(m_UGSHome)
        GalvoTra.Common.SetRegKeyValue("Allgemein", "UGSHome", m_UGSHome)
        GalvoTra.Common.SetProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB", Path.Combine(m_UGSHome, "LeiLa", "BC-Leser.mde"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Removes the two product values that the tests point at this instance's folder; the
        ' UGSHome value stays as set.
        GalvoTra.Common.DeleteProductRegKeyValue("MITETOR-LeiLa", "LoLa", "PathToLoLa")
        GalvoTra.Common.DeleteProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB")
    End Sub

    <Fact>
    Public Sub WithoutLeiLaStoreTheFirstStartEndsReadyAndTheCatalogueOpens()
        ' No FillLeiLaStore call, so the LeiLa store is absent or empty, and the form must still
        ' reach CanUse on its first start.
        Using l_LoLa As New GalvoTra.LoLa(GalvoTra.LoLa.LoLaView.Catalogue)
            Assert.True(l_LoLa.CanUse)
            l_LoLa.Show()
            ' Lets the shown form handle its pending messages before it is disposed, so faults
            ' raised while drawing the catalogue surface in this test.
            Application.DoEvents()
        End Using
    End Sub

    ''' <summary>
    ''' A LeiLa store with one supplier, three articles (the first 12,50 less 20 %) and 2,5 of the first in stock.
    ''' </summary>
    Private Shared Sub FillLeiLaStore()
        ' The LeiLa path comes from the GalvoTra-DB value set in the constructor, so these rows
        ' land in this test's folder.
        Dim l_LeiLa As New MitetorLeiLa.LeiLa("", True)
        For Each l_Sql As String In {"INSERT INTO Lieferanten (ID, Name, Kürzel) VALUES (1, 'Elektro Nord', 'ELE');",
                                     "INSERT INTO ArtikelBasis (Nr, Lieferant, Bezeichnung, Mengeneinheit, Preis, Rab) VALUES ('4711', 1, 'Kabel NYM 3x1,5', 'm', 12.5, 'R1'), " &
                                     "('4712', 1, 'Kabel NYM 3x2,5', 'm', 18, 'R1'), ('4713', 1, 'Kabel NYM 5x1,5', 'm', 21, 'R1');",
                                     "INSERT INTO Rabattgruppen (HKZ, RabNr, Rabatt, Beschreibung) VALUES (1, 'R1', 0.2, 'Kabel');",
                                     "INSERT INTO Lagerorte (LONr, Lagerort) VALUES (1, 'Halle');",
                                     "INSERT INTO Bestaende (LONr, ArtikelNr, Menge, Lagerplatz, GHNr) VALUES (1, '4711', 2.5, 'A1', 1);"}
            ' The statement is passed as the failure message, so a failing insert names itself.
            Assert.True(l_LeiLa.RunSQL(l_Sql), l_Sql)
        Next
    End Sub

    <Fact>
    Public Sub FilledLeiLaStoreIsMigratedWithPricesAndFractionalStock()
        ' Expected figures: list price 12,50 in discount group R1 at 0.2 gives Netto 12.5 × (1 −
        ' 0.2) = 10.0. The stock of 2.5 checks that fractional quantities survive the move into
        ' the Inventur view.
        FillLeiLaStore()
        Using l_LoLa As New GalvoTra.LoLa(GalvoTra.LoLa.LoLaView.Invisible)
            Assert.True(l_LoLa.CanUse)
            Dim l_Price As DataRow = l_LoLa.ExecuteQuery("SELECT Name, Netto FROM Pricelist WHERE anr='4711';").Rows(0)
            Assert.Equal("Elektro Nord", l_Price("Name"))
            Assert.Equal(10.0, CDbl(l_Price("Netto")), 3)
            Assert.Equal(2.5, CDbl(l_LoLa.ExecuteQuery("SELECT Bestand FROM Inventur WHERE Nr='4711';").Rows(0)(0)), 3)
        End Using
    End Sub

    <Fact>
    Public Sub AStoreThatCannotBeMigratedOrCreatedLeavesLoLaUnusedInsteadOfLoopingOn()
        ' A stock row without a supplier number cannot be migrated
        FillLeiLaStore()
        ' Bestaende gets a second row for 4712 with no Lagerplatz and no GHNr; with that row
        ' present LoLa must report CanUse False rather than retry.
        Assert.True(New MitetorLeiLa.LeiLa("", True).RunSQL("INSERT INTO Bestaende (LONr, ArtikelNr, Menge) VALUES (1, '4712', 1);"))
        Using l_LoLa As New GalvoTra.LoLa(GalvoTra.LoLa.LoLaView.Invisible)
            Assert.False(l_LoLa.CanUse)
        End Using

        ' The store's folder would lie below a file
        File.WriteAllText(Path.Combine(m_UGSHome, "Laufwerk"), "")
        ' A plain file named Laufwerk now sits where the store's folder would have to be created,
        ' so neither migrating nor creating the store can succeed.
        GalvoTra.Common.SetProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB", Path.Combine(m_UGSHome, "Laufwerk", "BC-Leser.mde"))
        ' Runs on a worker task so that a start which keeps retrying fails the Wait after 60
        ' seconds instead of blocking the test run.
        Dim l_Start As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Run(Function() New GalvoTra.LoLa(GalvoTra.LoLa.LoLaView.Invisible).CanUse)
        Assert.True(l_Start.Wait(60000))
        Assert.False(l_Start.Result)
    End Sub

    Private Shared Function Field(Of T)(p_Form As Object, p_Name As String) As T
        ' Reads a non-public instance field declared on the object's own runtime type; a misspelt
        ' name makes GetField return Nothing and the call throws.
        Return CType(p_Form.GetType().GetField(p_Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(p_Form), T)
    End Function

    <Theory>
    <InlineData(GalvoTra.LoLa.LoLaView.Catalogue)>
    <InlineData(GalvoTra.LoLa.LoLaView.Datanorm)>
    <InlineData(GalvoTra.LoLa.LoLaView.Administration)>
    Public Sub EachViewShowsOnlyItsOwnTabsAndCloses(p_View As GalvoTra.LoLa.LoLaView)
        Dim l_LoLa As New GalvoTra.LoLa(p_View)
        l_LoLa.Show()
        ' Every tab page's Tag must equal the view's name; Distinct folds the pages into one
        ' value, so a single foreign tab makes the sequences differ.
        Assert.Equal({p_View.ToString}, Field(Of TabControl)(l_LoLa, "_TabViewControl").TabPages.Cast(Of TabPage).Select(Function(t) t.Tag.ToString).Distinct())
        ' The Administration view closes: it holds no Datanorm fields that an empty store leaves empty
        If p_View <> GalvoTra.LoLa.LoLaView.Administration Then Return
        ' Closing with "OK" offered as the answer must show no message at all, and the form must
        ' end disposed.
        Assert.Empty(AnswerMessages(Sub() l_LoLa.Close(), "OK"))
        Assert.True(l_LoLa.IsDisposed)
    End Sub

    <Fact>
    Public Sub SupplierViewShowsEveryArticleOfTheSupplier()
        FillLeiLaStore()
        Using l_LoLa As New GalvoTra.LoLa(GalvoTra.LoLa.LoLaView.Catalogue)
            l_LoLa.Show()
            Dim l_Filter As ToolStripComboBox = Field(Of ToolStripComboBox)(l_LoLa, "_CatalogueWholesaleFilterToolStripComboBox")
            For Each l_Catalogue As String In {"Elektro Nord", "<Alle Kataloge>"}
                ' Setting SelectedItem alone refreshes the grid; the filter on one supplier and
                ' "<Alle Kataloge>" must both show all three articles, since the store holds no
                ' other supplier.
                l_Filter.SelectedItem = l_Catalogue
                Dim l_Shown As DataTable = CType(Field(Of DataGridView)(l_LoLa, "dgv_Catalogue").DataSource, DataTable)
                Assert.Equal({"4711", "4712", "4713"}, l_Shown.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Artikelnummer"))).OrderBy(Function(n) n))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub DatanormViewAddsASupplierAndReadsItsDatanormFiles()
        Dim l_Articles As String = Path.Combine(m_UGSHome, "DATANORM.001")
        ' Written as Latin-1 (code page 28591). The price field 1250 is read as 12,50, and the
        ' second record for 4711 and the A;A change record for 4712 are included.
        File.WriteAllLines(l_Articles, {"V 011226Elektro Nord Datanorm", "A;N;4711;;Kabel NYM;3x1,5;;;m;1250;R1", "B;N;4711;;;;;;;4012345678901;",
                                        "A;A;4712;;Kabel NYM;3x2,5;;;m;1800;R1"}, Text.Encoding.GetEncoding(28591))
        Dim l_Discounts As String = Path.Combine(m_UGSHome, "DATANORM.RAB")
        ' Discount group R1 with 2000 is read as 20 %, so 4711 has Netto 12.50 × 0.8 = 10.00.
        File.WriteAllLines(l_Discounts, {"V 011226Elektro Nord Rabatte", "R;A;R1;1;2000;Kabel"}, Text.Encoding.GetEncoding(28591))
        Using l_LoLa As New GalvoTra.LoLa(GalvoTra.LoLa.LoLaView.Datanorm)
            l_LoLa.Show()
            ' Handlers are called directly: New clears the supplier fields, the two text boxes are
            ' filled, and Save stores the supplier and shows its ID in the label.
            l_LoLa.DatanormNewToolStripButtonClick(Nothing, Nothing)
            Field(Of TextBox)(l_LoLa, "tb_DatanormLieferantHkz").Text = "ELN"
            Field(Of TextBox)(l_LoLa, "tb_DatanormLieferantName").Text = "Elektro Nord"
            l_LoLa.DatanormSaveToolStripButtonClick(Nothing, Nothing)
            Dim l_Id As Integer = CInt(Field(Of Label)(l_LoLa, "lbl_DatanormLieferantenID").Text)
            ' 800001 is the first ID given to a supplier added by hand in an empty store.
            Assert.Equal(800001, l_Id)
            Assert.Equal(1, l_LoLa.GetWholesalers().Rows.Count)

            ' Imports only load the files for the supplier; ProcessDatanormData then writes them
            ' into Pricelist, articles first so that the discounts have rows to apply to.
            Assert.True(l_LoLa.ImportDatanormFile(l_Id, l_Articles, "Artikel"))
            Assert.True(l_LoLa.ImportDatanormFile(l_Id, l_Discounts, "Rabatte"))
            l_LoLa.ProcessDatanormData("Artikel")
            l_LoLa.ProcessDatanormData("Rabatte")
            Dim l_Price As DataRow = l_LoLa.ExecuteQuery("SELECT Kurztext, Brutto, Netto FROM Pricelist WHERE anr='4711';").Rows(0)
            ' The two text fields "Kabel NYM" and "3x1,5" of the A record are joined with one
            ' space into Kurztext.
            Assert.Equal("Kabel NYM 3x1,5", l_Price("Kurztext"))
            Assert.Equal(12.5, CDbl(l_Price("Brutto")), 3)
            Assert.Equal(10.0, CDbl(l_Price("Netto")), 3)
            ' A changed article (A;A) is written too
            Assert.Equal(18.0, CDbl(l_LoLa.ExecuteQuery("SELECT Brutto FROM Pricelist WHERE anr='4712';").Rows(0)(0)), 3)
        End Using
    End Sub

    <Fact>
    Public Sub CatalogueSavesANewArticleThatTheSearchFinds()
        Using l_LoLa As New GalvoTra.LoLa(GalvoTra.LoLa.LoLaView.Invisible)
            ' The Invisible instance only seeds the database: two suppliers, and article 9911
            ' "Schalter" at SAN, which the text search below must not return.
            l_LoLa.ExecuteNonQuery("INSERT INTO Lieferanten VALUES(800001, 'ELN', 'Elektro Nord', 'Lieferant', datetime('now'), '2001-01-01 00:00:00', '2001-01-01 00:00:00');")
            l_LoLa.ExecuteNonQuery("INSERT INTO Lieferanten VALUES(800002, 'SAN', 'Sanitär Süd', 'Lieferant', datetime('now'), '2001-01-01 00:00:00', '2001-01-01 00:00:00');")
            l_LoLa.ExecuteNonQuery("INSERT INTO ArtikelBasis VALUES(800002, '9911', 'Schalter', '', 'STK', 2.5, '', 0, 0, 0, datetime('now'), '2001-01-01', '2001-01-01');")
        End Using
        ' A new instance opens the same database file, so the seeded suppliers appear in its
        ' lists.
        Using l_LoLa As New GalvoTra.LoLa(GalvoTra.LoLa.LoLaView.Catalogue)
            l_LoLa.Show()
            l_LoLa.CatalogueArticleNewClicked(Nothing, Nothing)
            ' Prices are typed with a decimal comma, so Netto 3,00 reads back as 3.0 in the search
            ' result.
            Field(Of ListBox)(l_LoLa, "tb_ArticleCatalogueId").SelectedItem = "Elektro Nord"
            Field(Of TextBox)(l_LoLa, "tb_ArticleNo").Text = "0815"
            Field(Of TextBox)(l_LoLa, "tb_ArticleKurztext").Text = "Schalter"
            Field(Of TextBox)(l_LoLa, "tb_ArticleBrutto").Text = "4,00"
            Field(Of TextBox)(l_LoLa, "tb_ArticleNetto").Text = "3,00"
            l_LoLa.CatalogueArticleSaveClicked(Nothing, Nothing)
            ' "08" matches the start of article number 0815, so the new article comes first in the
            ' grid.
            Field(Of ToolStripTextBox)(l_LoLa, "CatalogueFilterStripTextBox").Text = "08"
            l_LoLa.CatalogueSearchExecute(Nothing, Nothing)
            Dim l_Found As DataTable = CType(Field(Of DataGridView)(l_LoLa, "dgv_Catalogue").DataSource, DataTable)
            Assert.Equal("0815", l_Found.Rows(0)("Artikelnummer"))
            Assert.Equal(3.0, CDbl(l_Found.Rows(0)("Netto")), 3)

            ' Found by its text, only in the chosen catalogue
            Field(Of ToolStripComboBox)(l_LoLa, "_CatalogueWholesaleFilterToolStripComboBox").SelectedItem = "Elektro Nord"
            Field(Of ToolStripTextBox)(l_LoLa, "CatalogueFilterStripTextBox").Text = "Schalter"
            l_LoLa.CatalogueSearchExecute(Nothing, Nothing)
            l_Found = CType(Field(Of DataGridView)(l_LoLa, "dgv_Catalogue").DataSource, DataTable)
            Assert.Equal({"0815"}, l_Found.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Artikelnummer"))))

            ' A price of 1000 or more is read again as it is shown; a text without a price is refused
            Dim l_Brutto As TextBox = Field(Of TextBox)(l_LoLa, "tb_ArticleBrutto")
            ' Formatted in the current culture's currency format, including its group separator;
            ' after validation the text must be unchanged.
            l_Brutto.Text = (1234.5).ToString("C")
            l_LoLa.ArticlePriceValidated(l_Brutto, EventArgs.Empty)
            Assert.Equal((1234.5).ToString("C"), l_Brutto.Text)
            l_Brutto.Text = "ca. 5 Stück"
            Dim l_Check As New System.ComponentModel.CancelEventArgs
            ' Validating runs on its own here, and Cancel set to True means focus would stay in
            ' the box.
            l_LoLa.ArticlePriceValidating(l_Brutto, l_Check)
            Assert.True(l_Check.Cancel)
        End Using
    End Sub

    <Fact>
    Public Sub AdministrationRunsSqlAndReinitialisesTheDatabase()
        Using l_LoLa As New GalvoTra.LoLa(GalvoTra.LoLa.LoLaView.Administration)
            Field(Of RichTextBox)(l_LoLa, "rtb_AdminModeExecuteSql").Text = "DROP VIEW Inventur;"
            ' Runs the text of the SQL box as typed; dropping the Inventur view shows that
            ' statements reach the database itself.
            l_LoLa.Btn_AdminModeExecuteSqlClick(Nothing, Nothing)
            Assert.Equal(0, l_LoLa.ExecuteQuery("SELECT name FROM sqlite_master WHERE name='Inventur';").Rows.Count)
            l_LoLa.Btn_AdminModeInitLeiLaClick(Nothing, Nothing)
            ' After reinitialising, this instance reports itself unusable.
            Assert.False(l_LoLa.CanUse)
        End Using
        ' A new instance sets the database up again, and the Inventur view exists once more.
        Using l_LoLa As New GalvoTra.LoLa(GalvoTra.LoLa.LoLaView.Invisible)
            Assert.True(l_LoLa.CanUse)
            Assert.Equal(1, l_LoLa.ExecuteQuery("SELECT name FROM sqlite_master WHERE name='Inventur';").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ArticleDetailsShowPricesAndStockPerLocation()
        FillLeiLaStore()
        ' The details form loads in its constructor; Netto is 12,50 less 20 % = 10, shown in the
        ' current culture's currency format.
        Using l_Details As New GalvoTra.KlarPrisArtikelDetails("4711")
            Assert.Equal(FormatCurrency(10), Field(Of TextBox)(l_Details, "m_Netto").Text)
            Dim l_Stock As DataTable = CType(Field(Of DataGridView)(l_Details, "m_Bestaende").DataSource, DataTable)
            ' One stock row per storage location: Lagerort 1 is "Halle", holding 2.5 of article
            ' 4711.
            Assert.Equal("Halle", l_Stock.Rows(0)("Lagerort"))
            Assert.Equal(2.5, CDbl(l_Stock.Rows(0)("Bestand")), 3)
        End Using
    End Sub
End Class
