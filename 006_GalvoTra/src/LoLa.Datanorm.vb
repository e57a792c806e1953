' Imports Datanorm-style supplier text files into SQLite staging tables and drives the supplier
' and article panels of the LoLa form. ImportDatanormFile rebuilds a tmp_<type> table, then walks
' every line inside one transaction, branching on the line's first character and writing rows
' through ExecuteWithValues, which binds positional @p0..@pN parameters on one reused command. The
' V record sets the deployment date stored with every later row, so rows read before it get an
' empty date. The supplier handlers share the tlp_Datanorm controls and lbl_DatanormLieferantenID:
' New proposes an id, Validating checks the entries, Save inserts and reselects the row, and Cut
' removes the id from the tables. The article handlers copy the selected catalogue row into the
' detail controls or clear them for a new entry.
Imports System.Data.SQLite
Imports GalvoTra.Common
Imports System.IO
Imports System.Text.RegularExpressions

Namespace GalvoTra
Partial Public Class LoLa
    Inherits System.Windows.Forms.Form

#Region "Types and Consts"
#End Region

#Region "Properties"
#End Region

#Region "Import"
    ''' <summary>
    ''' Returns True only when the staging run reaches the end of the outer Try; a failing single
    ''' line is logged and skipped without changing the result.
    ''' </summary>
    Public Function ImportDatanormFile(p_Id As Integer, p_FullFilename As String, p_FileType As String) As Boolean
        ' Code page 28591 is ISO-8859-1, so every byte maps to one character and the fixed
        ' character offsets used below stay valid.
        Dim fileEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding(28591)
        Dim sql As String
        Dim result As Boolean = False

        Dim lines As String() = File.ReadAllLines(p_FullFilename, fileEncoding)
        ' The progress maximum is the last array index, which is the line count minus one.
        UpdateStatusBar(ProgressStatus.Init, String.Format("{0} vorbereiten...", p_FileType), lines.GetUpperBound(0))

        Dim connection As New SQLiteConnection(m_LoLa)
        connection.Open()
        sql = ""

        Try
            Dim tmpTable As String = String.Format("tmp_{0}", p_FileType)
            ' The staging table is dropped first, so each import starts from an empty tmp table
            ' rather than adding to a previous run.
            sql = String.Format("DROP TABLE IF EXISTS {0};", tmpTable)
            ExecuteNonQuery(sql)

            ' Only these four file types get a table; any other type leaves no tmp table, and
            ' every insert below then fails and is logged line by line.
            Select Case p_FileType
                Case "Rabatte"
                    sql = String.Format("CREATE TABLE IF NOT EXISTS {0} ({1}, PRIMARY KEY (DateOfDeployment, action, id, rab));", tmpTable, "action STRING, id INT, rab TEXT, calcFactor INT, kurztext String, discount DOUBLE, DateOfDeployment TIMESTAMP")
                    Common.LogMessage(String.Format("LoLa/DatanormImport: {1}{0}LoLaCmd:{0}{2}", vbNewLine, tmpTable, sql), "")
                    ExecuteNonQuery(sql)
                Case "Preise"
                    sql = String.Format("CREATE TABLE IF NOT EXISTS {0} ({1}, PRIMARY KEY (DateOfDeployment, action, id, anr, BruttoNetto));", tmpTable, "action String, id INT, anr TEXT, BruttoNetto INT, preis DOUBLE, DateOfDeployment TIMESTAMP")
                    Common.LogMessage(String.Format("LoLa/DatanormImport: {1}{0}LoLaCmd:{0}{2}", vbNewLine, tmpTable, sql), "")
                    ExecuteNonQuery(sql)
                Case "Artikel"
                    sql = String.Format("CREATE TABLE IF NOT EXISTS {0} ({1}, PRIMARY KEY (DateOfDeployment, action, id, anr));", tmpTable, "action STRING, id INT, anr TEXT, kurztext1 STRING, kurztext2 STRING, brutto DOUBLE, vpe STRING, rab TEXT, ean TEXT, wnr TEXT, DateOfDeployment TIMESTAMP")
                    Common.LogMessage(String.Format("LoLa/DatanormImport: {1}{0}LoLaCmd:{0}{2}", vbNewLine, tmpTable, sql), "")
                    ExecuteNonQuery(sql)
                Case "ForeignBindings"
                    sql = String.Format("CREATE TABLE IF NOT EXISTS {0} ({1}, PRIMARY KEY (bnr));", tmpTable, "action STRING, bnr TEXT, anr TEXT, descr CHAR(80), DateOfDeployment TIMESTAMP")
                    Common.LogMessage(String.Format("LoLa/DatanormImport: {1}{0}LoLaCmd:{0}{2}", vbNewLine, tmpTable, sql), "")
                    ExecuteNonQuery(sql)
            End Select

            ' One command object is reused for every row; ExecuteWithValues replaces its text and
            ' parameters each time.
            Using cmd As New SQLiteCommand(connection)
                Using transaction As Object = connection.BeginTransaction()
                    Dim sqlDate As String = ""

                    For Each line As String In lines
                        Dim lineSql As String = ""

                        Try
                            If line.Length > 0 Then
                                Dim cleanedLine As String = line
                                ' Whitespace after each separator is removed before splitting, so
                                ' padded fields compare and convert cleanly; apostrophes become
                                ' backticks.
                                cleanedLine = Regex.Replace(cleanedLine, ";\s+", ";")
                                cleanedLine = Replace(cleanedLine, "'", "`")

                                ' GetChar is 1-based, so this reads the first character of the raw
                                ' line.
                                Dim recordType As Char = GetChar(line, 1)
                                Dim fields As String() = Split(cleanedLine, ";")
                                Dim bindingLine As String = ""

                                Select Case recordType
                                    Case "V"c
                                        ' Characters 3 to 8 hold the file date as ddMMyy, for
                                        ' example "010223" parses to the first of February; a
                                        ' malformed date throws and is caught by the per-line
                                        ' handler.
                                        Dim dateText As String = Mid(line, 3, 6)
                                        Dim fileDate As DateTime = DateTime.ParseExact(dateText, "ddMMyy", Globalization.CultureInfo.InvariantCulture)
                                        tb_DatanormLieferantStand.Text = fileDate.ToShortDateString()
                                        sqlDate = CreateSqlDate(SqlDateFormat.DateAndTime, fileDate.ToShortDateString())

                                    Case "A"c
                                        ' The second field selects the action: N stores INSERT, A
                                        ' stores UPDATE, L stores DELETE with only the article
                                        ' number and date filled.
                                        Select Case fields(1)
                                            Case "N"
                                                Dim price As Double = 0
                                                If fields(9).Length <> 0 Then
                                                    ' Prices are stored in hundredths, so "12345"
                                                    ' becomes 123.45; an empty field leaves 0.
                                                    ' Conversion uses the current culture.
                                                    price = Convert.ToDouble(fields(9)) / 100
                                                End If

                                                ' Eleven values match the Artikel columns: @p0
                                                ' action, @p1 supplier id, @p2 article number, @p3
                                                ' and @p4 short texts, @p5 price, @p6 packing unit,
                                                ' @p7 discount group, two empty EAN and factory
                                                ' number columns, @p8 date.
                                                lineSql = String.Format("REPLACE INTO {0} Values(@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, '', '', @p8);", tmpTable)
                                                ExecuteWithValues(cmd, lineSql, "INSERT", p_Id, fields(2), fields(4), fields(5), price, fields(8), fields(10), sqlDate)
                                            Case "A"
                                                Dim price As Double = 0
                                                If fields(9).Length <> 0 Then
                                                    price = Convert.ToDouble(fields(9)) / 100
                                                End If

                                                lineSql = String.Format("REPLACE INTO {0} Values(@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, '', '', @p8);", tmpTable)
                                                ExecuteWithValues(cmd, lineSql, "UPDATE", p_Id, fields(2), fields(4), fields(5), price, fields(8), fields(10), sqlDate)
                                            Case "L"
                                                lineSql = String.Format("REPLACE INTO {0} Values(@p0, @p1, @p2, '', '', 0, '', '', '', '', @p3);", tmpTable)
                                                ExecuteWithValues(cmd, lineSql, "DELETE", p_Id, fields(2), sqlDate)
                                        End Select

                                    Case "B"c
                                        Select Case fields(1)
                                            Case "A"
                                                ' The EAN is kept only when Common.IsEAN accepts it;
                                                ' otherwise an empty string is stored.
                                                Dim ean As String = If(Common.IsEAN(fields(9)), fields(9), "")

                                                ' REPLACE removes any row with the same date,
                                                ' action, id and article number, so this row
                                                ' supersedes an earlier UPDATE row for the same
                                                ' article in full, leaving its texts and price
                                                ' blank.
                                                lineSql = String.Format("REPLACE INTO {0} Values(@p0, @p1, @p2, '', '', 0, '', '', @p3, @p4, @p5);", tmpTable)
                                                ExecuteWithValues(cmd, lineSql, "UPDATE", p_Id, fields(2), ean, fields(4), sqlDate)
                                            Case "N"
                                                Dim ean As String = If(Common.IsEAN(fields(9)), fields(9), "")

                                                bindingLine = String.Format("insert;{0};{1};;;;;;{2};{3}", p_Id.ToString(), fields(2), fields(9), fields(5))

                                                lineSql = String.Format("REPLACE INTO {0} Values(@p0, @p1, @p2, '', '', 0, '', '', @p3, @p4, @p5);", tmpTable)
                                                ExecuteWithValues(cmd, lineSql, "UPDATE", p_Id, fields(2), ean, fields(4), sqlDate)
                                        End Select

                                    ' Seven values fill the Rabatte columns: discount group from
                                    ' field 2, calculation factor from field 3, text from field 5,
                                    ' and field 4 divided by 100 as the discount.
                                    Case "R"c
                                        Dim discount As Double = 0
                                        If fields(4).Length <> 0 Then
                                            discount = Convert.ToDouble(fields(4)) / 100
                                        End If
                                        lineSql = String.Format("REPLACE INTO {0} Values(@p0, @p1, @p2, @p3, @p4, @p5, @p6);", tmpTable)
                                        ExecuteWithValues(cmd, lineSql, "UPDATE", p_Id, fields(2), fields(3), fields(5), discount, sqlDate)

                                    Case "P"c
                                        ' A price line carries up to three articles in blocks
                                        ' starting at fields 2, 11 and 20: article number,
                                        ' gross/net flag, then price. Example: "4711", "1", "2599"
                                        ' gives a row for 4711 with flag 1 and price 25.99.
                                        For i As Integer = 0 To fields.GetUpperBound(0) - 1
                                            Select Case i
                                                Case 2, 11, 20
                                                    Dim price As Double = 0
                                                    If fields(i + 2).Length <> 0 Then
                                                        price = Convert.ToDouble(fields(i + 2)) / 100
                                                    End If
                                                    lineSql = String.Format("REPLACE INTO {0} Values(@p0, @p1, @p2, @p3, @p4, @p5);", tmpTable)
                                                    ' Empty article slots are skipped, so partly filled
                                                    ' price lines insert only the blocks that are
                                                    ' present.
                                                    If fields(i).Length > 0 Then ExecuteWithValues(cmd, lineSql, "UPDATE", p_Id, fields(i), fields(i + 1), price, sqlDate)
                                            End Select
                                        Next

                                    Case Else
                                        ' Binding files have no record-type letter; each line is
                                        ' stored as bnr, anr and description with the current
                                        ' time. A binding line starting with V, A, B, R or P would
                                        ' be handled by the branches above instead.
                                        If p_FileType = "ForeignBindings" Then
                                            lineSql = String.Format("REPLACE INTO {0} Values(@p0, @p1, @p2, @p3, DATETIME('NOW'));", tmpTable)
                                            ExecuteWithValues(cmd, lineSql, "INSERT", fields(0), fields(1), fields(2))
                                        End If
                                End Select

                                UpdateStatusBar(ProgressStatus.Working, "", 100)
                            End If
                        Catch ex As Exception
                            Common.LogMessage(String.Format("LoLa/Datanorm-Import: *** SQLite-ERROR: {0}", ex.Message), "")
                            Common.LogMessage(String.Format("LoLa/Datanorm-Import: {1}{0}LoLaSql:{0}{2}", vbNewLine, tmpTable, lineSql), "")
                        End Try
                    Next

                    ' All rows become visible together on commit; the late-bound Commit works
                    ' because the transaction variable is typed Object.
                    transaction.Commit()
                End Using
            End Using

            result = True
        Catch ex As Exception
            Common.LogMessage(String.Format("LoLa/Datanorm-Import: *** SQLite-ERROR: {0}", ex.Message), "")
        End Try

        ' The connection was opened before the Try and is closed on both success and failure
        ' paths.
        connection.Close()
        UpdateStatusBar(ProgressStatus.Ready, "", 100)

        Return result
    End Function

    Private Shared Sub ExecuteWithValues(cmd As SQLiteCommand, sql As String, ParamArray values As Object())
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue(String.Format("@p{0}", i), values(i))
        Next
        cmd.ExecuteNonQuery()
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' Locks the panel for display, then loads the selected supplier's fields. Any exception, such
    ''' as no current row, is swallowed, leaving the controls disabled and possibly stale.
    ''' </summary>
    Public Sub DatanormLieferanten_SelectionChanged(sender As Object, e As EventArgs)
        For Each control As Control In tlp_Datanorm.Controls
            control.Enabled = False
        Next

        Try
            tb_DatanormLieferantHkz.Text = dgv_DatanormLieferanten.CurrentRow.Cells("Abk").Value
            tb_DatanormLieferantName.Text = dgv_DatanormLieferanten.CurrentRow.Cells("Name").Value
            tb_DatanormLieferantStand.Text = dgv_DatanormLieferanten.CurrentRow.Cells("Stand").Value

            If m_Options.AdminMode Then
                ' The id label is shown in admin mode but never hidden here; it keeps whatever
                ' visibility it had.
                lbl_DatanormLieferantenID.Visible = True
            End If

            lbl_DatanormLieferantenID.Text = dgv_DatanormLieferanten.CurrentRow.Cells("id").Value
            btn_SaveDatanormLieferant.Visible = False
        Catch ex As Exception

        End Try
    End Sub

    Public Sub DatanormNewToolStripButtonClick(sender As Object, e As EventArgs)
        For Each control As Control In tlp_Datanorm.Controls
            ' Only controls tagged DatanormNew become editable; text boxes are cleared by exact
            ' type name, so derived box types keep their text.
            control.Enabled = control.Tag = "DatanormNew"

            If control.GetType.ToString = "System.Windows.Forms.TextBox" Then control.Text = ""
        Next

        btn_SaveDatanormLieferant.Visible = True

        Try
            ' Proposes the next supplier id as the current maximum plus one, with a floor of
            ' 800001: a maximum of 799998 yields 800001, a maximum of 800004 yields 800005.
            Dim sql As String = "Select Max(id) + 1 FROM Lieferanten WHERE Typ='Lieferant';"

            lbl_DatanormLieferantenID.Text = GetValueFromDataTable(ExecuteQuery(sql))
            If Convert.ToInt64(lbl_DatanormLieferantenID.Text) < 800000 Then lbl_DatanormLieferantenID.Text = "800001"
        Catch ex As Exception
            ' With no suppliers the query result cannot be converted, and the fallback id 800001
            ' is used.
            lbl_DatanormLieferantenID.Text = "800001"
        End Try

        tb_DatanormLieferantHkz.Focus()
    End Sub

    Public Sub DatanormSaveToolStripButtonClick(sender As Object, e As EventArgs)
        ' The id is read before InitView reloads the grid, so the new row can be found again
        ' afterwards.
        Dim check_id As Integer = Convert.ToInt32(lbl_DatanormLieferantenID.Text)
        Dim timeStamp As DateTime = Nothing
        ' Rebuilding from the short date and time strings drops the seconds from the creation
        ' stamp.
        timeStamp = DateTime.Parse(String.Format("{0} {1}", Now.ToShortDateString, Now.ToShortTimeString))

        Dim sql As String = "INSERT INTO Lieferanten VALUES({0}, '{1}', '{2}', 'Lieferant', '{3}', '2001-01-01 00:00:00', '2001-01-01 00:00:00');"

        ' Single quotes are doubled so names containing apostrophes still form valid SQL literals.
        sql = String.Format(sql, lbl_DatanormLieferantenID.Text, tb_DatanormLieferantHkz.Text.Replace("'", "''"), tb_DatanormLieferantName.Text.Replace("'", "''"), Format(timeStamp, "yyyy-MM-dd HH:mm:ss"))

        ExecuteNonQuery(sql)

        InitView()

        ' After reloading, the new supplier's row is made current and the selection handler is
        ' called directly to refresh and lock the fields.
        For Each row As DataGridViewRow In dgv_DatanormLieferanten.Rows
            If row.Cells("id").Value = check_id Then
                row.Selected = True
                dgv_DatanormLieferanten.CurrentCell = row.Cells("Abk")
                DatanormLieferanten_SelectionChanged(Nothing, Nothing)
            End If
        Next
    End Sub
