Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The LeiLa store: a new store from the schema, the settings it follows, Query/RunSQL rules,
''' and the Jet statements the program passes (grouped by kind).
''' </summary>
Public Class LeiLaTests

    ''' <summary>
    ''' Each store gets its own GUID folder, which the Datanorm test also writes its files into;
    ''' nothing is created on disk here.
    ''' </summary>
    Private Shared Function TempStore() As String
        Return Path.Combine(Path.GetTempPath(), "LeiLaTests-" & Guid.NewGuid().ToString("N"), "BC-Leser.mde")
    End Function

    Private Shared Function NewStore() As MitetorLeiLa.LeiLa
        ' With True, a missing store file is created from the schema, as the next test shows.
        Dim l_Store As New MitetorLeiLa.LeiLa(TempStore(), True)
        ' NewStore fails the test at once if the created store is not in use.
        Assert.True(l_Store.UseLeiLa)
        Return l_Store
    End Function

    <Fact>
    Public Sub NewStoreIsCreatedFromTheSchemaOnlyWhenChecked()
        Dim l_Path As String = TempStore()
        Dim l_Unchecked As New MitetorLeiLa.LeiLa(l_Path, False)
        ' Without the check, a missing store gives an empty result and no file is written.
        Assert.Equal(0, l_Unchecked.RunQuery("SELECT 1;").Rows.Count)
        Assert.False(File.Exists(l_Path))

        Dim l_Store As New MitetorLeiLa.LeiLa(l_Path, True)
        Assert.True(l_Store.UseLeiLa)
        For Each l_Table As String In {"ArtikelBasis", "Lieferanten", "Lagerorte", "Bestaende", "LagerJournal", "Rabattgruppen",
                                       "EAN2ANR", "Etiketten", "Berichte", "Preiskalkulation", "BestellJournal"}
            Assert.True(l_Store.DoesTableExist(l_Table), l_Table)
        Next
        ' The schema comes with two reports already in Berichte.
        Assert.Equal({"Inventur", "Lagerliste"}, l_Store.Query("SELECT Bericht FROM Berichte ORDER BY Bericht;"))

        Dim l_NoStore As String = TempStore()
        Directory.CreateDirectory(Path.GetDirectoryName(l_NoStore))
        File.WriteAllText(l_NoStore, "keine Datenbank")
        ' A file at the path that is not a database makes UseLeiLa false even with the check on.
        Assert.False(New MitetorLeiLa.LeiLa(l_NoStore, True).UseLeiLa)
    End Sub

    <Fact>
    Public Sub ConfiguredStoreIsTheOneOptionsAndTheAssistantSave()
        Dim l_Path As String = TempStore()
        Try
            ' As Options.SaveValues and the setup assistant write them
            GalvoTra.Common.SetProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB", l_Path)
            GalvoTra.Common.SetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", "Ja")
            ' An empty path makes the store take its path from the product setting written above.
            Dim l_Store As New MitetorLeiLa.LeiLa("", False)
            Assert.Equal(l_Path, l_Store.GetLeiLaPath)
            Assert.True(l_Store.UseLeiLa)
            GalvoTra.Common.SetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", "Nein")
            ' The Allgemein switch alone decides: the same configured path with Nein gives a store
            ' not in use.
            Assert.False(New MitetorLeiLa.LeiLa("", False).UseLeiLa)
        Finally
            ' Removed afterwards so later tests find no configured store.
            GalvoTra.Common.DeleteProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB")
            GalvoTra.Common.DeleteRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden")
        End Try
    End Sub

    <Fact>
    Public Sub QueryGivesEveryValueRowAfterRowWithNullAsEmpty()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStore()
        l_Store.RunSQL("INSERT INTO Lieferanten ( Name, Kürzel ) SELECT 'Großhandel' AS n, 'GH' AS k;")
        l_Store.RunSQL("INSERT INTO Lieferanten ( Name ) SELECT 'Ohne Kürzel' AS n;")
        ' Query flattens the result row after row: two rows of three columns give six strings, the
        ' missing Kürzel as an empty one; IDs count from 1.
        Assert.Equal({"1", "Großhandel", "GH", "2", "Ohne Kürzel", ""}, l_Store.Query("SELECT ID, Name, Kürzel FROM Lieferanten ORDER BY ID;"))
        ' An unknown table yields an empty list instead of an exception.
        Assert.Empty(l_Store.Query("SELECT * FROM Unbekannt;"))
    End Sub

    <Fact>
    Public Sub RunSQLIsFalseWhenTheStatementFailsOrChangesNoRow()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStore()
        ' No matching row counts as False, just like a failing statement.
        Assert.False(l_Store.RunSQL("UPDATE ArtikelBasis SET Preis = 1 WHERE Nr='fehlt';"))
        Assert.False(l_Store.RunSQL("UPDATE Unbekannt SET a = 1;"))
        Assert.True(l_Store.RunSQL("INSERT INTO Lagerorte (Lagerort) SELECT 'Haupt' AS L;"))
        ' Bestandskontrolle adds its column once; the second time the statement fails
        Assert.True(l_Store.RunSQL("ALTER TABLE ArtikelBasis ADD COLUMN MaximalBestand SHORT"))
        ' The second ALTER finds the column present, so RunSQL reports False rather than throwing.
        Assert.False(l_Store.RunSQL("ALTER TABLE ArtikelBasis ADD COLUMN MaximalBestand SHORT"))
    End Sub

    <Fact>
    Public Sub UpdatesWithJoinBookStockAndResetMinMax()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStore()
        l_Store.RunSQL("ALTER TABLE ArtikelBasis ADD COLUMN MaximalBestand SHORT")
        l_Store.RunSQL("INSERT INTO ArtikelBasis (Nr, Lieferant, Bezeichnung, Mindestbestand, MaximalBestand) SELECT 'A''1' AS n, 1 AS l, 'Kabel' AS b, 2 AS mi, 9 AS ma;")
        ' Booking: UPDATE first, INSERT when it changed no row
        Dim l_Update As String = "UPDATE BESTAENDE  INNER JOIN ArtikelBasis ON BESTAENDE.ArtikelNr = ArtikelBasis.Nr  SET BESTAENDE.Menge = Menge+2.5  WHERE  (((BESTAENDE.ArtikelNr)='A''1')  AND ((ArtikelBasis.Mindestbestand)>0)  AND ((BESTAENDE.LONr)=1)  AND ((BESTAENDE.GHNr)=1));"
        ' Bestaende is still empty, so the UPDATE changes no row; the INSERT then books 2.5 and
        ' the same UPDATE adds 2.5 more, 5 in all.
        Assert.False(l_Store.RunSQL(l_Update))
        Assert.True(l_Store.RunSQL("INSERT INTO Bestaende ( LONr, ArtikelNr, Menge, Lagerplatz, GHNr )  SELECT 1 AS LoId, Nr AS anr, 2.5 AS amount, '' AS LO, Lieferant AS Id FROM ArtikelBasis WHERE (((Nr)='A''1') AND ((Lieferant)=1) AND ((Mindestbestand)>0));"))
        Assert.True(l_Store.RunSQL(l_Update))
        Assert.Equal({"5"}, l_Store.Query("SELECT Menge FROM Bestaende;"))
        ' Bestandskontrolle: qualified SET column
        l_Store.RunSQL("UPDATE Bestaende SET Menge = -3;")
        Assert.True(l_Store.RunSQL("UPDATE Bestaende SET Bestaende.Menge = 0 WHERE (((Bestaende.Menge)<0));"))
        Assert.Equal({"0"}, l_Store.Query("SELECT Menge FROM Bestaende;"))
        ' MinMaxBestaende: the joined table is the one updated
        Assert.True(l_Store.RunSQL("UPDATE Bestaende  INNER JOIN ArtikelBasis ON (Bestaende.ArtikelNr = ArtikelBasis.Nr)   AND (Bestaende.GHNr = ArtikelBasis.Lieferant)   SET ArtikelBasis.Mindestbestand = 0, ArtikelBasis.MaximalBestand = 0  WHERE (((Bestaende.GHNr)=1) AND ((Bestaende.LONr)=1));"))
        Assert.Equal({"0", "0"}, l_Store.Query("SELECT Mindestbestand, MaximalBestand FROM ArtikelBasis;"))
    End Sub

    <Fact>
    Public Sub SelectIntoAndDeleteStarMakeAnEmptyKeyedTable()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStore()
        ' WerkzeugVerwaltung's sequence, with a #date# literal
        Assert.True(l_Store.RunSQL("SELECT 'Default' AS MatchCode, 'Default' AS Description, 1 as MinAmount, #09/16/2014 18:08:58# AS LastUpdate INTO Werkzeuge;"))
        Assert.Equal({"2014-09-16 18:08:58"}, l_Store.Query("SELECT LastUpdate FROM Werkzeuge;"))
        Assert.True(l_Store.RunSQL("ALTER TABLE Werkzeuge ADD PRIMARY KEY (MatchCode)"))
        ' DELETE * empties the table but keeps the table and its key.
        Assert.True(l_Store.RunSQL("DELETE * FROM Werkzeuge;"))
        Assert.True(l_Store.DoesTableExist("Werkzeuge"))
        Assert.Empty(l_Store.Query("SELECT * FROM Werkzeuge;"))
        Dim l_Insert As String = "INSERT INTO Werkzeuge (MatchCode, Description, MinAmount, LastUpdate) VALUES ('W1', 'Bohrer', 1, '01.01.2020');"
        Assert.True(l_Store.RunSQL(l_Insert))
        ' The same MatchCode again breaks the primary key added above, so RunSQL gives False.
        Assert.False(l_Store.RunSQL(l_Insert))
    End Sub

    <Fact>
    Public Sub LoggedOrdersAppearInTheOrderHistoryQuery()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStore()
        l_Store.RunSQL("INSERT INTO Lieferanten ( Name, Kürzel ) SELECT 'Großhandel' AS n, 'GH' AS k;")
        l_Store.RunSQL("INSERT INTO ArtikelBasis (Nr, Lieferant, Bezeichnung, Preis, Rab, Schutz) VALUES ('4711', 1, 'Kabel', 10, 'R1', False);")
        l_Store.RunSQL("INSERT INTO Rabattgruppen (HKZ, RabNr, Rabatt, Beschreibung) VALUES (1, 'R1', 0.25, 'Kabel');")
        Dim l_Orders As New ListView
        l_Orders.Items.Add(New ListViewItem({"4711", "3,000", "GH", "Kabel", "10,00 €", "30,00 €"}))
        l_Orders.Items.Add(New ListViewItem({"4712", "1,000", "GH", "Dose", "1,00 €", "1,00 €"}))
        ' Only the checked 4711 row is logged and 4712 stays out, hence one journal row.
        l_Orders.Items(0).Checked = True
        l_Store.LogOrders(l_Orders, "UGS")
        Assert.Equal(1, l_Store.RunQuery("SELECT * FROM BestellJournal;").Rows.Count)

        ' LeiLaOrderHistory's statement: IIf, IsNull, the alias [Netto] in a later column,
        ' DateValue and #dates#
        Dim l_Sql As String = "SELECT tmpBestellJournal.ArtikelNr, Sum(tmpBestellJournal.Gesamt) AS Volumen, tmpBestellJournal.Netto, Sum(tmpBestellJournal.Wert) AS Einkaufswert From (" &
            "SELECT ArtikelBasis.Nr as ArtikelNr, Sum(BestellJournal.Menge) AS Gesamt, IIf(IsNull([rabatt]),[Preis],Round([Preis]*(IIf([Schutz],1,1-[Rabatt])),2)) AS Netto,   Sum([Menge]*[Netto]) AS Wert " &
            "FROM Lieferanten INNER JOIN (BestellJournal   INNER JOIN (ArtikelBasis   LEFT JOIN Rabattgruppen ON (ArtikelBasis.Lieferant = Rabattgruppen.HKZ)   AND (ArtikelBasis.Rab = Rabattgruppen.RabNr)) ON BestellJournal.ArtNr = ArtikelBasis.Nr)   ON (BestellJournal.Lieferant = Lieferanten.Kürzel) AND (Lieferanten.ID = ArtikelBasis.Lieferant) " &
            "GROUP BY ArtikelBasis.Nr, IIf(IsNull([rabatt]),[Preis],Round([Preis]*(IIf([Schutz],1,1-[Rabatt])),2)), BestellJournal.Datum " &
            "HAVING DateValue(BestellJournal.Datum)>#[StartDate]#   And DateValue(BestellJournal.Datum)<=#[EndDate]# ) AS tmpBestellJournal GROUP BY tmpBestellJournal.ArtikelNr, tmpBestellJournal.Netto;"
        Dim l_EnUS As Globalization.CultureInfo = Globalization.CultureInfo.CreateSpecificCulture("en-US")
        ' Window (yesterday, today]: the row logged today falls inside; the dates go in US
        ' month-first form, as the #…# literals need.
        Dim l_Today As String = Replace(Replace(l_Sql, "[StartDate]", Today.AddDays(-1).ToString("MM/dd/yyy", l_EnUS)), "[EndDate]", Today.ToString("MM/dd/yyy", l_EnUS))
        ' 4711: Netto = Round(10 × (1 − 0.25), 2) = 7.5, Volumen 3, Einkaufswert 3 × 7.5 = 22.5;
        ' the numbers are compared in the current culture's format.
        Assert.Equal({"4711", (3.0).ToString(), (7.5).ToString(), (22.5).ToString()}, l_Store.Query(l_Today))
        Dim l_Yesterday As String = Replace(Replace(l_Sql, "[StartDate]", Today.AddDays(-2).ToString("MM/dd/yyy", l_EnUS)), "[EndDate]", Today.AddDays(-1).ToString("MM/dd/yyy", l_EnUS))
        ' Window (two days ago, yesterday] misses today's row, so the result is empty.
        Assert.Empty(l_Store.Query(l_Yesterday))
    End Sub

    <Fact>
    Public Sub DatanormFilesFillArticlesEansDiscountsAndPrices()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStore()
        Dim l_Folder As String = Path.GetDirectoryName(l_Store.GetLeiLaPath)
        Dim l_Latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)
        ' 4711 and 4712 arrive with discount group R1 and the B line gives 4711 its EAN; 4713 has
        ' a second line and is absent from the result, so only two articles remain.
        File.WriteAllText(Path.Combine(l_Folder, "DATANORM.001"),
            "V 011226Großhandel" & vbCrLf &
            "A;N;4711;00;Kabel NYM;3x1,5 mm²;1;0;m;12345;R1;" & vbCrLf &
            "B;N;4711;;;;;;;4012345678901;" & vbCrLf &
            "A;N;4712;00;Dose;;1;0;St;250;R1;" & vbCrLf &
            "A;N;4713;00;Alt;;1;0;St;100;R1;" & vbCrLf &
            "A;L;4713;" & vbCrLf, l_Latin1)
        ' Discount group R1's value 2500 arrives as 0.25.
        File.WriteAllText(Path.Combine(l_Folder, "DATANORM.RAB"), "R;A;R1;1;2500;Kabel;" & vbCrLf, l_Latin1)
        ' This file's 300 and 20000 end as 3.00 for 4712 and 200.00 for 4711, replacing the prices
        ' from the article file.
        File.WriteAllText(Path.Combine(l_Folder, "DATPREIS.001"), "P;A;4712;2;300;;;;;;;4711;2;20000;" & vbCrLf, l_Latin1)
        ' Supplier ID 1, the ID the three imports below are given.
        l_Store.RunSQL("INSERT INTO Lieferanten ( Name, Kürzel ) SELECT 'Großhandel' AS n, 'GH' AS k;")

        Dim l_Bar As New ProgressBar
        l_Store.CompressLeiLa(l_Bar, True)
        ' Compressing the new store runs the bar up to its maximum.
        Assert.Equal(l_Bar.Maximum, l_Bar.Value)
        l_Store.ImportDatanorm(Path.Combine(l_Folder, "DATANORM.001"), "1")
        l_Store.ImportDatanormRabatte(Path.Combine(l_Folder, "DATANORM.RAB"), "1")
        l_Store.ImportDatanormPreise(Path.Combine(l_Folder, "DATPREIS.001"), "1")

        ' Both text fields of 4711's A line are joined with a space into Bezeichnung.
        Assert.Equal({"4711", "Kabel NYM 3x1,5 mm²", "m", (200.0).ToString(), "R1", "4712", "Dose", "St", (3.0).ToString(), "R1"},
                     l_Store.Query("SELECT Nr, Bezeichnung, Mengeneinheit, Preis, Rab FROM ArtikelBasis WHERE Lieferant=1 ORDER BY Nr;"))
        Assert.Equal({"4012345678901", "4711"}, l_Store.Query("SELECT EAN, Nr FROM EAN2ANR;"))
        Assert.Equal({(0.25).ToString(), "Kabel"}, l_Store.Query("SELECT Rabatt, Beschreibung FROM Rabattgruppen WHERE HKZ=1 AND RabNr='R1';"))
        ' 200 less 25 % from R1 gives 150; with Schutz set the discount is dropped and 200 comes
        ' back; an unknown Kürzel gives 0.
        Assert.Equal(150.0, l_Store.GetNettoEK("GH", "4711"))
        l_Store.RunSQL("UPDATE ArtikelBasis SET Schutz = True WHERE Nr='4711';")
        Assert.Equal(200.0, l_Store.GetNettoEK("GH", "4711"))
        Assert.Equal(0.0, l_Store.GetNettoEK("XY", "4711"))
    End Sub

    <Fact>
    Public Sub ImportArticleAddsNewArticlesOfCheckedRowsOnly()
        Dim l_Store As MitetorLeiLa.LeiLa = NewStore()
        l_Store.RunSQL("INSERT INTO Lieferanten ( Name, Kürzel ) SELECT 'Großhandel' AS n, 'GH' AS k;")
        l_Store.RunSQL("INSERT INTO ArtikelBasis (Nr, Lieferant, Bezeichnung, Preis) VALUES ('4711', 1, 'Kabel', 10);")
        Dim l_Order As New ListView
        l_Order.Items.Add(New ListViewItem({"4711", "1,000", "GH", "*** Artikel in LeiLa nicht gefunden ***", "0,00 €", "0,00 €"}))
        ' The "--> " prefix is dropped, so this checked row adds 815; 816 is unchecked and stays
        ' out.
        l_Order.Items.Add(New ListViewItem({"--> 815", "2,000", "NEU", "Schalter", "4,50 €", "9,00 €"}))
        l_Order.Items.Add(New ListViewItem({"816", "2,000", "NEU", "Taster", "4,50 €", "9,00 €"}))
        l_Order.Items(0).Checked = True
        l_Order.Items(1).Checked = True
        ' The new Kürzel NEU becomes supplier 2 under the given name; 4711 exists already and is
        ' left as it was.
        Assert.True(l_Store.ImportArticle(l_Order, "Elektro-Shop"))
        Assert.Equal({"1", "Großhandel", "GH", "2", "Elektro-Shop", "NEU"}, l_Store.Query("SELECT ID, Name, Kürzel FROM Lieferanten ORDER BY ID;"))
        ' 815's price, 4,50 €, is stored as 4.5.
        Assert.Equal({"4711", "1", "Kabel", (10.0).ToString(), "815", "2", "Schalter", (4.5).ToString()},
                     l_Store.Query("SELECT Nr, Lieferant, Bezeichnung, Preis FROM ArtikelBasis ORDER BY Nr;"))
    End Sub

End Class
