' Handles article entry for the catalogue form. It checks price and EAN boxes, fills or rejects
' empty article fields, writes one article into several SQLite tables and mirrors it in the
' catalogue grid. Price text goes through PriceTextToInvariant or PriceToDouble before it is
' parsed or placed in SQL. It also migrates to a new database file by calling InitDatabase until
' the state is Ready or NotActive, and it rebuilds the Pricelist view.
' ConvertDataGridViewtoDataTable and SaveDataTable together write grid contents back over a table.
' SQL is built as text, with single quotes doubled.
Imports System.ComponentModel
Imports System.Security.AccessControl
Imports System.IO
Imports System.Data.SQLite
Imports System.Text.RegularExpressions
Imports GalvoTra.Filter
Imports System.Runtime.CompilerServices
Imports System.Globalization


Namespace GalvoTra
Partial Public Class LoLa
    Inherits System.Windows.Forms.Form

    Enum LoLaView
        Invisible
        Catalogue
        Accounting
        Datanorm
        Administration
        Migration
    End Enum

    Enum IndexAction
        Create
        Drop
        Recreate
    End Enum

    Enum SqlDateFormat
        DateOnly
        TimeOnly
        DateAndTime
    End Enum

    ''' <summary>
    ''' An empty box becomes "0", which passes. The regex accepts any text that contains a digit, so
    ''' TryParse on the normalised text decides. For example, "12,50 €" becomes "12.50" and is
    ''' accepted, while "abc" is rejected. Cancelling keeps focus in the box until it is corrected.
    ''' </summary>
    Public Sub ArticlePriceValidating(sender As Object, e As CancelEventArgs)
        If sender.text.Length = 0 Then sender.text = "0"

        Dim PriceExpression As Match = Regex.Match(sender.Text, "^.*\d+[\.|,]{0,1}\d{0,2}.*$")
        Dim l_Price As Double
        If Not PriceExpression.Success OrElse Not Double.TryParse(PriceTextToInvariant(sender.Text), NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.InvariantCulture, l_Price) Then
            sender.focus
            sender.BackColor = Color.Yellow
            e.Cancel = True
            m_StatusToolStripText.Text = $"Fehler: Das ist kein gültiger Preis!"
        Else
            sender.BackColor = Color.Empty
            m_StatusToolStripText.Text = $"Status: Bereit..."
        End If
    End Sub

    Public Sub ArticlePriceValidated(sender As Object, e As System.EventArgs)

        ' Whitespace followed by non-digits is cut, so "12,50 €" becomes "12,50". Beside a comma,
        ' dots are thousands separators and are dropped. The comma then becomes a dot, is parsed
        ' invariantly to 12.5 and is shown again as currency.
        Dim l_PriceAsString As String = PriceTextToInvariant(sender.text)
        ' This runs only after Validating passed, so the same normalised text parses here without
        ' throwing.
        Dim l_PriceAsDouble As Double = Convert.ToDouble(l_PriceAsString, System.Globalization.CultureInfo.InvariantCulture)
        ' "C" formats with the current culture. The formatted text comes back through Validating
        ' on the next edit, and the whitespace rule there strips the currency symbol.
        sender.Text = l_PriceAsDouble.ToString("C")

    End Sub

    Private Function PriceTextToInvariant(ByVal p_Text As String) As String
        ' The character class excludes digits, dot, comma and plus. So only a whitespace character
        ' followed by other characters is removed. A space directly before a digit stays.
        Dim l_PriceAsString As String = Regex.Replace(p_Text, "\s[^\d.,\d+]+", "")
        ' Dots are dropped only when a comma is present: "1.234,50" becomes "1234,50" and then
        ' "1234.50". "12.50" has no comma and stays a decimal 12.5.
        If l_PriceAsString.Contains(",") Then l_PriceAsString = Replace(l_PriceAsString, ".", "", , , CompareMethod.Binary)
        Return Replace(l_PriceAsString, ",", ".", , , CompareMethod.Binary)
    End Function

    Public Sub ArticleEANValidating(sender As Object, e As CancelEventArgs)
        ' And evaluates both sides, so IsEAN is called on empty text too. An empty box is still
        ' accepted, because the length test is False.
        If sender.text.length > 0 And Not Common.IsEAN(sender.Text) Then
            sender.BackColor = Color.Yellow
            e.Cancel = True
            m_StatusToolStripText.Text = $"Fehler: Die angegebene EAN ist ungültig!"
        Else
            sender.BackColor = Color.Empty
            m_StatusToolStripText.Text = $"Status: Bereit..."
        End If
    End Sub

    ''' <summary>
    ''' A supplier must be selected in the list first. Then only direct TextBox children of the
    ''' group box are checked, in control order. Optional boxes get defaults, and the first empty
    ''' required box stops the check with False.
    ''' </summary>
    Public Function CatalogueArticleValidated() As Boolean
        If tb_ArticleCatalogueId.SelectedItems.Count = 0 Then
            tb_ArticleCatalogueId.BackColor = Color.Yellow
            tb_ArticleCatalogueId.Focus
            Return False
        Else
            tb_ArticleCatalogueId.BackColor = Color.Empty
        End If

        For Each l_Control As Control In gb_ArticleDetails.Controls
            ' The type test is exact, so controls derived from TextBox are not checked.
            If l_Control.GetType = GetType(TextBox) Then
                If l_Control.Text.Length = 0 Then
                    Select Case l_Control.Name
                        Case "tb_ArticleVPE"
                            l_Control.Text = "STK"
                        Case "tb_ArticleBrutto", "tb_ArticleNetto"
                            l_Control.Text = (0.0).ToString("C")
                        Case "tb_ArticleEan", "tb_ArticleWnr"
                            l_Control.Text = ""
                        Case Else

                            l_Control.BackColor = Color.Yellow
                            l_Control.Focus
                            m_StatusToolStripText.Text = $"Fehler: Es fehlt eine Eingabe!"
                            Return False
                    End Select
                Else
                    l_Control.BackColor = Color.Empty

                End If
            End If
        Next
        m_StatusToolStripText.Text = $"Status: Bereit..."
        Return True
    End Function

    Public Sub CatalogueArticleSaveClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not CatalogueArticleValidated() Then Exit Sub

        ' The supplier id is looked up by the selected name. Every later row is keyed by this id
        ' and the article number.
        Dim l_SqlCmd As String = String.Format("SELECT id FROM Lieferanten WHERE Name='{0}'", tb_ArticleCatalogueId.SelectedItem.ToString.Replace("'", "''"))
        Dim l_Idf As String = CStr(GetValueFromDataTable(ExecuteQuery(l_SqlCmd)))

        ' The result keeps a literal {0}, for example "REPLACE INTO {0} VALUES". Each statement
        ' below fills in its table name, so "ean2anr" gives "REPLACE INTO ean2anr VALUES (...);".
        Dim l_ReplaceInto As String = String.Format("REPLACE INTO {0} VALUES", "{0}")
        Dim l_LineTemplate As String = "{0} ({1});"


        l_SqlCmd = String.Format($"{l_LineTemplate}",
                                 String.Format($"{l_ReplaceInto}", "ArtikelBasis"),
                                 String.Format("{0}, '{1}', '{2}', '', '{3}', {4}, '', 0, 0, 0, {5}, {6}, {6}",
                                               l_Idf, tb_ArticleNo.Text.Replace("'", "''"), tb_ArticleKurztext.Text.Replace("'", "''"), tb_ArticleVPE.Text.Replace("'", "''"), PriceToDouble(tb_ArticleBrutto.Text), "datetime('now')", "datetime('2001-01-01')"))
        LogMessage($"LoLa/CatalogueArticleSaveClicked: {l_SqlCmd}", "")
        ExecuteQuery(l_SqlCmd)
        ' An empty EAN or Werks-Nr writes nothing. Rows already stored for this article in ean2anr
        ' or anr2wnr are left as they are.
        If tb_ArticleEan.Text.Length > 0 Then
            l_SqlCmd = String.Format($"{l_LineTemplate}",
                                     String.Format($"{l_ReplaceInto}", "ean2anr"),
                                     String.Format("{0}, '{1}', '{2}', {3}, {4}, {4}",
                                                   l_Idf, tb_ArticleEan.Text.Replace("'", "''"), tb_ArticleNo.Text.Replace("'", "''"), "datetime('now')", "datetime('2001-01-01')"))
            LogMessage($"LoLa/CatalogueArticleSaveClicked: {l_SqlCmd}", "")
            ExecuteQuery(l_SqlCmd)
        End If
        If tb_ArticleWnr.Text.Length > 0 Then
            l_SqlCmd = String.Format($"{l_LineTemplate}",
                                     String.Format($"{l_ReplaceInto}", "anr2wnr"),
                                     String.Format("{0}, '{1}', '{2}', {3}, {4}, {4}",
                                                   l_Idf, tb_ArticleNo.Text.Replace("'", "''"), tb_ArticleWnr.Text.Replace("'", "''"), "datetime('now')", "datetime('2001-01-01')"))
            LogMessage($"LoLa/CatalogueArticleSaveClicked: {l_SqlCmd}", "")
            ExecuteQuery(l_SqlCmd)
        End If

        l_SqlCmd = String.Format($"{l_LineTemplate}",
                                 String.Format($"{l_ReplaceInto}", "datpreis"),
                                 String.Format("{0}, '{1}', {2}, {3}, {4}, {4}",
                                               l_Idf, tb_ArticleNo.Text.Replace("'", "''"), PriceToDouble(tb_ArticleNetto.Text), "datetime('now')", "datetime('2001-01-01')"))
        LogMessage($"LoLa/CatalogueArticleSaveClicked: {l_SqlCmd}", "")
        ExecuteQuery(l_SqlCmd)
        ' If the grid has rows, it changes only when the current row has the same id and article
        ' number. Otherwise the database is written but the grid is unchanged.
        If dgv_Catalogue.Rows.Count > 0 Then
            If dgv_Catalogue.CurrentRow.Cells("id").Value.ToString = l_Idf And
               dgv_Catalogue.CurrentRow.Cells("Artikelnummer").Value = tb_ArticleNo.Text Then
                dgv_Catalogue.CurrentRow.Cells("Beschreibung").Value = tb_ArticleKurztext.Text
                ' With p_UseComma the comma stays, for example "1234,50". Double.Parse reads it
                ' with the current culture.
                dgv_Catalogue.CurrentRow.Cells("Netto").Value = Double.Parse(PriceToDouble(tb_ArticleNetto.Text, True))
                dgv_Catalogue.CurrentRow.Cells("Brutto").Value = Double.Parse(PriceToDouble(tb_ArticleBrutto.Text, True))
                dgv_Catalogue.CurrentRow.Cells("VPE").Value = tb_ArticleVPE.Text
                dgv_Catalogue.CurrentRow.Cells("EAN").Value = tb_ArticleEan.Text
                dgv_Catalogue.CurrentRow.Cells("Werks-Nr").Value = tb_ArticleWnr.Text
            End If
        Else
            ' This branch expects the grid's DataSource to be a DataTable. The new row is
            ' appended, then made current and selected.
            Dim l_DataTable As DataTable = dgv_Catalogue.DataSource
            Dim l_DataRow As DataRow = l_DataTable.NewRow
            l_DataRow.Item("id") = l_Idf
            l_DataRow.Item("Lieferant") = tb_ArticleCatalogueId.SelectedItem.ToString
            l_DataRow.Item("Artikelnummer") = tb_ArticleNo.Text
            l_DataRow.Item("Beschreibung") = tb_ArticleKurztext.Text
            l_DataRow.Item("Netto") = Double.Parse(PriceToDouble(tb_ArticleNetto.Text, True))
            l_DataRow.Item("Brutto") = Double.Parse(PriceToDouble(tb_ArticleBrutto.Text, True))
            l_DataRow.Item("VPE") = tb_ArticleVPE.Text
            l_DataRow.Item("EAN") = tb_ArticleEan.Text
            l_DataRow.Item("Werks-Nr") = tb_ArticleWnr.Text
            l_DataTable.Rows.Add(l_DataRow)
            dgv_Catalogue.DataSource = l_DataTable
            dgv_Catalogue.CurrentCell = dgv_Catalogue.Rows(dgv_Catalogue.Rows.Count - 1).Cells("Artikelnummer")
            dgv_Catalogue.Rows(dgv_Catalogue.CurrentCell.RowIndex).Selected = True


        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this returns a string. Unlike PriceTextToInvariant, it always drops dots,
    ''' so "1.234,50 €" gives "1234.50", or "1234,50" with p_UseComma, and "12.50" gives "1250".
    ''' </summary>
    Public Function PriceToDouble(ByVal p_Price As String, Optional ByVal p_UseComma As Boolean = False) As String
        Dim l_PriceAsString As String = Regex.Replace(p_Price, "\s[^\d.,\d+]+", "")
        l_PriceAsString = Replace(l_PriceAsString, ".", "", , , CompareMethod.Binary)
        l_PriceAsString = IIf(p_UseComma, l_PriceAsString, Replace(l_PriceAsString, ",", ".", , , CompareMethod.Binary))

        Return l_PriceAsString

    End Function

    Enum ProgressStatus
        Ready
        Init
        Working
    End Enum

    Enum DbState
        Undefined
        Empty
        Initialized
        Created
        Migrating
        Migrated
        Updating
        Updated
        NotActive
        Ready
    End Enum

    Public Sub Btn_StartMigrationOfLeiLaClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The cancel button stays disabled while migration runs.
        btn_CancelMigrationOfLeiLa.Enabled = False

        'die Lola ist deaktiviert, daher auch kein Dateiname hierfür vorhanden.
        Dim p_PathToDatabase As String = m_Options.PathToLola
        If File.Exists(p_PathToDatabase) Then
            ' If the current database file exists, the new file goes in the same folder, named
            ' LeiLa_ plus a timestamp and the old extension. Otherwise a fixed path under
            ' UgsDirectory is used.
            m_FullFilename = Path.Combine(Path.GetDirectoryName(p_PathToDatabase), $"LeiLa_{Format(Now, "yyyMMddHHmmss")}{Path.GetExtension(p_PathToDatabase)}")
        Else
            m_FullFilename = Path.Combine(m_Options.UgsDirectory, "LeiLa\LeiLa.sdb")
        End If

        m_Options.UseLeiLa = True
        m_Options.UseLoLa = False
        ' Options are saved here and again after PathToLola points at the new file.
        m_Options.SaveClicked(Nothing, Nothing)

        LogMessage($"LoLa/Migration via Button: LeiLa (Neu) erstellen...{m_FullFilename}", "")

        Dim l_Directory As String = Path.GetDirectoryName(m_FullFilename)
        If Not Directory.Exists(Path.GetDirectoryName(m_FullFilename)) Then Directory.CreateDirectory(l_Directory)
        ' Opening and closing the connection is what creates the empty SQLite file on disk.
        m_LoLa = New SQLiteConnection
        m_LoLa.ConnectionString = $"Data Source={m_FullFilename};pragma temp_store=memory;"
        m_LoLa.Open
        m_LoLa.Close

        DatabaseState = DbState.Empty

        m_Options.PathToLola = m_FullFilename
        If DatabaseState = DbState.Undefined Then DatabaseState = DbState.Empty

        m_Options.UseLeiLa = True
        m_Options.SaveClicked(Nothing, Nothing)

        lbl_StatusTextForMigrationOfLeiLa.Text = "Umwandlung gestartet..."
        With pb_ProgressOfMigrationOfLeiLa
            .Value = 0
            .Minimum = 0
            .Maximum = 4
            .Step = 1
        End With
        ' The loop ends only when DatabaseState becomes Ready or m_DBState becomes NotActive. Each
        ' InitDatabase call must move the state forward. Refresh repaints the form between steps.
        While Not DatabaseState = DbState.Ready
            Me.Refresh()
            InitDatabase
            Me.Refresh()
            If m_DBState = DbState.NotActive Then
                Exit While
            End If
        End While
        lbl_StatusTextForMigrationOfLeiLa.Text = IIf(m_DBState = DbState.NotActive, "Migration der Datenbank fehlgeschlagen.", "Migration der Datenbank abgeschlossen.")
        ' The start button stays disabled after one run, whether it succeeded or failed.
        btn_StartMigrationOfLeiLa.Enabled = False
    End Sub

    Public Sub Btn_CancelMigrationOfLeiLaClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()

    End Sub


    Public Sub LoLaShown(sender As Object, e As EventArgs)
        InitView
    End Sub


    Public Sub Btn_AdminModeUpdateViewsClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_Sql As String = ""

        ' The view is dropped first so the new definition applies. CREATE VIEW IF NOT EXISTS alone
        ' would keep an older view.
        l_Sql = "Drop View if exists Pricelist;"

        LogMessage($"LoLa/UpdateDatabase: {"View-Pricelist"}{vbCrLf}LoLaCmd:{vbCrLf}{l_Sql}", "")
        ExecuteNonQuery(l_Sql)
        ' Netto takes the Datpreis price if there is one. Otherwise, with calcfactor 1 or missing,
        ' it is Brutto times (1 - discount/100): Brutto 100 with discount 20.0 gives 80. With any
        ' other calcfactor it is Brutto times discount/100.
        l_Sql = $"CREATE VIEW IF NOT EXISTS Pricelist " &
            $"AS Select H.id, H.name Name, H.anr, H.kurztext1 || ' ' || H.kurztext2  Kurztext, H.Brutto, " &
            $" ifnull(D.netto, H.Brutto * ( case when ifnull(R.calcfactor, 1) = 1 then 1 - ifnull(R.discount, 0)/100 else ifnull(R.discount, 0)/100 END )) Netto, " &
            $"/* D.netto, R.calcfactor, R.discount/100 as discount,  */" &
            $" H.ean, H.wnr, H.VPE from Handelsware H " &
            $" Left JOIN Rabattgruppen R ON H.id=R.id AND H.rab=R.rab" &
            $" Left JOIN Datpreis D ON H.id=D.id AND H.anr=D.anr "

        LogMessage($"LoLa/UpdateDatabase: {"View-Pricelist"}{vbCrLf}LoLaCmd:{vbCrLf}{l_Sql}", "")
        ExecuteNonQuery(l_Sql)

    End Sub

    ''' <summary>
    ''' Writes p_DataTable over its table in one transaction; False when a statement failed and
    ''' nothing was written.
    ''' </summary>
    Public Function SaveDataTable(p_DataTable As DataTable) As Boolean

        ' A separate connection copied from m_LoLa is opened, and the Finally block disposes it.
        Dim l_SQConnection As SQLiteConnection = New SQLiteConnection(m_LoLa)
        l_SQConnection.Open()

        Try
            Using l_SQliteCommand As SQLiteCommand = New SQLiteCommand(l_SQConnection)
                Using x_SQLiteTransaction = l_SQConnection.BeginTransaction

                ' All rows are deleted and then rewritten. If any statement throws, the
                ' transaction is disposed without Commit and the table keeps its old contents.
                l_SQliteCommand.CommandText = $"DELETE FROM {p_DataTable.TableName};"
                l_SQliteCommand.ExecuteNonQuery()

                    For Each l_DataRow As DataRow In p_DataTable.Rows

                        Dim l_BulkInsertBuffer As String = ""
                        For l_Copy As Integer = 0 To p_DataTable.Columns.Count - 1
                            ' Every value is written as quoted text in DataTable column order, so
                            ' that order must match the table. Stored values then follow the
                            ' columns' type affinity.
                            l_BulkInsertBuffer += $"{IIf(l_BulkInsertBuffer.Length > 0, ", ", "")}'{l_DataRow(l_Copy).ToString.Replace("'", "''")}'"
                        Next
                        l_SQliteCommand.CommandText = $"REPLACE INTO {p_DataTable.TableName} Values({l_BulkInsertBuffer});"
                        l_SQliteCommand.ExecuteNonQuery()

                    Next

                    x_SQLiteTransaction.Commit()

                End Using
            End Using

            l_SQConnection.Close()
            Return True
        Catch ex As Exception
            LogMessage($"LoLa/SaveDataTable: SQL-Error: {ex.Message}", "")
            Return False
        Finally
            l_SQConnection.Dispose()
        End Try
    End Function

    Public Function ConvertDataGridViewtoDataTable(ByVal p_Tablename As String, ByVal p_DataGridView As DataGridView) As DataTable

        Dim l_DataTable As DataTable = New DataTable(p_Tablename)
        ' LIMIT 0,0 returns no rows. Fill then gives the DataTable the database table's columns
        ' and types.
        Dim l_StructureQuery As String = $"Select * from {l_DataTable.TableName} Limit 0,0;" 'Leere Abfrage zum Datenauslesen.
        Dim l_SqliteDataAdapter As SQLiteDataAdapter = New SQLiteDataAdapter(l_StructureQuery, m_LoLa.ConnectionString)
        l_SqliteDataAdapter.Fill(l_DataTable)

        ' The grid's new-row placeholder is skipped. Cells are copied by column index as strings,
        ' so the grid's column order must match the table's.
        For Each l_DataGridViewRow As DataGridViewRow In p_DataGridView.Rows
            If l_DataGridViewRow.IsNewRow Then Continue For
            l_DataTable.Rows.Add()
            For Each l_DataGridViewCell As DataGridViewCell In l_DataGridViewRow.Cells
                l_DataTable.Rows(l_DataTable.Rows.Count - 1)(l_DataGridViewCell.ColumnIndex) = Convert.ToString(l_DataGridViewCell.Value)
            Next
        Next

        Return l_DataTable

    End Function

End Class
End Namespace
