Imports System.IO
Imports System.Globalization
Imports AccessEngine

Namespace MitetorLeiLa
''' <summary>
''' Zugriff auf die LeiLa-Datenbank (Artikel, Lieferanten, Lager, Bestellungen, Berichte).
''' Die Datenbank wird über die Access-Datenbank-Engine angesprochen (SQL im Access-Dialekt).
''' </summary>
Public Class LeiLa

    ''' <summary>
    ''' Database file path, fixed in the constructor. Each method opens and disposes its own
    ''' JetDatabase on it.
    ''' </summary>
    Private m_Path As String
    ''' <summary>
    ''' Decided once at construction, either by CheckLeiLa or by the setting. It never changes
    ''' afterwards.
    ''' </summary>
    Private m_UseLeiLa As Boolean

    ''' <summary>
    ''' p_Path = "" öffnet die eingestellte LeiLa. p_Check = True prüft, ob die Datenbank benutzbar
    ''' ist, und legt eine fehlende Datenbank aus dem Schema LeiLa.sql neu an; sonst gilt die
    ''' Einstellung "MITETOR-LeiLa verwenden".
    ''' </summary>
    Public Sub New(p_Path As String, p_Check As Boolean)
        m_Path = p_Path
        ' An empty path falls back to the product setting GalvoTra-DB. Its default is the LeiLa
        ' subfolder of the UGS folder, e.g. C:\UGS\LeiLa\BC-Leser.mde when UGSHome is unset. A
        ' stored "False" also yields that default.
        If m_Path.Length = 0 Then
            m_Path = GetProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB", GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS") & "\LeiLa\BC-Leser.mde")
        End If
        ' With p_Check the file is probed, and created if needed, right here. Without it the file
        ' is not opened at all and only the setting decides.
        If p_Check Then
            m_UseLeiLa = CheckLeiLa()
        Else
            ' Only the exact text "Ja" enables it. A missing setting defaults to "Nein", which
            ' means False.
            m_UseLeiLa = (GetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", "Nein") = "Ja")
        End If
    End Sub

    Private Function CheckLeiLa() As Boolean
        Try
            ' Creation happens only for a missing file. An existing but broken file is not
            ' replaced; it just fails the table check below.
            If Not File.Exists(m_Path) Then
                ' The folder must exist before the engine creates the file in it. CreateDirectory
                ' does nothing when it already exists.
                Directory.CreateDirectory(Path.GetDirectoryName(m_Path))
                ' The schema comes from the embedded resource LeiLa.sql. If that resource is
                ' absent, the StreamReader constructor throws, and the Catch reports False.
                Using l_Schema As New StreamReader(GetType(LeiLa).Assembly.GetManifestResourceStream("LeiLa.sql"))
                    Using l_Database As New JetDatabase(m_Path, True)
                        l_Database.Execute(l_Schema.ReadToEnd())
                    End Using
                End Using
                LogMessage("LeiLa: neue Datenbank angelegt " & m_Path, "")
            End If
            ' Usable means the table ArtikelBasis exists, for a newly created file and an old one
            ' alike.
            Return DoesTableExist("ArtikelBasis")
        Catch ex As Exception
            ' Every failure (folder, schema, open, table check) ends here. It is logged and
            ' reported as not usable instead of propagating.
            LogMessage("LeiLa: Datenbank nicht benutzbar " & m_Path & ": " & ex.Message, "")
            Return False
        End Try
    End Function

    Public ReadOnly Property UseLeiLa As Boolean
        Get
            Return m_UseLeiLa
        End Get
    End Property

    ''' <summary>
    ''' Read from the registry on every access, so a changed setting applies without a new instance.
    ''' Only "Ja" counts.
    ''' </summary>
    Public ReadOnly Property IsLoggingOrders As Boolean
        Get
            Return GetProductRegKeyValue("MITETOR-LeiLa", "Allgemein", "LogOrdersInLeiLa", "Nein") = "Ja"
        End Get
    End Property

    Public Function GetLeiLaPath() As String
        Return m_Path
    End Function

    ''' <summary>
    ''' Abfrage als Tabelle; eine fehlerhafte Abfrage liefert eine leere Tabelle.
    ''' </summary>
    Public Function RunQuery(p_Sql As String) As DataTable
        ' Errors are logged together with the SQL and return an empty table. A failed query
        ' therefore looks like one with no rows.
        Try
            Using l_Database As New JetDatabase(m_Path)
                Return l_Database.Fill(p_Sql)
            End Using
        Catch ex As Exception
            LogMessage("LeiLa/RunQuery: " & ex.Message & vbCrLf & p_Sql, "")
            Return New DataTable
        End Try
    End Function

    ''' <summary>
    ''' Führt einen Befehl aus. False, wenn er fehlschlägt oder keine Zeile geändert hat.
    ''' </summary>
    Public Function RunSQL(p_Sql As String) As Boolean
        ' True only for a non-zero Execute result. An exception is logged and returns False, just
        ' like a statement that changed nothing.
        Try
            Using l_Database As New JetDatabase(m_Path)
                Return l_Database.Execute(p_Sql) <> 0
            End Using
        Catch ex As Exception
            LogMessage("LeiLa/RunSQL: " & ex.Message & vbCrLf & p_Sql, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Alle Werte aller Zeilen als Text, Zeile für Zeile hintereinander (Null wird "").
    ''' </summary>
    Public Function Query(p_Sql As String) As List(Of String)
        ' Flattens row after row: rows (A, 1) and (B, Null) give A, 1, B, "". The column count is
        ' lost, so the caller must know it to regroup values.
        Dim l_Values As New List(Of String)
        For Each l_Row As DataRow In RunQuery(p_Sql).Rows
            For Each l_Value As Object In l_Row.ItemArray
                l_Values.Add(If(IsDBNull(l_Value), "", l_Value.ToString()))
            Next
        Next
        Return l_Values
    End Function

    Public Function DoesTableExist(p_Table As String) As Boolean
        Using l_Database As New JetDatabase(m_Path)
            ' The match ignores case. Unlike RunQuery, an error opening the database propagates;
            ' CheckLeiLa catches it.
            Return l_Database.GetTableNames().Exists(Function(t) String.Equals(t, p_Table, StringComparison.OrdinalIgnoreCase))
        End Using
    End Function

    ''' <summary>
    ''' Netto-Einkaufspreis: Preis abzüglich Rabatt der Rabattgruppe (nicht bei Schutz), auf 2
    ''' Stellen gerundet; 0, wenn der Artikel beim Lieferanten (Kürzel) fehlt.
    ''' </summary>
    Public Function GetNettoEK(p_Kuerzel As String, p_ArtikelNr As String) As Double
        Using l_Database As New JetDatabase(m_Path)
            ' The INNER JOIN filters by the supplier's short name. The LEFT JOIN keeps the article
            ' when no discount group matches, leaving Rabatt Null.
            Dim l_Result As DataTable = l_Database.Fill(
                "SELECT ArtikelBasis.Preis, ArtikelBasis.Schutz, Rabattgruppen.Rabatt FROM (ArtikelBasis INNER JOIN Lieferanten ON ArtikelBasis.Lieferant = Lieferanten.ID) " &
                "LEFT JOIN Rabattgruppen ON (ArtikelBasis.Lieferant = Rabattgruppen.HKZ) AND (ArtikelBasis.Rab = Rabattgruppen.RabNr) " &
                "WHERE Lieferanten.Kürzel = ? AND ArtikelBasis.Nr = ?;", p_Kuerzel, p_ArtikelNr)
            If l_Result.Rows.Count = 0 OrElse IsDBNull(l_Result.Rows(0)("Preis")) Then Return 0
            Dim l_Preis As Double = CDbl(l_Result.Rows(0)("Preis"))
            ' Without a discount group, or for a protected article, the stored price is returned
            ' unrounded.
            If IsDBNull(l_Result.Rows(0)("Rabatt")) OrElse CBool(l_Result.Rows(0)("Schutz")) Then Return l_Preis
            ' Rabatt is a fraction: Preis 12,50 with Rabatt 0,2 gives Round(12,5 × 0,8, 2) =
            ' 10,00.
            Return Math.Round(l_Preis * (1 - CDbl(l_Result.Rows(0)("Rabatt"))), 2)
        End Using
    End Function

    ''' <summary>
    ''' All three public entry points call the same parser. It handles every record type in the
    ''' file, whichever of them is called.
    ''' </summary>
    Public Sub ImportDatanorm(p_Filename As String, p_LieferantId As String)
        ImportDatanormFile(p_Filename, p_LieferantId)
    End Sub

    Public Sub ImportDatanormRabatte(p_Filename As String, p_LieferantId As String)
        ImportDatanormFile(p_Filename, p_LieferantId)
    End Sub

    Public Sub ImportDatanormPreise(p_Filename As String, p_LieferantId As String)
        ImportDatanormFile(p_Filename, p_LieferantId)
    End Sub

    ''' <summary>
    ''' Liest eine DATANORM-Datei (ISO-8859-1, Felder durch ';' getrennt) für den Lieferanten:
    ''' A-Sätze (N/A neu bzw. ändern, L löschen) nach ArtikelBasis, B-Sätze (EAN in Feld 9) nach
    ''' EAN2ANR, R-Sätze nach Rabattgruppen, P-Sätze (bis zu drei Preise) nach ArtikelBasis.Preis.
    ''' Preise und Rabatte stehen in Hundertsteln.
    ''' </summary>
    Private Sub ImportDatanormFile(p_Filename As String, p_LieferantId As String)
        ' A non-numeric supplier id throws here, before the database is opened.
        Dim l_Lieferant As Integer = Convert.ToInt32(p_LieferantId)
        Using l_Database As New JetDatabase(m_Path)
            Using l_Transaction As Data.Common.DbTransaction = l_Database.BeginTransaction()
                For Each l_Line As String In File.ReadAllLines(p_Filename, System.Text.Encoding.GetEncoding(28591))
                    ' Fields are trimmed. Lines with fewer than three fields, such as blank lines,
                    ' are skipped.
                    Dim l_Fields As String() = Array.ConvertAll(l_Line.Split(";"c), Function(f) f.Trim())
                    If l_Fields.Length < 3 Then Continue For
                    ' The Try covers one line at a time. A short or malformed line is logged with
                    ' its text, and the remaining lines still run.
                    Try
                        Select Case l_Fields(0)
                            Case "A"
                                ' Field 1 is the action code: L deletes this supplier's article,
                                ' and any other code updates or inserts it.
                                If l_Fields(1) = "L" Then
                                    l_Database.Execute("DELETE * FROM ArtikelBasis WHERE Nr = ? AND Lieferant = ?;", l_Fields(2), l_Lieferant)
                                Else
                                    ' The description joins text fields 4 and 5 with a space. Trim
                                    ' drops the space when the second part is empty.
                                    Dim l_Bezeichnung As String = (l_Fields(4) & " " & l_Fields(5)).Trim()
                                    ' Prices are in hundredths: "1250" gives 12,5, and an empty
                                    ' field gives 0.
                                    Dim l_Preis As Double = If(l_Fields(9).Length = 0, 0, Convert.ToDouble(l_Fields(9)) / 100)
                                    ' The UPDATE runs first, and the article is inserted only when
                                    ' no row matched (result 0). Re-importing a file therefore
                                    ' updates rows instead of duplicating them.
                                    If l_Database.Execute("UPDATE ArtikelBasis SET Bezeichnung = ?, Mengeneinheit = ?, Preis = ?, Rab = ? WHERE Nr = ? AND Lieferant = ?;",
                                                          l_Bezeichnung, l_Fields(8), l_Preis, l_Fields(10), l_Fields(2), l_Lieferant) = 0 Then
                                        l_Database.Execute("INSERT INTO ArtikelBasis (Nr, Lieferant, Bezeichnung, Mengeneinheit, Preis, Rab) VALUES (?, ?, ?, ?, ?, ?);",
                                                           l_Fields(2), l_Lieferant, l_Bezeichnung, l_Fields(8), l_Preis, l_Fields(10))
                                    End If
                                End If
                            Case "B"
                                ' Field 9 must pass IsEAN, and the EAN/Nr pair must not exist yet.
                                ' EAN2ANR stores no supplier, so one pair serves every supplier
                                ' with that Nr.
                                If l_Fields.Length > 9 AndAlso IsEAN(l_Fields(9)) AndAlso
                                   l_Database.Fill("SELECT EAN FROM EAN2ANR WHERE EAN = ? AND Nr = ?;", l_Fields(9), l_Fields(2)).Rows.Count = 0 Then
                                    l_Database.Execute("INSERT INTO EAN2ANR (EAN, Nr) VALUES (?, ?);", l_Fields(9), l_Fields(2))
                                End If
                            Case "R"
                                ' Discounts are in hundredths of a percent: "2000" gives 0,2, i.e.
                                ' 20 %, the fraction GetNettoEK subtracts.
                                Dim l_Rabatt As Double = If(l_Fields(4).Length = 0, 0, Convert.ToDouble(l_Fields(4)) / 10000)
                                ' A discount group is keyed by supplier id (HKZ) and the group
                                ' number in field 2, using the same update-then-insert as A
                                ' records.
                                If l_Database.Execute("UPDATE Rabattgruppen SET Rabatt = ?, Beschreibung = ? WHERE HKZ = ? AND RabNr = ?;",
                                                      l_Rabatt, l_Fields(5), l_Lieferant, l_Fields(2)) = 0 Then
                                    l_Database.Execute("INSERT INTO Rabattgruppen (HKZ, RabNr, Rabatt, Beschreibung) VALUES (?, ?, ?, ?);",
                                                       l_Lieferant, l_Fields(2), l_Rabatt, l_Fields(5))
                                End If
                            Case "P"
                                ' Price blocks start at field 2 and repeat every 9 fields, with
                                ' the article number at the block start and the price two fields
                                ' later. The bound keeps Block + 2 inside the array: 20 fields
                                ' give blocks 2 and 11.
                                For l_Block As Integer = 2 To l_Fields.Length - 3 Step 9
                                    ' A block without an article number or price is skipped. Only
                                    ' existing articles get a new price; none are inserted.
                                    If l_Fields(l_Block).Length > 0 AndAlso l_Fields(l_Block + 2).Length > 0 Then
                                        l_Database.Execute("UPDATE ArtikelBasis SET Preis = ? WHERE Nr = ? AND Lieferant = ?;",
                                                           Convert.ToDouble(l_Fields(l_Block + 2)) / 100, l_Fields(l_Block), l_Lieferant)
                                    End If
                                Next
                        End Select
                    Catch ex As Exception
                        LogMessage("LeiLa/Datanorm-Import: " & ex.Message & vbCrLf & l_Line, "")
                    End Try
                Next
                ' Reached only after the loop. An error outside the per-line Try, such as failing
                ' to read the file, leaves before Commit.
                l_Transaction.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Komprimiert die Datenbank (Komprimieren und Reparieren).
    ''' </summary>
    Public Sub CompressLeiLa(p_ProgressBar As ProgressBar, p_ShowProgress As Boolean)
        ' The bar only jumps from Minimum to Maximum. DoEvents repaints it before Compact blocks
        ' the UI thread.
        If p_ShowProgress Then
            p_ProgressBar.Visible = True
            p_ProgressBar.Value = p_ProgressBar.Minimum
            Application.DoEvents()
        End If
        Using l_Database As New JetDatabase(m_Path)
            l_Database.Compact()
        End Using
        If p_ShowProgress Then p_ProgressBar.Value = p_ProgressBar.Maximum
    End Sub

    ''' <summary>
    ''' Übernimmt die markierten Positionen eines Auftrags (0 Artikel-Nr, 2 HKZ, 3 Bezeichnung,
    ''' 4 EK) als neue Artikel; ein unbekanntes Kürzel wird als Lieferant p_Action angelegt.
    ''' Vorhandene Artikel bleiben unverändert.
    ''' </summary>
    Public Function ImportArticle(p_ArticleList As ListView, p_Action As String) As Boolean
        ' Turns False on the first failing item, but processing continues. The result tells
        ' whether every checked item went through.
        Dim l_Result As Boolean = True
        Using l_Database As New JetDatabase(m_Path)
            For Each l_Item As ListViewItem In p_ArticleList.Items
                If Not l_Item.Checked Then Continue For
                Try
                    ' The "--> " marker is stripped so lookups use the plain article number.
                    Dim l_ArtikelNr As String = Replace(l_Item.SubItems(0).Text, "--> ", "")
                    Dim l_Kuerzel As String = l_Item.SubItems(2).Text
                    Dim l_Lieferant As DataTable = l_Database.Fill("SELECT ID FROM Lieferanten WHERE Kürzel = ?;", l_Kuerzel)
                    ' An unknown short name is created as a supplier named p_Action, and its ID is
                    ' read back. Later items with the same short name then find it.
                    If l_Lieferant.Rows.Count = 0 Then
                        l_Database.Execute("INSERT INTO Lieferanten (Name, Kürzel) VALUES (?, ?);", p_Action, l_Kuerzel)
                        l_Lieferant = l_Database.Fill("SELECT ID FROM Lieferanten WHERE Kürzel = ?;", l_Kuerzel)
                    End If
                    Dim l_Id As Object = l_Lieferant.Rows(0)(0)
                    ' An article this supplier already has is left as it is; only missing ones are
                    ' inserted.
                    If l_Database.Fill("SELECT Nr FROM ArtikelBasis WHERE Nr = ? AND Lieferant = ?;", l_ArtikelNr, l_Id).Rows.Count = 0 Then
                        ' The EK is parsed with currency style in the current culture, so
                        ' FormatCurrency output such as "3,50 €" is accepted. An unparsable value
                        ' fails only this item.
                        l_Database.Execute("INSERT INTO ArtikelBasis (Nr, Lieferant, Bezeichnung, Preis) VALUES (?, ?, ?, ?);", l_ArtikelNr, l_Id,
                                           l_Item.SubItems(3).Text, Double.Parse(l_Item.SubItems(4).Text, NumberStyles.Currency))
                    End If
                Catch ex As Exception
                    LogMessage("LeiLa/ImportArticle: " & ex.Message, "")
                    l_Result = False
                End Try
            Next
        End Using
        Return l_Result
    End Function

    ''' <summary>
    ''' Schreibt die markierten Positionen (0 Artikel-Nr, 1 Menge, 2 HKZ) mit Datum ins
    ''' BestellJournal.
    ''' </summary>
    Public Sub LogOrders(p_ArticleList As ListView, p_Format As String)
        ' Only checked items are written, each stamped with the current time. A failing item is
        ' logged and skipped, and p_Format appears only in that log text.
        Using l_Database As New JetDatabase(m_Path)
            For Each l_Item As ListViewItem In p_ArticleList.Items
                If Not l_Item.Checked Then Continue For
                Try
                    ' The quantity is read with CDbl in the current culture. As in ImportArticle,
                    ' the "--> " marker is dropped from the article number.
                    l_Database.Execute("INSERT INTO BestellJournal (ArtNr, Menge, Lieferant, Datum) VALUES (?, ?, ?, ?);",
                                       Replace(l_Item.SubItems(0).Text, "--> ", ""), CDbl(l_Item.SubItems(1).Text), l_Item.SubItems(2).Text, Now)
                Catch ex As Exception
                    LogMessage("LeiLa/LogOrders (" & p_Format & "): " & ex.Message, "")
                End Try
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Öffnet die LeiLa-Datenbank im Frontend.
    ''' </summary>
    Public Sub Load()
        FrontEnd.Start(m_Path)
    End Sub

    ''' <summary>
    ''' Gibt den Bericht p_Report (Spalte Bericht der Tabelle Berichte) im Frontend aus.
    ''' </summary>
    Public Sub PrintReport(p_Report As String)
        ' Same start as Load, with the report name as an extra argument.
        FrontEnd.Start(m_Path, p_Report)
    End Sub

End Class
End Namespace
