Imports System.Drawing.Printing
Imports System.IO
Imports System.Windows.Forms
Imports GalvoTra.Common
Imports Xunit

''' <summary>
''' The tool management on a new LoLa database, as the options leave it: tools entered through the
''' details dialog, the scanner file, the consumption and reorder views, CSV and the prints.
''' </summary>
Public Class WerkzeugTests
    Implements IDisposable

    ''' <summary>
    ''' A separate folder under the temp path for each test instance, since xUnit builds one
    ''' instance per test, so every test starts with its own database path and scanner file.
    ''' </summary>
    Private ReadOnly m_UGSHome As String = Path.Combine(Path.GetTempPath(), "WerkzeugTests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_ScannerFile As String = Path.Combine(m_UGSHome, "werkzeug.dat")
    Private ReadOnly m_Tools As GalvoTra.WerkzeugVerwaltung
    ''' <summary>Pages of each print preview that WithDialog drew.</summary>
    Friend Shared PreviewPages As New List(Of Integer)

    ''' <summary>
    ''' All registry settings are written before the tool form is created, so the form starts on the
    ''' temp folder and on the options below.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(m_UGSHome)
        SetRegKeyValue("Allgemein", "UGSHome", m_UGSHome)
        SetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", "Nein")
        SetRegKeyValue("Allgemein", "ToolsDataLocation", m_ScannerFile)
        SetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UsageMode", "LoLa")
        SetProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB", Path.Combine(m_UGSHome, "LeiLa", "BC-Leser.mde"))
        DeleteProductRegKeyValue("MITETOR-LeiLa", "LoLa", "PathToLoLa")
        ' The options of the tool management: new tools start with minimum 5 and stock 2
        SetRegKeyValue("System\Werkzeugverwaltung", "StandardLager", "LAGER")
        SetRegKeyValue("System\Werkzeugverwaltung", "Mindestbestand", "5")
        SetRegKeyValue("System\Werkzeugverwaltung", "Bestand", "2")
        m_Tools = New GalvoTra.WerkzeugVerwaltung
        ' Show followed by DoEvents lets the form finish loading and fill its grid before the
        ' tests call its handlers directly.
        m_Tools.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' File.Delete does nothing when the scanner file is already gone, as it is after a
        ' committed booking.
        File.Delete(m_ScannerFile)
        m_Tools.Dispose()
        DeleteProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UsageMode")
        DeleteProductRegKeyValue("MITETOR-LeiLa", "LoLa", "PathToLoLa")
        DeleteProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB")
    End Sub

    ''' <summary>
    ''' Runs p_Action; the first new form of type T that opens is handed to p_Handle, message boxes
    ''' are answered "Yes", print previews are drawn and closed, other dialogs closed.
    ''' </summary>
    Friend Shared Sub WithDialog(Of T As Form)(p_Action As Action, Optional p_Handle As Action(Of T) = Nothing)
        ' Set once the first form of type T has been handed over, so a later dialog of the same
        ' type falls through to the other branches.
        Dim l_Handled As Boolean = False
        ' Snapshot of the forms already open, the tool form among them; the timer never touches
        ' these.
        Dim l_Open As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList
        ' A Windows Forms timer ticks only while a message loop runs, so the checks happen inside
        ' the modal loops that p_Action opens; End Using disposes it once p_Action returns.
        Using l_Timer As New Timer With {.Interval = 100}
            AddHandler l_Timer.Tick,
                Sub()
                    ' The open forms are copied with ToList because closing one inside the loop
                    ' changes Application.OpenForms.
                    For Each l_Form As Form In Application.OpenForms.Cast(Of Form).ToList
                        If Not l_Form.Visible OrElse l_Open.Contains(l_Form) Then Continue For
                        ' Message boxes are recognised by the name of their form type rather than
                        ' by a type test.
                        If l_Form.GetType().Name = "MessageBoxForm" Then
                            Dim l_Yes As Button = l_Form.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = "Yes")
                            ' A box without a Yes button, such as a plain notice, is closed
                            ' instead.
                            If l_Yes Is Nothing Then l_Form.Close() Else l_Yes.PerformClick()
                        ElseIf TypeOf l_Form Is PrintPreviewDialog Then
                            Dim l_Preview As PrintPreviewControl = CType(l_Form, PrintPreviewDialog).PrintPreviewControl
                            ' Refresh has the control build its pages; the length of its private
                            ' page_infos array is then taken as the page count the tests assert.
                            l_Preview.Refresh()
                            PreviewPages.Add(Field(Of PreviewPageInfo())(l_Preview, "page_infos").Length)
                            l_Form.Close()
                        ElseIf TypeOf l_Form Is T AndAlso Not l_Handled AndAlso p_Handle IsNot Nothing Then
                            ' Outside the tick, so that message boxes it raises are answered too
                            l_Handled = True
                            Dim l_Dialog As T = CType(l_Form, T)
                            l_Form.BeginInvoke(Sub() p_Handle(l_Dialog))
                        ElseIf l_Form.Modal Then
                            ' Setting DialogResult on a modal form closes it, so any other dialog
                            ' ends with Cancel; in WithDialog(Of Form) calls without a handler
                            ' every new modal form lands here.
                            l_Form.DialogResult = DialogResult.Cancel
                        End If
                    Next
                End Sub
            l_Timer.Start()
            ' p_Action runs on the calling thread, and any modal dialog it shows blocks here until
            ' the timer confirms or closes it.
            p_Action()
        End Using
    End Sub

    ''' <summary>"Werkzeug anlegen", the details dialog filled in; amounts left as offered when Nothing.</summary>
    Private Sub AddTool(p_Nr As String, p_Description As String, p_Location As String, Optional p_Type As String = "Standard",
                        Optional p_Min As String = Nothing, Optional p_Stock As String = Nothing)
        ' The details dialog that AddTool opens is filled in and confirmed from inside its own
        ' modal loop.
        WithDialog(Of GalvoTra.WerkzeugDetails)(Sub() m_Tools.AddTool(Nothing, Nothing),
            Sub(d)
                d.WerkzeugNr = p_Nr
                d.Beschreibung = p_Description
                d.Standort = p_Location
                d.Typ = p_Type
                If p_Min IsNot Nothing Then d.MinBestand = p_Min
                If p_Stock IsNot Nothing Then d.Bestand = p_Stock
                ' OKClick confirms the entries as the OK button would; messages it raises are
                ' answered Yes by WithDialog.
                d.OKClick(Nothing, Nothing)
            End Sub)
    End Sub

    Private Function Tool(p_Nr As String) As String()
        ' The tool number goes into the query text as given; the five columns come back in the
        ' order the asserts compare: description, location, type, minimum, stock.
        Dim l_Rows As DataTable = m_Tools.MetaExecuteSqlQuery(String.Format("SELECT Description, Location, ToolType, MinAmount, CurAmount FROM Werkzeuge WHERE MatchCode='{0}';", p_Nr))
        ' An empty array lets tests check with Assert.Empty that a tool is gone.
        If l_Rows.Rows.Count = 0 Then Return {}
        ' Every value is turned into text, so amounts compare as strings such as "5".
        Return l_Rows.Rows(0).ItemArray.Select(Function(v) v.ToString).ToArray
    End Function

    Private ReadOnly Property Grid As DataGridView
        Get
            ' The grid is a private field of the form, read by its name.
            Return Field(Of DataGridView)(m_Tools, "m_Werkzeuge")
        End Get
    End Property

    Private Function Shown(p_Column As Integer) As String()
        ' Reads the given column of every row; a cell whose Value is Nothing would throw here.
        Return Grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(p_Column).Value.ToString).ToArray
    End Function

    <Fact>
    Public Sub ToolsAreAddedFoundEditedAndDeleted()
        AddTool("BM01", "Bohrmaschine", "Lager")
        AddTool("LEIT", "Leiter 3m", "Fahrzeug 1", p_Min:="1", p_Stock:="1")
        ' The dialog offers the options' minimum and stock in their own fields
        Assert.Equal({"Bohrmaschine", "LAGER", "Standard", "5", "2"}, Tool("BM01"))

        ' The search ignores case and matches the number ("leit"), the description ("Bohr") and
        ' the location ("fahrzeug"), each leaving one row.
        m_Tools.SearchTool("leit")
        Assert.Equal({"LEIT"}, Shown(0))
        m_Tools.SearchTool("Bohr")
        Assert.Equal({"BM01"}, Shown(0))
        m_Tools.SearchTool("fahrzeug")
        Assert.Equal({"LEIT"}, Shown(0))
        m_Tools.SearchTool("Hammer")
        Assert.Empty(Shown(0))
        ' A search with no hit turns the filter box OrangeRed.
        Assert.Equal(Drawing.Color.OrangeRed, Field(Of TextBox)(m_Tools, "m_SearchFilter").BackColor)

        ' Filtering to BM01 makes it row 0, which the current cell then selects for ModifyTool.
        Field(Of TextBox)(m_Tools, "m_SearchFilter").Text = "BM01"
        Grid.CurrentCell = Grid.Rows(0).Cells(1)
        Dim l_Offered As String() = Nothing
        WithDialog(Of GalvoTra.WerkzeugDetails)(Sub() m_Tools.ModifyTool(Nothing, Nothing),
            Sub(d)
                l_Offered = {d.MinBestand, d.Bestand}
                d.Beschreibung = "Bohrhammer"
                d.Bestand = "3"
                d.OKClick(Nothing, Nothing)
            End Sub)
        ' Editing offers the stored amounts 5 and 2; only the changed description and stock reach
        ' the database and the grid.
        Assert.Equal({"5", "2"}, l_Offered)
        Assert.Equal({"Bohrhammer", "LAGER", "Standard", "5", "3"}, Tool("BM01"))
        Assert.Equal({"Bohrhammer"}, Shown(1))

        ' The row-deleting handler asks first; WithDialog answers Yes, so BM01 goes while LEIT
        ' stays.
        WithDialog(Of Form)(Sub() m_Tools.WerkzeugeUserDeletingRow(Grid, New DataGridViewRowCancelEventArgs(Grid.Rows(0))))
        Assert.Empty(Tool("BM01"))
        Assert.NotEmpty(Tool("LEIT"))
    End Sub

    ''' <summary>Bearbeiten → Werkzeug on the second listed tool, whose cell the user's click left in edit mode.</summary>
    Private Sub EditSecondRow(p_Search As String, p_Change As Action(Of GalvoTra.WerkzeugDetails))
        Field(Of TextBox)(m_Tools, "m_SearchFilter").Text = p_Search
        Grid.CurrentCell = Grid.Rows(1).Cells(0)
        ' BeginEdit leaves the current cell editing while ModifyTool runs; DoEvents lets the grid
        ' enter that state first.
        Grid.BeginEdit(True)
        Application.DoEvents()
        WithDialog(Of GalvoTra.WerkzeugDetails)(Sub() m_Tools.ModifyTool(Nothing, Nothing),
            Sub(d)
                p_Change(d)
                d.OKClick(Nothing, Nothing)
            End Sub)
        ' Lets the grid process its refresh before the caller reads it.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub ATwiceEditedToolInTheShownListShowsEachChange()
        AddTool("BM01", "Bohrmaschine", "Lager")
        AddTool("BM02", "Bohrhammer", "Lager")
        AddTool("LEIT", "Leiter", "Lager")
        ' One pass on the filtered list ("BM": BM01 and BM02) and one on the full list of three;
        ' in both, row 1 is BM02.
        For Each l_Search As String In {"BM", ""}
            ' The stock set is the search's length, "2" for "BM" and "0" for the full list, and
            ' cell 6 must show it right after the edit.
            EditSecondRow(l_Search, Sub(d) d.Bestand = l_Search.Length.ToString)
            Assert.Equal(l_Search.Length.ToString, Grid.Rows(1).Cells(6).Value.ToString)
            EditSecondRow(l_Search, Sub(d) d.Standort = "Halle " & l_Search.Length)
            ' A location entered as "Halle 2" is shown as "HALLE-2", and BM02 must still be row 1
            ' after the second edit.
            Assert.Equal({"BM02", "HALLE-" & l_Search.Length}, {Grid.Rows(1).Cells(0).Value.ToString, Grid.Rows(1).Cells(2).Value.ToString})
            ' The row count shows that the search filter survives both edits: 2 rows for "BM", 3
            ' for the empty search.
            Assert.Equal(If(l_Search = "", 3, 2), Grid.Rows.Count)
        Next
    End Sub

    <Fact>
    Public Sub ScannerFileMovesToolsAndTakesConsumables()
        AddTool("BM01", "Bohrmaschine", "Lager", p_Min:="1", p_Stock:="1")
        AddTool("SCHR", "Schrauben", "Lager", "Verbrauch", "10", "3")
        ' The fourth field of each line is the tool number and the fifth its destination; SCHR is
        ' booked twice.
        File.WriteAllLines(m_ScannerFile, {"M|1|A|BM01|Baustelle 1|15.12.2026 08:00:00",
                                           "M|1|A|SCHR|Baustelle 1|15.12.2026 08:01:00",
                                           "M|1|A|SCHR|Baustelle 2|15.12.2026 08:02:00"})
        Dim l_Bookings As DataGridView = Field(Of DataGridView)(m_Tools, "m_Buchungen")
        ' OnTimer is called directly to read the scanner file into the bookings grid, one row per
        ' line.
        m_Tools.OnTimer(Nothing, Nothing)
        Assert.Equal(3, l_Bookings.Rows.Count)
        ' A booking taken out of the grid stays out when the file is only read again
        l_Bookings.Rows.RemoveAt(2)
        File.SetLastAccessTime(m_ScannerFile, DateTime.Now.AddMinutes(1))
        m_Tools.OnTimer(Nothing, Nothing)
        Assert.Equal(2, l_Bookings.Rows.Count)
        ' Read again after the scanner wrote the file: the same three bookings
        File.SetLastWriteTime(m_ScannerFile, DateTime.Now.AddMinutes(1))
        m_Tools.OnTimer(Nothing, Nothing)
        Assert.Equal(3, l_Bookings.Rows.Count)

        ' Committing asks for confirmation, which WithDialog answers Yes.
        WithDialog(Of Form)(Sub() m_Tools.CommitBookingClick(Field(Of Button)(m_Tools, "m_CommitBooking"), Nothing))
        ' BM01, a Standard tool, moves to Baustelle 1 with its amounts unchanged; SCHR, a
        ' Verbrauch tool, stays at LAGER and loses one per booking, 3 to 1.
        Assert.Equal({"Bohrmaschine", "Baustelle 1", "Standard", "1", "1"}, Tool("BM01"))
        Assert.Equal({"Schrauben", "LAGER", "Verbrauch", "10", "1"}, Tool("SCHR"))
        ' Each of the three bookings leaves one log row.
        Assert.Equal(3, m_Tools.MetaExecuteSqlQuery("SELECT * FROM WerkzeugLog;").Rows.Count)
        ' The tool's move is logged from where it was
        Assert.Equal({"LAGER", "Baustelle 1"}, m_Tools.MetaExecuteSqlQuery("SELECT Source, Destination FROM WerkzeugLog WHERE MatchCode='BM01';").Rows(0).ItemArray.Select(Function(v) v.ToString))
        ' After the commit the bookings grid is empty and the scanner file deleted, so a later
        ' tick finds nothing to book again.
        Assert.Equal(0, l_Bookings.Rows.Count)
        Assert.False(File.Exists(m_ScannerFile))
    End Sub

    <Fact>
    Public Sub ConsumptionAndReorderViewsShowTheirDataAndTheReorderBecomesAnOrderFile()
        ' BM01 has 1 of minimum 2, SCHR 3 of minimum 10 with one consumed below, and LEIT exactly
        ' its minimum 1.
        AddTool("BM01", "Bohrmaschine", "Lager", p_Min:="2", p_Stock:="1")
        AddTool("SCHR", "Schrauben", "Lager", "Verbrauch", "10", "3")
        AddTool("LEIT", "Leiter", "Lager", p_Min:="1", p_Stock:="1")
        File.WriteAllLines(m_ScannerFile, {"M|1|A|SCHR|Baustelle 1|15.12.2026 08:01:00"})
        m_Tools.OnTimer(Nothing, Nothing)
        WithDialog(Of Form)(Sub() m_Tools.CommitBookingClick(Field(Of Button)(m_Tools, "m_CommitBooking"), Nothing))
        ' The filter is cleared so the views that follow list every tool.
        Field(Of TextBox)(m_Tools, "m_SearchFilter").Text = ""

        ' The tools view chosen again while shown keeps its actions
        Field(Of ToolStripMenuItem)(m_Tools, "ViewToolsToolStripMenuItem").PerformClick()
        Assert.True(Field(Of Button)(m_Tools, "m_CommitBooking").Enabled)

        ' The consumption view lists the one booking: SCHR, its destination and amount 1.
        m_Tools.ManageViewControls("Verbrauchsmaterial", False)
        Assert.Equal({"SCHR"}, Shown(0))
        Assert.Equal({"Baustelle 1"}, Shown(2))
        Assert.Equal({"1"}, Shown(3))
        ' Cleared so only the two prints of this test are counted in the assert below.
        PreviewPages.Clear()
        WithDialog(Of Form)(Sub() m_Tools.VerbrauchToolStripMenuItemClick(Nothing, Nothing))

        m_Tools.ManageViewControls("Bedarf", False)
        ' Only tools below their minimum are listed: BM01 (1 of 2) and SCHR (2 of 10), while LEIT
        ' at 1 of 1 is not; the rows are sorted because their order is not asserted.
        Assert.Equal({"BM01", "SCHR"}, Shown(0).OrderBy(Function(s) s).ToArray)
        ' The search applies to the reorder view too, and an empty search restores it.
        m_Tools.SearchTool("nichts")
        Assert.Empty(Shown(0))
        m_Tools.SearchTool("")

        WithDialog(Of Form)(Sub() m_Tools.BedarfToolStripMenuItemClick(Nothing, Nothing))
        ' The consumption print and the reorder print each drew a one-page preview.
        Assert.Equal({1, 1}, PreviewPages)
        ' The reorder print also writes exactly one order file into the home folder; Single throws
        ' on none or more.
        Dim l_Order As String = Directory.GetFiles(m_UGSHome, "WERKZEUG_BESTELLUNG_*").Single
        Dim l_Lines As String() = File.ReadAllLines(l_Order)
        Assert.StartsWith("VBestellung", l_Lines(0))
        ' Each line after the header drops its first character and collapses runs of spaces; the
        ' amounts are minimum minus stock, 2 − 1 = 1 for BM01 and 10 − 2 = 8 for SCHR, with three
        ' decimals.
        Assert.Equal({"BM01 1.000", "SCHR 8.000"},
                     l_Lines.Skip(1).Select(Function(l) String.Join(" ", l.Substring(1).Split({" "c}, StringSplitOptions.RemoveEmptyEntries))).OrderBy(Function(s) s).ToArray)
    End Sub

    <Fact>
    Public Sub ToolsAreExportedAndImportedAsCsv()
        AddTool("BM01", "Bohrmaschine", "Lager", p_Min:="2", p_Stock:="1")
        m_Tools.SearchTool("")
        Dim l_File As String = Path.Combine(m_UGSHome, "WZV-Export.CSV")
        ' The export opens a file dialog, which ChooseFile fills with the temp path and confirms.
        WithDialog(Of Form)(Sub() m_Tools.ExportierenToolStripMenuItemClick(Nothing, Nothing), Sub(f) ChooseFile(f, l_File))
        Dim l_Lines As String() = File.ReadAllLines(l_File)
        ' A header line and one line for BM01.
        Assert.Equal(2, l_Lines.Length)
        ' Fields are separated by ";" in the order number, description, location, type, minimum,
        ' stock.
        Assert.StartsWith("BM01;Bohrmaschine;LAGER;Standard;2;1;", l_Lines(1))

        ' A new line with number and location in small letters, and one with no number as amount
        File.AppendAllLines(l_File, {"neu1;Winkelschleifer;halle 2;standard;1;1;15.12.2026 08:00",
                                     "neu2;Kaputt;halle 2;Standard;viele;1;15.12.2026 08:00"})
        ' The import reads the whole file, the exported BM01 line included.
        WithDialog(Of Form)(Sub() m_Tools.ImportierenToolStripMenuItemClick(Nothing, Nothing), Sub(f) ChooseFile(f, l_File))
        ' Number and location come in upper case, NEU1 and HALLE 2, while the type keeps its small
        ' letters.
        Assert.Equal({"Winkelschleifer", "HALLE 2", "standard", "1", "1"}, Tool("NEU1"))
        ' A line whose amount is not a number is not imported.
        Assert.Empty(Tool("NEU2"))
        ' Reading BM01's own line back leaves the tool unchanged.
        Assert.Equal({"Bohrmaschine", "LAGER", "Standard", "2", "1"}, Tool("BM01"))
        ' The imported tool, its type in small letters, is moved by the scanner file
        File.WriteAllLines(m_ScannerFile, {"M|1|A|NEU1|Baustelle 1|15.12.2026 09:00:00"})
        m_Tools.OnTimer(Nothing, Nothing)
        WithDialog(Of Form)(Sub() m_Tools.CommitBookingClick(Field(Of Button)(m_Tools, "m_CommitBooking"), Nothing))
        ' Index 1 of the result is the location.
        Assert.Equal("Baustelle 1", Tool("NEU1")(1))
    End Sub

    ''' <summary>Types the file name into an open or save dialog and confirms it.</summary>
    Private Shared Sub ChooseFile(p_Dialog As Form, p_File As String)
        Dim l_Controls As New List(Of Control)
        ' Collects every control of the dialog, nested ones included, by calling itself on each
        ' child; l_Walk is assigned before its first call, so the recursion finds it set.
        Dim l_Walk As Action(Of Control) = Sub(c)
                                               For Each l_Child As Control In c.Controls
                                                   l_Controls.Add(l_Child)
                                                   l_Walk(l_Child)
                                               Next
                                           End Sub
        l_Walk(p_Dialog)
        ' The first combo box whose text ends in ".CSV" is taken as the file name field; First
        ' throws when there is none.
        l_Controls.OfType(Of ComboBox).First(Function(c) c.Text.EndsWith(".CSV")).Text = p_File
        ' Whichever of Save or Open the dialog offers confirms it.
        l_Controls.OfType(Of Button).First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
    End Sub

    <Fact>
    Public Sub ListsAndLabelsArePrinted()
        AddTool("BM01", "Bohrmaschine", "Lager", p_Min:="2", p_Stock:="1")
        AddTool("LEIT", "Leiter", "Fahrzeug", p_Min:="1", p_Stock:="1")
        AddTool("NEU7", "Winkelschleifer", "Lager", p_Min:="1", p_Stock:="1")
        m_Tools.SearchTool("")
        PreviewPages.Clear()
        ' Each print handler runs with its preview drawn and closed by WithDialog, which adds one
        ' page count per preview.
        For Each l_Print As EventHandler In New EventHandler() {AddressOf m_Tools.InventarlisteToolStripMenuItemClick,
                                                                AddressOf m_Tools.WerkzeugeToolStripMenuItemClick,
                                                                AddressOf m_Tools.StandorteToolStripMenuItemClick,
                                                                AddressOf m_Tools.EtikettenZweckformNr3659ToolStripMenuItemClick}
            WithDialog(Of Form)(Sub() l_Print(Nothing, Nothing))
        Next
        ' Three tools fit on one page in every list and on the label sheet.
        Assert.Equal({1, 1, 1, 1}, PreviewPages)
        ' Avery 3659: two labels a row, the third on a row of its own
        Dim l_Labels As GalvoTra.PageLayout = CType(GetType(GalvoTra.WerkzeugVerwaltung).GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                                                    First(Function(f) f.Name.Contains("BaseLabelLayout")).GetValue(m_Tools), GalvoTra.PageLayout)
        Assert.Equal({2, 1}, l_Labels.Rows.Cast(Of GalvoTra.PageLayout.Row).Select(Function(r) r.Cells.Count))

        ' "Etiketten": the printer dialog gets a label for each tool shown
        Dim l_Count As Integer
        ' The label printer dialog is handled by reading how many objects it was given, then
        ' closed without printing.
        WithDialog(Of GalvoTra.Printer)(Sub() m_Tools.EtikettenToolStripMenuItemClick(Nothing, Nothing),
            Sub(p)
                l_Count = Field(Of GalvoTra.PrintableObject)(p, "m_ObjectsToPrint").GetItems.Count
                p.Close()
            End Sub)
        ' One label for each of the three tools shown.
        Assert.Equal(3, l_Count)
    End Sub

    <Fact>
    Public Sub EntfOnAToolAsksAndDeletesItOnlyOnYes()
        AddTool("BM01", "Bohrmaschine", "Lager")
        m_Tools.SearchTool("")
        ' Selecting row 0 gives the Delete key a tool to act on.
        Grid.Rows(0).Selected = True
        ' A WM_KEYDOWN message (&H100) for the Delete key, passed to PreProcessMessage as if typed
        ' into the grid.
        Dim l_Entf As Action = Sub() Grid.PreProcessMessage(Message.Create(Grid.Handle, &H100, New IntPtr(Keys.Delete), IntPtr.Zero))
        ' Answering No to the single question keeps the tool in the database and in the grid.
        Assert.Contains("wirklich gelöscht werden?", Assert.Single(AnswerMessages(l_Entf, "No")))
        Assert.NotEmpty(Tool("BM01"))
        Assert.Equal(1, Grid.Rows.Count)
        ' Answering Yes removes it from both.
        AnswerMessages(l_Entf, "Yes")
        Assert.Empty(Tool("BM01"))
        Assert.Equal(0, Grid.Rows.Count)
    End Sub
End Class