#Region "Validation"
    Public Sub tb_DatanormLieferant_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' Disabled boxes are not validated, so a locked panel never blocks focus changes.
        If Not sender.enabled Then Exit Sub

        Dim tb As TextBox = DirectCast(sender, TextBox)

        Select Case tb.Name
            Case "tb_DatanormLieferantHkz"
                If tb_DatanormLieferantHkz.Text.Length = 0 Then
                    MsgBox(String.Format("Die Abkürzung darf nicht leer sein. Bitte korrigieren!"), MsgBoxStyle.Exclamation)
                    e.Cancel = True
                End If

                ' The duplicate check is case-insensitive, matching the uppercase conversion
                ' applied to the abbreviation just below.
                Dim sql As String = String.Format("SELECT hkz FROM Lieferanten WHERE typ='Lieferant' AND hkz='{0}' COLLATE NOCASE", tb_DatanormLieferantHkz.Text.Replace("'", "''"))
                ' Rows.Count is used as a Boolean: any existing match counts as a duplicate.
                If ExecuteQuery(sql).Rows.Count Then
                    MsgBox(String.Format("Die Abkürzung '{0}' wird bereits verwendet.{1}{1}Bitte korrigieren!", tb_DatanormLieferantHkz.Text, vbNewLine), MsgBoxStyle.Exclamation)
                    e.Cancel = True
                End If
                tb_DatanormLieferantHkz.Text = tb_DatanormLieferantHkz.Text.ToUpper
            Case "tb_DatanormLieferantName"
                If tb_DatanormLieferantName.Text.Length = 0 Then
                    MsgBox(String.Format("Der Lieferanten-Name darf nicht leer sein.{0}{0}Bitte korrigieren!", vbNewLine), MsgBoxStyle.Exclamation)
                    e.Cancel = True
                End If
        End Select

        ' An unset Color is Color.Empty, which lets a valid box fall back to its default
        ' background.
        Dim NormalBackColor As Color

        If e.Cancel Then
            tb.Focus()
            tb.BackColor = Color.Yellow
        Else
            tb.BackColor = NormalBackColor
        End If
    End Sub
