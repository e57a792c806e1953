Imports System.IO
Imports System.Windows.Forms
Imports GalvoTra.Common
Imports Xunit

''' <summary>
''' Answers the dialogs the catalogue screens open, as a user would: file dialogs with a path,
''' MITETORInputBox with the next pair of values (Abbrechen when none is left), input boxes with
''' their proposal, message boxes with a button. Texts of message boxes and forms seen are kept.
''' </summary>
Friend Class DialogAnswers
    Implements IDisposable

    ''' <summary>
    ''' These are the texts of message boxes and UpdateInfo forms, in the order they were answered.
    ''' </summary>
    Public ReadOnly Seen As New List(Of String)
    ''' <summary>
    ''' This path is typed into the file name box of every file dialog, for saving as well as for
    ''' opening.
    ''' </summary>
    Public FilePath As String = ""
    ''' <summary>
    ''' Each entry is a pair for the two fields of one MITETORInputBox, and entries are used up in
    ''' order.
    ''' </summary>
    Public ReadOnly Inputs As New Queue(Of String())
    ''' <summary>
    ''' This is the caption of the button pressed on message boxes. OK is the fallback when a box
    ''' lacks it.
    ''' </summary>
    Public MessageAnswer As String = "OK"
    ''' <summary>
    ''' WithEvents lets Answer be bound by Handles. The timer only ticks while this thread pumps
    ''' messages, that is, inside modal loops or DoEvents.
    ''' </summary>
    Private WithEvents m_Timer As New Timer With {.Interval = 100}
    ''' <summary>
    ''' These are forms already handled, so a dialog still open on later ticks, for example while
    ''' its posted click is pending, is not answered twice.
    ''' </summary>
    Private ReadOnly m_Answered As New HashSet(Of Form)

    ''' <summary>
    ''' Answering starts as soon as the object exists and stops with Dispose, so the callers' Using
    ''' blocks mark its span.
    ''' </summary>
    Public Sub New()
        m_Timer.Start()
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs) Handles m_Timer.Tick
        ' The newest form first: a dialog's own message box comes before the dialog
        For Each l_Form As Form In Application.OpenForms.Cast(Of Form).Reverse().ToList()
            If m_Answered.Contains(l_Form) Then Continue For
            ' Only buttons placed directly on the form are found, as Controls is not searched
            ' recursively.
            Dim l_Buttons As List(Of Button) = l_Form.Controls.OfType(Of Button).ToList()
            Dim l_OK As Button = l_Buttons.Find(Function(b) b.Text = "OK")
            ' The form is marked before it is answered, since a click can start a nested modal
            ' loop in which the timer ticks again.
            m_Answered.Add(l_Form)
            Select Case l_Form.GetType().Name
                Case "MessageBoxForm"
                    Seen.Add(Field(Of String)(l_Form, "msgbox_text"))
                    ' For example, MessageAnswer "No" on an OK-only box falls back to OK; with
                    ' neither button, the box is closed.
                    Dim l_Button As Button = l_Buttons.Find(Function(b) b.Text = MessageAnswer)
                    If l_Button Is Nothing Then l_Button = l_OK
                    If l_Button Is Nothing Then l_Form.Close() Else l_Button.PerformClick()
                Case "DialogForm"
                    ' The file dialog's drop-down lists are skipped, and the first editable combo
                    ' box is taken as the file name field.
                    l_Form.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = FilePath
                    ' Clicked after this tick, as the click may open the dialog's own message box
                    Dim l_Save As Button = l_Buttons.Find(Function(b) b.Text = "Save" Or b.Text = "Open")
                    ' One search covers both save and open dialogs.
                    l_Form.BeginInvoke(Sub() l_Save.PerformClick())
                Case "MITETORInputBox"
                    ' With no pair left, the box is cancelled, which ends a caller's loop of
                    ' prompts.
                    If Inputs.Count = 0 Then
                        CType(l_Form, GalvoTra.MITETORInputBox).CancelClick(Nothing, Nothing)
                    Else
                        Dim l_Values As String() = Inputs.Dequeue()
                        ' For example, {"WT60", "Waschtisch"} fills the first and second fields,
                        ' and then OK confirms them.
                        Field(Of TextBox)(l_Form, "m_InputParameter1").Text = l_Values(0)
                        Field(Of TextBox)(l_Form, "m_InputParameter2").Text = l_Values(1)
                        CType(l_Form, GalvoTra.MITETORInputBox).OKClick(Nothing, Nothing)
                    End If
                Case "UpdateInfo"
                    ' UpdateInfo's description is kept like a message text, and the form is
                    ' closed.
                    Seen.Add(Field(Of Label)(l_Form, "Description").Text)
                    l_Form.Close()
                Case Else
                    ' Visual Basic's input box: its proposal is taken
                    If Not (l_Form.Modal AndAlso l_OK IsNot Nothing AndAlso l_Form.Controls.OfType(Of TextBox).Any()) Then
                        m_Answered.Remove(l_Form)
                        Continue For
                    End If
                    ' The text box keeps its proposed value, so OK accepts the proposal.
                    l_OK.PerformClick()
            End Select
            ' Only one form is handled per tick, and the others wait for following ticks.
            Exit For
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' After Dispose, no form is answered any more.
        m_Timer.Dispose()
    End Sub
