Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The start path: the setup assistant's steps, the shop assistant's template list from the
''' service server, and the settings dialog keeping what was entered.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' Reads a private instance field by name through reflection and casts it to T; a misspelt name
    ''' makes GetField return Nothing, and the following GetValue call then throws.
    ''' </summary>
    Private Shared Function Field(Of T)(p_Form As Object, p_Name As String) As T
        Return CType(p_Form.GetType().GetField(p_Name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(p_Form), T)
    End Function

    Private Shared Function TempFolder() As String
        ' Every call makes a new folder with a GUID in its name, so tests never share files;
        ' nothing here deletes it.
        TempFolder = Path.Combine(Path.GetTempPath(), "StartTests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(TempFolder)
    End Function

    ''' <summary>A new setup assistant, led past page 1 with p_UGSHome as the order folder.</summary>
    Private Shared Function AssistantOnStorePage(p_UGSHome As String) As GalvoTra.Setup_Assistant_Dialog
        AssistantOnStorePage = New GalvoTra.Setup_Assistant_Dialog()
        ' The first Next leaves page 1; the text then put into m_InputText is what the second Next
        ' takes as the order folder.
        AssistantOnStorePage.M_NextButtonClick(Nothing, Nothing)
        Field(Of TextBox)(AssistantOnStorePage, "m_InputText").Text = p_UGSHome
        AssistantOnStorePage.M_NextButtonClick(Nothing, Nothing)
    End Function

    <Fact>
    Public Sub AssistantSavesTheOrderFolderAndStoreOnlyWhenRunToTheEnd()
        Dim l_UGSHome As String = TempFolder()
        Dim l_Store As String = Path.Combine(l_UGSHome, "LeiLa", "BC-Leser.mde")
        ' The product value is set before the assistant opens, so the later run can check that the
        ' store path is offered from it.
        GalvoTra.Common.SetProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB", l_Store)
        ' Deleted so that reading with the default "C:\UGS" shows whether the aborted run wrote
        ' anything.
        GalvoTra.Common.DeleteRegKeyValue("Allgemein", "UGSHome")

        Dim l_Aborted As GalvoTra.Setup_Assistant_Dialog = AssistantOnStorePage(l_UGSHome)
        l_Aborted.M_AbortButtonClick(Nothing, Nothing)
        ' After the abort, a further Next must still save nothing: UGSHome reads back as the
        ' default.
        l_Aborted.M_NextButtonClick(Nothing, Nothing)
        Assert.Equal("C:\UGS", GalvoTra.Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"))

        ' Without a stored store, on to page 3, back to 2 and on to the end leaves the store unused
        GalvoTra.Common.DeleteProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB")
        Dim l_NoStore As GalvoTra.Setup_Assistant_Dialog = AssistantOnStorePage(l_UGSHome)
        ' Next, Previous, Next goes to page 3, back to 2 and forward again, so leaving and
        ' reentering a page is covered.
        l_NoStore.M_NextButtonClick(Nothing, Nothing)
        l_NoStore.M_PreviousButtonClick(Nothing, Nothing)
        l_NoStore.M_NextButtonClick(Nothing, Nothing)
        ' Setting Checked in code does not raise Click, so the click handler is called by hand
        ' after it.
        Field(Of CheckBox)(l_NoStore, "m_InputCheckBox").Checked = True
        l_NoStore.M_InputCheckBoxClick(Nothing, Nothing)
        l_NoStore.M_NextButtonClick(Nothing, Nothing)
        l_NoStore.M_NextButtonClick(Nothing, Nothing)
        ' A run finished without a stored store records "Nein".
        Assert.Equal("Nein", GalvoTra.Common.GetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", ""))
        ' Written back so the third run finds the store again.
        GalvoTra.Common.SetProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB", l_Store)

        Dim l_Dialog As GalvoTra.Setup_Assistant_Dialog = AssistantOnStorePage(l_UGSHome)
        ' The assistant fills the store path from the product value set above.
        Assert.Equal(l_Store, Field(Of TextBox)(l_Dialog, "m_InputText").Text)
        l_Dialog.M_NextButtonClick(Nothing, Nothing)
        ' Online-Shops sind schon eingerichtet: Schritt überspringen
        Field(Of CheckBox)(l_Dialog, "m_InputCheckBox").Checked = True
        l_Dialog.M_InputCheckBoxClick(Nothing, Nothing)
        l_Dialog.M_NextButtonClick(Nothing, Nothing)
        l_Dialog.M_NextButtonClick(Nothing, Nothing)
        ' Only this run reaches the end with a store, so UGSHome is saved and the flag reads "Ja".
        Assert.Equal(l_UGSHome, GalvoTra.Common.GetRegKeyValue("Allgemein", "UGSHome", ""))
        Assert.Equal("Ja", GalvoTra.Common.GetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", ""))
        ' The LeiLa library reads the same store path back, which ties the product value to what
        ' the assistant kept.
        Assert.Equal(l_Store, New MitetorLeiLa.LeiLa("", False).GetLeiLaPath)
    End Sub

    ''' <summary>
    ''' Runs p_Test with the licence and service stand-in on a free port, registered as the
    ''' library's server; afterwards the server stops and the setting goes.
    ''' </summary>
    Private Shared Sub WithServiceServer(p_Test As Action(Of LicenseServer.LicenseServer))
        Dim l_Server As New LicenseServer.LicenseServer(FreePort())
        l_Server.Start()
        ' Code that reads this setting now reaches this server's BaseURL on the chosen port.
        GalvoTra.Common.SetProductRegKeyValue("LicenseManager", "System", "ServerURL", l_Server.BaseURL)
        Try
            p_Test(l_Server)
        Finally
            ' Finally removes the key and stops the server even when p_Test fails, so the next
            ' test, which runs only after this one, starts without them.
            GalvoTra.Common.DeleteProductRegKey("LicenseManager", "System")
            l_Server.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ShopAssistantListsTheTemplatesOfTheServiceServer()
        WithServiceServer(
            Sub()
                ' Nothing is called between construction and reading m_Shops, so the list is
                ' already filled when the constructor returns.
                Using l_Assistant As New GalvoTra.ShopAssistent()
                    Dim l_Names As New List(Of String)
                    For Each l_Item As ListViewItem In Field(Of ListView)(l_Assistant, "m_Shops").Items
                        l_Names.Add(l_Item.Text)
                    Next
                    ' Template names show up in angle brackets, which marks them apart from shops
                    ' the user named.
                    Assert.Contains("<Musterhandel Elektro>", l_Names)
                    Assert.Contains("<Lieferant per Fax>", l_Names)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub AShopMadeByTheShopAssistantKeepsItsNameOnceInTheSettingsListAndItsTemplatesVorlage()
        WithServiceServer(
            Sub()
                Using l_Assistant As New GalvoTra.ShopAssistent()
                    ' Chosen as LieferantSelect does: a copy of the template under the typed name in "Meine Lieferanten"
                    Dim l_Shops As ListView = Field(Of ListView)(l_Assistant, "m_Shops")
                    ' Clone keeps the template row in the list; only the copy is renamed and
                    ' moved.
                    Dim l_Chosen As ListViewItem = CType(l_Shops.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "<Lieferant per Fax>").Clone, ListViewItem)
                    l_Chosen.Text = "Fax Sued"
                    ' GetGroup returns an index into Groups, so the copy lands in the "Meine
                    ' Lieferanten" group.
                    l_Chosen.Group = l_Shops.Groups(l_Assistant.GetGroup("100) Meine Lieferanten"))
                    l_Shops.Items.Add(l_Chosen)
                    ' WithDialog is given the OK click and a handler that presses Save on the Shop
                    ' dialog it is passed.
                    WerkzeugTests.WithDialog(Of GalvoTra.Shop)(Sub() l_Assistant.M_OKClick(Nothing, Nothing),
                        Sub(d) Field(Of Button)(d, "Save").PerformClick())
                End Using
                Using l_Options As New GalvoTra.Options()
                    ' Single with a lower-case match fails on duplicates in any casing, which is
                    ' the "once" in the test's name.
                    Dim l_Listed As ListViewItem = l_Options.GetShops().Items.Cast(Of ListViewItem).Single(Function(i) i.Text.ToLower = "fax sued")
                    ' The casing typed in the assistant must survive the save.
                    Assert.Equal("Fax Sued", l_Listed.Text)
                    ' The template names the fax page that the project ships
                    Assert.EndsWith("\Templates\FAX-mit-Preisen.html", l_Listed.SubItems(7).Text)
                    Using l_Delete As New GalvoTra.Shop(l_Listed)
                        ' The shop is deleted so that later tests do not list it.
                        l_Delete.Delete()
                    End Using
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub HelpAndRemoteSupportOpenTheAddressesOfTheServiceServer()
        Dim l_Bin As String = TempFolder()
        ' The folder goes to RecordOpenedFiles, and Opened reads back from it what the program
        ' opened.
        RecordOpenedFiles(l_Bin)
        Dim l_Help As String = Nothing
        WithServiceServer(
            Sub(p_Server)
                ' A Forms Timer ticks on the UI thread's message loop, so every 100 ms it can note
                ' the address of any open Advertise form and close it without another thread.
                Using l_MainForm As New GalvoTra.MainForm, l_Closer As New Timer With {.Interval = 100}
                    AddHandler l_Closer.Tick, Sub()
                                                  For Each l_Form As GalvoTra.Advertise In Application.OpenForms.OfType(Of GalvoTra.Advertise).ToList()
                                                      l_Help = Field(Of LinkLabel)(l_Form, "m_Address").Text
                                                      l_Form.Close()
                                                  Next
                                              End Sub
                    l_Closer.Start()
                    l_MainForm.ShowHelp(Nothing, Nothing)
                    l_MainForm.LaunchRemoteSupport(Nothing, Nothing)
                End Using
                ' Help shows its address in an Advertise form; remote support opens its address,
                ' which Opened reports.
                Assert.Equal(p_Server.BaseURL & "/hilfe/index.html", l_Help)
                Assert.Equal(p_Server.BaseURL & "/fernwartung/index.html", Opened(l_Bin))
            End Sub)
    End Sub

    <Fact>
    Public Sub SettingsAndShopsAreShownAgainAfterSaving()
        Dim l_UGSHome As String = TempFolder()
        Using l_Options As New GalvoTra.Options()
            ' The tab count is taken before saving, to check that saving neither adds nor removes
            ' tab pages.
            Dim l_Tabs As Integer = Field(Of TabControl)(l_Options, "TabControl").TabPages.Count
            Field(Of TextBox)(l_Options, "m_UGSHome").Text = l_UGSHome
            Field(Of CheckBox)(l_Options, "m_MinimizeOnStartup").Checked = False
            Field(Of RadioButton)(l_Options, "m_BarcodeLabelWin").Checked = True
            l_Options.SaveClicked(Nothing, Nothing)
            ' Saved where times read "3:00 PM", and read back
            Dim l_Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
            ' A second save under en-US, where times are written like "3:00 PM"; Finally puts the
            ' old culture back for the tests that follow.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            Try
                l_Options.SaveClicked(Nothing, Nothing)
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = l_Culture
            End Try
            Assert.Equal(l_Tabs, Field(Of TabControl)(l_Options, "TabControl").TabPages.Count)
            ' The stock option switched off while LeiLa is on
            Field(Of CheckBox)(l_Options, "m_UseLeiLa").Checked = True
            Field(Of CheckBox)(l_Options, "m_UseLeiLaStorage").Checked = True
            Field(Of CheckBox)(l_Options, "m_UseLeiLaStorage").Checked = False
            Assert.False(Field(Of CheckBox)(l_Options, "m_UseLeiLaStorage").Checked)
        End Using

        ' A shop as the shop dialog saves it, then deleted again
        Using l_Shop As New GalvoTra.Shop(Nothing)
            Field(Of TextBox)(l_Shop, "m_GH").Text = "Elektro Nord"
            Field(Of TextBox)(l_Shop, "m_Kürzel").Text = "ELE"
            l_Shop.SaveClick(Nothing, Nothing)
        End Using
        Using l_Options As New GalvoTra.Options()
            ' A new Options reads back what both saves wrote.
            Assert.Equal(l_UGSHome, Field(Of TextBox)(l_Options, "m_UGSHome").Text)
            Assert.False(Field(Of CheckBox)(l_Options, "m_MinimizeOnStartup").Checked)
            Assert.True(Field(Of RadioButton)(l_Options, "m_BarcodeLabelWin").Checked)
            Dim l_Shop As ListViewItem = l_Options.GetShops().FindItemWithText("Elektro Nord")
            ' SubItems(1) holds the m_Kürzel value entered in the shop dialog.
            Assert.Equal("ELE", l_Shop.SubItems(1).Text)
            Using l_Delete As New GalvoTra.Shop(l_Shop)
                l_Delete.Delete()
            End Using
        End Using
        Using l_Options As New GalvoTra.Options()
            ' Once deleted, the shop is no longer found.
            Assert.Null(l_Options.GetShops().FindItemWithText("Elektro Nord"))
        End Using
    End Sub
End Class