#End Region

    Public Sub DatanormCutToolStripButtonClick(sender As Object, e As EventArgs)
        Dim msg As String = String.Format("Der Lieferant '{2} ({1}) wird einschl. aller zugehörigen Daten gelöscht.{0}{0}Sind Sie sicher?'", vbNewLine, tb_DatanormLieferantName.Text, tb_DatanormLieferantHkz.Text)

        If MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Lieferant löschen...") = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim dt_tables As New DataTable("LoLa-Tables")
        ' Collects every user table except the SysInfo and SQLite internal ones; each remaining
        ' table is then cleared of rows with the supplier's id.
        dt_tables = ExecuteQuery("Select name from sqlite_master where type='table' AND name not like 'SysInfo%' AND name not like 'sqlite%';")

        UpdateStatusBar(ProgressStatus.Init, "Löschen wird vorbereitet...", dt_tables.Rows.Count + 1)

        For Each r_row As DataRow In dt_tables.Rows
            Dim sql_cmd As String = String.Format("Delete from {0} where id={1};", r_row("name"), lbl_DatanormLieferantenID.Text)

            ' SupplierToKlarPris and ForeignBindings are left untouched; the empty first case and
            ' Exit Select both skip the delete.
            Select Case r_row("name")
                Case "SupplierToKlarPris"
                Case "ForeignBindings"
                    Exit Select
                Case Else
                    ExecuteNonQuery(sql_cmd)
            End Select

            UpdateStatusBar(ProgressStatus.Working, String.Format("Daten in '{0}' werden gelöscht. Bitte warten...", r_row("name")), 100)
        Next

        UpdateStatusBar(ProgressStatus.Working, String.Format("LeiLa (LoLa) wird komprimiert. Bitte warten..."), 100)
        ' VACUUM rebuilds the database file to reclaim the space freed by the deletes.
        ExecuteNonQuery("vacuum;")

        UpdateStatusBar(ProgressStatus.Ready, "", 100)
    End Sub

    Public Sub Btn_AdminModeInitLeiLaClick(sender As Object, e As EventArgs)
        ' Indices are rebuilt before the database is marked as initialized.
        ManageIndices(IndexAction.Recreate)
        DatabaseState = DbState.Initialized
    End Sub

    Public Sub Btn_AdminModeExecuteSqlClick(sender As Object, e As EventArgs)
        Dim sql As String = rtb_AdminModeExecuteSql.Text
        ' Length acts as a Boolean, so only a non-empty script is run, exactly as typed.
        If sql.Length Then ExecuteNonQuery(sql)
    End Sub

