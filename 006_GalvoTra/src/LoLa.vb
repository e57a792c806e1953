' Opens or creates the SQLite store behind this form and takes it through a stepwise setup before
' the form is used. The constructor picks the database file and creates an empty one if it is
' missing. It then calls InitDatabase repeatedly; each call reads DatabaseState, does one step and
' writes the next state. The steps copy the LeiLa tables once each, create the link tables, and
' then create the price table, the views and the indices. The Migration view skips all database
' work and sets its menu items at once.
Imports System.IO
Imports System.Data.SQLite
Imports MitetorLeiLa

Namespace GalvoTra
Partial Public Class LoLa
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

    ''' <summary>
    ''' p_View defaults to Invisible. With Migration the constructor returns before any connection
    ''' string is built or the setup loop runs.
    ''' </summary>
    Public Sub New(Optional p_View As LoLaView = LoLaView.Invisible)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Text = String.Format("MITETOR-LeiLa Ver. {0}", Me.GetType().Assembly.GetName().Version.ToString)
        ' Options is created before the Migration check, so it exists on every path through the
        ' constructor.
        m_Options = New Options

        If p_View = LoLaView.Migration Then

            Me.m_LoLaView = p_View
            SetActiveMenuItems()
            Exit Sub
        End If
        ' The default location is LeiLa\LeiLa.sdb below UgsDirectory. It is used both when no path
        ' is stored and when the stored path names a missing file.
        Dim FullFilename As String = Path.Combine(m_Options.UgsDirectory, "LeiLa\LeiLa.sdb")

        ' A non-empty PathToLola wins over the default; an empty one falls back to it. IIf
        ' evaluates both arguments and returns Object, which is converted back to String here.
        m_FullFilename = IIf(m_Options.PathToLola.Length <> 0, m_Options.PathToLola, FullFilename)
        m_LoLa = New SQLiteConnection
        m_LoLa.ConnectionString = String.Format("Data Source={0};pragma temp_store=memory;", m_FullFilename)
        ' If the chosen file is missing, a stored path is dropped as well. The store is rebuilt at
        ' the default path, and that path is written back to PathToLola.
        If Not File.Exists(m_FullFilename) Then
            m_FullFilename = FullFilename
            LogMessage(String.Format("LoLa/New: LeiLa (Neu) erstellen...{0}", m_FullFilename), "")
            Dim DirectoryName As String = Path.GetDirectoryName(m_FullFilename)
            ' CreateDirectory also creates any missing parent folders, so a fresh UgsDirectory
            ' tree works.
            If Not Directory.Exists(Path.GetDirectoryName(m_FullFilename)) Then
                Directory.CreateDirectory(DirectoryName)
            End If
            ' A new connection is built because m_FullFilename may have changed from the stored
            ' path to the default one.
            m_LoLa = New SQLiteConnection
            m_LoLa.ConnectionString = String.Format("Data Source={0};pragma temp_store=memory;", m_FullFilename)
            ' Opening and closing a connection to a missing file makes SQLite create it as an
            ' empty database. No tables are made here; InitDatabase adds them.
            m_LoLa.Open()
            m_LoLa.Close()
            ' Empty makes the setup loop start at its first step for the new file.
            DatabaseState = DbState.Empty
            m_Options.PathToLola = m_FullFilename
        End If
        ' A file that exists but reports Undefined restarts at Empty. The per-table done marks and
        ' the IF NOT EXISTS statements keep a repeat from copying or creating anything twice.
        If Me.DatabaseState = DbState.Undefined Then
            Me.DatabaseState = DbState.Empty
        End If
        ' Each InitDatabase call moves the state on by one step. The loop ends only on Ready or on
        ' NotActive, so every state must lead to one of these. SysInfo reads NotActive back as
        ' Undefined, so the state last set is tested.
        While Me.DatabaseState <> DbState.Ready
            InitDatabase()
            If m_DBState = DbState.NotActive Then Exit While
        End While
        ' After an exit on NotActive, neither the view nor the menu items are set.
        If Me.DatabaseState = DbState.Ready Then


            Me.m_LoLaView = p_View
            SetActiveMenuItems()
        End If
    End Sub

    Private Sub InitDatabase()
        ' With the check, a missing LeiLa store is created empty, so a first start migrates empty
        ' tables and reaches Ready.
        m_LeiLa = New LeiLa("", True)
        ' Every state needs the LeiLa store file, even the steps that never read it.
        If File.Exists(m_LeiLa.GetLeiLaPath) Then
            Dim SqlCmd As String = ""
            Dim flgMigrationOK As Boolean
            Dim tables As String()
            Dim table As String
            Dim UpToDate As String
            ' From Empty, four calls lead to Ready: Empty to Migrating, Migrating to Migrated,
            ' Migrated to Initialized, and Initialized to Ready.
            Select Case DatabaseState
                Case DbState.Empty
                    ' This step only moves the state on and updates the label; no data is touched.
                    DatabaseState = DbState.Migrating
                    lbl_StatusTextForMigrationOfLeiLa.Text = "Initialisierung..."
                    ' Every step adds one to the progress bar, four steps up to Ready.
                    pb_ProgressOfMigrationOfLeiLa.Value += 1
                Case DbState.Migrating
                    lbl_StatusTextForMigrationOfLeiLa.Text = "LeiLa-Daten werden übernommen..."
                    pb_ProgressOfMigrationOfLeiLa.Value += 1
                    ' Each table has its own SysInfo mark, keyed by MigrationOfTableDone and the
                    ' table name. A table that already has a mark is skipped.
                    tables = {"Lieferanten", "Lagerorte", "Rabattgruppen", "LagerJournal", "Bestaende", "ArtikelBasis",
                        "EAN2ANR"}
                    flgMigrationOK = True
                    ' The loop does not stop at a failure. Later tables are still tried, and
                    ' flgMigrationOK only records that at least one failed.
                    For Each table In tables
                        If GetSysInfo("MigrationOfTableDone", table).Length = 0 Then
                            If MigrateLeiLaTable(table) Then
                                ' The stored time is only tested for being non-empty, so any date
                                ' text counts as done.
                                UpToDate = CreateSqlDate(SqlDateFormat.DateAndTime, "")
                                SetSysInfo("MigrationOfTableDone", table, UpToDate)
                            Else
                                flgMigrationOK = False
                            End If
                        End If
                    Next
                    ' After any failure the state is NotActive, which ends the loop; the next start
                    ' reads it as Undefined, begins at Empty and retries the missing tables.
                    DatabaseState = IIf(flgMigrationOK, DbState.Migrated, DbState.NotActive)
                Case DbState.Migrated
                    lbl_StatusTextForMigrationOfLeiLa.Text = "Zusatz-Informationen erzeugen..."
                    pb_ProgressOfMigrationOfLeiLa.Value += 1
                    ' EAN2ANR is also among the migrated tables, so IF NOT EXISTS leaves a copied
                    ' table untouched. The composite key allows several EANs per id and article,
                    ' but no duplicate triple.
                    SqlCmd = String.Format("CREATE TABLE IF NOT EXISTS {0} ({1}, " &
                                            "created TIMESTAMP, modified TIMESTAMP, deleted TIMESTAMP, " &
                                            "PRIMARY KEY(id, ean, anr));",
                            "EAN2ANR", "id INT, ean TEXT, anr TEXT")
                    ' Each statement is logged before it runs, so the log shows the last command
                    ' tried if execution fails.
                    LogMessage(String.Format("LoLa/InitDatabase: {1}{0}LoLaCmd:{0}{2}", vbCrLf, "EAN2ANR", SqlCmd), "")
                    ExecuteNonQuery(SqlCmd)
                    SqlCmd = String.Format("CREATE TABLE IF NOT EXISTS {0} ({1}, " &
                                            "created TIMESTAMP, modified TIMESTAMP, deleted TIMESTAMP, " &
                                            "PRIMARY KEY (id, anr, wnr));",
                            "ANR2WNR", "id INT, anr TEXT, wnr TEXT")
                    LogMessage(String.Format("LoLa/InitDatabase: {1}{0}LoLaCmd:{0}{2}", vbCrLf, "ANR2WNR", SqlCmd), "")
                    ExecuteNonQuery(SqlCmd)
                    ' The key allows one row per SupplierId and KlarPrisId pair.
                    SqlCmd = String.Format("CREATE TABLE IF NOT EXISTS {0} ({1}, " &
                                            "created TIMESTAMP, modified TIMESTAMP, deleted TIMESTAMP, " &
                                            "PRIMARY KEY(SupplierId, KlarPrisId));",
                            "SupplierToKlarPris", "SupplierId INT, KlarPrisId INT")
                    LogMessage(String.Format("LoLa/InitDatabase: {1}{0}LoLaCmd:{0}{2}", vbCrLf, "SupplierToKlarPris", SqlCmd), "")
                    ExecuteNonQuery(SqlCmd)
                    DatabaseState = DbState.Initialized
                Case DbState.Initialized
                    lbl_StatusTextForMigrationOfLeiLa.Text = "Datenbank beschleunigen..."
                    pb_ProgressOfMigrationOfLeiLa.Value += 1
                    ' Datpreis holds one netto per id and anr. Pricelist takes this value in place
                    ' of the discount calculation whenever a row exists.
                    SqlCmd = String.Format("CREATE TABLE IF NOT EXISTS {0} ({1}, " &
                                        "created TIMESTAMP, modified TIMESTAMP, deleted TIMESTAMP, " &
                                        "PRIMARY KEY(id, anr));",
                            "Datpreis", "id INT, anr TEXT, netto DOUBLE")
                    LogMessage(String.Format("LoLa/InitDatabase: {1}{0}LoLaCmd:{0}{2}", vbCrLf, "Datpreis", SqlCmd), "")
                    ExecuteNonQuery(SqlCmd)
                    ' A row is live when created is later than deleted; the same test filters the
                    ' link rows in the joins. A price of 0 becomes 0.0000001 in Brutto, and a
                    ' missing rab becomes ''. Because the joins are LEFT JOINs, an article with
                    ' two live EANs appears twice, and one with no links appears once with null
                    ' ean and wnr.
                    SqlCmd = "CREATE VIEW IF NOT EXISTS Handelsware AS " & _
                             "SELECT K.id, " & _
                             "           L.Name, " & _
                             "           K.nr AS anr, " & _
                             "           K.kurztext1, " & _
                             "           K.kurztext2, " & _
                             "           CASE WHEN K.preis = 0 THEN 0.0000001 ELSE K.preis END AS Brutto, " & _
                             "           K.vpe, " & _
                             "           ifnull(K.rab, '') AS rab, " & _
                             "           K.created, " & _
                             "           K.modified, " & _
                             "           K.deleted, " & _
                             "           E.ean, " & _
                             "           W.wnr " & _
                             "      FROM ( " & _
                             "               ( " & _
                             "                   ArtikelBasis K " & _
                             "                   LEFT JOIN " & _
                             "                   ean2anr E ON ( ( (K.id = E.id) AND " & _
                             "                                     (K.nr = E.anr) AND " & _
                             "                                     (E.created > E.deleted) ) )  " & _
                             "               ) " & _
                             "               LEFT JOIN " & _
                             "               anr2wnr W ON ( ( (K.id = W.id) AND " & _
                             "                                 (K.nr = W.anr) AND " & _
                             "                                 (W.created > W.deleted) ) )  " & _
                             "               LEFT JOIN " & _
                             "               Lieferanten L ON ( (K.id = L.id) )  " & _
                             "            ) " & _
                             "      WHERE (K.created > K.deleted) "
                    LogMessage(String.Format("LoLa/InitDatabase: {1}{0}LoLaCmd:{0}{2}", vbCrLf, "View-Handelsware", SqlCmd), "")
                    ExecuteNonQuery(SqlCmd)
                    ' Netto takes Datpreis.netto if present. Otherwise a calcfactor of 1 or null
                    ' gives Brutto*(1-discount/100), and any other calcfactor gives
                    ' Brutto*discount/100. Example: Brutto 200 and discount 15.0 give 170 with
                    ' calcfactor 1, and 30 with calcfactor 2. Without a matching Rabattgruppen
                    ' row, Netto equals Brutto.
                    SqlCmd = "CREATE VIEW IF NOT EXISTS Pricelist AS " & _
                                "Select H.id, H.name Name, " & _
                                        "H.anr, " & _
                                        "H.kurztext1 || ' ' || H.kurztext2  Kurztext, " & _
                                        "H.Brutto, " & _
                                        " ifnull(D.netto, " & _
                                              "H.Brutto * ( " & _
                                                  "case when ifnull(R.calcfactor, 1) = 1 " & _
                                                  "then 1 - ifnull(R.discount, 0)/100 " & _
                                                  "else ifnull(R.discount, 0)/100 " & _
                                                  "END )) Netto, " & _
                                        "/* " & _
                                        "D.netto, " & _
                                        "R.calcfactor, " & _
                                        "R.discount/100 as discount, " & _
                                        " */ " & _
                                        "H.ean, " & _
                                        "H.wnr, " & _
                                        "H.VPE " & _
                                "from Handelsware H  " & _
                                "Left JOIN Rabattgruppen R ON H.id=R.id AND H.rab=R.rab " & _
                                "Left JOIN Datpreis D ON H.id=D.id AND H.anr=D.anr "
                    LogMessage(String.Format("LoLa/InitDatabase: {1}{0}LoLaCmd:{0}{2}", vbCrLf, "View-Pricelist", SqlCmd), "")
                    ExecuteNonQuery(SqlCmd)
                    ' The inner join keeps only articles with an ean2anr row. It yields one
                    ' Handelsware row per matching pair, so duplicates in Handelsware multiply
                    ' here.
                    SqlCmd = "CREATE VIEW IF NOT EXISTS EanBindings AS " & _
                        "    SELECT H.* " & _
                        "      FROM ean2anr E " & _
                        "           JOIN " & _
                        "           Handelsware H ON H.id = E.id AND " & _
                        "                             H.anr = E.anr " & _
                        "     WHERE 1; "

                    LogMessage(String.Format("LoLa/InitDatabase: {1}{0}LoLaCmd:{0}{2}", vbCrLf, "View-EAN-Bindings", SqlCmd), "")
                    ExecuteNonQuery(SqlCmd)
                    ' Works like EanBindings but over the anr2wnr links.
                    SqlCmd = "CREATE VIEW IF NOT EXISTS WnrBindings AS " & _
        "    SELECT H.* " & _
        "      FROM anr2wnr W " & _
        "           JOIN " & _
        "           Handelsware H ON H.id = W.id AND " & _
        "                             H.anr = W.anr " & _
        "     WHERE 1; "
                    LogMessage(String.Format("LoLa/InitDatabase: {1}{0}LoLaCmd:{0}{2}", vbCrLf, "View-Wnr-Bindings", SqlCmd), "")
                    ExecuteNonQuery(SqlCmd)
                    ' Lagernummer is the EAN, or the stock number when there is none. The inner
                    ' joins drop stock rows that lack a Lagerorte or Pricelist match. Example:
                    ' Menge 3 at netto 170 gives Gesamt 510.
                    SqlCmd = "CREATE VIEW IF NOT EXISTS Inventur AS " & _
        "    SELECT ifnull(P.ean, B.nr) Lagernummer, " & _
        "           B.nr Nr, " & _
        "           B.Menge Bestand, " & _
        "           P.Kurztext, " & _
        "          P.netto Einzelpreis, " & _
        "           P.netto * Menge Gesamt, " & _
        "           Lagerort " & _
        "      FROM Bestaende B " & _
        "           JOIN " & _
        "           Lagerorte L ON L.id = B.lo " & _
        "           JOIN " & _
        "           Pricelist P ON P.id = B.id AND " & _
        "            P.anr = B.nr;"
                    LogMessage(String.Format("LoLa/InitDatabase: {1}{0}LoLaCmd:{0}{2}", vbCrLf, "View-Inventur", SqlCmd), "")
                    ExecuteNonQuery(SqlCmd)
                    ' Indices are rebuilt only after every table and view exists, right before
                    ' Ready.
                    ManageIndices(IndexAction.Recreate)

                    DatabaseState = DbState.Ready
                ' Updating and Updated each take one call and do no work here. They do not move
                ' the progress bar.
                Case DbState.Updating
                    DatabaseState = DbState.Updated
                Case DbState.Updated
                    DatabaseState = DbState.Ready
                ' Any state without its own branch ends here. The message box blocks until it is
                ' closed, and NotActive then ends the constructor's loop.
                Case Else
                    MsgBox("Die Artikel-Datenbank befindet sich in einem nicht definierten Zustand!",
                           MsgBoxStyle.Exclamation, "SCHWERWIEGENDER FEHLER...")
                    DatabaseState = DbState.NotActive
            End Select
        Else
            ' The LeiLa store could not be created (see the log): nothing to migrate from.
            DatabaseState = DbState.NotActive
        End If
    End Sub

End Class
End Namespace
