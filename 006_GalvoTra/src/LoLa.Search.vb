' Implements the search and Datanorm import actions of the LoLa form. The catalogue and Datanorm
' searches build SQL text from the filter boxes and hand it to m_BackgroundWorker. They spin
' Application.DoEvents until the worker is idle, then bind m_LoLaDataSet.Tables(0) to a grid,
' retrying once with a looser condition when the first pass finds nothing. Opening Datanorm files
' fills a file list whose SortOrder column, derived from file name and size, sets the order in
' which Btn_DatanormImportClick imports the files into the tmp_ tables. ProcessDatanormData then
' copies those tables into the live tables, with indices dropped around the whole run and
' recreated afterwards.
Imports System.IO

Namespace GalvoTra
Partial Public Class LoLa
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Left empty: the search methods wait for the worker by polling IsBusy instead of reacting to
    ''' its completion.
    ''' </summary>
    Sub m_BackgroundWorkerRunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
    End Sub

    ''' <summary>
    ''' Searches the catalogue by article number prefix and, when that finds no row, by Kurztext
    ''' prefix; an empty filter does nothing. The SQL is m_CatalogueSql.Text followed by the WHERE
    ''' clause, with single quotes in the filter doubled, so the filter 12'3 gives WHERE anr like
    ''' '12''3%'.
    ''' </summary>
    Sub CatalogueSearchExecute(sender As Object, e As System.EventArgs)
        If Me.CatalogueFilterStripTextBox.Text.Length = 0 Then Exit Sub
        m_StatusToolStripProgressBar.Visible = True
        m_ProgresssBarTimer.Start()
        m_StatusToolStripText.Text = String.Format("LeiLa wird nach '{0}' durchsucht...", CatalogueFilterStripTextBox.Text)

        Dim m_SqlWhereCondition As String
        Dim m_SqlCommand As String
        ' Stays "WHERE" when all catalogues are selected, so the Replace calls then leave the
        ' command unchanged.
        Dim _m_whColumn As String = "WHERE"
        m_SqlWhereCondition = String.Format("WHERE {0} like '{1}%'", "anr", Replace(CatalogueFilterStripTextBox.Text, "'", "''"))
        m_SqlCommand = String.Format("{0} {1};", m_CatalogueSql.Text, m_SqlWhereCondition)
        ' For one supplier every "WHERE" in the command is widened with a subquery on Lieferanten
        ' by name; for supplier X and filter 12 the clause becomes WHERE id=(SELECT id from
        ' Lieferanten where Name='X') AND anr like '12%'.
        If Not (CatalogueWholesaleFilterToolStripComboBox.SelectedItem = "<Alle Kataloge>") Then
            _m_whColumn = String.Format("WHERE id=(SELECT id from Lieferanten where Name='{0}') AND ", Replace(Convert.ToString(CatalogueWholesaleFilterToolStripComboBox.SelectedItem), "'", "''"))
            m_SqlCommand = Replace(m_SqlCommand, "WHERE", _m_whColumn)
        End If

        ' RunWorkerAsync returns at once; the loop pumps UI messages until the worker is idle, so
        ' the form stays responsive, yet Tables(0) is read only after the worker has finished.
        m_BackgroundWorker.RunWorkerAsync(m_SqlCommand)
        While m_BackgroundWorker.IsBusy
            Application.DoEvents()
        End While
        ' Fallback pass on Kurztext with the same prefix match. It may only start after the loop
        ' above, since RunWorkerAsync throws InvalidOperationException while the worker is busy.
        If m_LoLaDataSet.Tables(0).Rows.Count = 0 Then
            m_SqlWhereCondition = String.Format("WHERE {0} like '{1}%'", "Kurztext", Replace(CatalogueFilterStripTextBox.Text, "'", "''"))
            m_SqlCommand = String.Format("{0} {1};", m_CatalogueSql.Text, m_SqlWhereCondition)
            ' The supplier condition of the first search applies here too.
            m_SqlCommand = Replace(m_SqlCommand, "WHERE", _m_whColumn)
            m_BackgroundWorker.RunWorkerAsync(m_SqlCommand)
            While m_BackgroundWorker.IsBusy
                Application.DoEvents()
            End While
        End If

        dgv_Catalogue.DataSource = m_LoLaDataSet.Tables(0)

        m_ProgresssBarTimer.Stop()
        m_StatusToolStripProgressBar.Value = 0
        ' The hit count is taken from the grid rows after binding.
        m_StatusToolStripText.Text = String.Format("Suche nach '{0}': {1} Treffer ", Me.CatalogueFilterStripTextBox.Text, dgv_Catalogue.Rows.Count)
        m_StatusToolStripProgressBar.Visible = False
    End Sub

    Sub CatalogueSearch_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        ' DoEvents in the search loops lets key events arrive during a search, and restarting a
        ' busy worker would throw. KeyData must be exactly Enter, so Enter with a modifier key
        ' does nothing.
        If m_BackgroundWorker.IsBusy Then Exit Sub
        If e.KeyData = Keys.Enter Then
            CatalogueSearchExecute(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Shows up to 100 catalogue rows for the selected supplier, querying synchronously through
    ''' ExecuteQuery rather than the worker. Index 0 picks the lowest supplier id from 800000
    ''' upward; any other entry looks the id up by its name.
    ''' </summary>
    Sub CatalogueWholesaleFilterSelectedIndexChanged(sender As Object, e As System.EventArgs)
        Dim m_SqlCommand As String
        Dim m_MinId As String
        If CatalogueWholesaleFilterToolStripComboBox.SelectedIndex = 0 Then
            m_MinId = GetValueFromDataTable(ExecuteQuery("Select MIN(id) from Lieferanten Where id >= 800000;")).ToString
            ' An empty MIN result falls back to id 800000. "Limit 0,100" returns the first 100 rows.
            m_SqlCommand = String.Format("{0} WHERE id={1} {2};", m_CatalogueSql.Text, IIf(m_MinId.Length, m_MinId, "800000"), "Limit 0,100")
        Else
            Dim m_IdValue As String = GetValueFromDataTable(ExecuteQuery(String.Format("Select id FROM Lieferanten Where Name='{0}';", Replace(Convert.ToString(CatalogueWholesaleFilterToolStripComboBox.SelectedItem), "'", "''"))))
            m_SqlCommand = String.Format("{0} WHERE id={1} {2};", m_CatalogueSql.Text, m_IdValue, "Limit 0,100")
        End If
        dgv_Catalogue.DataSource = ExecuteQuery(m_SqlCommand)
        ' A failed query gives a table without columns (see ExecuteQuery).
        If dgv_Catalogue.Columns.Count = 0 Then Exit Sub

        ' These column names must exist in the result of the catalogue query, spelled as SQLite
        ' names them ("id" from Pricelist), otherwise the indexer returns Nothing and the access throws.
        dgv_Catalogue.Columns("id").Visible = m_Options.AdminMode
        dgv_Catalogue.Columns("EAN").Visible = m_Options.AdminMode
        dgv_Catalogue.Columns("Werks-Nr").Visible = m_Options.AdminMode
        ' Brutto and Netto are shown as currency with two decimals, right aligned.
        dgv_Catalogue.Columns("Brutto").DefaultCellStyle.Format = "C2"
        dgv_Catalogue.Columns("Brutto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv_Catalogue.Columns("Netto").DefaultCellStyle.Format = "C2"
        dgv_Catalogue.Columns("Netto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv_Catalogue.AutoResizeColumns()
    End Sub

    ''' <summary>
    ''' Searches the Datanorm supplier list by hkz prefix and, if that finds nothing, by a substring
    ''' of Name. An empty filter becomes "%", so the first pass is hkz like '%%' and matches every
    ''' row with a non-null hkz. Both conditions start with AND, so m_DatanormSql.Text must already
    ''' end in a WHERE clause.
    ''' </summary>
    Sub DatanormSearchExecute(sender As Object, e As System.EventArgs)
        Dim m_SqlCommand As String
        Dim m_SqlWhereCondition As String
        Dim m_SearchText As String
        m_SearchText = IIf(DatanormFilterStripTextBox.Text.Length = 0, "%", DatanormFilterStripTextBox.Text)
        m_StatusToolStripProgressBar.Visible = True
        m_ProgresssBarTimer.Start()
        m_StatusToolStripText.Text = String.Format("LeiLa wird nach '{0}' durchsucht...", m_SearchText)

        m_SqlWhereCondition = String.Format("AND {0} like '{1}%'", "hkz", Replace(m_SearchText, "'", "''"))
        m_SqlCommand = String.Format(" {0} {1};", m_DatanormSql.Text, m_SqlWhereCondition)

        m_BackgroundWorker.RunWorkerAsync(m_SqlCommand)
        While m_BackgroundWorker.IsBusy
            Application.DoEvents()
        End While
        If m_LoLaDataSet.Tables(0).Rows.Count = 0 Then
            ' The second pass matches anywhere in Name: the filter ab gives AND Name like '%ab%'.
            m_SqlWhereCondition = String.Format(" AND {0} like '%{1}%'", "Name", Replace(m_SearchText, "'", "''"))
            m_SqlCommand = String.Format("{0} {1};", m_DatanormSql.Text, m_SqlWhereCondition)
            m_BackgroundWorker.RunWorkerAsync(m_SqlCommand)
            While m_BackgroundWorker.IsBusy
                Application.DoEvents()
            End While
        End If

        dgv_DatanormLieferanten.DataSource = m_LoLaDataSet.Tables(0)
        m_ProgresssBarTimer.Stop()
        m_StatusToolStripProgressBar.Value = 0
        ' The "%" placeholder is shown as an empty search term.
        m_StatusToolStripText.Text = String.Format("Suche nach '{0}': {1} Treffer ", IIf(m_SearchText = "%", "", m_SearchText), dgv_DatanormLieferanten.Rows.Count)
        m_StatusToolStripProgressBar.Visible = False
    End Sub

    Sub DatanormFilterStripTextBox_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        If m_BackgroundWorker.IsBusy Then Exit Sub
        If e.KeyData = Keys.Enter Then
            DatanormSearchExecute(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Lists the files chosen in the open dialog with display size, type and a SortOrder that fixes
    ''' the import order. Cancelling the dialog binds an empty table, which hides the grid and the
    ''' import button.
    ''' </summary>
    Sub DatanormOpenToolStripButtonClick(sender As Object, e As EventArgs)
        Dim dt_DatanormFiles As New DataTable
        Dim m_Extension As String
        dt_DatanormFiles.Columns.Add("Datei", GetType(String))
        dt_DatanormFiles.Columns.Add("Datum", GetType(String))
        dt_DatanormFiles.Columns.Add("Größe", GetType(String))
        ' Size keeps the raw byte count as Long so the grid sorts numerically; Größe holds only
        ' the display text.
        dt_DatanormFiles.Columns.Add("Size", GetType(Long))
        dt_DatanormFiles.Columns.Add("FullFilename", GetType(String))
        dt_DatanormFiles.Columns.Add("SortOrder", GetType(Integer))
        dt_DatanormFiles.Columns.Add("Typ", GetType(String))
        If m_OpenDatanormDialog.ShowDialog = DialogResult.OK Then
            For Each m_Filename As String In m_OpenDatanormDialog.FileNames
                Dim m_dR As DataRow = dt_DatanormFiles.NewRow
                Dim m_Filesize As Long
                m_dR("FullFilename") = Path.GetFullPath(m_Filename)
                m_dR("Datei") = Path.GetFileName(m_Filename)
                m_dR("Datum") = File.GetCreationTime(m_dR("FullFilename"))

                Dim m_FISize = New FileInfo(Path.GetFullPath(m_Filename))
                m_Filesize = m_FISize.Length
                ' Sizes are shown in 1024-based units with two decimals, e.g. 1536 bytes gives
                ' 1.50 KB, with the decimal sign of the current culture.
                Select Case m_Filesize
                    Case 0 To 1023
                        m_dR("Größe") = String.Format("{0} Bytes", m_Filesize)
                    Case 1024 To 1048575
                        m_dR("Größe") = String.Format("{0} KB", Format(m_Filesize / 1024, "###0.00"))
                    Case 1048576 To 1073741823
                        m_dR("Größe") = String.Format("{0} MB", Format((m_Filesize / (1024 * 1024)), "###0.00"))
                    Case Is > 1073741823
                        m_dR("Größe") = String.Format("{0} GB", Format((m_Filesize / (1024 * 1024 * 1024)), "###0.00"))
                End Select
                m_dR("Size") = m_Filesize
                m_Extension = Path.GetExtension(m_Filename).ToUpper
                Dim m_Filetye As String = Path.GetFileNameWithoutExtension(m_Filename).ToUpper
                ' The type comes from the upper-cased base name and extension. DATANORM.RAB,
                ' DATANORM.WRG, any other DATANORM file, any DATPREIS file and everything else get
                ' the base values 200, 400, 100, 300 and 900.
                Select Case m_Filetye
                    Case "DATANORM"
                        Select Case m_Extension
                            Case ".RAB"
                                m_dR("Typ") = "Rabatte"
                                m_dR("SortOrder") = 200
                            Case ".WRG"
                                m_dR("Typ") = "Warengruppen"
                                m_dR("SortOrder") = 400
                            Case Else
                                m_dR("Typ") = "Artikel"
                                m_dR("SortOrder") = 100
                        End Select
                    Case "DATPREIS"
                        m_dR("Typ") = "Preise"
                        m_dR("SortOrder") = 300
                    Case Else
                        m_dR("Typ") = "unbekannt"
                        m_dR("SortOrder") = 900
                End Select
                dt_DatanormFiles.Rows.Add(m_dR)
            Next
        End If
        dgv_DatanormFiles.DataSource = dt_DatanormFiles
        ' Each row's SortOrder gets its rank by size (largest first, starting at 1) added to its
        ' base, which makes the values unique and puts larger files of one type first. Example:
        ' DATANORM.001 at 5 MB, DATPREIS.001 at 2 MB and DATANORM.002 at 1 MB give 101, 302 and
        ' 103, which sort to 101, 103, 302.
        dgv_DatanormFiles.Sort(dgv_DatanormFiles.Columns("Size"), System.ComponentModel.ListSortDirection.Descending)
        Dim m_SortId As Integer = 1
        For Each m_Row As DataGridViewRow In dgv_DatanormFiles.Rows
            Dim m_Cell As DataGridViewCell = m_Row.Cells("SortOrder")
            ' The cell value changed here is what the ascending sort below and the import loop
            ' read.
            m_Cell.Value += m_SortId
            m_SortId += 1
        Next
        dgv_DatanormFiles.Sort(dgv_DatanormFiles.Columns("SortOrder"), System.ComponentModel.ListSortDirection.Ascending)
        ' SortOrder, Size and FullFilename stay in the grid for sorting and import but are hidden
        ' from view.
        For Each m_Column As DataGridViewColumn In dgv_DatanormFiles.Columns
            Select Case m_Column.Name
                Case "SortOrder"
                    m_Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    m_Column.Visible = False
                Case "Größe"
                    m_Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case "Size", "FullFilename"
                    m_Column.Visible = False
            End Select
        Next
        ' With no files listed, the grid and the import button are both hidden.
        dgv_DatanormFiles.Visible = IIf(dgv_DatanormFiles.Rows.Count = 0, False, True)
        btn_DatanormImport.Visible = dgv_DatanormFiles.Visible
    End Sub

    ''' <summary>
    ''' After confirmation, imports the listed files into the staging tables, copies Artikel,
    ''' Rabatte and Preise into the live tables, empties the staging tables and sets the supplier's
    ''' modified date. m_Datanorm stays disabled for the whole run; InitView runs only when no
    ''' exception escapes the Try.
    ''' </summary>
    Sub Btn_DatanormImportClick(sender As Object, e As System.EventArgs)
        Dim m_Message As String = String.Format("Datanorm für '{0}' einspielen?", tb_DatanormLieferantName.Text)
        If MsgBox(m_Message, MsgBoxStyle.Question Or vbYesNo, "Datanorm...") <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        m_Datanorm.Enabled = False
        ' Indices are dropped for the bulk import and recreated when this method ends, also after
        ' an exception.
        Try
        ManageIndices(IndexAction.Drop)
        Common.LogMessage(String.Format("LoLa/Datanorm-Import: *** START ***"), "")

        ' Sweeps sort values 100 to 400 and imports each row whose SortOrder equals the current
        ' value, so files go in SortOrder order: articles, then discounts, then prices. Rows above
        ' 400, such as unknown files (900 plus rank) or Warengruppen (400 plus rank), are not
        ' passed on.
        For m_FileCounter As Integer = 100 To 400
            For Each m_DatanormFilename As DataGridViewRow In dgv_DatanormFiles.Rows
                Dim sortOrder As Integer = CInt(m_DatanormFilename.Cells("SortOrder").Value)
                If m_FileCounter = sortOrder Then
                    Common.LogMessage(String.Format("LoLa/Datanorm-Import: {0}: {1}. {2} ::= {3}", tb_DatanormLieferantName.Text, m_DatanormFilename.Cells("SortOrder").Value, m_DatanormFilename.Cells("Typ").Value, m_DatanormFilename.Cells("FullFilename").Value), "")
                    ' The supplier id is parsed from the label text; a non-numeric text throws
                    ' here, and Finally still recreates the indices.
                    ImportDatanormFile(Convert.ToInt32(lbl_DatanormLieferantenID.Text), CStr(m_DatanormFilename.Cells("FullFilename").Value), CStr(m_DatanormFilename.Cells("Typ").Value))
                End If
            Next
        Next

        Common.LogMessage(String.Format("LoLa/Datanorm-Import: *** END ***"), "")
        Common.LogMessage(String.Format("LoLa/Datanorm-Verarbeitung: *** START ***"), "")

        ' Processing order is Artikel, Rabatte, Preise; each call reads the tmp_ table of that
        ' name.
        Dim m_TypeNames As String() = {"Artikel", "Rabatte", "Preise"}
        For i As Integer = 0 To m_TypeNames.GetUpperBound(0)
            ProcessDatanormData(m_TypeNames(i))
        Next

        Common.LogMessage(String.Format("LoLa/Datanorm-Verarbeitung: *** END ***"), "")
        Common.LogMessage(String.Format("LoLa/Datanorm-Abschluss: *** START ***"), "")

        Dim sqlCmd As String
        For i As Integer = 0 To m_TypeNames.GetUpperBound(0)
            ' Each staging table is emptied in its own Try, so a failing DELETE is ignored and the
            ' remaining tables are still cleared.
            Try
                sqlCmd = String.Format("DELETE from tmp_{0};", m_TypeNames(i))
                Common.LogMessage(String.Format("LoLa/Bereinige: {1}{0}LoLaCmd:{0}{2}", vbCrLf, m_TypeNames(i), sqlCmd), "")
                ExecuteNonQuery(sqlCmd)
            Catch ex As Exception
            End Try
        Next
        Common.LogMessage(String.Format("LoLa/Datanorm-Abschluss: *** END ***"), "")
        ' Stamps the supplier with the date from tb_DatanormLieferantStand, converted by
        ' CreateSqlDate and passed through SQLite datetime().
        sqlCmd = String.Format("Update Lieferanten SET modified = datetime('{0}') WHERE id={1};", CreateSqlDate(SqlDateFormat.DateAndTime, tb_DatanormLieferantStand.Text), lbl_DatanormLieferantenID.Text)
        Common.LogMessage(String.Format("LoLa/Abschluss: {1}{0}LoLaCmd:{0}{2}", vbCrLf, "TMP-Files", sqlCmd), "")
        ExecuteNonQuery(sqlCmd)
        dgv_DatanormFiles.Visible = False
        btn_DatanormImport.Visible = dgv_DatanormFiles.Visible
        Finally
            ManageIndices(IndexAction.Create)
            m_Datanorm.Enabled = True
        End Try
        InitView()
    End Sub

    ''' <summary>
    ''' Copies the rows of one file type from tmp_&lt;type&gt; into the live tables with REPLACE
    ''' INTO, which in SQLite deletes a row conflicting on a unique key before inserting, so
    ''' reimported keys overwrite older data. Only rows with the matching action value are copied,
    ''' and each SELECT must yield as many columns as the target table has, since no column list is
    ''' given. An SQLite error is logged and skips the remaining steps of that type, but the status
    ''' bar and cursor are still reset.
    ''' </summary>
    Sub ProcessDatanormData(p_FileType As String)
        Dim sqlConnection As System.Data.SQLite.SQLiteConnection
        Dim sqlCmd As String
        Dim m_TableName As String = String.Format("tmp_{0}", p_FileType)
        UseWaitCursor = True
        sqlConnection = New System.Data.SQLite.SQLiteConnection(m_LoLa)
        sqlConnection.Open()
        sqlCmd = ""
        Try
            Select Case p_FileType
                Case "Rabatte"
                    UpdateStatusBar(ProgressStatus.Init, String.Format("{0} übernehmen...", p_FileType), 2)
                    UpdateStatusBar(ProgressStatus.Working, "", 100)
                    sqlCmd = String.Format("REPLACE INTO Rabattgruppen SELECT id, rab, kurztext, discount, calcFactor, DateOfDeployment, '2001-01-01', '2001-01-01' from {0} WHERE action='{1}';", m_TableName, "UPDATE")
                    Common.LogMessage(String.Format("LoLa/Verarbeitung: {1}{0}LoLaCmd:{0}{2}", vbCrLf, m_TableName, sqlCmd), "")
                    ExecuteNonQuery(sqlCmd)
                Case "Preise"
                    UpdateStatusBar(ProgressStatus.Init, String.Format("{0} übernehmen...", p_FileType), 2)
                    UpdateStatusBar(ProgressStatus.Working, "", 100)
                    sqlCmd = String.Format("REPLACE INTO Datpreis SELECT id, anr, netto, DateOfDeployment, '2001-01-01', '2001-01-01' from {0} WHERE action='{1}';", m_TableName, "UPDATE")
                    Common.LogMessage(String.Format("LoLa/Verarbeitung: {1}{0}LoLaCmd:{0}{2}", vbCrLf, m_TableName, sqlCmd), "")
                    ExecuteNonQuery(sqlCmd)
                Case "Artikel"
                    UpdateStatusBar(ProgressStatus.Init, String.Format("{0} übernehmen...", p_FileType), 6)
                    UpdateStatusBar(ProgressStatus.Working, "", 100)
                    ' Articles flagged INSERT are copied first; rows flagged UPDATE follow in the
                    ' later steps.
                    sqlCmd = String.Format("REPLACE INTO ArtikelBasis SELECT id, anr, kurztext1, kurztext2, vpe, brutto, rab, 0, 0, 0, DateOfDeployment, '2001-01-01', '2001-01-01' from {0} WHERE action='{1}';", m_TableName, "INSERT")
                    Common.LogMessage(String.Format("LoLa/Verarbeitung: {1}{0}LoLaCmd:{0}{2}", vbCrLf, m_TableName, sqlCmd), "")
                    ExecuteNonQuery(sqlCmd)
                    UpdateStatusBar(ProgressStatus.Working, "", 100)
                    ' B lines are staged as UPDATE rows without text; only rows with a text are
                    ' changed articles.
                    sqlCmd = String.Format("REPLACE INTO ArtikelBasis SELECT id, anr, kurztext1, kurztext2, vpe, brutto, rab, 0, 0, 0, DateOfDeployment, '2001-01-01', '2001-01-01' from {0} WHERE action='{1}' AND kurztext1<>'';", m_TableName, "UPDATE")
                    Common.LogMessage(String.Format("LoLa/Verarbeitung: {1}{0}LoLaCmd:{0}{2}", vbCrLf, m_TableName, sqlCmd), "")
                    ExecuteNonQuery(sqlCmd)
                    UpdateStatusBar(ProgressStatus.Working, "", 100)
                    ' EAN and Werks-Nr mappings come from UPDATE rows that carry a value; rows
                    ' with an empty ean or wnr are skipped.
                    sqlCmd = String.Format("REPLACE INTO EAN2ANR SELECT id, ean, anr, DateOfDeployment, '2001-01-01', '2001-01-01' from {0} WHERE action='{1}' AND ean<>'';", m_TableName, "UPDATE")
                    Common.LogMessage(String.Format("LoLa/Verarbeitung: {1}{0}LoLaCmd:{0}{2}", vbCrLf, m_TableName, sqlCmd), "")
                    ExecuteNonQuery(sqlCmd)
                    UpdateStatusBar(ProgressStatus.Working, "", 100)
                    sqlCmd = String.Format("REPLACE INTO ANR2WNR SELECT id, anr, wnr, DateOfDeployment, '2001-01-01', '2001-01-01' from {0} WHERE action='{1}' AND wnr<>'';", m_TableName, "UPDATE")
                    Common.LogMessage(String.Format("LoLa/Verarbeitung: {1}{0}LoLaCmd:{0}{2}", vbCrLf, m_TableName, sqlCmd), "")
                    ExecuteNonQuery(sqlCmd)
                    UpdateStatusBar(ProgressStatus.Working, "", 100)
                    sqlCmd = String.Format("REPLACE INTO ArtikelBasis SELECT id, anr, kurztext1, kurztext2, vpe, brutto, rab, 0, 0, 0, DateOfDeployment, '2001-01-01', '2001-01-01' from {0} WHERE action='{1}';", m_TableName, "UPDATE")
                    Common.LogMessage(String.Format("LoLa/Verarbeitung: {1}{0}LoLaCmd:{0}{2}", vbCrLf, m_TableName, sqlCmd), "")
                Case "ForeignBindings"
                    ' Copies bnr, anr and descr of the INSERT rows.
                    sqlCmd = String.Format("REPLACE INTO ForeignBindings SELECT bnr, anr, descr from {0} WHERE action='{1}';", m_TableName, "INSERT")
                    Common.LogMessage(String.Format("LoLa/Verarbeitung: {1}{0}LoLaCmd:{0}{2}", vbCrLf, m_TableName, sqlCmd), "")
                    ExecuteNonQuery(sqlCmd)
            End Select
        Catch ex As Exception
            Common.LogMessage(String.Format("LoLa/Datanorm-Import: *** SQLite-ERROR: {0}", ex.Message), "")
        End Try

        sqlConnection.Close()
        UpdateStatusBar(ProgressStatus.Ready, "", 100)
        UseWaitCursor = False
    End Sub

End Class
End Namespace
