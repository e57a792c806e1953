' Partial WinForms class for a tool inventory. Tools and their booking history live in the
' Werkzeuge and WerkzeugLog tables. These are reached through either m_LeiLa or m_LoLa, chosen
' once in the constructor, and every query and command is routed through MetaExecuteSqlQuery and
' MetaExecuteSqlCmd. A timer polls a pipe-separated scanner file: InitBooking loads its move
' records into m_Buchungen, and CommitBookingClick books each row into Werkzeuge and WerkzeugLog,
' then offers to delete the file. The m_Werkzeuge grid shows one of three views chosen by
' ManageViewControls, is narrowed by SearchTool and is edited cell by cell through
' WerkzeugeCellValidating. Print handlers build a static PageLayout on the first page and page
' through it, with page state shared in m_MitetorPrinter.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO


Namespace GalvoTra
    Partial Public Class WerkzeugVerwaltung


        ''' <summary>
        ''' Which database backend the form talks to. It is set once in the constructor and read
        ''' through CurrentConfiguration; undefined remains when neither backend is configured.
        ''' </summary>
        Enum CurrentConfig
            LeiLa = 0
            LoLa = 1
            undefined = 2
        End Enum

        Public ReadOnly Property CurrentConfiguration As CurrentConfig
            Get
                Return m_CurrentConfig
            End Get
        End Property

        ''' <summary>
        ''' Runs a SELECT on the active backend and returns the result table. LeiLa uses RunQuery
        ''' and every other configuration goes to m_LoLa.ExecuteQuery. Shared query texts such as
        ''' m_ToolsSqlSource are sent unchanged to either backend.
        ''' </summary>
        Public Function MetaExecuteSqlQuery(p_Sql As String) As DataTable
            If Me.CurrentConfiguration = CurrentConfig.LeiLa Then
                Return m_LeiLa.RunQuery(p_Sql)
            Else
                Return m_LoLa.ExecuteQuery(p_Sql)
            End If
        End Function

        ''' <summary>
        ''' Runs a statement without a result set. For LeiLa the backend's Boolean is passed
        ''' through. For LoLa the affected-row count becomes True when it is non-zero, so an UPDATE
        ''' whose MatchCode matches no row yields False. The callers in this class ignore the
        ''' result.
        ''' </summary>
        Public Function MetaExecuteSqlCmd(p_Sql As String) As Boolean
            If Me.CurrentConfiguration = CurrentConfig.LeiLa Then
                Return m_LeiLa.RunSQL(p_Sql)
            Else
                Return m_LoLa.ExecuteNonQuery(p_Sql) <> 0
            End If
        End Function

        ' Textwert für ein SQL-Literal maskieren
        Private Function SqlText(p_Value As Object) As String
            ' Doubling every single quote keeps the value inside a quoted literal; for example
            ' it's becomes it''s. The same escaping fits the quoted literals of DataView.RowFilter
            ' in SearchTool. Convert.ToString turns Nothing into an empty string, so an empty cell
            ' becomes ''.
            Return Convert.ToString(p_Value).Replace("'", "''")
        End Function

        ''' <summary>
        ''' Picks the backend from Options, resolves the scanner file path, makes sure both tables
        ''' exist, prepares the three view queries and loads the tools grid. The order matters: the
        ''' tables must exist before m_ToolsSqlSource is queried, and ManageViewControls runs last
        ''' because it needs the query fields and the menu items.
        ''' </summary>
        Sub New(Optional p_Filename As String = "")

            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()

            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
            Me.Text = "MITETOR-Werkzeugverwaltung Ver. " + Me.GetType().Assembly.GetName().Version.ToString()

            ' Abfrage LeiLa
            m_Options = New Options
            ' UseLeiLa takes precedence over UsageMode. LoLa is created only when UseLeiLa is off
            ' and the usage mode includes LoLa.
            If m_Options.UseLeiLa Then
                m_LeiLa = New MitetorLeiLa.LeiLa("", False)
                m_CurrentConfig = CurrentConfig.LeiLa
            Else
                ' Both LoLa usage modes share one database object, created with an invisible view.
                Select Case m_Options.UsageMode
                    Case KlarPrisApi.UsageState.LoLa, KlarPrisApi.UsageState.LoLaAndKlarPris
                        m_LoLa = New LoLa(LoLa.LoLaView.Invisible)
                        m_CurrentConfig = CurrentConfig.LoLa
                    Case Else
                        Common.LogMessage(String.Format("Werkzeugverwaltung: KEINE Datenbank konfiguriert!"), "")
                        m_CurrentConfig = CurrentConfig.undefined
                        ' Returning here leaves m_Filename empty and the timer stopped, so no
                        ' scanner file is polled and no grid is loaded.
                        Exit Sub
                End Select
            End If

            ' An explicit file name wins. Otherwise the registry entry ToolsDataLocation is used,
            ' with werkzeug.dat in the configured UGSHome folder as its fallback.
            If p_Filename.Length > 0 Then
                m_Filename = p_Filename
            Else
                Dim DefaultDatafileName As String = Path.Combine(Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"), "werkzeug.dat")
                m_Filename = Common.GetRegKeyValue("Allgemein", "ToolsDataLocation", DefaultDatafileName)
            End If
            ' The path is normalized once here; OnTimer, InitBooking, CommitBookingClick and the
            ' closing prompt all use this same value.
            m_Filename = Common.NormalizeFilename(m_Filename, "")

            Select Case CurrentConfiguration

                Case CurrentConfig.LeiLa

                    'Tabelle für Werkzeuge exisitert dies noch nicht?
                    If Not m_LeiLa.DoesTableExist("Werkzeuge") Then
                        Dim Sql As String
                        ' This uses the Access dialect (# literals, DELETE *). SELECT ... INTO
                        ' creates the table with column types taken from one literal seed row. The
                        ' primary key is added next, and the seed row is deleted, leaving an empty
                        ' table with the intended types.
                        Sql = "SELECT '{0}' AS MatchCode, '{1}' AS Description, '{2}' AS Location, '{3}' as ToolType, 1 as MinAmount, 1 as CurAmount, #09/16/2014 18:08:58# AS LastUpdate INTO Werkzeuge;"
                        ' The placeholder texts are only seed values that fix the text column
                        ' types; the row is removed two steps later.
                        Sql = String.Format(Sql, "Default", "Default", "Default", "Default")
                        MetaExecuteSqlCmd(Sql)

                        ' MatchCode becomes the primary key, so the database rejects a second tool
                        ' with the same number. InitBooking relies on at most one row per
                        ' MatchCode.
                        Sql = "ALTER TABLE Werkzeuge ADD PRIMARY KEY (MatchCode)"
                        MetaExecuteSqlCmd(Sql)

                        Sql = "DELETE * FROM Werkzeuge;"
                        MetaExecuteSqlCmd(Sql)
                    End If

                    'Tabelle für das Loggen erstellen, wenn noch nicht vorhanden
                    If Not m_LeiLa.DoesTableExist("WerkzeugLog") Then
                        Dim Sql As String
                        ' Same seed-and-delete pattern for the log table, but without a key,
                        ' because one tool can be booked any number of times.
                        Sql = "SELECT '-' AS MatchCode, '-' AS Source, '-' AS Destination, 0 AS Amount,  #09/16/2014 18:08:58# AS LogDate INTO WerkzeugLog;"
                        MetaExecuteSqlCmd(Sql)

                        Sql = "DELETE * FROM WerkzeugLog;"
                        MetaExecuteSqlCmd(Sql)
                    End If

                Case CurrentConfig.LoLa

                    ' Tabelle anlegen, wenn nicht vorhanden
                    Dim sql As String = "CREATE TABLE If Not Exists Werkzeuge (MatchCode TEXT, Description TEXT, Location TEXT, ToolType TEXT, MinAmount INT, CurAmount INT, LastUpdate TEXT, PRIMARY KEY (MatchCode));"
                    ' If Not Exists keeps existing data on every later start. LastUpdate and
                    ' LogDate are TEXT here, so they hold exactly the strings the booking and edit
                    ' code writes.
                    m_LoLa.ExecuteNonQuery(sql)
                    ' Index over the columns used by lookups and by the join in the consumption
                    ' query.
                    sql = "CREATE INDEX WerkzeugeNdx ON Werkzeuge (MatchCode, Description, Location);"
                    m_LoLa.ExecuteNonQuery(sql)

                    'Tabelle für das Loggen erstellen, wenn noch nicht vorhanden
                    sql = "CREATE TABLE If Not Exists WerkzeugLog (MatchCode TEXT, Source TEXT, Destination TEXT, Amount INT, LogDate TEXT);"
                    m_LoLa.ExecuteNonQuery(sql)
                    sql = "CREATE INDEX WerkzeugLogNdx ON WerkzeugLog (MatchCode, Source, Destination);"
                    m_LoLa.ExecuteNonQuery(sql)

            End Select

            ' Consumption view. It joins each tool with its log rows and sums the booked Amount
            ' per tool and destination, with the first and last LogDate as Von and Bis. Only tools
            ' whose ToolType equals 'Verbrauch' pass the HAVING clause. Example: two bookings of 1
            ' to the same destination give one row with Menge 2.
            m_ConsumeSqlSource = "SELECT Werkzeuge.MatchCode AS Nr, Werkzeuge.Description AS Kurztext, WerkzeugLog.Destination AS Standort, Sum(WerkzeugLog.Amount) AS Menge, Min(WerkzeugLog.LogDate) AS Von, Max(WerkzeugLog.LogDate) AS Bis FROM Werkzeuge INNER JOIN WerkzeugLog ON Werkzeuge.MatchCode = WerkzeugLog.MatchCode GROUP BY Werkzeuge.MatchCode, WerkzeugLog.Destination,  Werkzeuge.Description, Werkzeuge.ToolType HAVING (((Werkzeuge.ToolType)='Verbrauch')) ORDER BY Min(WerkzeugLog.LogDate), Max(WerkzeugLog.LogDate) DESC;"
            ' Reorder view: tools whose CurAmount is below MinAmount, with Bedarf as the absolute
            ' difference. Example: Soll 5 and Ist 2 give Bedarf 3. Bedarf is column 4, which
            ' BedarfToolStripMenuItemClick writes into the order file.
            m_OrderSQLSource = "SELECT Werkzeuge.MatchCode AS Nr, Werkzeuge.Description AS Kurztext, Werkzeuge.MinAmount AS Soll, Werkzeuge.CurAmount AS Ist, Abs([MinAmount]-[CurAmount]) AS Bedarf FROM Werkzeuge GROUP BY Werkzeuge.MatchCode, Werkzeuge.Description, Werkzeuge.MinAmount, Werkzeuge.CurAmount, Abs([MinAmount]-[CurAmount]) HAVING (((Werkzeuge.CurAmount)<[MinAmount]));"
            ' Tools view. Its column order Nr, Kurztext, Standort, Seit, Typ, Min, Aktuell is the
            ' index layout that WerkzeugeCellValidating, ModifyTool, CommitBookingClick and the
            ' print handlers address by number.
            m_ToolsSqlSource = "Select MatchCode As Nr, Description As Kurztext, Location As Standort, LastUpdate As Seit, ToolType as Typ, MinAmount As Min, CurAmount as Aktuell FROM Werkzeuge;"

            m_Werkzeuge.DataSource = MetaExecuteSqlQuery(m_ToolsSqlSource)
            m_Werkzeuge.AutoResizeColumns()

            ' Menüpunkte steuern
            m_Timer.Start()
            ' Starting one year back makes the first timer tick import an existing scanner file. A
            ' file last written more than a year ago is not picked up until it is written again.
            m_LastDataCheck = DateAdd(DateInterval.Year, -1, DateTime.Now)

            ' Store name that serves as the source for consumables and as the default location for
            ' unknown tools. It is read from the registry with LAGER as fallback, and the options
            ' dialog can replace it.
            m_DefaultLager = Common.GetRegKeyValue("System\Werkzeugverwaltung", "StandardLager", "LAGER")

            ' Passing False makes the tools view be set up, since ManageViewControls returns at
            ' once when the state is True.
            Me.ManageViewControls("Werkzeuge", False)

        End Sub

        Private m_DefaultLager As String

        ''' <summary>
        ''' Default amounts taken from the options dialog, held as strings; they are assigned in
        ''' OptionenToolStripMenuItemClick.
        ''' </summary>
        Private m_DefaultMinAmount As String
        Private m_DefaultCurAmount As String

        ''' <summary>
        ''' Starts as undefined and stays so when the constructor finds no backend, in which case
        ''' the constructor returns early.
        ''' </summary>
        Private m_CurrentConfig As CurrentConfig = CurrentConfig.undefined

        ''' <summary>
        ''' Query texts for the three views, built in the constructor; SearchTool picks one
        ''' according to the checked view menu item.
        ''' </summary>
        Private m_ToolsSqlSource As String
        Private m_ConsumeSqlSource As String
        Private m_OrderSQLSource As String

        ''' <summary>
        ''' Only the backend that matches m_CurrentConfig is created; the other field stays Nothing.
        ''' </summary>
        Private m_Options As Options
        Private m_LeiLa As MitetorLeiLa.LeiLa
        Private m_LoLa As LoLa

        ''' <summary>
        ''' Raised when the grid cannot convert an entry to the bound column type; setting e.Cancel
        ''' keeps the invalid value from being committed.
        ''' </summary>
        Private Sub WerkzeugeDataError(sender As Object, e As DataGridViewDataErrorEventArgs)
            MsgBox("Diese Eingabe ist ungültig - Bitte prüfen!", MsgBoxStyle.Exclamation)
            e.Cancel = True
        End Sub

        ''' <summary>
        ''' Writes each tools-grid cell edit straight to Werkzeuge, keyed by the row's MatchCode.
        ''' The column index selects the rule: number edits are refused, Kurztext is stored as
        ''' typed, Standort is normalized, time-stamped and copied to pending bookings, Seit must
        ''' parse as a date, Typ accepts only two values, and Min and Aktuell must be integers. A
        ''' refused edit sets e.Cancel and shows ErrorText; an accepted one runs its SQL once at the
        ''' end.
        ''' </summary>
        Public Sub WerkzeugeCellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs)

            ' ########################################################################################
            ' ## WARNING - DO NOT EXECUTE m_Werkzeuge.CommitEdit(DataGridViewDataErrorContexts.Commit) 
            ' ## in functions marked with e.cancel = True!
            ' ## 
            ' ## This will cause NET to clear the input field and prevent from entering new data
            ' ## but triggers the validation event to be fired again. THIS WILL LEAD TO AN INFINITE LOOP 
            ' ########################################################################################

            ' MatchCode setzen
            Dim MatchCode As String = Common.CreateBarcodeID(m_Werkzeuge.Item(0, e.RowIndex).Value.ToString)

            ' The key is taken from column 0 through CreateBarcodeID first, so the WHERE clauses
            ' use the same number form as stored. Text equal to the current value ends the method,
            ' so simply leaving a cell sends no SQL.
            If e.FormattedValue.ToString = m_Werkzeuge.Item(e.ColumnIndex, e.RowIndex).Value.ToString Then Exit Sub

            Dim ErrorText As String = ""
            Dim Sql As String = ""
            Select Case e.ColumnIndex

                Case 0
                    ' Only a pure case change of the number passes, compared against the
                    ' normalized key; any other change is refused.
                    If e.FormattedValue.ToString.ToUpper = MatchCode Then
                        Exit Sub
                    End If
                    ' CancelEdit puts the old number back into the cell before the refusal message
                    ' appears.
                    m_Werkzeuge.CancelEdit()
                    e.Cancel = True
                    ErrorText = "Die Werkzeug-Nr kann hier nicht geändert werden. Bitte verwenden Sie hierzu den Menü-Punkt 'Bearbeiten - Werkzeug ändern."

                Case 1
                    ' Kurztext is stored as typed; only its quotes are doubled.
                    Sql = String.Format("UPDATE Werkzeuge SET Description = '{0}' WHERE MatchCode='{1}';", SqlText(e.FormattedValue.ToString), SqlText(MatchCode))

                Case 2
                    ' The edit is cancelled and the normalized location is written into the cell
                    ' instead, so the grid shows exactly the text that is stored.
                    m_Werkzeuge.CancelEdit()

                    Dim Location As String = Common.CreateBarcodeID(e.FormattedValue.ToString)
                    m_Werkzeuge.Item(e.ColumnIndex, e.RowIndex).Value = Location

                    ' Timestamp in the current culture's short date and time, the same form
                    ' AddTool writes. It goes both to LastUpdate and to the Seit cell next to the
                    ' location.
                    Dim TimeStamp As String = String.Format("{0} {1}", DateTime.Now.ToShortDateString, DateTime.Now.ToShortTimeString)
                    Sql = String.Format("UPDATE Werkzeuge SET Location = '{1}', LastUpdate = '{2}' WHERE MatchCode='{0}';", SqlText(MatchCode), SqlText(Location), TimeStamp)

                    m_Werkzeuge.Item(e.ColumnIndex + 1, e.RowIndex).Value = TimeStamp    ' Datum aktualisieren

                    ' auch bei allen Einträgen den Standort bereits aktualisieren
                    Dim BookingNdx As Integer = FindGridValue(m_Buchungen, MatchCode, 0, False)
                    ' Walks every pending booking of this tool. The first call starts at row 0,
                    ' each FindNext call continues after the last hit, and the loop stops at -1.
                    ' Their 'aktuell' column then shows the new location before CommitBookingClick
                    ' reads it as the booking source.
                    If BookingNdx >= 0 Then
                        Do
                            m_Buchungen.Rows(BookingNdx).Cells(2).Value = Location
                            BookingNdx = FindGridValue(m_Buchungen, MatchCode, 0, True)
                        Loop Until BookingNdx = -1
                    End If

                Case 3
                    Dim DtValue As DateTime
                    ' TryParse follows the current culture. The value is written back through
                    ' DtValue.ToString, so the stored text takes the culture's default date-time
                    ' format rather than the typed form.
                    If DateTime.TryParse(e.FormattedValue.ToString, DtValue) Then
                        Sql = "UPDATE Werkzeuge SET LastUpdate = '" & DtValue.ToString & "' WHERE MatchCode='" & SqlText(MatchCode) & "';"
                    Else
                        ErrorText = String.Format("Falsches Format für Datum: {0}!", e.FormattedValue.ToString)
                        e.Cancel = True
                    End If

                Case 4
                    ' Only the two known types are accepted, in any letter case. ToTitleCase on
                    ' the lowered text stores them as Verbrauch or Standard, the forms the
                    ' consumption query and CommitBookingClick compare against. Any other text
                    ' silently restores the old value without a message.
                    Select Case e.FormattedValue.ToString.ToUpper
                        Case "VERBRAUCH", "STANDARD"
                            Dim ToolType As String = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(e.FormattedValue.ToString.ToLower)
                            Sql = String.Format("UPDATE Werkzeuge SET ToolType = '{0}' WHERE MatchCode='{1}';", ToolType, SqlText(MatchCode))
                            m_Werkzeuge.CancelEdit()
                            ' The cell shows the title-cased form that is written to the database.
                            m_Werkzeuge.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ToolType
                        Case Else
                            m_Werkzeuge.CancelEdit()
                            Exit Sub
                    End Select

                Case 5
                    Dim intvalueCheck As Integer
                    ' The value is checked with TryParse, and then the typed text itself goes into
                    ' the SQL as an unquoted integer literal; for example, 7 gives MinAmount = 7.
                    If Not Integer.TryParse(e.FormattedValue.ToString, intvalueCheck) Then
                        ErrorText = String.Format("Hier sind nur ganzzahlige Werte zulässig. {0}{0}Bitte ändern!", vbNewLine)
                        e.Cancel = True
                    Else
                        Sql = String.Format("UPDATE Werkzeuge SET MinAmount = {0} WHERE MatchCode='{1}';", e.FormattedValue.ToString, SqlText(MatchCode))
                    End If

                Case 6
                    Dim intvalueCheck As Integer
                    ' Same check for the current stock, written to CurAmount.
                    If Not Integer.TryParse(e.FormattedValue.ToString, intvalueCheck) Then
                        ErrorText = String.Format("Hier sind nur ganzzahlige Werte zulässig. {0}{0}Bitte ändern!", vbNewLine)
                        e.Cancel = True
                    Else
                        Sql = String.Format("UPDATE Werkzeuge SET CurAmount = {0} WHERE MatchCode='{1}';", e.FormattedValue.ToString, SqlText(MatchCode))
                    End If

                Case Else
                    Exit Sub
            End Select

            ' Only refused edits reach the message; the Typ and unchanged-value cases have already
            ' returned.
            If e.Cancel Then
                MsgBox(ErrorText, MsgBoxStyle.Exclamation)
            Else
                MetaExecuteSqlCmd(Sql)
            End If
        End Sub

        ''' <summary>
        ''' Reports True when every cell after the first holds an empty string; column 0 is not
        ''' checked.
        ''' </summary>
        Public Function IsInitialRow(p_RowIndex As Integer) As Boolean
            ' all fields (except NDX) must be empty
            IsInitialRow = True
            For Each Cell As DataGridViewCell In m_Werkzeuge.Rows(p_RowIndex).Cells
                Dim CellValue As String = Cell.Value.ToString
                If Cell.ColumnIndex > 0 And CellValue.Length > 0 Then IsInitialRow = False
            Next
        End Function

        ''' <summary>
        ''' Asks for confirmation, showing Kurztext and Nr. On No, e.Cancel keeps the grid row. On
        ''' Yes only the database row is deleted here; removing the row from the grid is left to the
        ''' grid or to ProcessCmdKey.
        ''' </summary>
        Public Sub WerkzeugeUserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs)
            Dim ButtonStyle As MsgBoxStyle = MsgBoxStyle.YesNo Or MsgBoxStyle.Question
            Dim ButtonClicked As MsgBoxResult = MsgBox("Soll " & vbCrLf & vbCrLf & m_Werkzeuge.Item(1, e.Row.Index).Value.ToString & " (" & _
                                                       m_Werkzeuge.Item(0, e.Row.Index).Value.ToString & ") " & vbCrLf & vbCrLf & _
                                                       "wirklich gelöscht werden?", ButtonStyle, "Werkzeug löschen")
            If ButtonClicked = vbNo Then
                e.Cancel = True
            Else
                ' Liste aktualisieren
                Dim Sql As String = "DELETE from Werkzeuge WHERE MatchCode='" & SqlText(m_Werkzeuge.Item(0, e.Row.Index).Value.ToString) & "';"
                MetaExecuteSqlCmd(Sql)
            End If
        End Sub

        ''' <summary>
        ''' Entf in the tools grid goes through WerkzeugeUserDeletingRow for each selected row, as
        ''' the grid does on Windows (Mono's grid deletes the rows without raising UserDeletingRow).
        ''' </summary>
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            ' Other keys, and Delete pressed in other controls, get the normal handling.
            If keyData <> Keys.Delete OrElse msg.HWnd <> m_Werkzeuge.Handle Then Return MyBase.ProcessCmdKey(msg, keyData)
            ' The selection is copied into a list first, because deleting a DataRowView removes
            ' rows from SelectedRows while the loop runs.
            For Each l_Row As DataGridViewRow In m_Werkzeuge.SelectedRows.Cast(Of DataGridViewRow).ToList
                Dim l_Deleting As New DataGridViewRowCancelEventArgs(l_Row)
                WerkzeugeUserDeletingRow(m_Werkzeuge, l_Deleting)
                ' The database row is already gone at this point; deleting the DataRowView removes
                ' the row from the bound table and therefore from the grid.
                If Not l_Deleting.Cancel Then CType(l_Row.DataBoundItem, DataRowView).Delete()
            Next
            ' Returning True marks the key as handled, so the grid does not process the Delete a
            ' second time.
            Return True
        End Function

        ' Tool-Suche
        Public Sub SearchFilterTextChanged(sender As Object, e As EventArgs)
            ' sender is late-bound here; the handler expects the search text box and passes its
            ' Text.
            SearchTool(sender.Text)
        End Sub

        ''' <summary>
        ''' Reloads the active view and narrows it with a DataView RowFilter, trying three columns
        ''' in turn: Nr, then Kurztext, then Standort, stopping at the first that yields rows. Nr
        ''' and Standort compare the text with umlauts normalized and in upper case; Kurztext uses
        ''' the raw text. Example: bohr finds no Nr containing BOHR, so Kurztext is filtered with
        ''' like '*bohr*'. An empty text matches every row on the first try.
        ''' </summary>
        Public Sub SearchTool(p_StringToSearch As String)

            Dim Sql As String
            ' The checks run in order, so the last checked item would win; ManageViewControls
            ' clears all three before it checks one.
            If ViewToolsToolStripMenuItem.Checked Then Sql = m_ToolsSqlSource
            If ViewConsumeToolStripMenuItem.Checked Then Sql = m_ConsumeSqlSource
            If ViewOrdersToolStripMenuItem.Checked Then Sql = m_OrderSQLSource

            ' The * wildcards on both sides make this a contains-match; SqlText also protects the
            ' filter's own quoted literal.
            Dim Filter As String = String.Format("Nr like '*{0}*'", SqlText(Common.UmlauteNormalisieren(p_StringToSearch).ToUpper))

            ' No current cell first: Mono's Columns.Clear fails on a cell left in edit mode
            m_Werkzeuge.CurrentCell = Nothing
            m_Werkzeuge.Columns.Clear()
            m_Werkzeuge.Refresh()
            ' Each attempt fetches a fresh table from the database instead of refiltering the
            ' previous one.
            Dim DTab As DataTable = MetaExecuteSqlQuery(Sql)
            ' RowFilter narrows the DefaultView that the grid binds to; the table itself keeps all
            ' rows.
            DTab.DefaultView.RowFilter = Filter
            m_Werkzeuge.DataSource = DTab

            ' nach der Kurzbeschre. suchen
            If m_Werkzeuge.Rows.Count = 0 Then
                DTab = MetaExecuteSqlQuery(Sql)
                Filter = String.Format("Kurztext like '*{0}*'", SqlText(p_StringToSearch))
                DTab.DefaultView.RowFilter = Filter
                m_Werkzeuge.DataSource = DTab
            End If

            ' nach dem Standort suchen (die Bedarfsliste hat keinen)
            If m_Werkzeuge.Rows.Count = 0 AndAlso DTab.Columns.Contains("Standort") Then
                DTab = MetaExecuteSqlQuery(Sql)
                Filter = String.Format("Standort like '*{0}*'", SqlText(Common.UmlauteNormalisieren(p_StringToSearch).ToUpper))
                DTab.DefaultView.RowFilter = Filter
                m_Werkzeuge.DataSource = DTab
            End If
            If m_Werkzeuge.Rows.Count = 0 Then
                ' An orange-red search box means none of the three tries found a row.
                m_SearchFilter.BackColor = Color.OrangeRed
            Else
                m_SearchFilter.BackColor = Color.White
            End If
        End Sub


        ''' <summary>
        ''' Path of the scanner data file. It stays empty when no backend is configured, and
        ''' File.Exists on an empty path is False, so OnTimer then never imports.
        ''' </summary>
        Private m_Filename As String = ""
        ''' <summary>
        ''' Last write time of the scanner file at its last import; OnTimer compares against it.
        ''' </summary>
        Private m_LastDataCheck As DateTime


        ''' <summary>
        ''' Rebuilds m_Buchungen from the scanner file. Each line is split at '|': field 0 is the
        ''' record type, 3 the tool number, 4 the target location and 5 the time. Only type M lines
        ''' become rows. Example: M|x|y|T100|R2|t gives the row T100, its stored Kurztext, its
        ''' stored location, R2, t; if T100 is unknown, Kurztext and location are left empty.
        ''' </summary>
        Private Sub InitBooking(p_Filename As String)
            ' Datei importieren und die Datengrid-View befüllen
            If System.IO.File.Exists(p_Filename) Then
                ' The timer is paused during the import, so no tick starts another import while
                ' the grid is rebuilt or while the error box is open.
                m_Timer.Stop()

                ' The five columns are Nr, Kurztext, the tool's stored location (aktuell), the
                ' scanned target (geht an) and Zeit. CommitBookingClick and BookingCellValidating
                ' address them by these indices.
                m_Buchungen.ColumnCount = 5
                m_Buchungen.Columns(0).Name = "Nr"
                m_Buchungen.Columns(1).Name = "Kurztext"
                m_Buchungen.Columns(2).Name = "aktuell"
                m_Buchungen.Columns(3).Name = "geht an"
                m_Buchungen.Columns(4).Name = "Zeit"
                m_Buchungen.AllowUserToAddRows = False
                ' Clearing makes each import replace the whole list, so a row that was not booked
                ' reappears only if it is still in the file.
                m_Buchungen.Rows.Clear()

                Try
                    Using sr As StreamReader = New StreamReader(p_Filename)
                        Dim Zeile As String = sr.ReadLine
                        Do Until Zeile Is Nothing
                            ' An empty line ends the import even if further lines follow.
                            If Zeile.Length = 0 Then Exit Do
                            ' A line with fewer than six fields raises an index exception that the
                            ' Catch below handles; rows added before that line remain.
                            Dim splitZeile() As String = Zeile.Split(CChar("|"))
                            Dim tsp As String = splitZeile(0)
                            Dim barcodeID As String = splitZeile(3).Trim
                            Dim newLocation As String = splitZeile(4).Trim
                            Dim dateTimeInfo As String = RTrim(splitZeile(5)).Trim

                            ' ToUpper lets m and M both count; lines of any other record type are
                            ' skipped.
                            If tsp.ToUpper = "M" Then
                                ' ermitteln der zugehörigen Kurzbeschreibung
                                Dim row As New List(Of String)
                                Dim Sql As String = "SELECT Description, Location FROM Werkzeuge WHERE MatchCode = '" & SqlText(barcodeID) & "';"
                                Dim dTab As New DataTable
                                dTab = MetaExecuteSqlQuery(Sql)
                                Dim data() As String
                                Dim newIndex As Integer
                                ' MatchCode is the primary key, so a known tool yields exactly one
                                ' row and an unknown one none.
                                If dTab.Rows.Count = 1 Then
                                    ' Werkzeug bekannt
                                    data = {barcodeID, CType(dTab.Rows(0).Item("Description"), String), CType(dTab.Rows(0).Item("Location"), String), newLocation, dateTimeInfo}
                                    newIndex = m_Buchungen.Rows.Add(data)
                                Else
                                    ' Werkzeug unbekannt
                                    data = {barcodeID, "", "", newLocation, dateTimeInfo}
                                    newIndex = m_Buchungen.Rows.Add(data)
                                End If
                            End If
                            Zeile = sr.ReadLine
                        Loop
                    End Using

                Catch ex As Exception
                    ' The log gets the message and any inner message; the user only sees a general
                    ' format error.
                    Common.LogMessage("Sub InitBooking: " & ex.Message & vbNewLine & If(ex.InnerException IsNot Nothing, ex.InnerException.Message, ""), "")
                    MsgBox("Die Daten haben das falsche Format", MsgBoxStyle.Critical, "Werkzeugdaten lesen...")
                End Try
                m_Buchungen.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.ColumnHeader)
                m_Timer.Start()
            End If

            ' Visibility is updated even when no file exists, so an empty list stays hidden.
            If m_Buchungen.Rows.Count = 0 Then
                m_Buchungen.Visible = False
            Else
                m_Buchungen.Visible = True
            End If
        End Sub

        ''' <summary>
        ''' Books every row of m_Buchungen. The tools grid is first reloaded without a filter, so
        ''' FindGridValue sees all tools and a filtered view cannot mark a known tool as unknown.
        ''' Known tools are updated by their type; unknown tools go through the details dialog and
        ''' are inserted. Each booked row is logged in WerkzeugLog and removed from the list, and
        ''' rows that cannot be booked stay for a later attempt.
        ''' </summary>
        Public Sub CommitBookingClick(sender As Object, e As EventArgs)
            ' Werkzeug-Drp neu befüllen
            m_Werkzeuge.DataSource = MetaExecuteSqlQuery(m_ToolsSqlSource)

            Dim rowNdx As Integer = 0 'Use a simple row-ndx to track the "remaining" rows
            Dim rowCount As Integer = m_Buchungen.Rows.Count
            ' A booked row is removed and the next row moves into rowNdx, so only rowCount drops;
            ' an unbooked row advances rowNdx. Example: rows A, B, C with B's dialog cancelled end
            ' with rowNdx 1, rowCount 1 and only B left.
            Do While rowNdx < rowCount
                With m_Buchungen.Rows(rowNdx)

                    ' Aktualisieren
                    Dim Sql As String = "UPDATE Werkzeuge SET Location = '{0}', LastUpdate = '{1}' WHERE MatchCode='{2}';"
                    ' Consumables are not moved: their stock drops by the booked amount, so one
                    ' scan turns CurAmount 5 into 4.
                    Dim VerbrauchSql As String = "UPDATE Werkzeuge SET CurAmount = CurAmount - {0}, LastUpdate = '{1}' WHERE MatchCode='{2}';"
                    ' Insert template for an unknown tool; all seven values come from the details
                    ' dialog and the scan time.
                    Dim AddToolSql As String = "INSERT INTO Werkzeuge ( MatchCode, Description, Location, ToolType, MinAmount, CurAmount, LastUpdate) " &
                                               "Select '{0}' As MatchCode, '{1}' As Description, '{2}' As Location, '{3}' As ToolType, " &
                                               vbTab & vbTab & vbTab & vbTab & "{4} AS MinAmount, {5} AS CurAmount, '{6}' AS LastUpdate;"

                    Dim newSql As String = ""
                    '
                    ' Umbuchung...
                    Dim MatchCode As String = .Cells(0).Value.ToString
                    ' The search starts at row 0 of the freshly loaded tools grid; -1 means the
                    ' number is not in Werkzeuge.
                    Dim RowIndex As Integer = FindGridValue(m_Werkzeuge, MatchCode, 0, False)
                    Dim UnknownTool As Boolean = (RowIndex = -1)
                    '
                    Dim newDescription As String = .Cells(1).Value.ToString
                    Dim newSource As String = .Cells(3).Value.ToString

                    Dim newDestination As String = .Cells(3).Value.ToString ' newSource wird später überschrieben!
                    Dim newCurAmount As Integer = 1
                    ' Defaults used for a known tool; for an unknown tool the dialog replaces
                    ' them.
                    Dim newMinAmount As Integer = 1

                    Dim newToolType As String = "Standard"
                    Dim newLastUpdate As String = .Cells(4).Value.ToString
                    ' Unknown tool: the user completes the details, prefilled with the default
                    ' store. The tool is inserted at the chosen location, and its log entry names
                    ' the default store as source. Cancelling leaves newSql empty, so the row
                    ' stays in the list.
                    If UnknownTool Then
                        newSource = m_DefaultLager
                        Dim toolDetails As New WerkzeugDetails(MatchCode, .Cells(1).Value.ToString, m_DefaultLager, "Standard", "1", "1", False)
                        If toolDetails.ShowDialog() = DialogResult.OK Then
                            newDescription = toolDetails.Beschreibung
                            newDestination = toolDetails.Standort         ' neue Werkzeug geht auf einen Standort
                            newToolType = toolDetails.Typ
                            ' Stock and minimum come back from the dialog as text and are
                            ' converted for the unquoted numeric placeholders; the stock also
                            ' becomes the logged Amount.
                            newCurAmount = Convert.ToInt32(toolDetails.Bestand)
                            newMinAmount = Convert.ToInt32(toolDetails.MinBestand)
                            newSql = String.Format(AddToolSql, SqlText(MatchCode), SqlText(newDescription), SqlText(newDestination), SqlText(newToolType), newMinAmount, newCurAmount, SqlText(newLastUpdate))
                        Else
                            newSql = ""
                        End If
                    Else
                        ' location und updatedate in die Datenbank uebertragen
                        newDescription = .Cells(1).Value.ToString
                        ' Column 4 is Typ in m_ToolsSqlSource. The Select below handles the texts
                        ' Standard and Verbrauch, in title case as the type cell edit stores them;
                        ' an imported type is read the same way.
                        newToolType = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(m_Werkzeuge.Rows(RowIndex).Cells(4).Value.ToString.ToLower)
                        ' A consumable is taken from the default store, so its log entry records
                        ' m_DefaultLager as source; a standard tool leaves its current location.
                        If newToolType = "Verbrauch" Then
                            newSource = m_DefaultLager
                        Else
                            newSource = .Cells(2).Value.ToString
                        End If
                        ' The target always comes from the scan, in column geht an.
                        newDestination = .Cells(3).Value.ToString
                        newCurAmount = 1
                        newLastUpdate = .Cells(4).Value.ToString

                        Select Case newToolType
                            Case "Standard"
                                ' Standard tool: location and LastUpdate follow the scan, and the
                                ' stock stays unchanged.
                                newSql = String.Format(Sql, SqlText(newDestination), SqlText(newLastUpdate), SqlText(MatchCode))
                            Case "Verbrauch"
                                newSql = String.Format(VerbrauchSql, newCurAmount, SqlText(newLastUpdate), SqlText(MatchCode))
                            Case Else   ' another type: the row stays in the grid unbooked
                        End Select
                    End If

                    ' Aktualisierung
                    If newSql.Length > 0 Then
                        ' Hauptdatenbank aktualisieren 
                        MetaExecuteSqlCmd(newSql)

                        ' Buchungsdetails aufzeichnen
                        Sql = "INSERT INTO WerkzeugLog ( MatchCode, Source, Destination, Amount, LogDate ) " &
                            "SELECT '{0}' AS MatchCode, '{1}' AS Source, '{2}' AS Destination, {3} AS Amount, '{4}' AS LogDate;"
                        ' Amount is 1 for a known tool and the entered stock for a new one.
                        ' LogDate is the scan's time text as read from the file, which the
                        ' consumption view later reports as Von and Bis.
                        newSql = String.Format(Sql, SqlText(MatchCode), SqlText(newSource), SqlText(newDestination), newCurAmount, SqlText(newLastUpdate))
                        MetaExecuteSqlCmd(newSql)

                        ' Eintrag aus der Liste der Buchungen löschen
                        m_Buchungen.Rows.RemoveAt(rowNdx)
                        ' The next row has moved into rowNdx, so only the count shrinks.
                        rowCount -= 1
                    Else
                        ' Rows not booked, whether from a cancelled dialog or an unhandled type,
                        ' stay, and the index moves on.
                        rowNdx += 1
                    End If
                End With
            Loop

            ' Werkzeug-Liste neu befüllen und eventuell filtern (um die Datenbank-View zu reflektieren)
            m_Werkzeuge.DataSource = MetaExecuteSqlQuery("SELECT MatchCode as Nr, Description as Kurztext, Location as Standort, LastUpdate as Seit FROM Werkzeuge;")
            If m_SearchFilter.Text.Length > 0 Then SearchTool(m_SearchFilter.Text)
            SearchTool(sender.Text)

            ' jetzt noch den Werkzeug-Drp entsprechend aktualisieren
            SearchTool(m_SearchFilter.Text)

            ' Sicherheitshalber auch noch die Datendatei entsorgen - aber per Dialog
            If m_Buchungen.Rows.Count = 0 Then
                ' The delete prompt appears only when every row was booked; rows left over keep
                ' the file so it can be read again. After a deletion, OnTimer finds no file until
                ' a new one is written.
                Dim btn As MsgBoxResult = MsgBox("Datendatei eingelesen - jetzt löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Werkzeugverwaltung")
                If btn = MsgBoxResult.Yes Then
                    If Common.FileExists(m_Filename, DateTime.MinValue) Then
                        System.IO.File.Delete(m_Filename)
                    End If
                End If
            End If

            ' und das Grid neu zeichnen
            m_Buchungen.Refresh()
        End Sub

        ''' <summary>
        ''' Booking loop that always handles the first row and then removes it, whether it was
        ''' booked or not. Cancelling the dialog for an unknown tool jumps to UpdateSearch, skipping
        ''' the removal, the grid reload and the clearing, so that row and all rows after it remain.
        ''' For a known standard tool it logs column 3 both as source and as destination.
        ''' </summary>
        Public Sub xCommitBookingClick(sender As Object, e As EventArgs)
            ' Werkzeug-Drp neu befüllen
            m_Werkzeuge.DataSource = MetaExecuteSqlQuery(m_ToolsSqlSource)

            Do While m_Buchungen.Rows.Count > 0 ' Delete the first row, until there are no more rows left
                With m_Buchungen.Rows(0)

                    ' Aktualisieren
                    Dim Sql As String = "UPDATE Werkzeuge SET Location = '{0}', LastUpdate = '{1}' WHERE MatchCode='{2}';"
                    Dim VerbrauchSql As String = "UPDATE Werkzeuge SET CurAmount = CurAmount - {0}, LastUpdate = '{1}' WHERE MatchCode='{2}';"
                    Dim AddToolSql As String = "INSERT INTO Werkzeuge ( MatchCode, Description, Location, ToolType, MinAmount, CurAmount, LastUpdate) " & _
                                               "Select '{0}' As MatchCode, '{1}' As Description, '{2}' As Location, '{3}' As ToolType, " & _
                                               vbTab & vbTab & vbTab & vbTab & "{4} AS MinAmount, {5} AS CurAmount, '{6}' AS LastUpdate;"
                    Dim newSql As String = ""


                    Dim MatchCode As String = .Cells(0).Value.ToString
                    Dim rowIndex As Integer = FindGridValue(m_Werkzeuge, MatchCode, 0, False)
                    Dim UnknownTool As Boolean = (rowIndex = -1)
                    Dim newDescription As String = .Cells(1).Value.ToString
                    Dim newSource As String = .Cells(3).Value.ToString

                    Dim newDestination As String = .Cells(3).Value.ToString
                    Dim newCurAmount As Integer = 1
                    Dim newMinAmount As Integer = 1
                    Dim newToolType As String = "Standard"
                    Dim newLastUpdate As String = .Cells(4).Value.ToString

                    If UnknownTool Then
                        ' Werkzeug unbekannt
                        newSource = m_DefaultLager
                        Dim toolDetails As New WerkzeugDetails(MatchCode, .Cells(1).Value.ToString, m_DefaultLager, "Standard", "1", "1", False)
                        If toolDetails.ShowDialog = DialogResult.OK Then
                            newDescription = toolDetails.Beschreibung
                            newDestination = toolDetails.Standort         ' neue Werkzeug geht auf einen Standort
                            newToolType = toolDetails.Typ
                            newCurAmount = Convert.ToInt32(toolDetails.Bestand)
                            newMinAmount = Convert.ToInt32(toolDetails.MinBestand)
                            newSql = String.Format(AddToolSql, SqlText(MatchCode), SqlText(newDescription), SqlText(newDestination), SqlText(newToolType), newMinAmount, newCurAmount, SqlText(newLastUpdate))
                        Else
                            ' Leaves the loop and the With block directly; this row and every row
                            ' after it stay in m_Buchungen.
                            GoTo UpdateSearch
                        End If
                    Else
                        ' location und updatedate in die Datenbank uebertragen
                        newDescription = .Cells(1).Value.ToString
                        ' The type is compared as stored, without the title-casing that
                        ' CommitBookingClick applies.
                        newToolType = m_Werkzeuge.Rows(rowIndex).Cells(4).Value.ToString
                        If newToolType = "Verbrauch" Then
                            newSource = m_DefaultLager
                        Else
                            newSource = .Cells(3).Value.ToString
                        End If
                        newDestination = .Cells(3).Value.ToString
                        newCurAmount = 1
                        newLastUpdate = .Cells(4).Value.ToString

                        Select Case newToolType
                            Case "Standard"
                                newSql = String.Format(Sql, SqlText(newDestination), SqlText(newLastUpdate), SqlText(MatchCode))
                            Case "Verbrauch"
                                newSql = String.Format(VerbrauchSql, newCurAmount, SqlText(newLastUpdate), SqlText(MatchCode))
                            Case Else   ' nothing ('normal') or 'verbrauch', but above...
                                Debugger.Break()
                        End Select
                    End If

                    ' Aktualisierung
                    If newSql.Length > 0 Then
                        ' Hauptdatenbank aktualisieren 
                        MetaExecuteSqlCmd(newSql)

                        ' Buchungsdetails aufzeichnen
                        Sql = "INSERT INTO WerkzeugLog ( MatchCode, Source, Destination, Amount, LogDate ) " & _
                            "SELECT '{0}' AS MatchCode, '{1}' AS Source, '{2}' AS Destination, {3} AS Amount, '{4}' AS LogDate;"
                        newSql = String.Format(Sql, SqlText(MatchCode), SqlText(newSource), SqlText(newDestination), newCurAmount, SqlText(newLastUpdate))
                        MetaExecuteSqlCmd(newSql)
                    End If

                    m_Buchungen.Rows.RemoveAt(0)               ' den ersten row wegtun
                End With
            Loop

            ' Grid-View und Buchungen entsprechend aktualisieren und bereinigen
            m_Werkzeuge.DataSource = MetaExecuteSqlQuery("SELECT MatchCode as Nr, Description as Kurztext, Location as Standort, LastUpdate as Seit FROM Werkzeuge;")
            If m_SearchFilter.Text.Length > 0 Then SearchTool(m_SearchFilter.Text)

            ' bearbeitete Werkzeug-Buchuchungen aus dem Grid entfernen
            m_Buchungen.Rows.Clear()

            SearchTool(sender.Text)

' Reached after the loop ends normally, or directly when an unknown-tool dialog is cancelled.
UpdateSearch:
            ' jetzt noch den Werkzeug-Drp entsprechend aktualisieren
            SearchTool(m_SearchFilter.Text)

            ' Sicherheitshalber auch noch die Datendatei entsorgen - aber per Dialog
            If m_Buchungen.Rows.Count = 0 Then
                ' On the GoTo path rows remain, so no delete prompt is shown.
                Dim btn As MsgBoxResult = MsgBox("Datendatei eingelesen - jetzt löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Werkzeugverwaltung")
                If btn = MsgBoxResult.Yes Then
                    If Common.FileExists(m_Filename, DateTime.MinValue) Then
                        System.IO.File.Delete(m_Filename)
                    End If
                End If
            End If

            m_Buchungen.Refresh()
        End Sub


        ''' <summary>
        ''' Shows either the bookings grid or the status display, depending on whether bookings are
        ''' pending; OnTimer calls it on every tick.
        ''' </summary>
        Public Sub ToggleDisplayStatus()
            ' Grid und Status steuern
            If m_Buchungen.Rows.Count = 0 Then
                m_Buchungen.Visible = False
                disp_BookingStatus.Visible = True
            Else
                m_Buchungen.Visible = True
                disp_BookingStatus.Visible = False
            End If
        End Sub

        ''' <summary>
        ''' Checks the scanner file on every tick and re-imports it through InitBooking when it was
        ''' written after the last import.
        ''' </summary>
        Public Sub OnTimer(sender As Object, e As EventArgs)


            ' jede Änderung an der Datei wird zu einem 'reload' des Grids führen - s.u.
            ' jetzt noch automatisch aktualisieren
            If System.IO.File.Exists(m_Filename) Then
                Dim LastWriteTime As DateTime = System.IO.File.GetLastWriteTime(m_Filename)
                ' Compared with the write time stored at the last import, so only a later write
                ' triggers a reload; reading the file (the import too) does not.
                If LastWriteTime > m_LastDataCheck Then
                    InitBooking(m_Filename)
                    ' The file's own write time is stored rather than the current time, so a write
                    ' made during the import is still newer and leads to another import on a later
                    ' tick.
                    m_LastDataCheck = LastWriteTime
                End If
            End If
            ' Runs on every tick, even without a file, so the display follows bookings and edits
            ' made in between.
            ToggleDisplayStatus()
        End Sub

        ''' <summary>
        ''' Printer helper shared between the menu handler that creates it and its PrintPage
        ''' handler; CurPage, Top and MaxHeight carry the page state from one PrintPage call to the
        ''' next.
        ''' </summary>
        Private m_MitetorPrinter As MitetorPrinter

        ''' <summary>
        ''' Returns the index of the first row whose column p_ColNdx equals p_ValueToSearch as text,
        ''' or, with p_ColNdx below 0, of the first row that has a matching cell anywhere. The
        ''' static RowIndex remembers where a column search stopped, so p_FindNext continues after
        ''' the last hit. It is shared by all callers and grids, so a FindNext call must directly
        ''' follow a search on the same grid and value. Example: column 0 holding A, B, A gives 0,
        ''' then 2, then -1.
        ''' </summary>
        Public Function FindGridValue(p_Source As DataGridView, p_ValueToSearch As String, Optional p_ColNdx As Integer = -1, Optional p_FindNext As Boolean = False) As Integer

            Static RowIndex As Integer

            ' A new search restarts at row 0.
            If Not p_FindNext Then RowIndex = 0

            For RowNdx As Integer = RowIndex To p_Source.Rows.Count - 1
                Dim RowItem As DataGridViewRow = p_Source.Rows(RowNdx)
                If p_ColNdx >= 0 Then
                    If RowItem.Cells(p_ColNdx).Value.ToString = p_ValueToSearch Then
                        ' The next FindNext starts one row past this hit.
                        RowIndex = RowItem.Index + 1
                        Return RowItem.Index
                    End If
                Else
                    For Each CellItem As DataGridViewCell In RowItem.Cells
                        ' The all-cells search returns without moving RowIndex.
                        If CellItem.Value.ToString = p_ValueToSearch Then Return RowItem.Index
                    Next
                End If
            Next
            ' Reset after a miss, so a following FindNext starts again at row 0.
            RowIndex = 0

            Return -1 ' Returns -1 if the value isn't found
        End Function

        '
        ' Werkzeug-Inventarliste mit Barcode
        '

        Protected Sub PrintInventoryDocument_PrintPage(sender As Object, ByVal e As PrintPageEventArgs)

            ' Called once per printed page. On the first page the whole layout is built into the
            ' static BasePageLayout: title, filter line, and then the tools sorted by Standort,
            ' each location starting with its name and the column header. Every call prints the
            ' two preface rows and then rows from the static RowCount on until the page is full,
            ' so the next call resumes where this one stopped.
            Static BasePageLayout As New PageLayout

            ' Hinweis:
            ' Bei den Fonts muss eine Größe angegeben werden - in der aktuellen Naviskation ist aber die eigentliche Größe nicht bekannt
            ' Abhilfe: diese wird z.B. durch Observation im Debug-Modus bestimmt. 
            Dim titleFont As Font = (New PrintFont(FontType.Title_1, 0)).GetFont
            Dim subTitleFont As Font = (New PrintFont(FontType.Title_1, 0)).GetFont
            Dim locationFont As Font = (New PrintFont(FontType.Title_3, 0)).GetFont
            Dim headerFont As Font = (New PrintFont(FontType.TableHeader, 0)).GetFont
            Dim contentFont As Font = (New PrintFont(FontType.TableContent, 0)).GetFont
            ' Static so that it survives between page calls. Layout rows are addressed from 1, and
            ' 3 is the first row after the title and filter lines.
            Static RowCount As Integer = 1

            ' CurPage 0 marks the start of a print job. NewPage(0) after the last page returns to
            ' it, so the next job rebuilds the layout from the current grid contents.
            If m_MitetorPrinter.CurPage = 0 Then
                If Not IsNothing(BasePageLayout.Rows) Then BasePageLayout.Rows.Clear()
                Dim ColWidth() As Single

                ' Sortieren nach Standort
                m_Werkzeuge.Sort(m_Werkzeuge.Columns(2), System.ComponentModel.ListSortDirection.Ascending)

                ' "Vorlaufzeilen" ausgeben
                RowCount = 3
                Dim PrintBrush As New SolidBrush(Color.Black)
                '
                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                Dim LayoutCell As New PageLayout.Row.Cell(String.Format("Inventar-Verzeichnis vom {0}", DateTime.Now.ToShortDateString), titleFont, PrintBrush, e.Graphics, m_MitetorPrinter.MaxWidth)
                LayoutRow.AddCell(LayoutCell)
                BasePageLayout.AddRow(LayoutRow)

                ' IIf evaluates both branches. With an empty filter, the second row is an empty
                ' line that keeps the row numbering fixed at two preface rows.
                Dim FilterInfo As String = IIf(m_SearchFilter.Text.Length = 0, "", String.Format("Gefilterte Liste (Filter = '{0}')", m_SearchFilter.Text))
                LayoutRow = New PageLayout.Row(e.Graphics)
                LayoutCell = New PageLayout.Row.Cell(FilterInfo, subTitleFont, PrintBrush, e.Graphics, m_MitetorPrinter.MaxWidth)
                LayoutRow.AddCell(LayoutCell)
                BasePageLayout.AddRow(LayoutRow)

                '
                ' Header ausgeben (und als ColWidth gleich die Spaltenbreiten berechnen)
                '
                ColWidth = {m_MitetorPrinter.PrintWidth(20), m_MitetorPrinter.PrintWidth(60), m_MitetorPrinter.PrintWidth(20)}

                ' One header row is built from columns 0, 1 and 3 (Nr, Kurztext, Seit in the tools
                ' view) with the widths PrintWidth(20), (60) and (20). The same row object is
                ' added again under each location heading.
                Dim HeaderRow As New PageLayout.Row(e.Graphics)
                For Each Column As DataGridViewColumn In m_Werkzeuge.Columns
                    Select Case Column.Index
                        Case 0
                            LayoutCell = New PageLayout.Row.Cell(Column.HeaderText, headerFont, PrintBrush, e.Graphics, ColWidth(0))
                            HeaderRow.AddCell(LayoutCell)
                        Case 1
                            LayoutCell = New PageLayout.Row.Cell(Column.HeaderText, headerFont, PrintBrush, e.Graphics, ColWidth(1))
                            HeaderRow.AddCell(LayoutCell)
                        Case 3
                            LayoutCell = New PageLayout.Row.Cell(Column.HeaderText, headerFont, PrintBrush, e.Graphics, ColWidth(2))
                            HeaderRow.AddCell(LayoutCell)
                    End Select
                Next
                Dim Location As String = ""
                Dim lastLocation As String = ""
                For Each Row As DataGridViewRow In m_Werkzeuge.Rows
                    Location = m_Werkzeuge.Rows(Row.Index).Cells(2).Value.ToString
                    ' The grid was sorted by Standort above, so a change of location starts a new
                    ' group with its own heading and header. Example: locations A, A, B give
                    ' heading A, header, two rows, then heading B, header, one row.
                    If lastLocation <> Location Then

                        ' Standortname drucken
                        LayoutRow = New PageLayout.Row(e.Graphics)
                        LayoutCell = New PageLayout.Row.Cell(Location, locationFont, PrintBrush, e.Graphics, m_MitetorPrinter.MaxWidth)
                        LayoutRow.AddCell(LayoutCell)
                        BasePageLayout.AddRow(LayoutRow)
                        lastLocation = Location

                        ' Header drucken
                        BasePageLayout.AddRow(HeaderRow)
                    End If
                    LayoutRow = New PageLayout.Row(e.Graphics)
                    For Each Cell As DataGridViewCell In Row.Cells
                        Select Case Cell.ColumnIndex
                            Case 0
                                LayoutCell = New PageLayout.Row.Cell(CType(Cell.Value, String), contentFont, PrintBrush, e.Graphics, ColWidth(0))
                                LayoutRow.AddCell(LayoutCell)
                            Case 1
                                LayoutCell = New PageLayout.Row.Cell(CType(Cell.Value, String), contentFont, PrintBrush, e.Graphics, ColWidth(1))
                                LayoutRow.AddCell(LayoutCell)
                            Case 3
                                LayoutCell = New PageLayout.Row.Cell(CType(Cell.Value, String), contentFont, PrintBrush, e.Graphics, ColWidth(2))
                                LayoutRow.AddCell(LayoutCell)
                        End Select
                    Next
                    BasePageLayout.AddRow(LayoutRow)
                Next
            End If

            ' Vorlaufzeilen ausgeben
            For RowNdx As Integer = 1 To 2
                ' Title and filter rows are printed at the top of every page, not only the first.
                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                LayoutRow = BasePageLayout.Rows(RowNdx)
                LayoutRow.Cells(1).Alignment = TextAlign.Center
                ' Cells(1) and Cells(Count) are centred; in these one-cell rows both refer to the
                ' same cell.
                LayoutRow.Cells(LayoutRow.Cells.Count).Alignment = TextAlign.Center
                LayoutRow.Print(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                m_MitetorPrinter.Top += LayoutRow.Height
            Next

            ' Zeilen ausgeben
            For RowNdx As Integer = RowCount To BasePageLayout.Rows.Count

                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                LayoutRow = BasePageLayout.Rows(RowNdx)
                ' A row that would cross MaxHeight ends the page: HasMorePages requests another
                ' call, and RowCount still points at this row, so it prints first on the next
                ' page.
                If m_MitetorPrinter.Top + LayoutRow.Height > m_MitetorPrinter.MaxHeight Then
                    e.HasMorePages = True
                    m_MitetorPrinter.CurPage += 1
                    m_MitetorPrinter.NewPage(m_MitetorPrinter.CurPage)
                    Exit Sub
                End If

                LayoutRow.Print(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                If LayoutRow.Cells.Count > 1 Then LayoutRow.DrawCellFrame(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics) ' wenn es keine Cellen gibt - muss es der Info-Line sein, dann kein Rahmen!
                RowCount += 1
                m_MitetorPrinter.Top += LayoutRow.Height
            Next

            ' Ende... und reset
            m_MitetorPrinter.NewPage(0)
        End Sub

        ''' <summary>
        ''' Prints the tools as barcode rows: column 0 becomes a barcode cell with the plain number
        ''' as a second item, and column 1 the Kurztext. It uses the same paging scheme as the
        ''' inventory list, without sorting or grouping, and draws a line above each row instead of
        ''' a cell frame.
        ''' </summary>
        Protected Sub PrintInventoryWithBarcode_PrintPage(sender As Object, ByVal e As PrintPageEventArgs)

            Static BaseBarcodeLayout As New PageLayout
            Dim titleFont As Font = (New PrintFont(FontType.Title_1, 0)).GetFont
            Dim subTitleFont As Font = (New PrintFont(FontType.Title_1, 0)).GetFont
            Dim barcodeFont As Font = (New PrintFont(FontType.Code128, 0)).GetFont
            Dim defaultFont As Font = (New PrintFont(FontType.DefaultFontType, 0)).GetFont
            Static RowCount As Integer = 1

            If m_MitetorPrinter.CurPage = 0 Then
                If Not IsNothing(BaseBarcodeLayout.Rows) Then BaseBarcodeLayout.Rows.Clear()
                Dim ColWidth() As Single

                ' "Vorlaufzeilen" ausgeben
                RowCount = 3
                Dim PrintBrush As New SolidBrush(Color.Black)
                '
                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                Dim LayoutCell As New PageLayout.Row.Cell(String.Format("Barcode-Verzeichnis (Werkzeuge) vom {0}", DateTime.Now.ToShortDateString), titleFont, PrintBrush, e.Graphics, m_MitetorPrinter.MaxWidth)
                LayoutRow.AddCell(LayoutCell)
                BaseBarcodeLayout.AddRow(LayoutRow)

                Dim FilterInfo As String = IIf(m_SearchFilter.Text.Length = 0, "", String.Format("Gefilterte Liste (Filter = '{0}')", m_SearchFilter.Text))
                LayoutRow = New PageLayout.Row(e.Graphics)
                LayoutCell = New PageLayout.Row.Cell(FilterInfo, subTitleFont, PrintBrush, e.Graphics, m_MitetorPrinter.MaxWidth)
                LayoutRow.AddCell(LayoutCell)
                BaseBarcodeLayout.AddRow(LayoutRow)

                '
                ' Header ausgeben (und als ColWidth gleich die Spaltenbreiten berechnen)
                '
                ' Spaltenbreiten
                ColWidth = {m_MitetorPrinter.PrintWidth(30), m_MitetorPrinter.PrintWidth(65)}

                For Each Row As DataGridViewRow In m_Werkzeuge.Rows
                    LayoutRow = New PageLayout.Row(e.Graphics)
                    For Each Cell As DataGridViewCell In Row.Cells
                        Select Case Cell.ColumnIndex
                            Case 0
                                ' CreateBarcode turns the number into text for the barcode font;
                                ' the readable number is then added below it as a second item.
                                Dim barcodeItem As String = Common.CreateBarcode(Cell.Value.ToString, Common.BarcodeType.Code128)
                                LayoutCell = New PageLayout.Row.Cell(barcodeItem, barcodeFont, PrintBrush, e.Graphics, ColWidth(0))
                                Dim LayoutItem As New PageLayout.Row.Cell.Item(Cell.Value.ToString, defaultFont, PrintBrush, e.Graphics)
                                LayoutCell.Items.Add(LayoutItem)
                                LayoutRow.AddCell(LayoutCell)
                            Case 1
                                LayoutCell = New PageLayout.Row.Cell(Cell.Value.ToString, defaultFont, PrintBrush, e.Graphics, ColWidth(1))
                                LayoutRow.AddCell(LayoutCell)
                        End Select
                    Next
                    BaseBarcodeLayout.AddRow(LayoutRow)
                Next
            End If

            ' Vorlaufzeilen ausgeben
            For RowNdx As Integer = 1 To 2
                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                LayoutRow = BaseBarcodeLayout.Rows(RowNdx)
                LayoutRow.Cells(1).Alignment = TextAlign.Center
                LayoutRow.Cells(LayoutRow.Cells.Count).Alignment = TextAlign.Center
                LayoutRow.Print(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                m_MitetorPrinter.Top += LayoutRow.Height
            Next

            ' Zeilen ausgeben
            For RowNdx As Integer = RowCount To BaseBarcodeLayout.Rows.Count

                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                LayoutRow = BaseBarcodeLayout.Rows(RowNdx)
                If m_MitetorPrinter.Top + LayoutRow.Height > m_MitetorPrinter.MaxHeight Then
                    e.HasMorePages = True
                    m_MitetorPrinter.CurPage += 1
                    m_MitetorPrinter.NewPage(m_MitetorPrinter.CurPage)
                    Exit Sub
                End If

                ' Frame/Rectangle verursacht Fehler im Ausdruck! klein Routinen gefunden!
                e.Graphics.DrawLine(Pens.Black, m_MitetorPrinter.Left, m_MitetorPrinter.Top, m_MitetorPrinter.MaxWidth, m_MitetorPrinter.Top)
                LayoutRow.Cells(1).Alignment = TextAlign.Center
                LayoutRow.Print(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                RowCount += 1
                m_MitetorPrinter.Top += LayoutRow.Height
            Next

            ' Ende... und reset
            m_MitetorPrinter.NewPage(0)
        End Sub

        ''' <summary>
        ''' Prints each distinct location once as a barcode, two per row. The grid is sorted by
        ''' Standort first, so equal locations are adjacent and only a change of value creates a new
        ''' barcode. Example: locations A, A, B, C give the rows [A, B] and [C].
        ''' </summary>
        Protected Sub PrintLocationsWithBarcode_PrintPage(sender As Object, ByVal e As PrintPageEventArgs)

            Static BaseBarcodeLayout As New PageLayout
            Dim titleFont As Font = (New PrintFont(FontType.Title_1, 0)).GetFont
            Dim subTitleFont As Font = (New PrintFont(FontType.Title_1, 0)).GetFont
            Dim barcodeFont As Font = (New PrintFont(FontType.Code128, 0)).GetFont
            Dim defaultFont As Font = (New PrintFont(FontType.DefaultFontType, 0)).GetFont
            Static RowCount As Integer = 1

            If m_MitetorPrinter.CurPage = 0 Then
                If Not IsNothing(BaseBarcodeLayout.Rows) Then BaseBarcodeLayout.Rows.Clear()
                Dim ColWidth() As Single

                ' "Vorlaufzeilen" ausgeben
                RowCount = 3
                Dim PrintBrush As New SolidBrush(Color.Black)
                '
                m_Werkzeuge.Sort(m_Werkzeuge.Columns(2), System.ComponentModel.ListSortDirection.Ascending)

                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                Dim LayoutCell As New PageLayout.Row.Cell(String.Format("Barcode-Verzeichnis (Standorte) vom {0}", DateTime.Now.ToShortDateString), titleFont, PrintBrush, e.Graphics, m_MitetorPrinter.MaxWidth)
                LayoutRow.AddCell(LayoutCell)
                BaseBarcodeLayout.AddRow(LayoutRow)

                Dim FilterInfo As String = IIf(m_SearchFilter.Text.Length = 0, "", String.Format("Gefilterte Liste (Filter = '{0}')", m_SearchFilter.Text))
                LayoutRow = New PageLayout.Row(e.Graphics)
                LayoutCell = New PageLayout.Row.Cell(FilterInfo, subTitleFont, PrintBrush, e.Graphics, m_MitetorPrinter.MaxWidth)
                LayoutRow.AddCell(LayoutCell)
                BaseBarcodeLayout.AddRow(LayoutRow)

                '
                ' Header ausgeben (und als ColWidth gleich die Spaltenbreiten berechnen)
                '
                ' Spaltenbreiten
                ColWidth = {m_MitetorPrinter.PrintWidth(45), m_MitetorPrinter.PrintWidth(45)}

                Dim AktStandort As String = ""
                Dim vorhStandort As String = ""
                LayoutRow = New PageLayout.Row(e.Graphics)
                For Each Row As DataGridViewRow In m_Werkzeuge.Rows
                    For Each Cell As DataGridViewCell In Row.Cells
                        Select Case Cell.ColumnIndex
                            Case 2  ' only the one-time cells
                                AktStandort = Cell.Value.ToString
                                If vorhStandort <> AktStandort Then
                                    vorhStandort = AktStandort
                                    ' A full row of two is stored before the next location starts
                                    ' a new row.
                                    If LayoutRow.Cells.Count = 2 Then
                                        BaseBarcodeLayout.AddRow(LayoutRow)
                                        LayoutRow = New PageLayout.Row(e.Graphics)
                                    End If

                                    Dim barcodeItem As String = Common.CreateBarcode(Cell.Value.ToString, Common.BarcodeType.Code128)
                                    LayoutCell = New PageLayout.Row.Cell(barcodeItem, barcodeFont, PrintBrush, e.Graphics, ColWidth(0))
                                    Dim LayoutItem As New PageLayout.Row.Cell.Item(Cell.Value.ToString, defaultFont, PrintBrush, e.Graphics)
                                    LayoutCell.Items.Add(LayoutItem)
                                    LayoutRow.AddCell(LayoutCell)
                                End If
                        End Select
                    Next
                Next
                ' Adds the final half-filled row; an empty remainder is not added.
                If LayoutRow.Cells.Count > 0 Then BaseBarcodeLayout.AddRow(LayoutRow)

                ' End of Page
            End If

            ' Vorlaufzeilen ausgeben
            For RowNdx As Integer = 1 To 2
                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                LayoutRow = BaseBarcodeLayout.Rows(RowNdx)
                LayoutRow.Cells(1).Alignment = TextAlign.Center
                LayoutRow.Cells(LayoutRow.Cells.Count).Alignment = TextAlign.Center
                LayoutRow.Print(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                m_MitetorPrinter.Top += LayoutRow.Height
            Next

            ' Zeilen ausgeben
            For RowNdx As Integer = RowCount To BaseBarcodeLayout.Rows.Count

                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                LayoutRow = BaseBarcodeLayout.Rows(RowNdx)
                If m_MitetorPrinter.Top + LayoutRow.Height > m_MitetorPrinter.MaxHeight Then
                    e.HasMorePages = True
                    m_MitetorPrinter.CurPage += 1
                    m_MitetorPrinter.NewPage(m_MitetorPrinter.CurPage)
                    Exit Sub
                End If

                ' Frame/Rectangle verursacht Fehler im Ausdruck! klein Routinen gefunden!
                e.Graphics.DrawLine(Pens.Black, m_MitetorPrinter.Left, m_MitetorPrinter.Top, m_MitetorPrinter.MaxWidth, m_MitetorPrinter.Top)
                LayoutRow.Cells(1).Alignment = TextAlign.Center
                ' Rows with a single location have no second cell to centre.
                If LayoutRow.Cells.Count = 2 Then LayoutRow.Cells(2).Alignment = TextAlign.Center
                LayoutRow.Print(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                RowCount += 1
                m_MitetorPrinter.Top += LayoutRow.Height
            Next

            ' Ende... und reset
            m_MitetorPrinter.NewPage(0)
        End Sub

        ''' <summary>
        ''' Lays out the shown tools as labels, two per layout row. Each label cell holds the
        ''' barcode, the readable number in the header font and the Kurztext. There are no title
        ''' rows, so output starts at the static LineCount on every page, and each row is framed.
        ''' </summary>
        Protected Sub PrintAveryZweckform3659_PrintPage(sender As Object, ByVal e As PrintPageEventArgs)

            Static BaseLabelLayout As New PageLayout
            Dim barcodeFont As Font = (New PrintFont(FontType.Code128, 0)).GetFont
            Dim headerFont As Font = (New PrintFont(FontType.TableHeader, 0)).GetFont
            Dim defaultFont As Font = (New PrintFont(FontType.TableContent, 0)).GetFont
            ' Static position in the label rows, carried from page to page and reset to 1 when a
            ' new job starts.
            Static LineCount As Integer = 1
            Dim LabelRow As PageLayout.Row = Nothing


            If m_MitetorPrinter.CurPage = 0 Then
                If Not IsNothing(BaseLabelLayout.Rows) Then BaseLabelLayout.Rows.Clear()
                LineCount = 1
                ' Avery Zweckform 3659 - auf DIN A4
                ' 
                ' Referenzwerte: Mitte
                '   hoch 477 bis 4519 - pixel = 0,038461538461538cm (ca.)
                '   LineCount 13mm x 8 Zeilen = 103mm
                ' 
                ' Spalten: Mitte 
                '   links 1080 bis 4374 
                '   LineCount 37mm x 2 = 74mm 
                '   Luft (rechts): 467
                Dim PrintBrush As New SolidBrush(Color.Black)

                ' Each label gets the width PrintWidth(45), so two labels fit next to each other
                ' in one row.
                Dim LabelWidth() As Single = {m_MitetorPrinter.PrintWidth(45)}

                For Each Row As DataGridViewRow In m_Werkzeuge.Rows
                    Dim LabelCell As New PageLayout.Row.Cell("", defaultFont, PrintBrush, e.Graphics, LabelWidth(0))

                    For Each Cell As DataGridViewCell In Row.Cells

                        Select Case Cell.ColumnIndex
                            Case 0
                                Dim barcodeValue As String = Common.CreateBarcode(Cell.Value.ToString, Common.BarcodeType.Code128)
                                Dim LabelItem As New PageLayout.Row.Cell.Item(barcodeValue, barcodeFont, PrintBrush, e.Graphics)
                                LabelCell.Items.Add(LabelItem)
                                LabelItem = New PageLayout.Row.Cell.Item(Cell.Value.ToString, headerFont, PrintBrush, e.Graphics)
                                LabelCell.Items.Add(LabelItem)
                            Case 1
                                Dim LabelItem As New PageLayout.Row.Cell.Item(CType(Cell.Value, String), defaultFont, PrintBrush, e.Graphics)
                                LabelCell.Items.Add(LabelItem)
                            Case Else
                        End Select

                    Next

                    If IsNothing(LabelRow) Then LabelRow = New PageLayout.Row(e.Graphics)
                    ' An even count means a fresh row, and the label is added only while the row
                    ' is still empty. An odd count means one label is waiting, so this one
                    ' completes the pair and the row is stored. Example: five tools give rows of
                    ' 2, 2 and 1 labels.
                    If LabelRow.Cells.Count Mod 2 = 0 Then
                        ' gerade? dann starte mit einer neuen Zeile (mit Ausnahme des ersten Durchgangs)
                        If LabelRow.Cells.Count = 0 Then LabelRow.AddCell(LabelCell)
                    Else
                        ' sonst füge zusätzlich eine Zelle ein
                        LabelRow.AddCell(LabelCell)

                        ' und dann starte eine neue Zeile
                        BaseLabelLayout.AddRow(LabelRow)
                        LabelRow = New PageLayout.Row(e.Graphics)
                    End If
                Next
                ' Stores a final row that holds a single label.
                If Not IsNothing(LabelRow) AndAlso LabelRow.Cells.Count > 0 Then BaseLabelLayout.AddRow(LabelRow)
            End If

            ' Ausgabe
            For RowNdx As Integer = LineCount To BaseLabelLayout.Rows.Count

                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                LayoutRow = BaseLabelLayout.Rows(RowNdx)
                ' Same page break rule as the list prints: the row that does not fit opens the
                ' next page.
                If m_MitetorPrinter.Top + LayoutRow.Height > m_MitetorPrinter.MaxHeight Then
                    e.HasMorePages = True
                    m_MitetorPrinter.CurPage += 1
                    m_MitetorPrinter.NewPage(m_MitetorPrinter.CurPage)
                    Exit Sub
                End If

                ' Frame/Rectangle verursacht Fehler im Ausdruck! klein Routinen gefunden!
                LayoutRow.Cells(1).Alignment = TextAlign.Center
                If LayoutRow.Cells.Count = 2 Then LayoutRow.Cells(2).Alignment = TextAlign.Center
                LayoutRow.Print(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                LayoutRow.DrawCellFrame(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                LineCount += 1
                m_MitetorPrinter.Top += LayoutRow.Height
            Next

            ' Ende... und reset
            m_MitetorPrinter.NewPage(0)
        End Sub


        Public Sub BeendenToolStripMenuItemClick(sender As Object, e As EventArgs)
            Me.Close()
        End Sub

        ' Inventar-Verzeichnis 
        Public Sub InventarlisteToolStripMenuItemClick(sender As Object, e As EventArgs)

            ' Creating the printer with the handler and calling Print starts the job; the handler
            ' reads and advances the page state kept in m_MitetorPrinter.
            m_MitetorPrinter = New MitetorPrinter(New PrintPageEventHandler(AddressOf PrintInventoryDocument_PrintPage), "Inventar-Verzeichnis")
            m_MitetorPrinter.Print()
        End Sub

        Public Sub WerkzeugeToolStripMenuItemClick(sender As Object, e As EventArgs)

            m_MitetorPrinter = New MitetorPrinter(New PrintPageEventHandler(AddressOf PrintInventoryWithBarcode_PrintPage), "Inventar-Liste-mit-Barcodes")
            m_MitetorPrinter.Print()
        End Sub

        Public Sub EtikettenToolStripMenuItemClick(sender As Object, e As EventArgs)

            ' Labels are built from the rows currently shown, so an active search filter limits
            ' them; each label carries the number and the Kurztext.
            Dim myLayout As New PrintableObject()
            For Each Row As DataGridViewRow In m_Werkzeuge.Rows
                myLayout.AddLabel(Row.Cells(0).Value.ToString, Row.Cells(1).Value.ToString, Common.BarcodeType.Code128, 24, False)
            Next

            Dim myPrinterForm As New Printer(myLayout)
            myPrinterForm.ShowDialog()
            myPrinterForm = Nothing
        End Sub

        Public Sub EtikettenZweckformNr3659ToolStripMenuItemClick(sender As Object, e As EventArgs)

            m_MitetorPrinter = New MitetorPrinter(New PrintPageEventHandler(AddressOf PrintAveryZweckform3659_PrintPage), "Barcode-Etiketten-Zweckform 3659")
            m_MitetorPrinter.Print()
        End Sub

        Public Sub StandorteToolStripMenuItemClick(sender As Object, e As EventArgs)

            m_MitetorPrinter = New MitetorPrinter(New PrintPageEventHandler(AddressOf PrintLocationsWithBarcode_PrintPage), "Standord-Liste-mit-Barcodes")
            m_MitetorPrinter.Print()

        End Sub

        Public Sub CloseClick(sender As Object, e As EventArgs)
            Me.Close()
        End Sub

        ''' <summary>
        ''' On closing, a scanner file that still exists can be deleted. If it is kept, the next
        ''' start imports it again on the first timer tick, provided it was written within the past
        ''' year.
        ''' </summary>
        Private Sub WerkzeugVerwaltung_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
            If Common.FileExists(m_Filename, DateTime.MinValue) Then
                Dim btn As MsgBoxResult = MsgBox("Datendatei ist noch vorhanden - jetzt löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Werkzeugverwaltung")
                If btn = MsgBoxResult.Yes Then
                    System.IO.File.Delete(m_Filename)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Exports the tools currently shown. Their numbers are joined into an OR chain and the
        ''' full Werkzeuge rows are read again, so the export has every column even when the grid
        ''' shows fewer. Example: rows T1 and T2 give WHERE MatchCode='T1' OR MatchCode='T2'.
        ''' </summary>
        Public Sub ExportierenToolStripMenuItemClick(sender As Object, e As EventArgs)

            ' Filter-Inhalt lesen
            Dim saveFile As FileDialog = New SaveFileDialog
            saveFile.Filter = "CSV-Dateien|*.CSV|Alle Dateien|*.*"
            saveFile.FileName = "WZV-Export.CSV"
            Dim dlgResult As DialogResult = saveFile.ShowDialog
            ' Cancel leaves before any file is created.
            If dlgResult = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim updateFilename As String
            updateFilename = saveFile.FileName
            Dim csvFile As New CSVFile(updateFilename)

            ' Filterbedingung bauen (aus der Gridview oder aus der Datenbank?)
            Dim Where As String = ""
            For Each Row As DataGridViewRow In m_Werkzeuge.Rows
                If Where.Length = 0 Then
                    ' SqlText receives the cell's Value object; an empty cell becomes an empty
                    ' literal.
                    Where = String.Format("MatchCode='{0}'", SqlText(Row.Cells(0).Value))
                Else
                    Where = String.Format("{0} OR MatchCode='{1}'", Where, SqlText(Row.Cells(0).Value))
                End If
            Next
            ' With no rows shown there is no condition, so nothing is queried or written.
            If Where.Length = 0 Then Exit Sub

            ' SQL-Anweisung bauen und abfeuern
            Where = String.Format("SELECT * FROM Werkzeuge WHERE {0}", Where)
            ' WZVExport writes the returned table into the chosen CSV file.
            csvFile.WZVExport(MetaExecuteSqlQuery(Where))
        End Sub

        ''' <summary>
        ''' Reads a seven-column CSV through CSVFile.WZVImport into a DataGridView that is never
        ''' shown, and inserts each row into Werkzeuge with MatchCode and Location in upper case.
        ''' Afterwards the tools grid is reloaded and the current search is applied again.
        ''' </summary>
        Public Sub ImportierenToolStripMenuItemClick(sender As Object, e As EventArgs)

            ' - mit einer Schnittstelle zu einer Datei anzugeben ist nicht sehr stringent
            ' - ist aber zunächst die einzige Möglichkeit

            ' Filter-Inhalt lesen
            Dim filterFile As FileDialog = New OpenFileDialog
            filterFile.Filter = "CSV-Dateien|*.CSV|Alle Dateien|*.*"
            filterFile.FileName = "WZV-Import.CSV"
            Dim dlgResult As DialogResult = filterFile.ShowDialog
            If dlgResult = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim importDialog As DataGridView
            Dim filename As String

            filename = filterFile.FileName
            Dim csvFile As New CSVFile(filename)

            importDialog = New DataGridView
            ' The seven columns follow the insert order: number, description, location, type,
            ' minimum, current stock, last update.
            importDialog.ColumnCount = 7
            csvFile.WZVImport(importDialog)
            ' The progress window steps once for every imported row.
            Dim progressbar As New StatusForm(importDialog.Rows.Count)
            progressbar.Show()

            Dim keyValue As String
            Dim updateSql As String
            For Each Row As DataGridViewRow In importDialog.Rows
                progressbar.PerformStep("Import Werkzeuge...", 1)
                updateSql = "INSERT INTO Werkzeuge ( MatchCode, Description, Location, ToolType, MinAmount, CurAmount, LastUpdate) " & _
                            "Select '{0}' As MatchCode, '{1}' As Description, '{2}' As Location, '{3}' As ToolType, " & _
                            vbTab & vbTab & vbTab & vbTab & "{4} AS MinAmount, {5} AS CurAmount, '{6}' AS LastUpdate;"
                Try
                    ' Convert.ToInt32 throws on a non-numeric cell, and the Catch below then skips
                    ' the row without a message; the command result is not checked either.
                    Dim minAmount As Integer = Convert.ToInt32(Row.Cells(4).Value)
                    Dim curAmount As Integer = Convert.ToInt32(Row.Cells(5).Value)
                    keyValue = String.Format(updateSql, SqlText(Row.Cells(0).Value.ToString.ToUpper), SqlText(Row.Cells(1).Value), SqlText(Row.Cells(2).Value.ToString.ToUpper),
                                             SqlText(Row.Cells(3).Value), minAmount, curAmount, SqlText(Row.Cells(6).Value))
                    MetaExecuteSqlCmd(keyValue)
                Catch ex As Exception

                    ' wird ignoriert!
                End Try
            Next
            ' Reloading and reapplying the search shows the imported tools under the current
            ' filter.
            m_Werkzeuge.DataSource = MetaExecuteSqlQuery(m_ToolsSqlSource)
            Me.SearchTool(m_SearchFilter.Text)
            importDialog.Rows.Clear()
            progressbar.Close()
        End Sub

        ' Anzeige der Hilfeseite
        Public Sub ToolStripMenuItem1Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' The online help address is obtained for this assembly's name and shown in a help
            ' window.
            Dim m_LicenseDLL As New BraroLor.MyLicenseDLL.MyLicenseDLL(Me.GetType.Assembly.GetName.Name, Nothing)
            Dim ProgrammName As String = "MITETOR-Werkzeugverwaltung"
            Dim HelpURL As String = m_LicenseDLL.OnlineHelp(ProgrammName)

            Dim HelpForm As New Advertise(HelpURL, "Hilfe")
            HelpForm.ShowDialog()
        End Sub

        ''' <summary>
        ''' Opens the details dialog with default amounts and inserts the entered tool, using the
        ''' current time in short date and time form as LastUpdate. The new number is then written
        ''' into the search box.
        ''' </summary>
        Public Sub AddTool(sender As Object, e As EventArgs)

            Dim toolDetails As New WerkzeugVerwaltungOptions
            ' A fresh options object supplies the MinAmount and CurAmount defaults for the dialog.
            Dim defaultValues As New WerkzeugDetails("", "", "", "Standard", toolDetails.MinAmount, toolDetails.CurAmount, False)

            If defaultValues.ShowDialog = DialogResult.OK Then
                ' Insert in Datenbank
                Dim updateSql As String = "INSERT INTO Werkzeuge ( MatchCode, Description, Location, ToolType, MinAmount, CurAmount, LastUpdate) " & _
                      "Select '{0}' As MatchCode, '{1}' As Description, '{2}' As Location, '{3}' As ToolType, {4} AS MinAmount, {5} AS CurAmount, '{6}' AS LastUpdate;"
                ' MinBestand and Bestand are inserted unquoted as numbers; the text values go
                ' through SqlText.
                Dim saveSql As String = String.Format(updateSql, SqlText(defaultValues.WerkzeugNr), SqlText(defaultValues.Beschreibung), SqlText(defaultValues.Standort), SqlText(defaultValues.Typ),
                                                      defaultValues.MinBestand, defaultValues.Bestand, String.Format("{0} {1}", DateTime.Now.ToShortDateString, DateTime.Now.ToShortTimeString))
                MetaExecuteSqlCmd(saveSql)
                m_SearchFilter.Text = defaultValues.WerkzeugNr
            End If
        End Sub

        Public Sub ShowBookingDetails(sender As Object, e As EventArgs)

        End Sub

        Public Sub OptionenToolStripMenuItemClick(sender As Object, e As EventArgs)
            Dim ToolOptions As New WerkzeugVerwaltungOptions
            ' Accepted options replace the default store at once, so later bookings and unknown
            ' tools use the new store.
            If ToolOptions.ShowDialog = DialogResult.OK Then
                m_DefaultLager = ToolOptions.DefaultStock
                m_DefaultMinAmount = ToolOptions.MinAmount
                m_DefaultCurAmount = ToolOptions.CurAmount
            End If
        End Sub

        ''' <summary>
        ''' Edits the current tools-grid row in the details dialog and writes all fields back, keyed
        ''' by the old MatchCode, so the number itself can change. LastUpdate is left unchanged, and
        ''' WerkzeugLog rows keep the old number. Cells 0, 1, 2, 4, 5 and 6 follow the tools view
        ''' layout.
        ''' </summary>
        Public Sub ModifyTool(sender As Object, e As EventArgs)
            Dim currentRow As DataGridViewRow = m_Werkzeuge.CurrentRow
            If Not IsNothing(currentRow) Then
                ' Details anzeigen - mit der Flag "modify" lassen wir das Basis-Feld unverändert
                Dim ToolDetails As New WerkzeugDetails(currentRow.Cells(0).Value.ToString, currentRow.Cells(1).Value.ToString, currentRow.Cells(2).Value.ToString,
                                                       currentRow.Cells(4).Value.ToString, currentRow.Cells(5).Value.ToString, currentRow.Cells(6).Value.ToString, True)
                If ToolDetails.ShowDialog = DialogResult.OK Then
                    ' Aktualisierung in Datenbank
                    Dim selKey As String = currentRow.Cells(0).Value.ToString
                    ' MatchCode is set from WerkzeugNr while WHERE uses the old key; since
                    ' MatchCode is the primary key, a new number that is already used makes the
                    ' update fail.
                    Dim updateSql As String = "UPDATE Werkzeuge SET MatchCode = '{1}', Description = '{2}', Location = '{3}', ToolType = '{4}', MinAmount = {5}, CurAmount = {6}  WHERE MatchCode='{0}';"
                    Dim saveSql As String = String.Format(updateSql, SqlText(selKey), SqlText(ToolDetails.WerkzeugNr), SqlText(ToolDetails.Beschreibung), SqlText(ToolDetails.Standort), SqlText(ToolDetails.Typ), ToolDetails.MinBestand, ToolDetails.Bestand)
                    MetaExecuteSqlCmd(saveSql)
                    ' SearchTool reloads the active view, so the grid shows the stored values.
                    SearchTool(m_SearchFilter.Text)
                End If
            End If
        End Sub

        ' ToolStrip-Anzeige-Funktion
        Public Sub SetView(sender As Object, e As EventArgs)
            ' A ToolStripMenuItem's ToString returns its Text, which ManageViewControls matches
            ' against the view names.
            ManageViewControls(sender.ToString, sender.Checked)
        End Sub

        ''' <summary>
        ''' Switches m_Werkzeuge to one of three views by name: Werkzeuge, Verbrauchsmaterial or
        ''' Bedarf. All view marks and actions are reset first; then the chosen view's query is
        ''' loaded, filtered by the current search text, and only that view's actions are shown.
        ''' Booking, adding tools and the bookings grid are enabled only in the tools view. An
        ''' unknown name leaves all views unchecked.
        ''' </summary>
        Public Sub ManageViewControls(p_ViewName As String, p_CheckState As Boolean)
            ' The view already shown keeps its marks and actions, and its grid is not reloaded.
            If p_CheckState Then Exit Sub ' do nicht erneut klicken

            ViewToolsToolStripMenuItem.Checked = False
            ViewConsumeToolStripMenuItem.Checked = False
            ViewOrdersToolStripMenuItem.Checked = False

            'Aktionenwerden immer disabled
            ImportierenToolStripMenuItem.Visible = False
            ExportierenToolStripMenuItem.Visible = False
            ToolEditToolStripMenuItem.Visible = False
            inventarlisteToolStripMenuItem.Visible = False
            werkzeugeBarcodeToolStripMenuItem.Visible = False
            verbrauchToolStripMenuItem.Visible = False
            BedarfToolStripMenuItem.Visible = False
            ' Booking, adding and the bookings grid start disabled for every view.
            m_CommitBooking.Enabled = False
            m_ToolAdd.Enabled = False
            m_Buchungen.Enabled = False

            Select Case p_ViewName
                Case "Werkzeuge"
                    ViewToolsToolStripMenuItem.Checked = True
                    m_Werkzeuge.DataSource = MetaExecuteSqlQuery(m_ToolsSqlSource)
                    Me.SearchTool(Me.m_SearchFilter.Text)

                    'Importieren, Exportieren, inventarliste, Barcodes drucken
                    ImportierenToolStripMenuItem.Visible = True
                    ExportierenToolStripMenuItem.Visible = True
                    ToolEditToolStripMenuItem.Visible = True
                    inventarlisteToolStripMenuItem.Visible = True
                    werkzeugeBarcodeToolStripMenuItem.Visible = True
                    'Buchungen übernehmen, Werkzeug anlegen
                    m_CommitBooking.Enabled = True
                    m_ToolAdd.Enabled = True
                    m_Buchungen.Enabled = True      ' Klick auf das Grid dann entsprechend prüfen

                Case "Verbrauchsmaterial"
                    ViewConsumeToolStripMenuItem.Checked = True
                    m_Werkzeuge.DataSource = MetaExecuteSqlQuery(m_ConsumeSqlSource)
                    Me.SearchTool(Me.m_SearchFilter.Text)

                    'Drucken
                    verbrauchToolStripMenuItem.Visible = True

                Case "Bedarf"
                    ViewOrdersToolStripMenuItem.Checked = True
                    m_Werkzeuge.DataSource = MetaExecuteSqlQuery(m_OrderSQLSource)
                    Me.SearchTool(Me.m_SearchFilter.Text)
                    BedarfToolStripMenuItem.Visible = True

            End Select
            m_Werkzeuge.Refresh()
            m_Werkzeuge.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.ColumnHeader)
        End Sub

        Public Sub VerbrauchToolStripMenuItemClick(sender As Object, e As EventArgs)

            ' The consumption list prints in landscape to fit its six columns.
            m_MitetorPrinter = New MitetorPrinter(New PrintPageEventHandler(AddressOf PrintConsumption_PrintPage), "Inventar-Verzeichnis")
            m_MitetorPrinter.Landscape = True
            m_MitetorPrinter.Print()

        End Sub

        ''' <summary>
        ''' Prints the consumption view. Title, filter line and column header repeat on every page,
        ''' with a frame around the header. Data rows follow from RowCount, which starts at 4 after
        ''' the three preface rows. Nr and Standort share PrintWidth(15), Kurztext gets 30, and
        ''' Menge, Von and Bis get 10.
        ''' </summary>
        Protected Sub PrintConsumption_PrintPage(sender As Object, ByVal e As PrintPageEventArgs)
            Static BaseLayout As New PageLayout
            Dim titleFont As Font = (New PrintFont(FontType.Title_1, 0)).GetFont
            Dim subTitleFont As Font = (New PrintFont(FontType.Title_1, 0)).GetFont
            Dim headerFont As Font = (New PrintFont(FontType.TableHeader, 10)).GetFont
            Dim contentFont As Font = (New PrintFont(FontType.TableContent, 10)).GetFont
            Static RowCount As Integer = 1

            If m_MitetorPrinter.CurPage = 0 Then
                If Not IsNothing(BaseLayout.Rows) Then BaseLayout.Rows.Clear()
                Dim ColWidth() As Single

                ' Vor-Zeile
                RowCount = 4
                Dim PrintBrush As New SolidBrush(Color.Black)
                '
                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                Dim LayoutCell As New PageLayout.Row.Cell(String.Format("Verbrauchs-Material vom {0}", DateTime.Now.ToShortDateString), titleFont, PrintBrush, e.Graphics, m_MitetorPrinter.MaxWidth)
                LayoutRow.AddCell(LayoutCell)
                BaseLayout.AddRow(LayoutRow)

                Dim FilterInfo As String = IIf(m_SearchFilter.Text.Length = 0, "", String.Format("Gefilterte Liste (Filter = '{0}')", m_SearchFilter.Text))
                LayoutRow = New PageLayout.Row(e.Graphics)
                LayoutCell = New PageLayout.Row.Cell(FilterInfo, subTitleFont, PrintBrush, e.Graphics, m_MitetorPrinter.MaxWidth)
                LayoutRow.AddCell(LayoutCell)
                BaseLayout.AddRow(LayoutRow)

                '
                ' Header ausgeben (und als ColWidth gleich die Spaltenbreiten berechnen)
                '
                ' Spaltenbreiten
                ColWidth = {m_MitetorPrinter.PrintWidth(15), m_MitetorPrinter.PrintWidth(30), m_MitetorPrinter.PrintWidth(10)}

                LayoutRow = New PageLayout.Row(e.Graphics)
                For Each Column As DataGridViewColumn In m_Werkzeuge.Columns
                    Select Case Column.Index
                        Case 0, 2 'Nr, Standort
                            LayoutCell = New PageLayout.Row.Cell(Column.HeaderText, headerFont, PrintBrush, e.Graphics, ColWidth(0))
                            LayoutRow.AddCell(LayoutCell)
                        Case 1 'Kurztext
                            LayoutCell = New PageLayout.Row.Cell(Column.HeaderText, headerFont, PrintBrush, e.Graphics, ColWidth(1)) 'breiter
                            LayoutRow.AddCell(LayoutCell)
                        Case 3, 4, 5 'Menge, Von, Bis
                            LayoutCell = New PageLayout.Row.Cell(Column.HeaderText, headerFont, PrintBrush, e.Graphics, ColWidth(2)) 'kleiner
                            LayoutRow.AddCell(LayoutCell)
                    End Select
                Next
                BaseLayout.AddRow(LayoutRow)
                For Each Row As DataGridViewRow In m_Werkzeuge.Rows
                    LayoutRow = New PageLayout.Row(e.Graphics)
                    For Each Cell As DataGridViewCell In Row.Cells
                        Select Case Cell.ColumnIndex
                            Case 0, 2   'Nr, Standort
                                LayoutCell = New PageLayout.Row.Cell(CType(Cell.Value, String), contentFont, PrintBrush, e.Graphics, ColWidth(0))
                                LayoutRow.AddCell(LayoutCell)
                            Case 1      'Kurztext
                                LayoutCell = New PageLayout.Row.Cell(CType(Cell.Value, String), contentFont, PrintBrush, e.Graphics, ColWidth(1))
                                LayoutRow.AddCell(LayoutCell)
                            Case 3, 4, 5    'Menge, Von, Bis
                                LayoutCell = New PageLayout.Row.Cell(CType(Cell.Value, String), contentFont, PrintBrush, e.Graphics, ColWidth(2))
                                LayoutRow.AddCell(LayoutCell)
                        End Select
                    Next
                    BaseLayout.AddRow(LayoutRow)
                Next
            End If

            ' Ausgabe
            For RowNdx As Integer = 1 To 3
                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                LayoutRow = BaseLayout.Rows(RowNdx)
                LayoutRow.Cells(1).Alignment = TextAlign.Center
                LayoutRow.Cells(LayoutRow.Cells.Count).Alignment = TextAlign.Center
                LayoutRow.Print(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                If RowNdx = 3 Then  'wenn Titelzeile
                    LayoutRow.DrawCellFrame(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                End If
                m_MitetorPrinter.Top += LayoutRow.Height
            Next

            ' Ausgabe
            For RowNdx As Integer = RowCount To BaseLayout.Rows.Count

                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                LayoutRow = BaseLayout.Rows(RowNdx)
                If m_MitetorPrinter.Top + LayoutRow.Height > m_MitetorPrinter.MaxHeight Then
                    e.HasMorePages = True
                    m_MitetorPrinter.CurPage += 1
                    m_MitetorPrinter.NewPage(m_MitetorPrinter.CurPage)
                    Exit Sub
                End If

                ' Frame/Rectangle verursacht Fehler im Ausdruck! klein Routinen gefunden!
                LayoutRow.Print(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                LayoutRow.DrawCellFrame(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                RowCount += 1
                m_MitetorPrinter.Top += LayoutRow.Height
            Next

        End Sub

        ''' <summary>
        ''' Prints the reorder list and then optionally writes an order file. It holds one V record
        ''' as its head and one A record per shown row, with the tool number and Bedarf (column 4)
        ''' as quantity. Example: Soll 5 and Ist 2 give an A record with quantity 3.
        ''' </summary>
        Public Sub BedarfToolStripMenuItemClick(sender As Object, e As EventArgs)

            m_MitetorPrinter = New MitetorPrinter(New PrintPageEventHandler(AddressOf PrintOrders_PrintPage), "Material-Bedarf")
            m_MitetorPrinter.Print()

            Dim resultAnswer As MsgBoxResult = MsgBox("Soll für den Material-Bedarf eine Bestellung im MITETOR-Lagerfuchs erstellt werden?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
            If resultAnswer = MsgBoxResult.Yes Then
                ' The file name carries a timestamp, so each order creates a new file.
                Dim UGSFilename As String = String.Format("Werkzeug_Bestellung_{0}.UGS", Format(Now(), "yyyyMMddhhmmss")).ToUpper
                Dim ugsDataFile As New UGSFile(UGSFilename)

                ' V-Satz Kopf
                ugsDataFile.Append(ugsDataFile.CreateUGS_V_Satz("Bestellung", "Werkzeuge", ""))

                ' 
                ' Kunde (Id-Nr), Artikel, Menge
                '
                For Each Row As DataGridViewRow In m_Werkzeuge.Rows
                    ugsDataFile.Append(ugsDataFile.CreateUGS_A_Satz("", CType(Row.Cells(0).Value, String), Convert.ToDouble(Row.Cells(4).Value)))
                Next
            End If

        End Sub

        ''' <summary>
        ''' Same layout scheme as the consumption list, applied to the reorder view. Nr gets
        ''' PrintWidth(20), Kurztext 45, and the three numbers Soll, Ist and Bedarf 10 each. Data
        ''' rows are framed, and NewPage(0) resets the job at the end.
        ''' </summary>
        Protected Sub PrintOrders_PrintPage(sender As Object, ByVal e As PrintPageEventArgs)

            Static BaseLayout As New PageLayout
            Dim titleFont As Font = (New PrintFont(FontType.Title_1, 0)).GetFont
            Dim subTitleFont As Font = (New PrintFont(FontType.Title_1, 0)).GetFont
            Dim headerFont As Font = (New PrintFont(FontType.TableHeader, 0)).GetFont
            Dim contentFont As Font = (New PrintFont(FontType.TableContent, 0)).GetFont
            Static RowCount As Integer = 1

            If m_MitetorPrinter.CurPage = 0 Then
                If Not IsNothing(BaseLayout.Rows) Then BaseLayout.Rows.Clear()
                Dim ColWidth() As Single

                ' Vor-Zeile
                RowCount = 4
                Dim PrintBrush As New SolidBrush(Color.Black)
                '
                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                Dim LayoutCell As New PageLayout.Row.Cell(String.Format("Bestellbedarf für Werkzeuge vom {0}", DateTime.Now.ToShortDateString), titleFont, PrintBrush, e.Graphics, m_MitetorPrinter.MaxWidth)
                LayoutRow.AddCell(LayoutCell)
                BaseLayout.AddRow(LayoutRow)

                Dim FilterInfo As String = IIf(m_SearchFilter.Text.Length = 0, "", String.Format("Gefilterte Liste (Filter = '{0}')", m_SearchFilter.Text))
                LayoutRow = New PageLayout.Row(e.Graphics)
                LayoutCell = New PageLayout.Row.Cell(FilterInfo, subTitleFont, PrintBrush, e.Graphics, m_MitetorPrinter.MaxWidth)
                LayoutRow.AddCell(LayoutCell)
                BaseLayout.AddRow(LayoutRow)

                '
                ' Header ausgeben (und als ColWidth gleich die Spaltenbreiten berechnen)
                '
                ' Spaltenbreiten
                ColWidth = {m_MitetorPrinter.PrintWidth(20), m_MitetorPrinter.PrintWidth(45), m_MitetorPrinter.PrintWidth(10)}

                LayoutRow = New PageLayout.Row(e.Graphics)
                For Each Column As DataGridViewColumn In m_Werkzeuge.Columns
                    Select Case Column.Index
                        Case 0 'Nr
                            LayoutCell = New PageLayout.Row.Cell(Column.HeaderText, headerFont, PrintBrush, e.Graphics, ColWidth(0)) 'größer: links
                            LayoutRow.AddCell(LayoutCell)
                        Case 1 'Kurztext
                            LayoutCell = New PageLayout.Row.Cell(Column.HeaderText, headerFont, PrintBrush, e.Graphics, ColWidth(1)) 'breiter: mittig
                            LayoutRow.AddCell(LayoutCell)
                        Case 2, 3, 4 'Soll, Ist, Bedarf
                            LayoutCell = New PageLayout.Row.Cell(Column.HeaderText, headerFont, PrintBrush, e.Graphics, ColWidth(2)) 'kleiner: rechts
                            LayoutRow.AddCell(LayoutCell)
                    End Select
                Next
                BaseLayout.AddRow(LayoutRow)

                For Each Row As DataGridViewRow In m_Werkzeuge.Rows
                    LayoutRow = New PageLayout.Row(e.Graphics)
                    For Each Cell As DataGridViewCell In Row.Cells
                        Select Case Cell.ColumnIndex
                            Case 0  'Nr
                                LayoutCell = New PageLayout.Row.Cell(CType(Cell.Value, String), contentFont, PrintBrush, e.Graphics, ColWidth(0))
                                LayoutRow.AddCell(LayoutCell)
                            Case 1  'Kurztext
                                LayoutCell = New PageLayout.Row.Cell(CType(Cell.Value, String), contentFont, PrintBrush, e.Graphics, ColWidth(1))
                                LayoutRow.AddCell(LayoutCell)
                            Case 2, 3, 4
                                LayoutCell = New PageLayout.Row.Cell(CType(Cell.Value, String), contentFont, PrintBrush, e.Graphics, ColWidth(2))
                                LayoutRow.AddCell(LayoutCell)
                        End Select
                    Next
                    BaseLayout.AddRow(LayoutRow)
                Next
            End If

            ' Ausgabe
            For RowNdx As Integer = 1 To 3
                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                LayoutRow = BaseLayout.Rows(RowNdx)
                LayoutRow.Cells(1).Alignment = TextAlign.Center
                LayoutRow.Cells(LayoutRow.Cells.Count).Alignment = TextAlign.Center
                LayoutRow.Print(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                If RowNdx = 3 Then  'wenn Titelzeile
                    LayoutRow.DrawCellFrame(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                End If
                m_MitetorPrinter.Top += LayoutRow.Height
            Next

            ' Ausgabe
            For RowNdx As Integer = RowCount To BaseLayout.Rows.Count

                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                LayoutRow = BaseLayout.Rows(RowNdx)
                If m_MitetorPrinter.Top + LayoutRow.Height > m_MitetorPrinter.MaxHeight Then
                    e.HasMorePages = True
                    m_MitetorPrinter.CurPage += 1
                    m_MitetorPrinter.NewPage(m_MitetorPrinter.CurPage)
                    Exit Sub
                End If

                ' Frame/Rectangle verursacht Fehler im Ausdruck! klein Routinen gefunden!
                LayoutRow.Print(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                LayoutRow.DrawCellFrame(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                RowCount += 1
                m_MitetorPrinter.Top += LayoutRow.Height
            Next

            ' Ende... und reset
            m_MitetorPrinter.NewPage(0)
        End Sub

        ''' <summary>
        ''' Prints the tools-view columns Nr, Standort and Seit at PrintWidth(15), Kurztext at 45,
        ''' and Min and Aktuell at 5. It uses the same three preface rows and the same paging as the
        ''' consumption list.
        ''' </summary>
        Protected Sub Template_PrintPage(sender As Object, ByVal e As PrintPageEventArgs)
            ' Demo-Layout mit Beispiel-Tabelle
            '
            ' Spaltenbreiten vorab festlegen: oben gemischt
            ' Kopfzeilen wiederholen
            ' addieren der Anzahl: bis auf Restspalte
            Static BaseLayout As New PageLayout
            Dim titleFont As Font = (New PrintFont(FontType.Title_1, 0)).GetFont
            Dim subTitleFont As Font = (New PrintFont(FontType.Title_1, 0)).GetFont
            Dim headerFont As Font = (New PrintFont(FontType.TableHeader, 0)).GetFont
            Dim contentFont As Font = (New PrintFont(FontType.TableContent, 0)).GetFont
            Static RowCount As Integer = 1

            If m_MitetorPrinter.CurPage = 0 Then
                If Not IsNothing(BaseLayout.Rows) Then BaseLayout.Rows.Clear()
                Dim ColWidth() As Single

                ' Vor-Zeile
                RowCount = 4
                Dim PrintBrush As New SolidBrush(Color.Black)
                '
                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                Dim LayoutCell As New PageLayout.Row.Cell(String.Format("Verbrauchs-Material vom {0}", DateTime.Now.ToShortDateString), titleFont, PrintBrush, e.Graphics, m_MitetorPrinter.MaxWidth)
                LayoutRow.AddCell(LayoutCell)
                BaseLayout.AddRow(LayoutRow)

                Dim FilterInfo As String = IIf(m_SearchFilter.Text.Length = 0, "", String.Format("Gefilterte Liste (Filter = '{0}')", m_SearchFilter.Text))
                LayoutRow = New PageLayout.Row(e.Graphics)
                LayoutCell = New PageLayout.Row.Cell(FilterInfo, subTitleFont, PrintBrush, e.Graphics, m_MitetorPrinter.MaxWidth)
                LayoutRow.AddCell(LayoutCell)
                BaseLayout.AddRow(LayoutRow)

                '
                ' Header ausgeben (und als ColWidth gleich die Spaltenbreiten berechnen)
                '
                ' Spaltenbreiten
                ColWidth = {m_MitetorPrinter.PrintWidth(15), m_MitetorPrinter.PrintWidth(45), m_MitetorPrinter.PrintWidth(5)}

                LayoutRow = New PageLayout.Row(e.Graphics)
                For Each Column As DataGridViewColumn In m_Werkzeuge.Columns
                    Select Case Column.Index
                        Case 0, 2, 3
                            LayoutCell = New PageLayout.Row.Cell(Column.HeaderText, headerFont, PrintBrush, e.Graphics, ColWidth(0))
                            LayoutRow.AddCell(LayoutCell)
                        Case 1
                            LayoutCell = New PageLayout.Row.Cell(Column.HeaderText, headerFont, PrintBrush, e.Graphics, ColWidth(1))
                            LayoutRow.AddCell(LayoutCell)
                        Case 5, 6
                            LayoutCell = New PageLayout.Row.Cell(Column.HeaderText, headerFont, PrintBrush, e.Graphics, ColWidth(2))
                            LayoutRow.AddCell(LayoutCell)
                    End Select
                Next
                BaseLayout.AddRow(LayoutRow)
                For Each Row As DataGridViewRow In m_Werkzeuge.Rows
                    LayoutRow = New PageLayout.Row(e.Graphics)
                    For Each Cell As DataGridViewCell In Row.Cells
                        Select Case Cell.ColumnIndex
                            Case 0, 2, 3
                                LayoutCell = New PageLayout.Row.Cell(CType(Cell.Value, String), contentFont, PrintBrush, e.Graphics, ColWidth(0))
                                LayoutRow.AddCell(LayoutCell)
                            Case 1
                                LayoutCell = New PageLayout.Row.Cell(CType(Cell.Value, String), contentFont, PrintBrush, e.Graphics, ColWidth(1))
                                LayoutRow.AddCell(LayoutCell)
                            Case 5, 6
                                LayoutCell = New PageLayout.Row.Cell(CType(Cell.Value, String), contentFont, PrintBrush, e.Graphics, ColWidth(2))
                                LayoutRow.AddCell(LayoutCell)
                        End Select
                    Next
                    BaseLayout.AddRow(LayoutRow)
                Next
            End If

            ' Ausgabe
            For RowNdx As Integer = 1 To 3
                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                LayoutRow = BaseLayout.Rows(RowNdx)
                LayoutRow.Cells(1).Alignment = TextAlign.Center
                LayoutRow.Cells(LayoutRow.Cells.Count).Alignment = TextAlign.Center
                LayoutRow.Print(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                If RowNdx = 3 Then  'wenn Titelzeile
                    LayoutRow.DrawCellFrame(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                End If
                m_MitetorPrinter.Top += LayoutRow.Height
            Next

            ' Ausgabe
            For RowNdx As Integer = RowCount To BaseLayout.Rows.Count

                Dim LayoutRow As New PageLayout.Row(e.Graphics)
                LayoutRow = BaseLayout.Rows(RowNdx)
                If m_MitetorPrinter.Top + LayoutRow.Height > m_MitetorPrinter.MaxHeight Then
                    e.HasMorePages = True
                    m_MitetorPrinter.CurPage += 1
                    m_MitetorPrinter.NewPage(m_MitetorPrinter.CurPage)
                    Exit Sub
                End If

                ' Frame/Rectangle verursacht Fehler im Ausdruck! klein Routinen gefunden!
                LayoutRow.Print(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                LayoutRow.DrawCellFrame(m_MitetorPrinter.Left, m_MitetorPrinter.Top, e.Graphics)
                RowCount += 1
                m_MitetorPrinter.Top += LayoutRow.Height
            Next

            ' Ende... und reset
            m_MitetorPrinter.NewPage(0)
        End Sub

        ''' <summary>
        ''' Checks a typed tool number in the bookings grid against the tools currently shown, and a
        ''' match copies Kurztext and location into the booking row. If nothing matches and a search
        ''' filter is set, the user may widen the search. Without a filter, Yes accepts the number
        ''' as an unknown tool with empty Kurztext and the options' default store, while Cancel
        ''' keeps the cell in edit mode.
        ''' </summary>
        Public Sub BookingCellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs)
            ' Prüfen, ob eine Id vorliegt
            If e.ColumnIndex <> 0 Then Exit Sub

            ' Value still holds the number from before the edit; FormattedValue holds the typed
            ' one.
            Dim newValueId As String = m_Buchungen.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            If newValueId = e.FormattedValue Then Exit Sub

            For Each SearchRow As DataGridViewRow In m_Werkzeuge.Rows
                ' The comparison uses the text as typed; upper case is applied only afterwards, in
                ' BookingCellValidated.
                If e.FormattedValue = SearchRow.Cells(0).Value Then
                    ' OK - DB-Sätze lesen und Werte übernehmen
                    m_Buchungen.Rows(e.RowIndex).Cells(1).Value = SearchRow.Cells(1).Value
                    m_Buchungen.Rows(e.RowIndex).Cells(2).Value = SearchRow.Cells(2).Value
                    Exit Sub
                End If
            Next

            ' nicht gefunden
            ' Werte übernehmen und anzeigen       ' asuwerten, auf Änderungen prüfen 
            Dim ToolOptions As New WerkzeugVerwaltungOptions
            Dim TextMessage As String
            Dim resultAnswer As DialogResult
            If m_SearchFilter.Text.Length > 0 Then    ' Filterbedingung ist expliziet gesetzt, ohne Filter wird eine ´unknown tool´-warning im verbuchen getritten (00.11.5.4.01)
                TextMessage = String.Format("Das Werkzeug '{0}' wurde in der aktuellen Ansicht nicht gefunden!{1}{1}Soll die Suche auf alle Werkzeuge erweitert werden?", e.FormattedValue, vbNewLine)
                resultAnswer = MsgBox(TextMessage, MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, "Hinweis...")
                Select Case resultAnswer
                    Case DialogResult.Yes
                        ' The filter text is cleared only for the nested call, which then takes
                        ' the no-filter branch, and is restored afterwards.
                        Dim SearchFilter As String = m_SearchFilter.Text
                        m_SearchFilter.Text = ""
                        BookingCellValidating(sender, e)
                        m_SearchFilter.Text = SearchFilter
                    Case DialogResult.No
                        m_Buchungen.Rows(e.RowIndex).Cells(1).Value = "" ' Description
                        ' No keeps the number as an unknown tool: empty Kurztext and the default
                        ' store from a fresh options object.
                        m_Buchungen.Rows(e.RowIndex).Cells(2).Value = ToolOptions.DefaultStock
                    Case Else
                        ' Cancel or closing the box keeps the user in the cell.
                        e.Cancel = True
                End Select
            Else
                TextMessage = String.Format("Das Werkzeug '{0}' wurde nicht gefunden!{1}{1}Soll der Eintrag geändert werden?", e.FormattedValue, vbNewLine)
                resultAnswer = MsgBox(TextMessage, MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, "Hinweis...")
                Select Case resultAnswer
                    Case DialogResult.Yes
                        m_Buchungen.Rows(e.RowIndex).Cells(1).Value = ""
                        m_Buchungen.Rows(e.RowIndex).Cells(2).Value = ToolOptions.DefaultStock
                    Case Else
                        e.Cancel = True
                End Select
            End If
        End Sub

        ''' <summary>
        ''' Runs after validation has succeeded and stores the typed number in upper case.
        ''' </summary>
        Public Sub BookingCellValidated(sender As Object, e As DataGridViewCellEventArgs)
            ' Prüfen, ob eine Id vorliegt
            If e.ColumnIndex <> 0 Then Exit Sub
            m_Buchungen.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = m_Buchungen.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString.ToUpper ' Upper setzen
        End Sub

    End Class
End Namespace
