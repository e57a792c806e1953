Imports System.IO
Imports System.Windows.Forms
Imports GalvoTra.Common
Imports Xunit

''' <summary>
''' Datanorm: the Download Manager's catalogues brought into the LeiLa store, article sets
''' (Jumbos) priced through Preiskalkulation and written as DATANORM files that the store reads
''' back, and the Jumbo file of the order list.
''' </summary>
Public Class DatanormTests

    <Fact>
    Public Sub ScheduledUpdateImportsTheDownloadedCatalogueOnceAndNeverTwiceAtATime()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()
        ' The Download Manager's folder of supplier GH
        Dim l_Folder As String = Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", ""), "Datanorm", "GH")
        Directory.CreateDirectory(l_Folder)
        File.WriteAllLines(Path.Combine(l_Folder, "DATANORM.001"), {"V 010126Katalog", "A;N;9000;00;Waschbecken;weiss;1;0;ST;5000;R1;;"})
        File.WriteAllLines(Path.Combine(l_Folder, "DATPREIS.001"), {"V 010126Preise", "P;A;9000;1;4500;;;;;;;"})
        SetRegKeyValue("Allgemein", "DoLeiLaDatanormUpdate", "Ja")
        SetRegKeyValue("Allgemein", "LeiLaDatanormUpdateSchedule", "00:00")
        DeleteRegKeyValue("Allgemein", "LeiLaDatanormLastUpdate")
        Try
            Using l_Main As New GalvoTra.MainForm
                l_Main.DatanormScheduleTick(Nothing, Nothing)
                While Field(Of Boolean)(l_Main, "m_DatanormUpdateRunning")
                    Application.DoEvents()
                End While
                ' Articles first, then the prices
                Assert.Equal({"Waschbecken weiss", "45"}, l_Store.Query("SELECT Bezeichnung, Preis FROM ArtikelBasis WHERE Nr='9000';"))

                ' Done for today
                l_Main.DatanormScheduleTick(Nothing, Nothing)
                Assert.False(Field(Of Boolean)(l_Main, "m_DatanormUpdateRunning"))

                l_Main.GetType().GetField("m_DatanormUpdateRunning", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(l_Main, True)
                Assert.False(l_Main.RunAutoDatanormUpdate(Today))
            End Using
        Finally
            SetRegKeyValue("Allgemein", "DoLeiLaDatanormUpdate", "Nein")
        End Try
    End Sub

    <Fact>
    Public Sub JumboPartsArePricedAndItsDatanormFilesAreReadBackByTheStore()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStockStore()
        l_Store.RunSQL("INSERT INTO Preiskalkulation (Faktor, [Preis von], [Preis bis]) VALUES (2, 0, 2);")
        l_Store.RunSQL("INSERT INTO Preiskalkulation (Faktor, [Preis von], [Preis bis]) VALUES (1.5, 2, 10);")
        ' 0815 at a second supplier too, dearer there; 9000 without a price
        l_Store.RunSQL("INSERT INTO Lieferanten (Name, Kürzel) VALUES ('Zweiter', 'ZW');")
        l_Store.RunSQL("INSERT INTO ArtikelBasis (Nr, Lieferant, Bezeichnung, Preis) VALUES ('0815', 2, 'Muffe', 1.2);")
        l_Store.RunSQL("INSERT INTO ArtikelBasis (Nr, Lieferant, Bezeichnung) VALUES ('9000', 1, 'Stopfen');")
        ' A "001" in the folder's name must stay when DATANORM.001 becomes DATANORM.002
        Dim l_Folder As String = Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", ""), "Sets001")
        Directory.CreateDirectory(l_Folder)
        Using l_Jumbos As New GalvoTra.Jumbos
            l_Jumbos.Show()
            Dim l_Jumbo As DataGridView = Field(Of DataGridView)(l_Jumbos, "m_Jumbo")
            ' A jumbo whose components are still to come
            l_Jumbo.Rows.Add("WT80", "Waschtisch 80 cm", "")
            l_Jumbo.Rows.Add("WT60", "Waschtisch 60 cm", "1;4711;2000|1;0815;3000|1;9000;1000")
            ' Under Mono the shown grid's current new-entry row counts as added by the user; the
            ' row is left as the user leaves it.
            l_Jumbos.JumboRowValidated(Nothing, Nothing)
            l_Jumbos.PreiseBerechnenToolStripMenuItemClick(Nothing, Nothing)
            Dim l_Components As DataGridView = Field(Of DataGridView)(l_Jumbos, "m_Components")
            Assert.Equal({"4711", "0815", "9000"}, l_Components.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(0).Value.ToString))
            ' 2 x 2,50 at factor 1,5 and 3 x 1,20 at factor 2
            Assert.Equal({FormatCurrency(8.6), FormatCurrency(14.7)}, {l_Jumbo.Rows(1).Cells(3).Value, l_Jumbo.Rows(1).Cells(4).Value})

            l_Jumbos.CreateDatanormFiles(Path.Combine(l_Folder, "DATANORM.001"), Path.Combine(l_Folder, "DATPREIS.001"))
        End Using
        Assert.StartsWith("A;A;WT80;", File.ReadAllLines(Path.Combine(l_Folder, "DATANORM.002"))(1))
        l_Store.RunSQL("INSERT INTO Lieferanten (Name, Kürzel) VALUES ('Sets', 'SET');")
        l_Store.ImportDatanorm(Path.Combine(l_Folder, "DATANORM.001"), "2")
        Assert.Equal({"Waschtisch 60 cm", "14,7"}, l_Store.Query("SELECT Bezeichnung, Preis FROM ArtikelBasis WHERE Nr='WT60';"))
        l_Store.ImportDatanormPreise(Path.Combine(l_Folder, "DATPREIS.001"), "2")
        Assert.Equal({"8,6", "0"}, l_Store.Query("SELECT Preis FROM ArtikelBasis WHERE Nr IN ('WT60', 'WT80') ORDER BY Nr;"))
    End Sub

    <Fact>
    Public Sub OrderListJumboRefusesANumberOrDescriptionThatTheFileHasAlready()
        NewStockStore()
        WriteOrder("Baustelle.ugs", "K1", "4711;2", "0815;3")
        Dim l_Jumbo As String = Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", ""), "JUMBO.600")
        Using l_List As New GalvoTra.m_Auftragsliste
            Dim l_Orders As ListView = Field(Of ListView)(l_List, "m_Auftraege")
            Dim l_Handle As IntPtr = l_Orders.Handle
            l_Handle = Field(Of ListView)(l_List, "m_Preview").Handle
            l_Orders.Items(0).Selected = True
            l_Orders.Items(0).Focused = True
            ' The order's positions as the list shows them, both checked
            Dim l_Preview As ListView = Field(Of ListView)(l_List, "m_Preview")
            l_Preview.Items.Add(New ListViewItem({"4711", "2,000", "GH", "Rohr", "2,50 €", "5,00 €"})).Checked = True
            l_Preview.Items.Add(New ListViewItem({"0815", "3,000", "GH", "Muffe", "1,00 €", "3,00 €"})).Checked = True
            Using l_Answers As New DialogAnswers With {.FilePath = l_Jumbo}
                l_Answers.Inputs.Enqueue({"WT60", "Waschtisch"})
                l_List.DatanormJumboErzeugenToolStripMenuItemClick(Nothing, Nothing)
                l_Answers.Inputs.Enqueue({"WT60", "Becken"})
                l_Answers.Inputs.Enqueue({"WT80", "Waschtisch"})
                l_List.DatanormJumboErzeugenToolStripMenuItemClick(Nothing, Nothing)
                Assert.Contains("Die Jumbo-Nr 'WT60' existiert bereits - bitte ändern!", l_Answers.Seen)
                Assert.Contains("Die Beschreibung 'Waschtisch' existiert bereits - bitte ändern!", l_Answers.Seen)
            End Using
        End Using
        Assert.Equal({"J;N;WT60;1;L;WT60;Waschtisch;1;4711;2000", "J;N;WT60;2;L;WT60;Waschtisch;1;0815;3000"}, File.ReadAllLines(l_Jumbo).Skip(1))
    End Sub

    <Fact>
    Public Sub LoadedJumbosComponentAmountIsEditedAndSaved()
        NewStockStore()
        Dim l_File As String = Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", ""), "JUMBO.600")
        File.WriteAllLines(l_File, {"V 151226Jumbo", "J;N;WT60;1;L;WT60;Waschtisch;1;4711;2000", "J;N;BD01;2;L;BD01;Bad;1;0815;3000",
                                    "J;N;KU01;3;L;KU01;Spuele;1;4711;1000", "J;N;GA01;4;L;GA01;Garten;1;0815;4000"})
        Using l_Jumbos As New GalvoTra.Jumbos, l_Answers As New DialogAnswers With {.FilePath = l_File}
            l_Jumbos.Show()
            Field(Of ToolStripMenuItem)(l_Jumbos, "FileOpenToolStripMenuItem").PerformClick()
            ' The entry row visited (Mono reports it as added), then the second jumbo chosen as a click on its row does
            Dim l_Jumbo As DataGridView = Field(Of DataGridView)(l_Jumbos, "m_Jumbo")
            l_Jumbo.CurrentCell = l_Jumbo.Rows(4).Cells(0)
            l_Jumbo.CurrentCell = l_Jumbo.Rows(1).Cells(0)
            Dim l_Components As DataGridView = Field(Of DataGridView)(l_Jumbos, "m_Components")
            Assert.True(l_Components.Enabled)
            ' The number cell only entered, then the amount changed
            l_Components.CurrentCell = l_Components.Rows(0).Cells(0)
            l_Components.BeginEdit(True)
            l_Components.EndEdit()
            l_Components.CurrentCell = l_Components.Rows(0).Cells(1)
            l_Components.BeginEdit(True)
            l_Components.EditingControl.Text = "5"
            l_Components.EndEdit()
            ' The third jumbo chosen, the first deleted (as the grid's Delete key does under Mono), the second chosen
            l_Jumbo.CurrentCell = l_Jumbo.Rows(2).Cells(0)
            Assert.Equal("1;4711;2000", l_Jumbo.Rows(0).Cells(2).Value)
            l_Jumbo.Rows.RemoveAt(0)
            ' The last jumbo's only component deleted
            l_Jumbo.CurrentCell = l_Jumbo.Rows(2).Cells(0)
            l_Components.Rows.RemoveAt(0)
            l_Jumbo.CurrentCell = l_Jumbo.Rows(0).Cells(0)
            ' Renumbering cancelled
            Field(Of ToolStripMenuItem)(l_Jumbos, "neuNummerierenToolStripMenuItem").PerformClick()
            Field(Of ToolStripMenuItem)(l_Jumbos, "speichernToolStripMenuItem").PerformClick()
        End Using
        Assert.Equal({"J;N;BD01;1;L;BD01;Bad;1;0815;5000", "J;N;KU01;2;L;KU01;Spuele;1;4711;1000", "J;N;GA01;3;L;GA01;Garten;"}, File.ReadAllLines(l_File).Skip(1))
    End Sub

End Class