#End Region

#Region "Functions"
    Public Function GetWholesalers() As System.Data.DataTable
        ' A supplier is listed only when its created or modified time is later than its deleted
        ' time; if all three are equal, it is hidden.
        Dim sql As String = "SELECT * FROM Lieferanten WHERE max(created, modified, deleted) > deleted AND Typ='Lieferant';"
        Return ExecuteQuery(sql)
    End Function

    ''' <summary>
    ''' Fills the detail controls from the selected catalogue row by column name; the OK button is
    ''' hidden because this is a display of an existing article.
    ''' </summary>
    Public Sub DisplayArticleDetails(sender As Object, e As EventArgs)
        ' Return if none is selected

        If IsNothing(dgv_Catalogue.CurrentRow) Then Exit Sub
        btn_ArticleOk.Visible = False

        For Each cell As DataGridViewCell In dgv_Catalogue.CurrentRow.Cells
            Select Case cell.OwningColumn.Name
                Case "Lieferant"
                    tb_ArticleCatalogueId.Items.Clear()
                    tb_ArticleCatalogueId.Items.Add(cell.Value)
                Case "Artikelnummer"
                    tb_ArticleNo.Text = cell.Value
                Case "Beschreibung"
                    tb_ArticleKurztext.Text = cell.Value
                Case "Netto"
                    ' Net and gross prices are shown in the current culture's currency format.
                    tb_ArticleNetto.Text = FormatCurrency(cell.Value)
                Case "Brutto"
                    tb_ArticleBrutto.Text = FormatCurrency(cell.Value)
                Case "VPE"
                    tb_ArticleVPE.Text = cell.Value
                Case "EAN"
                    ' Database NULLs arrive as DBNull and are shown as empty text.
                    tb_ArticleEan.Text = IIf(cell.Value.GetType.ToString = "System.DBNull", "", cell.Value)
                Case "Werks-Nr"
                    tb_ArticleWnr.Text = IIf(cell.Value.GetType.ToString = "System.DBNull", "", cell.Value)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Only controls whose type is exactly TextBox are cleared; the catalogue list is reset
    ''' separately.
    ''' </summary>
    Public Sub ArticleDetailsClear()
        For Each control As Control In gb_ArticleDetails.Controls
            If control.GetType = GetType(TextBox) Then control.Text = ""
        Next
    End Sub

    Public Sub CatalogueArticleNewClicked(sender As Object, e As EventArgs)
        tb_ArticleCatalogueId.Items.Clear()

        ' Offers every catalogue from the filter box except the "<Alle Kataloge>" entry, which
        ' selects all catalogues rather than naming one.
        For Each item As String In CatalogueWholesaleFilterToolStripComboBox.Items
            If item = "<Alle Kataloge>" Then Continue For

            tb_ArticleCatalogueId.Items.Add(item)
        Next

        ArticleDetailsClear()
        tb_ArticleCatalogueId.Focus()
        btn_ArticleOk.Visible = True
    End Sub

#End Region

End Class
End Namespace
