Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports GalvoTra
Imports GalvoTra.Common
Imports Xunit

''' <summary>
''' The order list over the orders of the UGS folder, its positions, CSV import, print preview
''' and settings, article details from the LeiLa store, and scanner files becoming orders.
''' </summary>
Public Class OrderListTests
    Implements IDisposable

    ''' <summary>
    ''' Tests the order list form m_Auftragsliste, the UGSFile order format, the Details article
    ''' view, CSV import, printing and scanner files, against a temporary UGS folder and a LeiLa
    ''' store. The constructor fills the store with two wholesalers, four article rows, two discount
    ''' groups and one EAN shared by two articles. Each test writes orders with Order, opens the
    ''' form with OpenList so its first order is chosen, and fills the preview with Row items.
    ''' Handlers are called directly, and private members are reached through Field and Invoke by
    ''' reflection. Dispose removes the registry values that enable the store and point at it.
    ''' </summary>
    Private ReadOnly m_UGSHome As String = Path.Combine(Path.GetTempPath(), "OrderListTests-" & Guid.NewGuid().ToString("N"))

    Shared Sub New()
        ' Windows that tests leave open are finalized when the test domain unloads, after their
        ' fonts: a tool-strip box then fails and the run ends without a result. Their tool-strip
        ' items are therefore not finalized (Mono keeps each window with a handle in NativeWindow).
        AddHandler AppDomain.CurrentDomain.DomainUnload,
            Sub()
                ' Reads Mono's static table of live native windows; ToList takes a snapshot of the
                ' tool strips found through their handles before any item is touched.
                Dim l_Windows As Collections.Hashtable = CType(GetType(NativeWindow).GetField("window_collection", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), Collections.Hashtable)
                For Each l_Strip As ToolStrip In l_Windows.Values.Cast(Of NativeWindow).Select(Function(w) Control.FromHandle(w.Handle)).OfType(Of ToolStrip).ToList
                    For Each l_Item As ToolStripItem In l_Strip.Items
                        ' Only the items' finalizers are skipped; the strips and forms themselves
                        ' are left alone.
                        GC.SuppressFinalize(l_Item)
                    Next
                Next
            End Sub
    End Sub

    Public Sub New()
        Directory.CreateDirectory(m_UGSHome)
        SetRegKeyValue("Allgemein", "UGSHome", m_UGSHome)
        ' "Ja" turns on the LeiLa store for the order list and for Details, which read prices and
        ' alternatives from it.
        SetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", "Ja")
        SetProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB", Path.Combine(m_UGSHome, "LeiLa", "BC-Leser.mde"))
        Dim l_Store As New MitetorLeiLa.LeiLa("", True)
        ' Worked prices: 4711 at GHN is 2.5 less 10 % = 2.25, and at GHS 2.4 less 25 % = 1.80, so
        ' each is the other's alternative. 0815 is 1 less 10 % = 0.90, while S0815 has Schutz 1
        ' and keeps its 0.80. Both 0815 and S0815 carry the same EAN.
        For Each l_Sql As String In {"INSERT INTO Lieferanten (ID, Name, Kürzel) VALUES (1, 'Nord', 'GHN'), (2, 'Süd', 'GHS');",
                                     "INSERT INTO ArtikelBasis (Nr, Lieferant, Bezeichnung, Preis, Rab, Schutz) VALUES ('4711', 1, 'Kupferrohr', 2.5, 'R1', 0), " &
                                     "('4711', 2, 'Kupferrohr Stange', 2.4, 'R2', 0), ('0815', 1, 'Pressfitting', 1, 'R1', 0), ('S0815', 2, 'Pressfitting S', 0.8, 'R2', 1);",
                                     "INSERT INTO Rabattgruppen (HKZ, RabNr, Rabatt) VALUES (1, 'R1', 0.1), (2, 'R2', 0.25);",
                                     "INSERT INTO EAN2ANR (EAN, Nr) VALUES ('4000000000017', '0815'), ('4000000000017', 'S0815');"}
            Assert.True(l_Store.RunSQL(l_Sql), l_Sql)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DeleteRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden")
        DeleteProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB")
    End Sub

    Private Shared Function Field(Of T)(p_Object As Object, p_Name As String) As T
        ' Reads a non-public instance field declared on the object's runtime type; a missing name
        ' leaves GetField with Nothing, and the call throws.
        Return CType(p_Object.GetType().GetField(p_Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(p_Object), T)
    End Function

    Private Shared Function Invoke(p_Object As Object, p_Name As String, ParamArray p_Args As Object()) As Object
        ' Calls a non-public instance method by name with the given arguments; it fails where the
        ' name is overloaded or absent.
        Return p_Object.GetType().GetMethod(p_Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p_Object, p_Args)
    End Function

    ''' <summary>
    ''' An order in the order folder; each position is HKZ, article number and quantity.
    ''' </summary>
    Private Function Order(p_Name As String, ParamArray p_Positions As Object()()) As UGSFile
        ' The first argument becomes both the file name and the customer number, the second the
        ' order number, the fourth the Kommission. Positions are appended as A records in the
        ' order given; with no positions the file holds only its header line.
        Order = New UGSFile("").Create(p_Name, "A-1", False, "", m_UGSHome)
        For Each l_Position As Object() In p_Positions
            Order.Append(Order.CreateUGS_A_Satz(CStr(l_Position(0)), CStr(l_Position(1)), CDbl(l_Position(2))))
        Next
    End Function

    Private Shared Function Row(ParamArray p_Texts As String()) As ListViewItem
        ' Image index 0; the texts fill the columns in order: article number, quantity, HKZ, short
        ' text, unit price, total.
        Return New ListViewItem(p_Texts, 0)
    End Function

    ''' <summary>
    ''' The order list with its first order chosen.
    ''' </summary>
    Friend Shared Function OpenList() As m_Auftragsliste
        ' Needs at least one order in the UGS folder, otherwise Items(0) fails; every caller
        ' writes an order first.
        OpenList = New m_Auftragsliste
        Dim l_Orders As ListView = Field(Of ListView)(OpenList, "m_Auftraege")
        ' Mono keeps a selection only once the lists have their window handles
        Dim l_Handle As IntPtr = l_Orders.Handle
        l_Handle = Field(Of ListView)(OpenList, "m_Preview").Handle
        ' Selecting and focusing the first order mirrors a click, so handlers that act on the
        ' chosen order have one.
        l_Orders.Items(0).Selected = True
        l_Orders.Items(0).Focused = True
    End Function

    <Fact>
    Public Sub OrderRecordsAreReadBackAsWritten()
        Dim l_Order As UGSFile = New UGSFile("").Create("Kunde 7", "A-42", False, "", m_UGSHome)
        Dim l_Positions As New ListView
        l_Positions.CheckBoxes = True
        l_Positions.Items.Add(Row("--> 4711", "2,5", "GHN", "Kupferrohr", "2,25 €", "5,63 €")).Checked = True
        l_Positions.Items.Add(Row("0815", "1", "GHS", "Pressfitting", "0,80 €", "0,80 €"))
        ' The first row is checked and marked "-->"; the second row is unchecked.
        l_Order.Save(l_Positions)

        ' A bare file name resolves into the UGS folder, as the path assertion shows.
        Dim l_Read As New UGSFile("Kunde 7.ugs")
        Dim l_Lines As List(Of String) = l_Read.Read()
        Assert.Equal(Path.Combine(m_UGSHome, "Kunde 7.ugs"), l_Read.GetPathAndFilename)
        Assert.Equal({"Kunde 7", "A-42"}, {l_Read.GetKDNr, l_Read.GetAuftragsNr})
        ' The header plus one position: only the checked row was saved, and its "-->" marker is
        ' gone from the article number.
        Assert.Equal(2, l_Lines.Count)
        Assert.Equal({"GHN", "4711"}, {l_Read.GetHKZ(l_Lines(1)), l_Read.GetArtikelNr(l_Lines(1))})
        Assert.Equal(2.5, l_Read.GetMenge(l_Lines(1)))
    End Sub

    <Fact>
    Public Sub OrdersAreListedCopiedSplitPerWholesalerAndTheFolderSwitched()
        Order("Baustelle", {"GHN", "4711", 3}, {"GHS", "0815", 1})
        Dim l_Other As String = Path.Combine(m_UGSHome, "Lager")
        Directory.CreateDirectory(l_Other)
        ' Writes an order into the Lager subfolder only, so that it appears once the folder is
        ' switched.
        Call New UGSFile("").Create("Umlagerung", "", False, "", l_Other)
        Dim l_List As m_Auftragsliste = OpenList()
        Dim l_Orders As ListView = Field(Of ListView)(l_List, "m_Auftraege")
        ' Column 1 holds the file name and column 2 the number of positions, here 2.
        Assert.Equal({"Baustelle.ugs", "2"}, {l_Orders.Items(0).SubItems(1).Text, l_Orders.Items(0).SubItems(2).Text})

        l_List.FileCopyToolStripMenuItemClick(Nothing, Nothing)
        Assert.Equal(File.ReadAllText(Path.Combine(m_UGSHome, "Baustelle.ugs")), File.ReadAllText(Path.Combine(m_UGSHome, "Baustelle_Kopie.ugs")))
        ' The copy appears as a second entry in the list.
        Assert.Equal(2, l_Orders.Items.Count)

        Dim l_Baustelle As ListViewItem = l_Orders.FindItemWithText("Baustelle.ugs", True, 0)
        l_Baustelle.Selected = True
        l_Baustelle.Focused = True
        ' A second copy of the same order leaves the first copy as it is
        Assert.Equal({"Baustelle_Kopie.ugs existiert bereits."}, AnswerMessages(Sub() l_List.FileCopyToolStripMenuItemClick(Nothing, Nothing)))
        Dim l_Preview As ListView = Field(Of ListView)(l_List, "m_Preview")
        l_Preview.Items.Add(Row("4711", "3,000", "GHN", "Kupferrohr", "2,25 €", "6,75 €"))
        l_Preview.Items.Add(Row("--> 4711", "3,000", "GHS", "Kupferrohr Stange", "1,80 €", "5,40 €"))
        l_Preview.Items.Add(Row("0815", "1,000", "GHS", "Pressfitting", "0,80 €", "0,80 €"))
        ' Rows 0 and 2 are checked, one per wholesaler; the unchecked GHS alternative of 4711 must
        ' not be written.
        l_Preview.Items(0).Checked = True
        l_Preview.Items(2).Checked = True
        l_List.FileSplitToolStripMenuItemClicked(Nothing, Nothing)
        Dim l_GHN As New UGSFile("Baustelle_GHN.ugs")
        Dim l_GHS As New UGSFile("Baustelle_GHS.ugs")
        Assert.Equal({"4711"}, l_GHN.Read().Skip(1).Select(Function(l) l_GHN.GetArtikelNr(l)))
        Assert.Equal({"0815"}, l_GHS.Read().Skip(1).Select(Function(l) l_GHS.GetArtikelNr(l)))
        Assert.Equal("Baustelle", l_GHS.GetKDNr)
        ' Baustelle, its copy and the two split files.
        Assert.Equal(4, l_Orders.Items.Count)

        ' Chosen from the folder list (Mono's ToolStripComboBox.SelectedIndex fails when the
        ' handler refills the list, so the list's own box is set)
        Dim l_Folders As ToolStripComboBox = Field(Of ToolStripComboBox)(l_List, "FileDirectoryLookupLocation")
        ' The folder list holds full paths, so the entry ending in "Lager" is picked; afterwards
        ' only that folder's order is listed.
        l_Folders.ComboBox.SelectedItem = l_Folders.Items.Cast(Of String).Single(Function(f) f.EndsWith("Lager"))
        Assert.Equal({"Umlagerung.ugs"}, l_Orders.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
    End Sub

    <Fact>
    Public Sub PositionsAreChosenByGroupAndBestPriceMarkedAsReturnAndFreedOfAlternatives()
        Order("Baustelle")
        Dim l_List As m_Auftragsliste = OpenList()
        Dim l_Preview As ListView = Field(Of ListView)(l_List, "m_Preview")
        l_Preview.Items.Add(Row("4711", "2,000", "GHN", "Kupferrohr", "2,25 €", ""))
        l_Preview.Items.Add(Row("--> 4711", "2,000", "GHS", "Kupferrohr Stange", "1,80 €", ""))
        l_Preview.Items.Add(Row("0815", "10,000", "GHN", "Pressfitting", "0,90 €", ""))
        Dim l_Checked As Func(Of Boolean()) = Function() l_Preview.Items.Cast(Of ListViewItem).Select(Function(i) i.Checked).ToArray
        Dim l_Total As TextBox = Field(Of TextBox)(l_List, "m_Total")

        l_List.ItemSelectAllToolStripMenuItemClick(Nothing, Nothing)
        ' Select all checks each article's first row and skips the "-->" alternative. The total is
        ' 2 × 2,25 + 10 × 0,90 = 13,50 over 2 positions.
        Assert.Equal({True, False, True}, l_Checked())
        Assert.Equal("Wert (2 Pos.): 13,50 €", l_Total.Text)

        l_List.ItemSelectBestPriceToolStripMenuItemClick(Nothing, Nothing)
        ' Best price moves 4711 to GHS at 1,80: 2 × 1,80 + 10 × 0,90 = 12,60.
        Assert.Equal({False, True, True}, l_Checked())
        Assert.Equal("Wert (2 Pos.): 12,60 €", l_Total.Text)

        ' Next and previous step through the chosen positions only
        l_List.GotoNextArticleClick(Nothing, Nothing)
        ' From the first row, next lands on the first checked row, row 1, then on row 2.
        Assert.Same(l_Preview.Items(1), l_Preview.FocusedItem)
        l_List.GotoNextArticleClick(Nothing, Nothing)
        Assert.Same(l_Preview.Items(2), l_Preview.FocusedItem)
        l_List.GotoPreviousArticleClick(Nothing, Nothing)
        Assert.Same(l_Preview.Items(1), l_Preview.FocusedItem)

        ' Searching the same text again goes on after the hit, up to the last row
        l_List.SearchArtikel("ng")
        ' "ng" matches "Kupferrohr Stange" first and "Pressfitting" second; the repeat moves on
        ' with no message shown.
        Assert.Same(l_Preview.Items(1), l_Preview.FocusedItem)
        Assert.Empty(AnswerMessages(Sub() l_List.SearchArtikel("ng")))
        Assert.Same(l_Preview.Items(2), l_Preview.FocusedItem)

        l_List.SearchArtikel("Pressfitting")
        Assert.Same(l_Preview.Items(2), l_Preview.FocusedItem)

        l_List.ItemMarkAsReturnToolStripMenuItemClick(Nothing, Nothing)
        ' Row 0's quantity 2,000 is negated and written with two decimals.
        Assert.Equal("-2,00", l_Preview.Items(0).SubItems(1).Text)

        l_List.AuftragKomprimieren(Nothing, Nothing)
        ' Compressing drops the rows that are not chosen and takes the "-->" marker off the kept
        ' alternative, so 4711 stays with GHS.
        Assert.Equal({"4711", "0815"}, l_Preview.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Assert.Equal("GHS", l_Preview.Items(0).SubItems(2).Text)
    End Sub

    <Fact>
    Public Sub SavingAnOrderKeepsItsKommission()
        ' The fourth argument "Bad OG" is the Kommission that the save below must not lose.
        Dim l_Order As UGSFile = New UGSFile("").Create("Baustelle", "A-1", False, "Bad OG", m_UGSHome)
        l_Order.Append(l_Order.CreateUGS_A_Satz("GHN", "4711", 3))
        Dim l_List As m_Auftragsliste = OpenList()
        l_List.M_AuftraegeClicked(Nothing, Nothing)
        ' Vollständig anzeigen while the preview still loads
        l_List.AuftraegeVollständigAnzeigenContextMenuStripClick(Nothing, Nothing)
        WaitFor(Field(Of BackgroundWorker)(l_List, "backgroundWorker"))
        Assert.Equal({"4711", "--> 4711"}, Field(Of ListView)(l_List, "m_Preview").Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        AnswerMessages(Sub() l_List.FileSaveToolStripMenuItemClick(Nothing, Nothing))
        ' The Kommission is read from column 72 of the header line.
        Assert.Equal("Bad OG", Mid(l_Order.Read()(0), 72).Trim)
    End Sub

    <Fact>
    Public Sub ChangedOrderDataKeepThePositionCount()
        Order("Baustelle", {"GHN", "4711", 3}, {"GHS", "0815", 1})
        Dim l_List As m_Auftragsliste = OpenList()
        Using l_Answers As New DialogAnswers
            ' The queued pair answers the input dialog with customer number K-9 and order number
            ' A-2.
            l_Answers.Inputs.Enqueue({"K-9", "A-2"})
            l_List.AuftragsdatenÄndernToolStripMenuItemClick(Nothing, Nothing)
        End Using
        l_List.GetFiles()
        Dim l_Orders As ListView = Field(Of ListView)(l_List, "m_Auftraege")
        ' After GetFiles refreshes the list, the renamed file K-9.ugs still counts 2 positions.
        Assert.Equal({"K-9.ugs", "2"}, {l_Orders.Items(0).SubItems(1).Text, l_Orders.Items(0).SubItems(2).Text})
    End Sub

    <Fact>
    Public Sub OrderDataChangedInASubfolderRenameTheOrderThatIsThenSaved()
        Dim l_Lager2 As String = Path.Combine(m_UGSHome, "Lager2")
        Directory.CreateDirectory(l_Lager2)
        Dim l_Order As UGSFile = New UGSFile("").Create("K1", "A-1", False, "", l_Lager2)
        l_Order.Append(l_Order.CreateUGS_A_Satz("GHN", "4711", 3))
        Order("Baustelle", {"GHN", "0815", 1})
        Dim l_List As m_Auftragsliste = OpenList()
        Dim l_Folders As ToolStripComboBox = Field(Of ToolStripComboBox)(l_List, "FileDirectoryLookupLocation")
        ' Switches to Lager2, then chooses and loads its only order before the data are changed.
        l_Folders.ComboBox.SelectedItem = l_Folders.Items.Cast(Of String).Single(Function(f) f.EndsWith("Lager2"))
        Dim l_Orders As ListView = Field(Of ListView)(l_List, "m_Auftraege")
        l_Orders.Items(0).Selected = True
        l_Orders.Items(0).Focused = True
        l_List.M_AuftraegeClicked(Nothing, Nothing)
        WaitFor(Field(Of BackgroundWorker)(l_List, "backgroundWorker"))
        Using l_Answers As New DialogAnswers
            l_Answers.Inputs.Enqueue({"K777", "A-7777"})
            l_List.AuftragsdatenÄndernToolStripMenuItemClick(Nothing, Nothing)
        End Using
        Field(Of ListView)(l_List, "m_Preview").Items.Add(Row("0815", "2,000", "GHN", "Pressfitting", "0,90 €", "1,80 €")).Checked = True
        ' The added checked 0815 row is saved together with the loaded position.
        AnswerMessages(Sub() l_List.FileSaveToolStripMenuItemClick(Nothing, Nothing))

        ' The rename stays inside Lager2; the root folder keeps only Baustelle.ugs, because
        ' GetFiles does not look into subfolders.
        Assert.Equal({"K777.ugs"}, Directory.GetFiles(l_Lager2).Select(Function(f) Path.GetFileName(f)))
        Assert.Equal({"Baustelle.ugs"}, Directory.GetFiles(m_UGSHome).Select(Function(f) Path.GetFileName(f)))
        Dim l_Saved As New UGSFile(Path.Combine(l_Lager2, "K777.ugs"))
        Assert.Equal({"K777", "A-7777"}, {l_Saved.GetKDNr, l_Saved.GetAuftragsNr})
        Assert.Equal({"4711", "0815"}, l_Saved.Read().Skip(1).Select(Function(l) l_Saved.GetArtikelNr(l)))
    End Sub

    <Fact>
    Public Sub QuickInfoShowsATypedArticleOrSaysItIsNotFound()
        Order("Baustelle", {"GHN", "4711", 3})
        Dim l_List As m_Auftragsliste = OpenList()
        l_List.Show()
        Dim l_Box As ToolStripTextBox = Field(Of ToolStripTextBox)(l_List, "m_QuickArticleInfo")
        ' A box without width takes no click and no typing
        Assert.Equal(100, l_Box.Width)
        Dim l_Seen As New List(Of String)
        Using l_Timer As New Timer With {.Interval = 100}
            ' Every 100 ms, open Details forms and Mono's message box form are recorded and
            ' closed: by short text for Details, and by the msgbox_text field for messages.
            AddHandler l_Timer.Tick,
                Sub()
                    For Each l_Form As Form In Application.OpenForms.Cast(Of Form).ToList()
                        If TypeOf l_Form Is Details Then l_Seen.Add(CType(l_Form, Details).GetKurztext) : l_Form.Close()
                        If l_Form.GetType().Name = "MessageBoxForm" Then l_Seen.Add(Field(Of String)(l_Form, "msgbox_text")) : l_Form.Close()
                    Next
                End Sub
            l_Timer.Start()
            For Each l_Nr As String In {"0815", "9999"}
                ' As typed into the box
                l_Box.TextBox.Text = l_Nr
                ' OnKeyDown is protected, so Enter is delivered through reflection; 0815 is in the
                ' store, 9999 is not.
                Invoke(l_Box.TextBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Next
        End Using
        l_List.Close()
        Assert.Equal({"Pressfitting", "'9999' - wurde nicht gefunden!"}, l_Seen)
    End Sub

    <Fact>
    Public Sub ArticleDetailsComeFromTheStoreWithTheirAlternatives()
        ' "--> 4711" at GHS resolves to article 4711 at Süd: EK 2.4 less 25 % = 1,80, total 2 ×
        ' 1,80 = 3,60. The same article at GHN, at 2,25, is the one alternative.
        Dim l_Details As New Details("--> 4711", "2", "GHS", "", "", "")
        l_Details.RetrieveData(Nothing, Nothing)
        Assert.Equal({"4711", "GHS", "Kupferrohr Stange", "1,80 €", "3,60 €"}, {l_Details.GetArtNr, l_Details.GetLieferantKuerzel, l_Details.GetKurztext, l_Details.GetEK, l_Details.GetTotal})
        Assert.Equal({"4711", "GHN", "Kupferrohr", "2,25 €"}, l_Details.GetAlternatives.Items.Cast(Of ListViewItem).Single.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))

        ' By EAN: the protected article keeps its list price
        Dim l_ByEAN As New Details("4000000000017", "1", "", "", "", "")
        ' The EAN maps to 0815 and S0815. The unprotected 0815 at GHN becomes the article at 1
        ' less 10 % = 0,90. S0815 is listed at its unreduced 0,80 because of its Schutz flag.
        l_ByEAN.RetrieveData(Nothing, Nothing)
        Assert.Equal({"0815", "GHN", "0,90 €"}, {l_ByEAN.GetArtNr, l_ByEAN.GetLieferantKuerzel, l_ByEAN.GetEK})
        Assert.Equal({"S0815", "GHS", "Pressfitting S", "0,80 €"}, l_ByEAN.GetAlternatives.Items.Cast(Of ListViewItem).Single.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))

        Dim l_Missing As New Details("fehlt", "1", "", "", "", "")
        l_Missing.RetrieveData(Nothing, Nothing)
        ' An unknown number gives "??" as the supplier short name and no alternatives.
        Assert.Equal("??", l_Missing.GetLieferantKuerzel)
        Assert.Empty(l_Missing.GetAlternatives.Items)
    End Sub

    <Fact>
    Public Sub DroppedCsvFileOfExportedPositionsIsImported()
        Order("Baustelle")
        Dim l_Exported As New ListView
        For Each l_Header As String In {"Bestell-Nr.", "Menge", "Lieferant", "Kurztext", "EK", "Summe"}
            l_Exported.Columns.Add(l_Header)
        Next
        l_Exported.Items.Add(Row("4711", "2,000", "GHN", "Kupferrohr", "2,25 €", "4,50 €"))
        l_Exported.Items.Add(Row("0815", "1,5", "GHS", "Pressfitting", "1,00 €", "1,50 €"))
        Dim l_Csv As String = Path.Combine(m_UGSHome, "Positionen.csv")
        ' Column headers are added so that the export has headings to write above the two rows.
        Call New CSVFile(l_Csv).ExportPreisspiegel(l_Exported)

        Dim l_List As m_Auftragsliste = OpenList()
        Dim l_Preview As ListView = Field(Of ListView)(l_List, "m_Preview")
        ' The drop handler is private, so it is invoked with a file-drop data object naming the
        ' CSV.
        Invoke(l_List, "Preview_DragDrop", l_Preview, New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {l_Csv}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal({"4711", "2,000", "GHN", "Kupferrohr", "2,25 €", "4,50 €"}, l_Preview.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
        ' A quantity of "1,5" comes back with three decimals, as 1,500.
        Assert.Equal({"0815", "1,500", "GHS", "Pressfitting", "1,00 €", "1,50 €"}, l_Preview.Items(1).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
        ' The imported positions are unsaved, and the window title then ends with "*".
        Assert.EndsWith("*", l_List.Text)
    End Sub

    ''' <summary>
    ''' Renders every page of the print preview; gives the number of positions drawn on each page,
    ''' or Nothing when the pages do not end. Positions are the text lines between the second and
    ''' third full-width line (heading, column heads, rows, total).
    ''' </summary>
    Private Shared Function PrintedRowsPerPage(p_List As m_Auftragsliste, p_PageHeight As Integer) As List(Of Integer)
        Const c_Width As Integer = 1200
        Dim l_Rows As New List(Of Integer)
        ' pd_PrintPage keeps its place in CurrRow between pages, so it is reset to start each run
        ' at the first position.
        GetType(m_Auftragsliste).GetField("CurrRow", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(p_List, 0)
        Do
            Using l_Page As New Bitmap(c_Width, p_PageHeight), l_Graphics As Graphics = Graphics.FromImage(l_Page)
                l_Graphics.Clear(Color.White)
                ' The page and margin rectangles both cover the whole bitmap, so the form draws
                ' across the full 1200-pixel width.
                Dim l_Args As New PrintPageEventArgs(l_Graphics, New Rectangle(0, 0, c_Width, p_PageHeight), New Rectangle(0, 0, c_Width, p_PageHeight), Nothing)
                Invoke(p_List, "pd_PrintPage", Nothing, l_Args)
                Dim l_Data As BitmapData = l_Page.LockBits(New Rectangle(0, 0, c_Width, p_PageHeight), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
                Dim l_Pixels(l_Data.Stride * p_PageHeight - 1) As Byte
                Runtime.InteropServices.Marshal.Copy(l_Data.Scan0, l_Pixels, 0, l_Pixels.Length)
                l_Page.UnlockBits(l_Data)
                ' In memory Format32bppArgb stores blue, green, red, alpha, so offset 1 is the
                ' green byte; below 128 counts as dark.
                Dim l_Dark As Func(Of Integer, Integer, Boolean) = Function(x, y) l_Pixels(y * l_Data.Stride + x * 4 + 1) < 128
                Dim l_Lines As Integer = 0, l_Bands As Integer = 0
                Dim l_InText As Boolean = False
                For y As Integer = 0 To p_PageHeight - 1
                    ' A dark pixel in the last column can only belong to a full-width line. Each
                    ' run of such rows counts as one line, and the run ends any text band.
                    If l_Dark(c_Width - 1, y) Then
                        If y = 0 OrElse Not l_Dark(c_Width - 1, y - 1) Then l_Lines += 1
                        l_InText = False
                        Continue For
                    End If
                    ' Text is any dark pixel left of the last column; a band starts where such a
                    ' row follows a blank row.
                    Dim l_Text As Boolean = Enumerable.Range(0, c_Width - 1).Any(Function(x) l_Dark(x, y))
                    ' Bands count only between the second and third full-width line, which is
                    ' where the positions lie.
                    If l_Lines = 2 AndAlso l_Text AndAlso Not l_InText Then l_Bands += 1
                    l_InText = l_Text
                Next
                l_Rows.Add(l_Bands)
                ' HasMorePages False means the last page has been drawn; more than 20 pages is
                ' taken as output that never ends, and the result is Nothing.
                If Not l_Args.HasMorePages Then Return l_Rows
            End Using
        Loop While l_Rows.Count < 20
        Return Nothing
    End Function

    <Fact>
    Public Sub PrintPreviewPrintsEachCheckedPositionOnceOverAllPages()
        Order("Baustelle")
        Dim l_List As m_Auftragsliste = OpenList()
        Dim l_Preview As ListView = Field(Of ListView)(l_List, "m_Preview")
        ' Fixed column widths make the drawn rows independent of the list's own layout, and are
        ' set again after rows are added.
        Dim l_Widths As Action = Sub()
                                     For Each l_Column As ColumnHeader In l_Preview.Columns
                                         l_Column.Width = 100
                                     Next
                                 End Sub
        l_Preview.Items.Add(Row("--> 1000", "1", "GHN", "TEXT", "1", "1")).Checked = True
        l_Widths()
        ' The smallest page that holds the heading, one position and the total
        Dim l_Height As Integer = 90
        Dim l_OnePage As List(Of Integer)
        Do
            l_Height += 10
            l_OnePage = PrintedRowsPerPage(l_List, l_Height)
        Loop Until l_OnePage IsNot Nothing AndAlso l_OnePage.Count = 1

        ' Eleven more checked positions, one unchecked among them
        For l_Index As Integer = 1 To 12
            ' Rows 1001 to 1012 are added with 1006 unchecked: 11 checked plus 1000 gives 12
            ' positions to print.
            l_Preview.Items.Add(Row((1000 + l_Index).ToString, "1", "GHN", "TEXT", "1", "1")).Checked = (l_Index <> 6)
        Next
        l_Widths()
        ' 21 page heights in steps of 3 move the page breaks to different rows; at each height the
        ' pages must end and print each checked position exactly once.
        For l_PageHeight As Integer = l_Height To l_Height + 60 Step 3
            Dim l_Rows As List(Of Integer) = PrintedRowsPerPage(l_List, l_PageHeight)
            Assert.True(l_Rows IsNot Nothing, "Seiten enden nicht bei Höhe " & l_PageHeight)
            Assert.True(12 = l_Rows.Sum, "Seitenhöhe " & l_PageHeight & ": Positionen je Seite " & String.Join(", ", l_Rows))
        Next
        ' Printing leaves the first row and its "-->" marker as they were.
        Assert.Equal("--> 1000", l_Preview.Items(0).Text)
    End Sub

    ''' <summary>
    ''' The handlers of an event of the control, through the component's event list.
    ''' </summary>
    Private Shared Function Handlers(p_Control As Control, p_Event As String) As Integer
        ' Finds Control's static event key whose name, without "Event", equals the event's name,
        ' e.g. EventClick for "Click".
        Dim l_Key As FieldInfo = GetType(Control).GetFields(BindingFlags.NonPublic Or BindingFlags.Static).First(Function(f) f.Name.Replace("Event", "") = p_Event)
        Dim l_Events As EventHandlerList = CType(GetType(Component).GetProperty("Events", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(p_Control), EventHandlerList)
        Dim l_Handler As [Delegate] = l_Events(l_Key.GetValue(Nothing))
        ' The number of delegates stored for that key, or 0 when none is attached.
        Return If(l_Handler Is Nothing, 0, l_Handler.GetInvocationList.Length)
    End Function

    <Fact>
    Public Sub ComingBackFromTheSettingsKeepsOneHandlerPerClick()
        Order("Baustelle")
        Dim l_List As New m_Auftragsliste
        Dim l_Orders As ListView = Field(Of ListView)(l_List, "m_Auftraege")
        ' What OptionsToolStripMenuItemClick runs after the settings dialog
        l_List.InitClass()
        ' After the constructor and one more InitClass, Click and DoubleClick each have exactly
        ' one handler, so a click is not handled twice.
        Assert.Equal({1, 1}, {Handlers(l_Orders, "Click"), Handlers(l_Orders, "DoubleClick")})
    End Sub

    <Fact>
    Public Sub LabelMenuOffersTheReportsOfTheStoreWithTheSavedOneChosen()
        Order("Baustelle")
        Dim l_List As m_Auftragsliste = OpenList()
        Field(Of ListView)(l_List, "m_Preview").Items.Add(Row("4711", "1", "GHN", "Kupferrohr", "2,25 €", "2,25 €")).Checked = True
        ' The saved label format, which the menu must show as chosen.
        SetRegKeyValue("System\Print", "EtikettenFormat", "Inventur")
        l_List.PrintLabels(Nothing, Nothing)
        Dim l_Reports As ToolStripComboBox = Field(Of ToolStripComboBox)(l_List, "LeiLaEtikettenToolStripComboBox")
        ' The reports offered are those of the store, here Inventur and Lagerliste.
        Assert.Equal({"Inventur", "Lagerliste"}, l_Reports.Items.Cast(Of String))
        Assert.Equal("Inventur", l_Reports.SelectedItem)
        Assert.True(Field(Of ToolStripMenuItem)(l_List, "LeiLaPrintLabelsToolStripMenuItem").Enabled)
    End Sub

    <Fact>
    Public Sub ScannerFileBecomesAnOrderAndIsArchived()
        Dim l_Scanner As String = Path.Combine(m_UGSHome, "DATEN.DAT")
        ' Lines are article;quantity;HKZ. The second line has no HKZ, the empty line is skipped,
        ' and "1234" alone gets quantity 1.
        File.WriteAllLines(l_Scanner, {"4711;3;GHN", "0815;2,5", "", "1234"})
        SetRegKeyValue("Allgemein", "ScanndyTXT", l_Scanner)
        SetRegKeyValue("Allgemein", "NotifyMe", "Nein")
        ' Separator ";" with article, quantity and HKZ in columns 1, 2 and 3.
        For Each l_Setting As String() In {({"Trennzeichen", ";"}), ({"SpalteArtikel", "1"}), ({"SpalteMenge", "2"}), ({"SpalteHKZ", "3"})}
            SetRegKeyValue("Allgemein\Konverter", l_Setting(0), l_Setting(1))
        Next
        Using l_Main As New MainForm
            ' One check converts the scanner file into an order in the UGS folder and moves the
            ' file away.
            l_Main.CheckForNewOrders(Nothing, Nothing)
        End Using

        Assert.False(File.Exists(l_Scanner))
        Dim l_Order As New UGSFile(Directory.GetFiles(m_UGSHome, "*.ugs").Single)
        Dim l_Positions As List(Of String) = l_Order.Read().Skip(1).ToList
        Assert.Equal({"4711", "0815", "1234"}, l_Positions.Select(Function(l) l_Order.GetArtikelNr(l)))
        Assert.Equal({3.0, 2.5, 1.0}, l_Positions.Select(Function(l) l_Order.GetMenge(l)))
        Assert.Equal({"GHN", "", ""}, l_Positions.Select(Function(l) l_Order.GetHKZ(l)))
        Dim l_Archived As String = Directory.GetFiles(Path.Combine(m_UGSHome, "NetOArchive")).Single
        ' The archived copy is named after the new order, with the extension .DAT, and is the most
        ' recent file that RestoreDatenDat offers.
        Assert.Equal(Path.GetFileNameWithoutExtension(l_Order.GetFilename) & ".DAT", Path.GetFileName(l_Archived))
        Assert.Equal(Path.GetFileName(l_Archived), New RestoreDatenDat().GetMostRecentFile)
    End Sub

    <Fact>
    Public Sub ArticleDeepLinkWithoutAnyShopReturnsToTheOrderList()
        Order("Baustelle", {"GHN", "4711", 3})
        ' With no shop configured, the deep link must come back to the list and leave the one
        ' checked position as it was.
        DeleteRegKey("Shops")
        Dim l_List As m_Auftragsliste = OpenList()
        Dim l_Preview As ListView = Field(Of ListView)(l_List, "m_Preview")
        l_Preview.Items.Add(Row("4711", "3,000", "GHN", "Kupferrohr", "2,25 €", "6,75 €")).Checked = True
        Field(Of ToolStripButton)(l_List, "ArticleDeepLink").PerformClick()
        Assert.Equal(1, l_Preview.CheckedItems.Count)
    End Sub

    <Fact>
    Public Sub F8AndF7GoToTheNextAndPreviousCheckedPosition()
        Order("Baustelle", {"GHN", "4711", 3})
        Dim l_Preview As ListView = Field(Of ListView)(OpenList(), "m_Preview")
        ' Sends a WM_KEYDOWN (&H100) for the key through PreProcessMessage, as the window would
        ' when the key arrives.
        Dim l_Press As Action(Of Keys) = Sub(k) l_Preview.PreProcessMessage(Message.Create(l_Preview.Handle, &H100, New IntPtr(k), IntPtr.Zero))
        ' No position yet: nowhere to go
        l_Preview.Items.Clear()
        ' On an empty list both keys must do nothing and raise no error.
        l_Press(Keys.F8)
        l_Press(Keys.F7)
        For Each l_Nr As String In {"4711", "0815", "1234"}
            l_Preview.Items.Add(Row(l_Nr, "1,000", "GHN", "", "", "")).Checked = True
        Next
        l_Press(Keys.F8)
        l_Press(Keys.F8)
        ' Two F8 presses from the first row move over 0815 to 1234; F7 then goes back to 0815.
        Assert.Equal("1234", l_Preview.SelectedItems(0).Text)
        l_Press(Keys.F7)
        Assert.Equal("0815", l_Preview.SelectedItems(0).Text)
    End Sub
End Class
