' Gives the form its SQLite access, index maintenance, data merge and status-bar handling.
' ExecuteQuery and ExecuteNonQuery run every statement against m_LoLa.ConnectionString and log
' failures through Common.LogMessage instead of throwing, so callers see an empty table or a count
' of 0 rather than an exception. ManageIndices and SynchronizeKlarPris are built on these helpers
' and report progress through UpdateStatusBar or a StatusForm. InitView and SetActiveMenuItems use
' m_LoLaView and m_Options to fill and prune the controls, and the background worker handler
' reloads m_LoLaDataSet for the current view.
Imports System.Data.SQLite
Imports System.IO
Imports System.Security
Imports SeldaVel
Imports System.Security.Permissions

Namespace GalvoTra
Partial Public Class LoLa
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filled by InitView for the Catalogue view: index 0 is the all-catalogues entry and each
    ''' later index n shows row n-1 of the Lieferanten query.
    ''' </summary>
    Private WithEvents CatalogueWholesaleFilterToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    ''' <summary>
    ''' InitView writes the Datanorm view's SQL here and also executes that same text, so editing it
    ''' changes the query; the box is shown only in admin mode.
    ''' </summary>
    Private WithEvents m_DatanormSql As System.Windows.Forms.TextBox
    Private WithEvents dgv_DatanormLieferanten As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Shared by ManageIndices, UpdateStatusBar and the timer tick; the tick handler negates Step
    ''' at either end, and UpdateStatusBar resets Step to 1.
    ''' </summary>
    Private WithEvents m_StatusToolStripProgressBar As System.Windows.Forms.ToolStripProgressBar
    Private WithEvents m_StatusToolStripText As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents m_CatalogueSql As System.Windows.Forms.TextBox
    ''' <summary>
    ''' SetActiveMenuItems removes pages from this control, so pages for other views are gone for
    ''' the life of the form.
    ''' </summary>
    Private WithEvents TabViewControl As System.Windows.Forms.TabControl

    ''' <summary>
    ''' Fills a new table named QueryResult from the SQL. On error only the message is logged and
    ''' the same table is returned, so callers must check its rows or columns rather than expect an
    ''' exception.
    ''' </summary>
    Public Function ExecuteQuery(p_SqlQry As String) As DataTable
        Common.LogMessage(String.Format("LoLa/ExecuteQuery: {0}", p_SqlQry), "")

        Dim DataAdapter As SQLiteDataAdapter
        Dim ResultTable As DataTable = New DataTable("QueryResult")

        ' Built from the connection string, the adapter opens and closes its own connection inside
        ' Fill, so no open connection is needed here.
        DataAdapter = New SQLiteDataAdapter(p_SqlQry, m_LoLa.ConnectionString)
        Try
            DataAdapter.Fill(ResultTable)
            Common.LogMessage(String.Format("LoLa/ExecuteQuery: {0}", "*** Done ***"), "")

        Catch ex As Exception
            Common.LogMessage(String.Format("LoLa/ExecuteQuery: {0}", ex.Message), "")

        End Try

        Return ResultTable
    End Function

    ''' <summary>
    ''' Runs the SQL through SQLiteCommand.Execute with the connection string. If that throws, the
    ''' error is logged and the untyped AffectedRows, still Nothing, converts to 0 on return.
    ''' </summary>
    Public Function ExecuteNonQuery(p_SqlCmd As String) As Integer
        Dim NonQuery As SQLiteCommand = New SQLiteCommand(p_SqlCmd, m_LoLa)
        Dim AffectedRows
        Try
            AffectedRows = NonQuery.Execute(p_SqlCmd, SQLiteExecuteType.NonQuery, m_LoLa.ConnectionString, Nothing)
        Catch ex As Exception
            Common.LogMessage(String.Format("LoLa/ExecuteNonQuery: {0}", ex.Message), "")
        End Try
        Return AffectedRows
    End Function

    ''' <summary>
    ''' Date.Parse follows the current culture, so p_DateAndTime must be written in that culture's
    ''' format; a string it cannot read throws out of this function.
    ''' </summary>
    Private Function CreateSqlDate(p_Format As SqlDateFormat, Optional p_DateAndTime As String = "") As String
        Dim LoLaDate As Date = Nothing

        If (p_DateAndTime.Length = 0) Then
            ' Rebuilding Now from its short date and short time strings drops the seconds, so a
            ' default call with TimeOnly or DateAndTime always ends in ':00'.
            LoLaDate = Date.Parse(String.Format("{0} {1}", Now.ToShortDateString, Now.ToShortTimeString))
        Else
            LoLaDate = Date.Parse(p_DateAndTime)
        End If

        ' A format value not listed here falls through and the function returns Nothing.
        Select Case p_Format
            Case SqlDateFormat.DateOnly
                Return Format(LoLaDate, "yyyy-MM-dd")
            Case SqlDateFormat.TimeOnly
                Return Format(LoLaDate, "HH:mm:ss")
            Case SqlDateFormat.DateAndTime
                Return Format(LoLaDate, "yyyy-MM-dd HH:mm:ss")
        End Select
    End Function

    ''' <summary>
    ''' Recreate recurses into Drop and then Create; each inner call resets the bar to Ready and
    ''' hides it, and the outer call does the same again at the end.
    ''' </summary>
    Public Sub ManageIndices(p_IndexAction As IndexAction)
        Dim NeedsAnalyze As Boolean = False
        m_StatusToolStripProgressBar.Visible = True
        Select Case p_IndexAction
            Case IndexAction.Recreate
                ManageIndices(IndexAction.Drop)
                ManageIndices(IndexAction.Create)

            Case IndexAction.Create
                Dim LoLaIndices As DataTable = New DataTable("LoLa-Tables")
                Dim LoLaIndexCmd As String
                ' Lists user tables, skipping SQLite's internal tables and those whose names start
                ' with SysInfo; each one listed gets a single index named after it with the suffix
                ' _ndx.
                LoLaIndices = ExecuteQuery("Select name from sqlite_master where type='table' AND name not like 'SysInfo%' AND name not like 'sqlite%';")

                UpdateStatusBar(ProgressStatus.Init, "Erstelle Indidices...", LoLaIndices.Rows.Count)
                For Each LoLaIndex As DataRow In LoLaIndices.Rows
                    ' Reset for every table so that only the cases below that set it trigger
                    ' ANALYZE.
                    NeedsAnalyze = False
                    LoLaIndexCmd = LoLaIndex("name")
                    ' Known tables get composite indices on their lookup columns; any other table
                    ' gets an index on id alone, so a table without an id column fails here and
                    ' the failure is only logged by ExecuteNonQuery.
                    Select Case LoLaIndex("name")
                        Case "Rabattgruppen"
                            LoLaIndexCmd = $"CREATE INDEX IF NOT EXISTS {LoLaIndex("name")}_ndx ON {LoLaIndex("name")} ({"id"} ASC, {"rab"} ASC);"

                        Case "ANR2WNR"
                            LoLaIndexCmd = $"CREATE INDEX IF NOT EXISTS {LoLaIndex("name")}_ndx ON {LoLaIndex("name")} ({"id"} ASC, {"anr"} ASC, {"wnr"} ASC);"
                            NeedsAnalyze = True

                        Case "ArtikelBasis"
                            LoLaIndexCmd = $"CREATE INDEX IF NOT EXISTS {LoLaIndex("name")}_ndx ON {LoLaIndex("name")} ({"id"} ASC, {"nr"} ASC, {"kurztext1"} ASC, {"kurztext2"} ASC);"
                            NeedsAnalyze = True

                        Case "Bestaende"
                            LoLaIndexCmd = $"CREATE INDEX IF NOT EXISTS {LoLaIndex("name")}_ndx ON {LoLaIndex("name")} ({"id"} ASC, {"lo"} ASC, {"nr"} ASC);"

                        Case "Datpreis"
                            LoLaIndexCmd = $"CREATE INDEX IF NOT EXISTS {LoLaIndex("name")}_ndx ON {LoLaIndex("name")} ({"id"} ASC, {"anr"} ASC);"
                            NeedsAnalyze = True

                        Case "EAN2ANR"
                            LoLaIndexCmd = $"CREATE INDEX IF NOT EXISTS {LoLaIndex("name")}_ndx ON {LoLaIndex("name")} ({"id"} ASC, {"ean"} ASC, {"anr"} ASC);"
                            NeedsAnalyze = True

                        Case "LagerJournal"
                            LoLaIndexCmd = $"CREATE INDEX IF NOT EXISTS {LoLaIndex("name")}_ndx ON {LoLaIndex("name")} ({"id"} ASC, {"lo"} ASC, {"nr"} ASC);"

                        Case "SupplierToKlarPris"
                            ' This table is indexed on SupplierId and KlarPrisId; id is not part
                            ' of its index.
                            LoLaIndexCmd = $"CREATE INDEX IF NOT EXISTS {LoLaIndex("name")}_ndx ON {LoLaIndex("name")} ({"SupplierId"} ASC, {"KlarPrisId"} ASC);"

                        Case Else
                            LoLaIndexCmd = $"CREATE INDEX IF NOT EXISTS {LoLaIndex("name")}_ndx ON {LoLaIndex("name")} ({"id"} ASC);"
                    End Select
                    UpdateStatusBar(ProgressStatus.Working, $"{LoLaIndex("name")} Index wird erstellt...")
                    Common.LogMessage($"LoLa/ManageIndices: {LoLaIndex("name")}{vbCrLf}LoLaCmd:{vbCrLf}{LoLaIndexCmd}", "")
                    ExecuteNonQuery(LoLaIndexCmd)

                    ' ANALYZE refreshes SQLite's statistics for ANR2WNR, ArtikelBasis, Datpreis
                    ' and EAN2ANR so the query planner can make use of their new indices.
                    If NeedsAnalyze Then
                        ' This is a second Working step for the same table; PerformStep stops at
                        ' Maximum, so with 5 tables of which 2 are analyzed the 7 steps leave the
                        ' bar full.
                        UpdateStatusBar(ProgressStatus.Working, $"{LoLaIndex("name")} wird analysiert...")
                        Common.LogMessage($"LoLa/ManageIndices: {LoLaIndex("name")}{vbCrLf}LoLaCmd:{vbCrLf}{LoLaIndexCmd}", "")
                        LoLaIndexCmd = $"ANALYZE {LoLaIndex("name")};"
                        ExecuteNonQuery(LoLaIndexCmd)
                    End If
                Next

            Case IndexAction.Drop
                Dim LoLaIndices As DataTable = New DataTable("LoLa-Indices")
                Dim LoLaIndexCmd As String
                ' Names starting with sqlite are skipped, which leaves out the automatic indices
                ' SQLite builds for keys and unique constraints; IF EXISTS keeps a drop from
                ' failing when the index is already gone.
                LoLaIndices = ExecuteQuery("Select name from sqlite_master where type='index' AND name not like 'sqlite%';")

                UpdateStatusBar(ProgressStatus.Init, "Lösche Indidices...", LoLaIndices.Rows.Count)
                For Each LoLaIndex As DataRow In LoLaIndices.Rows
                    LoLaIndexCmd = $"DROP INDEX IF EXISTS {LoLaIndex("name")};"
                    UpdateStatusBar(ProgressStatus.Working, $"{LoLaIndex("name")} Index wird gelöscht...")
                    ExecuteNonQuery(LoLaIndexCmd)
                Next
        End Select
        UpdateStatusBar(ProgressStatus.Ready)
        m_StatusToolStripProgressBar.Visible = False
    End Sub

    ''' <summary>
    ''' Returns at once unless the usage mode is LoLaAndKlarPris. Otherwise it merges every row of
    ''' p_KlarPrisData into four tables in turn, adding rows that are missing, overwriting fields
    ''' that differ, and writing a table back only if something changed in it.
    ''' </summary>
    Public Sub SynchronizeKlarPris(p_KlarPrisData As DataTable)
        If m_Options.UsageMode <> KlarPrisApi.UsageState.LoLaAndKlarPris Then
            Return
        End If
        Dim TableNames As String() = {"Lieferanten", "ArtikelBasis", "Datpreis", "EAN2ANR"}
        ' The total is one step per input row for each of the four table passes, so 250 input rows
        ' give 1000 steps.
        Dim StatusInfo As StatusForm = New StatusForm(((TableNames.GetUpperBound(0) + 1) * p_KlarPrisData.Rows.Count))
        StatusInfo.Show()
        Try
        For Each TableName As String In TableNames
            Dim KlarPrisLoLaData As DataTable = New DataTable(TableName)
            Dim DataAdapter As SQLiteDataAdapter
            Dim CommandBuilder As SQLiteCommandBuilder
            Dim ChangeFlag As Boolean = False

            Select Case TableName
                Case "Lieferanten"
                    ' Only rows with id below 100000 are loaded, so both the matching and the
                    ' written-back table cover that range alone.
                    DataAdapter = New SQLiteDataAdapter($"Select * from {TableName} WHERE id < 100000;", m_LoLa.ConnectionString)
                    DataAdapter.Fill(KlarPrisLoLaData)
                    For Each KlarPrisSupplier As DataRow In p_KlarPrisData.Rows
                        StatusInfo.PerformStep("KlarPris: Lieferanten-Abgleich...", 1)
                        ' DataTable.Select matches in memory; an upper bound of -1 means an empty
                        ' result, so the supplier is new.
                        Dim LoLaSupplier = KlarPrisLoLaData.Select($"id={KlarPrisSupplier("id")}")
                        If LoLaSupplier.GetUpperBound(0) < 0 Then
                            ' Values are placed by column position of the loaded table, so this
                            ' list breaks if the Lieferanten columns are added or reordered;
                            ' modified and deleted get New Date(1), one tick past Date.MinValue.
                            KlarPrisLoLaData.Rows.Add(KlarPrisSupplier("id"), $"KP{KlarPrisSupplier("id")}", KlarPrisSupplier("Lieferant"), "Lieferant", Now, New Date(1), New Date(1))
                            ChangeFlag = True
                        End If
                    Next
                    ' The command builder must exist before Update so the adapter gets generated
                    ' INSERT and UPDATE commands, which needs the SELECT to return a primary key.
                    CommandBuilder = New SQLiteCommandBuilder(DataAdapter)
                    ' A failed Update is logged, the table is dumped, and the loop goes on with
                    ' the next table, so earlier tables stay written.
                    If ChangeFlag And (DataAdapter IsNot Nothing) Then
                        Try
                            DataAdapter.Update(KlarPrisLoLaData)
                        Catch ex As Exception
                            Common.LogMessage($"LoLa/SynchronizeKlarpris: Fehler bei '{KlarPrisLoLaData.TableName}': {ex.Message}", "")
                            Common.BreakPoint()
                            Common.DebugTable(KlarPrisLoLaData)
                        End Try
                    End If

                Case "ArtikelBasis"
                    DataAdapter = New SQLiteDataAdapter($"Select * from {TableName} WHERE id < 100000;", m_LoLa.ConnectionString)
                    DataAdapter.Fill(KlarPrisLoLaData)
                    For Each KlarPrisArticle As DataRow In p_KlarPrisData.Rows
                        StatusInfo.PerformStep("KlarPris: Artikel-Abgleich...", 1)
                        ' An article matches only on both id and nr; when a match exists, preis
                        ' and kurztext1 are overwritten and modified set to Now whenever they
                        ' differ from the input.
                        Dim LoLaArticle = KlarPrisLoLaData.Select($"id={KlarPrisArticle("id")} AND nr='{KlarPrisArticle("nr")}'")
                        If LoLaArticle.GetUpperBound(0) < 0 Then
                            ' Positional like the supplier row: id, nr, the short text, an empty
                            ' second text, unit STK, the gross price and a source tag, then three
                            ' zeros and the three date values.
                            KlarPrisLoLaData.Rows.Add(KlarPrisArticle("id"), KlarPrisArticle("nr"), KlarPrisArticle("Kurztext"), "", "STK", KlarPrisArticle("Brutto"), "KlarPris", 0, 0, 0, Now, New Date(1), New Date(1))
                            ChangeFlag = True
                        Else
                            If (LoLaArticle(0)("preis") <> KlarPrisArticle("Brutto")) Then
                                LoLaArticle(0)("preis") = KlarPrisArticle("Brutto")
                                LoLaArticle(0)("modified") = Now
                                ChangeFlag = True
                            End If
                            If (LoLaArticle(0)("kurztext1") <> KlarPrisArticle("Kurztext")) Then
                                LoLaArticle(0)("kurztext1") = KlarPrisArticle("Kurztext")
                                LoLaArticle(0)("modified") = Now
                                ChangeFlag = True
                            End If
                        End If
                    Next
                    CommandBuilder = New SQLiteCommandBuilder(DataAdapter)
                    If ChangeFlag And (DataAdapter IsNot Nothing) Then
                        Try
                            DataAdapter.Update(KlarPrisLoLaData)
                        Catch ex As Exception
                            Common.LogMessage($"LoLa/SynchronizeKlarpris: Fehler bei '{KlarPrisLoLaData.TableName}': {ex.Message}", "")
                            Common.BreakPoint()
                            Common.DebugTable(KlarPrisLoLaData)
                        End Try
                    End If


                Case "Datpreis"
                    DataAdapter = New SQLiteDataAdapter($"Select * from {TableName} WHERE id < 100000;", m_LoLa.ConnectionString)
                    DataAdapter.Fill(KlarPrisLoLaData)
                    For Each KlarPrisPrice As DataRow In p_KlarPrisData.Rows
                        StatusInfo.PerformStep("KlarPris: Preis-Abgleich...", 1)
                        ' Prices match the input nr against the anr column, and an existing match
                        ' only has netto and modified updated.
                        Dim LoLaPrice = KlarPrisLoLaData.Select($"id={KlarPrisPrice("id")} AND anr='{KlarPrisPrice("nr")}'")
                        If LoLaPrice.GetUpperBound(0) < 0 Then
                            KlarPrisLoLaData.Rows.Add(KlarPrisPrice("id"), KlarPrisPrice("nr"), KlarPrisPrice("Netto"), Now, New Date(1), New Date(1))
                            ChangeFlag = True
                        Else
                            If (LoLaPrice(0)("netto") <> KlarPrisPrice("Netto")) Then
                                LoLaPrice(0)("netto") = KlarPrisPrice("Netto")
                                LoLaPrice(0)("modified") = Now
                                ChangeFlag = True
                            End If
                        End If
                    Next
                    CommandBuilder = New SQLiteCommandBuilder(DataAdapter)
                    If ChangeFlag And (DataAdapter IsNot Nothing) Then
                        Try
                            DataAdapter.Update(KlarPrisLoLaData)
                        Catch ex As Exception
                            Common.LogMessage($"LoLa/SynchronizeKlarpris: Fehler bei '{KlarPrisLoLaData.TableName}': {ex.Message}", "")
                            Common.BreakPoint()
                            Common.DebugTable(KlarPrisLoLaData)
                        End Try
                    End If


                Case "EAN2ANR"
                    DataAdapter = New SQLiteDataAdapter($"Select * from {TableName} WHERE id < 100000;", m_LoLa.ConnectionString)
                    DataAdapter.Fill(KlarPrisLoLaData)
                    For Each KlarPrisEAN As DataRow In p_KlarPrisData.Rows
                        StatusInfo.PerformStep("KlarPris: Referenz-Abgleich...", 1)
                        ' Input rows with an empty EAN are skipped, so no reference row is created
                        ' for them.
                        If KlarPrisEAN("EAN").ToString.Length > 0 Then
                            Dim LoLaEAN = KlarPrisLoLaData.Select($"id={KlarPrisEAN("id")} AND ean='{KlarPrisEAN("EAN")}' AND anr='{KlarPrisEAN("nr")}'")
                            If LoLaEAN.GetUpperBound(0) < 0 Then
                                KlarPrisLoLaData.Rows.Add(KlarPrisEAN("id"), KlarPrisEAN("EAN"), KlarPrisEAN("nr"), Now, New Date(1), New Date(1))
                                ChangeFlag = True
                            Else
                                If (LoLaEAN(0)("ean") <> KlarPrisEAN("EAN")) Then
                                    LoLaEAN(0)("ean") = KlarPrisEAN("EAN")
                                    LoLaEAN(0)("modified") = Now
                                    ChangeFlag = True
                                End If
                            End If
                        End If
                    Next
                    CommandBuilder = New SQLiteCommandBuilder(DataAdapter)
                    If ChangeFlag And (DataAdapter IsNot Nothing) Then
                        Try
                            DataAdapter.Update(KlarPrisLoLaData)
                        Catch ex As Exception
                            Common.LogMessage($"LoLa/SynchronizeKlarpris: Fehler bei '{KlarPrisLoLaData.TableName}': {ex.Message}", "")
                            Common.BreakPoint()
                            Common.DebugTable(KlarPrisLoLaData)
                        End Try
                    End If

            End Select            'Select Case TableName

        Next
        Finally
            ' Closing in Finally removes the status window even when something throws outside the
            ' inner Try blocks, such as a failing Fill.
            StatusInfo.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps only the tab pages whose Tag text equals the current m_LoLaView name; pages without a
    ''' Tag count as an empty name and are removed.
    ''' </summary>
    Private Sub SetActiveMenuItems()
        Dim _LoLaView As String
        Dim _TabPageView As String
        ' Loops over a copied list, because removing pages from TabPages while enumerating that
        ' collection directly would throw.
        For Each tabItem As TabPage In TabViewControl.TabPages.Cast(Of TabPage).ToList()
            _LoLaView = m_LoLaView.ToString
            Try
                ' ToString on a missing Tag throws, and the Catch turns that into an empty name.
                _TabPageView = tabItem.Tag.ToString
            Catch ex As Exception
                _TabPageView = ""
            End Try
            If _LoLaView <> _TabPageView Then
                TabViewControl.TabPages.Remove(tabItem)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets up the controls for the current m_LoLaView; the Administration view needs nothing here.
    ''' </summary>
    Private Sub InitView()
        Select Case m_LoLaView
            Case LoLaView.Catalogue
                m_CatalogueSql.Visible = m_Options.AdminMode
                m_CatalogueSql.Text = "Select Id, Name Lieferant, anr Artikelnummer, Kurztext Beschreibung, Netto, Brutto, vpe as VPE, ean AS EAN, wnr as 'Werks-Nr' from Pricelist "
                m_StatusToolStripProgressBar.Visible = False
                ' Without admin mode only Lieferanten with id 800000 or higher are offered; admin
                ' mode lists every row.
                Dim _WholesaleSql As String = "Select id, Name from Lieferanten where id >= 800000;"
                If m_Options.AdminMode Then
                    _WholesaleSql = "Select id, Name from Lieferanten;"
                End If
                Dim _Wholesalers As DataTable = New DataTable()
                _Wholesalers = ExecuteQuery(_WholesaleSql)
                CatalogueWholesaleFilterToolStripComboBox.Items.Clear()
                CatalogueWholesaleFilterToolStripComboBox.Items.Add("<Alle Kataloge>")
                For Each _Wholesaler As DataRow In _Wholesalers.Rows
                    CatalogueWholesaleFilterToolStripComboBox.Items.Add(_Wholesaler("Name"))
                Next
                CatalogueWholesaleFilterToolStripComboBox.SelectedIndex = 0

            Case LoLaView.Datanorm
                m_DatanormSql.Visible = m_Options.AdminMode
                ' Stand shows the latest of created, modified and deleted, and Status names the
                ' column that holds it; on a tie deleted wins over modified, and modified over
                ' created.
                m_DatanormSql.Text = "Select id, hkz Abk, Name, strftime('%d.%m.%Y %H:%M:%S',max(created, modified, deleted)) Stand, CASE WHEN max(created, modified, deleted) = deleted THEN 'Gelöscht' WHEN max(created, modified, deleted) = modified THEN 'Aktualisiert' ELSE 'Erstellt' END as Status FROM Lieferanten WHERE id >= 800000 AND Typ='Lieferant'"
                Dim _sql = $"{m_DatanormSql.Text} {""};"
                ' Admin mode removes the id filter by a plain string replace, so this text must
                ' match the filter in the SQL above exactly.
                If m_Options.AdminMode Then _sql = _sql.Replace("id >= 800000 AND ", "")
                dgv_DatanormLieferanten.DataSource = ExecuteQuery(_sql)
                ' A failed query gives a table without columns (see ExecuteQuery).
                If dgv_DatanormLieferanten.Columns.Contains("id") Then dgv_DatanormLieferanten.Columns("id").Visible = False

            Case LoLaView.Administration

        End Select
    End Sub

#Region "ProgresssBar Befehle"
    ''' <summary>
    ''' Sweeps the bar back and forth for work of unknown length by negating Step whenever Value
    ''' sits at Maximum or Minimum before stepping.
    ''' </summary>
    Public Sub OnProgresssBarTimerTick(sender As Object, e As EventArgs)
        If m_StatusToolStripProgressBar.Value() = m_StatusToolStripProgressBar.Maximum Then m_StatusToolStripProgressBar.Step = -m_StatusToolStripProgressBar.Step
        If m_StatusToolStripProgressBar.Value() = m_StatusToolStripProgressBar.Minimum Then m_StatusToolStripProgressBar.Step = -m_StatusToolStripProgressBar.Step
        m_StatusToolStripProgressBar.PerformStep()
    End Sub

    ''' <summary>
    ''' ManageIndices calls this as Init with the item count, then one Working per item, then Ready;
    ''' Ready also resets Maximum, to 100 unless one is given.
    ''' </summary>
    Private Sub UpdateStatusBar(Optional p_Status As ProgressStatus = ProgressStatus.Ready, Optional p_Msg As String = "", Optional p_Maximum As Integer = 100)
        Dim _BarRef As ToolStripProgressBar
        Select Case p_Status
            Case ProgressStatus.Ready
                ' An empty message falls back to the text 'Bereit'.
                m_StatusToolStripText.Text = If(p_Msg.Length <> 0, p_Msg, "Bereit")
                _BarRef = m_StatusToolStripProgressBar
                With _BarRef
                    .Visible = False
                    .Maximum = p_Maximum
                    .Step = 1
                    .Value = 0
                End With

            Case ProgressStatus.Init
                m_StatusToolStripText.Text = p_Msg
                _BarRef = m_StatusToolStripProgressBar
                With _BarRef
                    .Visible = True
                    .Maximum = p_Maximum
                    .Step = 1
                    .Value = 0
                End With

            Case ProgressStatus.Working
                ' Working without a message keeps the current text and only advances the bar by
                ' its Step.
                If p_Msg.Length <> 0 Then m_StatusToolStripText.Text = p_Msg
                m_StatusToolStripProgressBar.PerformStep()

        End Select
    End Sub
#End Region

#Region "StatusToolStripText Befehle"


    ''' <summary>
    ''' Repaints the form on every status text change so the label updates while long loops on the
    ''' UI thread, such as ManageIndices, block normal painting.
    ''' </summary>
    Public Sub StatusToolStripTextTextChanged(sender As Object, e As EventArgs)
        Me.Refresh()
    End Sub
#End Region

#Region "BackgroundWorker Befehle"

    ''' <summary>
    ''' e.Argument carries the SQL text, and the result replaces m_LoLaDataSet with a new DataSet
    ''' named for the view; other views leave it unchanged. Because it runs on the worker thread, it
    ''' touches no controls, and ExecuteQuery uses only the connection string and the logger.
    ''' </summary>
    Public Sub m_BackgroundWorkerDoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Select Case m_LoLaView
            Case LoLaView.Catalogue
                m_LoLaDataSet = New DataSet("Catalogue")
                m_LoLaDataSet.Tables.Add(ExecuteQuery(e.Argument))

            Case LoLaView.Datanorm
                m_LoLaDataSet = New DataSet("Lieferanten")
                m_LoLaDataSet.Tables.Add(ExecuteQuery(e.Argument))
        End Select
    End Sub

#End Region
End Class 'LoLa
End Namespace