End Class

''' <summary>
''' Catalogue screens: the price comparison, the reference table with its scanner upload, the
''' reporter and the licence and update check at start.
''' </summary>
Public Class CatalogueTests

    ''' <summary>The order list's positions: Nr, Menge, HKZ, Kurztext, EK, Summe, EAN.</summary>
    Private Shared Function Positions(ParamArray p_Rows As String()()) As ListView
        ' Assigning to the function's name sets its result. Every row becomes a checked item, with
        ' columns as in the summary.
        Positions = New ListView With {.CheckBoxes = True}
        For Each l_Row As String() In p_Rows
            Positions.Items.Add(New ListViewItem(l_Row)).Checked = True
        Next
    End Function

    <Fact>
    Public Sub PriceComparisonShowsEachSuppliersOfferAndSavesTheChosenEanLink()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()
        ' The second supplier, "Süd" with short code GHS, is expected to get number 2.
        l_Store.RunSQL("INSERT INTO Lieferanten (Name, Kürzel) VALUES ('Süd', 'GHS');")
        ' A "--> " row is an alternative to the article above it, here with the same EAN; 0815 has
        ' no alternative.
        Using l_Comparison As New GalvoTra.Preispiegel(Positions({"4711", "2,000", "GH", "Rohr", "2,25 €", "4,50 €", "4000000000017"},
                                                                 {"--> 9911", "2,000", "GHS", "Rohr S", "2,10 €", "4,20 €", "4000000000017"},
                                                                 {"0815", "1,000", "GH", "Muffe", "1,00 €", "1,00 €", "4000000000024"}))
            Dim l_Lines As ListView = Field(Of ListView)(l_Comparison, "m_Positionen")
            ' After the first two columns, each supplier gets a name column and an EK column, with
            ' Großhandel before Süd.
            Assert.Equal({"Großhandel", "EK", "Süd", "EK"}, l_Lines.Columns.Cast(Of ColumnHeader).Skip(2).Select(Function(c) c.Text))
            ' The three rows become two lines: 4711 with its alternative 9911, and 0815.
            Assert.Equal(2, l_Lines.Items.Count)
            Assert.Equal({"4000000000017", "Rohr", "4711", "2,25 €", "9911", "2,10 €"}, l_Lines.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(6).Select(Function(s) s.Text))
            ' 0815 has no Süd offer, so Süd's columns show "-".
            Assert.Equal({"-", "-"}, {l_Lines.Items(1).SubItems(4).Text, l_Lines.Items(1).SubItems(5).Text})

            ' Showing the form and pumping once creates its window, so the focused item can be
            ' set.
            l_Comparison.Show()
            Application.DoEvents()
            l_Lines.FocusedItem = l_Lines.Items(0)
            ' Confirming the stored numbers a second time links nothing twice
            Using l_Answers As New DialogAnswers With {.MessageAnswer = "No"}
                l_Comparison.PositionCloseAndSearch(Nothing, Nothing)
            End Using
            ' The second search is confirmed with Yes.
            Using l_Answers As New DialogAnswers With {.MessageAnswer = "Yes"}
                l_Comparison.PositionCloseAndSearch(Nothing, Nothing)
            End Using
            Assert.True(l_Comparison.SearchSelected())
        End Using
        ' 4711 and 9911 are each linked to the EAN once. The condition Nr<>EAN leaves out rows
        ' whose number is the EAN itself.
        Assert.Equal({"4711", "9911"}, l_Store.Query("SELECT Nr FROM EAN2ANR WHERE EAN='4000000000017' AND Nr<>EAN ORDER BY Nr;"))

        ' An alternative under an article of an unknown supplier; a second code of the same supplier
        l_Store.RunSQL("INSERT INTO Lieferanten (Name, Kürzel) VALUES ('Süd', 'GHT');")
        ' XX is not a known supplier, so the 4712 line and both of its alternatives are expected
        ' to be left out, leaving only the 0815 line.
        Using l_Other As New GalvoTra.Preispiegel(Positions({"4712", "1,000", "XX", "Rohr", "2,25 €", "2,25 €", "4000000000031"},
                                                            {"--> 5511", "1,000", "GH", "Rohr G", "2,10 €", "2,10 €", "4000000000031"},
                                                            {"--> 6611", "1,000", "GHS", "Rohr S", "2,05 €", "2,05 €", "4000000000031"},
                                                            {"0815", "1,000", "GH", "Muffe", "1,00 €", "1,00 €", "4000000000024"},
                                                            {"--> 7711", "1,000", "GHT", "Muffe T", "0,90 €", "0,90 €", "4000000000024"}))
            Dim l_Rows As ListView = Field(Of ListView)(l_Other, "m_Positionen")
            ' GHT also carries the name Süd, so 7711 is expected in the Süd number column (subitem
            ' 4), beside 0815 in subitem 2.
            Assert.Equal({"0815", "7711"}, {l_Rows.Items.Cast(Of ListViewItem).Single().SubItems(2).Text, l_Rows.Items(0).SubItems(4).Text})
        End Using
    End Sub

    <Fact>
    Public Sub ReferenceTableIsImportedEditedDeletedAndSentToTheScanner()
        NewStockStore()
        Dim l_Home As String = GetRegKeyValue("Allgemein", "UGSHome", "")
        Dim l_Scanner As String = Path.Combine(l_Home, "Scanner")
        Directory.CreateDirectory(l_Scanner)
        ' The device's storage folder is set to the Scanner folder, where the upload writes
        ' artikel.db.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\BelreRio\NetO-Geraet").SetValue("Speicher", l_Scanner)
        SetRegKeyValue("System\NetO", "UseNetO", "Ja")
        ' The port as the settings offer it on Linux
        SetRegKeyValue("System\NetO", "Comport", "/dev/ttyS0")
        ' As the settings' list offers it, with a trailing space
        SetRegKeyValue("System\NetO", "Protocol", "Litelink ")
        Dim l_Csv As String = Path.Combine(l_Home, "referenzen.csv")
        ' Each line is reference, article and description, separated by semicolons.
        File.WriteAllLines(l_Csv, {"100;4711;Rohr", "200;0815;Muffe"})
        Try
            ' The import's file dialog is answered with l_Csv.
            Using l_Table As New GalvoTra.ReferenzArtikel, l_Answers As New DialogAnswers With {.FilePath = l_Csv}
                l_Table.Show()
                l_Table.ImportFileClicked(Nothing, Nothing)
                Dim l_Grid As DataGridView = Field(Of DataGridView)(l_Table, "_dgv_ForeignBindings")
                Dim l_LoLa As GalvoTra.LoLa = Field(Of GalvoTra.LoLa)(l_Table, "m_LoLa")
                ' FindItem maps reference 200 to article 0815.
                Assert.Equal("0815", l_Table.FindItem("200"))

                ' A changed article number is stored at once, beside its reference and description
                l_Grid.Rows(0).Cells(1).Value = "4712"
                ' The event names column 1 of row 0, the article cell just changed.
                l_Table.CommitChanges(Nothing, New DataGridViewCellEventArgs(1, 0))
                ' A new reference number in a row is stored as a new entry
                l_Grid.Rows(1).Cells(0).Value = "300"
                ' The row index is 1, so this commit concerns the row whose reference was changed
                ' to 300.
                l_Table.CommitChanges(Nothing, New DataGridViewCellEventArgs(1, 1))
                ' Row 0 now holds 4712. Reference 200 keeps its entry, and 300 is stored beside it
                ' with the same article and description.
                Assert.Equal({"100|4712|Rohr", "200|0815|Muffe", "300|0815|Muffe"},
                             l_LoLa.ExecuteQuery("SELECT bnr, anr, descr FROM ForeignBindings ORDER BY bnr;").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
                ' A reference number with small letters is no duplicate of itself
                l_Grid.Rows(0).Cells(0).Value = "ab-100"
                l_Table.CommitChanges(Nothing, New DataGridViewCellEventArgs(0, 0))
                ' The cell keeps "ab-100", so the value was not refused.
                Assert.Equal("ab-100", Convert.ToString(l_Grid.Rows(0).Cells(0).Value))

                ' The current cell decides which row is deleted, and the confirmation is answered
                ' Yes.
                l_Grid.CurrentCell = l_Grid.Rows(0).Cells(0)
                l_Answers.MessageAnswer = "Yes"
                l_Table.DeleteClicked(Nothing, Nothing)
                l_Table.SaveClicked(Nothing, Nothing)
                ' After saving, only reference 300 is expected to remain in the table.
                Assert.Equal({"300"}, l_LoLa.ExecuteQuery("SELECT bnr FROM ForeignBindings;").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))

                l_Answers.MessageAnswer = "OK"
                l_Table.UploadToScanner(Nothing, Nothing)
                ' The upload writes one line per entry, reference and description separated by a
                ' semicolon.
                Assert.Equal({"300;Muffe"}, File.ReadAllLines(Path.Combine(l_Scanner, "artikel.db")))
                ' The upload leaves NetO switched on.
                Assert.Equal("Ja", GetRegKeyValue("System\NetO", "UseNetO", ""))
            End Using
            ' The protocol "Litelink " with its trailing space is expected to give the liteLink
            ' device.
            Assert.Equal("liteLink", Field(Of Object)(New GalvoTra.Net0, "m_NetoCtl").IrDADevice.ToString())
            ' A port name without its number is refused without switching NetO off
            SetRegKeyValue("System\NetO", "Comport", "COM")
            Using l_Answers As New DialogAnswers
                ' "COM" has no port number, so initialisation returns False and shows no message.
                Assert.False(New GalvoTra.Net0().InitNetO())
                Assert.Empty(l_Answers.Seen)
            End Using
            Assert.Equal("Ja", GetRegKeyValue("System\NetO", "UseNetO", ""))
        Finally
            ' The NetO settings are removed even when an assertion fails, so later tests start
            ' without them.
            DeleteRegKey("System\NetO")
        End Try
    End Sub

    <Fact>
    Public Sub ReporterShowsLicenceIdsShopsAndTheConfiguredOrderData()
        NewStockStore()
        Dim l_Data As String = GetRegKeyValue("Allgemein", "UGSHome", "")
        ' This is one line of order data, with fields separated by "|".
        File.WriteAllLines(Path.Combine(l_Data, "Auftragsdaten.csv"), {"999999|L-1|4000000000017|0815|Hersteller|^08.*|"})
        SetRegKeyValue("System\Reporter", "Datenverzeichnis", l_Data)
        ' Nothing listens on the free port, so no licence server answers. The licence number and
        ' expiry shown come from the settings below.
        SetProductRegKeyValue("LicenseManager", "System", "ServerURL", "http://127.0.0.1:" & FreePort())
        SetProductRegKeyValue("LicenseManager", "GalvoTra", "SerNo", "L-4711")
        SetProductRegKeyValue("LicenseManager", "GalvoTra", "Expires", "31.12.2030")
        SetRegKeyValue("IDS-Shop", "Datenformat", "IDS")
        SetRegKeyValue("IDS-Shop", "IDS-Connect-ID", "100001")
        SetRegKeyValue("Fax-Shop", "Datenformat", "FAX")
        Try
            Using l_Reporter As New GalvoTra.MITETOR_Reporter
                Assert.Equal({"L-4711", "31.12.2030"}, {Field(Of Label)(l_Reporter, "m_LicenseNo").Text, Field(Of Label)(l_Reporter, "m_ExpirationDate").Text})
                Dim l_Shops As ListView = Field(Of ListView)(l_Reporter, "m_Shops")
                ' IDS shops only, each with its IDS-Connect-ID
                Assert.All(l_Shops.Items.Cast(Of ListViewItem), Sub(s) Assert.Equal("IDS", s.SubItems(2).Text))
                ' Column 9 holds the IDS-Connect-ID, for example 100001 of "IDS-Shop".
                Assert.Contains("100001", l_Shops.Items.Cast(Of ListViewItem).Select(Function(s) s.SubItems(9).Text))
                ' The first research line shows the file's first field, 999999, and the EAN in
                ' subitem 2.
                Assert.Equal({"999999", "4000000000017"}, {Field(Of ListView)(l_Reporter, "m_ResearchData").Items(0).Text, Field(Of ListView)(l_Reporter, "m_ResearchData").Items(0).SubItems(2).Text})
            End Using
            ' Without the setting they are read from the user's application data
            DeleteRegKeyValue("System\Reporter", "Datenverzeichnis")
            ' The file is moved there, so only that location can supply it.
            File.Move(Path.Combine(l_Data, "Auftragsdaten.csv"), Path.Combine(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData, "Auftragsdaten.csv"))
            Using l_Reporter As New GalvoTra.MITETOR_Reporter
                Assert.Equal("999999", Field(Of ListView)(l_Reporter, "m_ResearchData").Items(0).Text)
            End Using
        Finally
            ' The moved file and every setting the test wrote are removed again, so other tests
            ' start without them.
            File.Delete(Path.Combine(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData, "Auftragsdaten.csv"))
            DeleteProductRegKey("LicenseManager", "GalvoTra")
            DeleteProductRegKey("LicenseManager", "System")
            DeleteRegKey("IDS-Shop")
            DeleteRegKey("Fax-Shop")
            DeleteRegKey("Shops")
        End Try
    End Sub

    <Fact>
    Public Sub LicenceRefusalAndOfferedUpdateAreShownAtStartUnlessSwitchedOff()
        ' A local licence server listens on a free port, and ServerURL sends the program's checks
        ' to it.
        Dim l_Server As New LicenseServer.LicenseServer(FreePort())
        l_Server.Start()
        SetProductRegKeyValue("LicenseManager", "System", "ServerURL", l_Server.BaseURL)
        Try
            Using l_Main As New GalvoTra.MainForm
                SetRegKeyValue("Allgemein", "UseLicenseCheck", "Ja")
                Using l_Answers As New DialogAnswers
                    l_Main.MainFormLoad(Nothing, Nothing)
                    ' With the check on, loading shows two messages: the licence refusal first,
                    ' then the offered update.
                    Assert.Equal(2, l_Answers.Seen.Count)
                    Assert.Contains("ungültig", l_Answers.Seen(0))
                    Assert.Contains("Version 3.2.0 verfügbar", l_Answers.Seen(1))
                End Using
                SetRegKeyValue("Allgemein", "UseLicenseCheck", "Nein")
                Using l_Answers As New DialogAnswers
                    ' The form is loaded again with the check off.
                    l_Main.MainFormLoad(Nothing, Nothing)
                    ' With the check switched off, neither the refusal nor the update offer is
                    ' shown.
                    Assert.Empty(l_Answers.Seen)
                End Using
            End Using
        Finally
            DeleteProductRegKey("LicenseManager", "System")
            ' The server is stopped even when an assertion fails.
            l_Server.Stop()
        End Try
    End Sub

End Class
