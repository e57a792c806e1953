' Copies tables from the LeiLa source into the local SQLite database and records the database's
' state in a SysInfo key/value table. DatabaseState reads that state through GetSysInfo, which
' runs a query and reduces the result with GetValueFromDataTable; its setter writes it back
' through SetSysInfo. CanUse is built on the same getter. MigrateLeiLaTable reads one whole source
' table through m_LeiLa.RunQuery, drops and recreates the matching local table, then writes one
' REPLACE statement per source row while advancing a StatusForm. The EAN2ANR case joins against
' ArtikelBasis, so ArtikelBasis has to be migrated before EAN2ANR.
Imports System.Data.SQLite
Imports MitetorLeiLa
Imports System.Linq
Imports Microsoft
Imports GalvoTra.VelrerenNetoQuery
Imports System.ComponentModel

Namespace GalvoTra
Partial Public Class LoLa
    Inherits Form

#Region "Database State"
    ''' <summary>
    ''' The getter reads the stored text on every access rather than using m_DBState. It maps that
    ''' text to a DbState member. A missing SysInfo row or any unknown text falls through to Case
    ''' Else and gives Undefined.
    ''' </summary>
    Private Property DatabaseState As DbState
        Get
            ' The matches are exact and case-sensitive. They have to equal the enum names, because
            ' the setter stores value.ToString, so renaming a DbState member also changes what is
            ' written and what is read back.
            Select Case GetSysInfo("General", "DatabaseState")
                Case "Empty"
                    Return DbState.Empty
                Case "Initialized"
                    Return DbState.Initialized
                Case "Migrating"
                    Return DbState.Migrating
                Case "Migrated"
                    Return DbState.Migrated
                Case "Updating"
                    Return DbState.Updating
                Case "Updated"
                    Return DbState.Updated
                Case "Ready"
                    Return DbState.Ready
                    'Reset to Empty
                Case "Empty"
                    Return DbState.Empty
                Case Else
                    Return DbState.Undefined
            End Select
        End Get
        Set(value As DbState)
            ' Only this field is updated here. The getter never looks at it, and reads the SysInfo
            ' row instead.
            m_DBState = value
            ' Setting Empty creates SysInfo before anything is written, so SetSysInfo below has a
            ' table to write into on a fresh database. The (Category, SubKey) primary key lets
            ' each later REPLACE overwrite the single state row instead of adding another.
            If value = DbState.Empty Then


                Dim sqlcmd = "CREATE TABLE IF NOT EXISTS SysInfo " &
                                               "(Category STRING, " &
                                               "SubKey   STRING, " &
                                               "Value    STRING, " &
                                               "PRIMARY KEY ( Category, SubKey));"

                ExecuteNonQuery(sqlcmd)
            End If
            ' If SetSysInfo throws, the exception is logged and a second REPLACE statement is
            ' tried for the same key pair.
            Try
                SetSysInfo("General", "DatabaseState", value.ToString)
            Catch ex As Exception
                Common.LogMessage($"LoLa/Property Database (Set): Exception: {ex.Message}", "")
                Dim sqlCMD = $"REPLACE INTO SysInfo Select 'General', 'DatabaseState', {value};"
                ExecuteNonQuery(sqlCMD)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Doubles every single quote in both keys so they stay inside their SQL literals; for example
    ''' it's becomes 'it''s'. The first cell is returned as text. When the query does not return
    ''' exactly one row with one column, GetValueFromDataTable gives its fallback value instead.
    ''' </summary>
    Private Function GetSysInfo(p_Key As String, p_SubKey As String) As String
        Dim sqlcmd = $"SELECT Value FROM SysInfo WHERE Category = '{Replace(p_Key, "'", "''")}' AND SubKey = '{Replace(p_SubKey, "'", "''")}';"
        Dim dt = ExecuteQuery(sqlcmd)
        Return GetValueFromDataTable(dt).ToString()
    End Function

    ''' <summary>
    ''' REPLACE inserts the row, or overwrites an existing row with the same Category and SubKey.
    ''' All three values are quote-escaped the same way as in GetSysInfo.
    ''' </summary>
    Private Sub SetSysInfo(p_Key As String, p_SubKey As String, p_Value As String)
        Dim sqlcmd = $"REPLACE INTO SysInfo Values('{Replace(p_Key, "'", "''")}', '{Replace(p_SubKey, "'", "''")}', '{Replace(p_Value, "'", "''")}');"
        ExecuteNonQuery(sqlcmd)

        Return
    End Sub

#End Region 'Database State
#Region "Datenübernahme"

    ''' <summary>
    ''' Returns True only when the branch for the given table name ran to the end without an
    ''' exception. A name that matches no Case does no work and returns False. Every branch first
    ''' drops the target table, so each run starts from an empty table and never merges with earlier
    ''' data.
    ''' </summary>
    Private Function MigrateLeiLaTable(p_LeiLaTableName As String) As Boolean
        Dim LoLaSQL As String

        'Migration des LeilaDaten
        Dim LeiLaData As DataTable = New DataTable(p_LeiLaTableName)
        Dim Sql As String = $"SELECT * FROM {p_LeiLaTableName};"
        ' The whole source table is loaded into memory here, replacing the empty DataTable created
        ' on the line above.
        LeiLaData = m_LeiLa.RunQuery(Sql)
        Dim IsOK As Boolean = False

        ' LoLaDaten extrahieren und in DB einsetzen

        Dim MDIStatus = New StatusForm(Math.Abs(LeiLaData.Rows.Count - 1))
        MDIStatus.Show()
        MDIStatus.PerformStep("Migration von LeiLa nach LoLa wird gestartet...", 0)
        Select Case p_LeiLaTableName
            ' Suppliers become rows with id = source ID + 800000, hkz taken from Kürzel, and Typ
            ' always set to 'Lieferant'.
            Case "Lieferanten"
                Try

                    ' Tabelle löschen
                    Dim loLaCmd As String = $"DROP TABLE IF EXISTS {p_LeiLaTableName};"
                    ExecuteNonQuery(loLaCmd)
                    ' Tabelle anlegen
                    loLaCmd = $"CREATE TABLE IF NOT EXISTS {p_LeiLaTableName} " &
                              $"({"id INT, hkz String, Name String, Typ String"}, " &
                               "created TIMESTAMP, modified TIMESTAMP, deleted TIMESTAMP, " &
                               "PRIMARY KEY (id));"

                    Common.LogMessage($"LoLa/MigrateLeiLaTable: {p_LeiLaTableName}{vbCrLf}" &
                               $"LoLaCmd:{vbCrLf}" &
                               $"{loLaCmd}", "")

                    ExecuteNonQuery(loLaCmd)

                    'Daten aus LeiLa extrahieren
                    For Each row As DataRow In LeiLaData.Rows
                        ' For example, a source ID of 12 becomes id 800012. The same +800000
                        ' offset is applied to HKZ, GHndx, GHNr and Lieferant in the other
                        ' branches, so numbers derived from the same source value compare equal
                        ' across those tables.
                        Dim itemNr As Integer = Convert.ToInt32(row("ID")) + 800000
                        ' created is set to the insert time. modified and deleted get a fixed
                        ' timestamp, and every branch fills them the same way. The text fields
                        ' double their single quotes.
                        LoLaSQL = $"REPLACE INTO {p_LeiLaTableName} " &
                                  $"Values({itemNr}, " &
                                  $"'{row("Kürzel").ToString.Replace("'", "''")}', " &
                                  $"'{row("Name").ToString.Replace("'", "''")}', " &
                                  $"'Lieferant', " &
                                  "datetime('now'), " &
                                  "datetime('2001-01-01'), " &
                                  "datetime('2001-01-01'));"
                        MDIStatus.PerformStep($"{p_LeiLaTableName}: Datenübernahme", 1)

                        ' Each statement goes through the ExecuteNonQuery helper one by one,
                        ' without an explicit transaction in this branch.
                        ExecuteNonQuery(LoLaSQL)
                    Next
                    IsOK = True
                Catch ex As Exception
                    Common.LogMessage("LoLa/MigrateLeiLaTable: " &
                               $"{p_LeiLaTableName}{vbCrLf}" &
                               $"LoLaSql:{vbCrLf}" &
                               $"{LoLaSQL}{vbCrLf}{vbCrLf}" &
                               $"{ex.Message}", "")
                    IsOK = False
                End Try
            ' Storage locations keep their source number LONr as id, with no offset. Each inserted
            ' statement is also written to the log.
            Case "Lagerorte"
                Try
                    ' Tabelle löschen
                    Dim loLaCmd As String = $"DROP TABLE IF EXISTS {p_LeiLaTableName};"
                    ExecuteNonQuery(loLaCmd)

                    ' Tabelle anlegen
                    loLaCmd = $"CREATE TABLE IF NOT EXISTS {p_LeiLaTableName} " &
                              $"({"id INT, Lagerort TEXT"}, " &
                               "created TIMESTAMP, modified TIMESTAMP, deleted TIMESTAMP, " &
                               "PRIMARY KEY (id));"

                    ExecuteNonQuery(loLaCmd)

                    'Daten aus LeiLa extrahieren
                    For Each row As DataRow In LeiLaData.Rows
                        Dim itemNr As Integer = Convert.ToInt32(row("LONr"))

                        LoLaSQL = $"REPLACE INTO {p_LeiLaTableName} " &
                                  $"Values({itemNr}, " &
                                  $"'{row("Lagerort").ToString.Replace("'", "''")}', " &
                                  "datetime('now'), " &
                                  "datetime('2001-01-01'), " &
                                  "datetime('2001-01-01'));"

                        MDIStatus.PerformStep($"{p_LeiLaTableName}: Datenübernahme", 1)
                        ExecuteNonQuery(LoLaSQL)
                        Common.LogMessage("LoLa/MigrateLeiLaTable: " &
                                   $"{p_LeiLaTableName}{vbCrLf}" &
                                   $"LoLaSql:{vbCrLf}" &
                                   $"{LoLaSQL}", "")

                    Next
                    IsOK = True
                Catch ex As Exception
                    Common.LogMessage("LoLa/MigrateLeiLaTable: " &
                               $"{p_LeiLaTableName}{vbCrLf}" &
                               $"LoLaSql:{vbCrLf}" &
                               $"{LoLaSQL}{vbCrLf}{vbCrLf}" &
                               $"{ex.Message}", "")
                    IsOK = False
                End Try
            ' This branch opens its own connection on m_LoLa so the row inserts can share one
            ' transaction. The DROP and CREATE statements still go through the ExecuteNonQuery
            ' helper. The key is (id, rab), so one id can hold several discount groups.
            Case "Rabattgruppen"
                Dim sqlConnect2DB = New SQLiteConnection(m_LoLa)
                sqlConnect2DB.Open()
                Try
                    ' Tabelle löschen
                    Dim loLaCmd As String = $"DROP TABLE IF EXISTS {p_LeiLaTableName};"

                    ExecuteNonQuery(loLaCmd)

                    ' Tabelle anlegen
                    loLaCmd = $"CREATE TABLE IF NOT EXISTS {p_LeiLaTableName} " &
                                   $"({"id INT, rab TEXT, Beschreibung String, discount DOUBLE, calcFactor INT"}, " &
                                   "created TIMESTAMP, modified TIMESTAMP, deleted TIMESTAMP, " &
                                   "PRIMARY KEY (id, rab));"

                    Common.LogMessage("LoLa/MigrateLeiLaTable: " &
                                $"{p_LeiLaTableName}{vbCrLf}" &
                                $"LoLaCmd:{vbCrLf}" &
                                $"{loLaCmd}", "")

                    ' This step is taken once before any rows are written, so this branch advances
                    ' the progress form one more time than it has rows.
                    MDIStatus.PerformStep($"{p_LeiLaTableName}: Datenübernahme", 1)

                    ExecuteNonQuery(loLaCmd)

                    ' Daten aus LeiLa extrahieren. 
                    ' LeiLa liefert RabNr als Double (1.00), LoLa als TEXT (1-5)
                    ' LeiLa liefert Rabatt als 1,0000, LoLa erwartet 1.0000
                    ' Daher: Update per Insert-Statement

                    ' Umstellung auf Transaction wie hier beschrieben:
                    ' http://www.entityframeworktutorial.net/EntityFramework4.3/insert-update-delete-using-dbcontext.aspx


                    Using cmdw As New SQLiteCommand(sqlConnect2DB)
                        ' All row inserts run inside one transaction and are committed only after
                        ' the loop. If a row throws, the Using disposes the transaction without a
                        ' commit, so none of this table's rows are kept.
                        Using tr = sqlConnect2DB.BeginTransaction
                            ' LeiLa keeps a discount as a fraction (0,2 = 20 %), LoLa in percent.
                            For Each row As DataRow In LeiLaData.Rows
                                ' HKZ goes through the same +800000 offset as the supplier ids.
                                Dim itemNr As Integer = Convert.ToInt32(row("HKZ")) + 800000
                                ' In Beschreibung, single quotes become an acute accent rather
                                ' than being doubled, so the stored text differs from the source.
                                ' Rabatt is multiplied by 100 and formatted with the invariant
                                ' culture, so 0.2 is written as 20 with a dot decimal point.
                                ' calcFactor is always written as 1.
                                LoLaSQL = $"REPLACE INTO {p_LeiLaTableName} " &
                                           $"Values({itemNr}, " &
                                           $"'{row("RabNr").ToString.Replace("'", "''")}', " &
                                           $"'{row("Beschreibung").ToString.Replace("'", "´")}', " &
                                           $"{(CDbl(row("Rabatt")) * 100).ToString(Globalization.CultureInfo.InvariantCulture)}, " &
                                           $"{1}," &
                                           "datetime('now'), " & ' created
                                           "datetime('2001-01-01'), " & 'modified
                                           "datetime('2001-01-01'));"   'deleted
                                MDIStatus.PerformStep($"{p_LeiLaTableName}: Datenübernahme", 1)
                                cmdw.CommandText = LoLaSQL
                                cmdw.ExecuteNonQuery()
                            Next
                            tr.Commit()
                        End Using
                    End Using
                    sqlConnect2DB.Close()
                    IsOK = True
                Catch ex As Exception
                    Common.LogMessage("LoLa/MigrateLeiLaTable: " &
                               $"{p_LeiLaTableName}{vbCrLf}" &
                               $"LoLaSql:{vbCrLf}" &
                               $"{LoLaSQL}{vbCrLf}{vbCrLf}" &
                               $"{ex.Message}", "")
                    IsOK = False
                End Try
                ' Close is called here too, so the connection is also closed when the Try block
                ' left through the Catch.
                sqlConnect2DB.Close()

            ' The journal table has no primary key, so REPLACE never finds a conflict and every
            ' source row is added, duplicates included.
            Case "LagerJournal"
                Dim sqlConnect2DB = New SQLiteConnection(m_LoLa)
                sqlConnect2DB.Open()
                Try
                    ' Tabelle löschen
                    Dim loLaCmd As String = $"DROP TABLE IF EXISTS {p_LeiLaTableName};"
                    ExecuteNonQuery(loLaCmd)


                    loLaCmd = $"CREATE TABLE IF NOT EXISTS {p_LeiLaTableName} " &
                                  $"({"nr TEXT, Menge DOUBLE, lo INT, Datum TIMESTAMP, Bewegungsgrund String, id INT"}, " &
                                  "created TIMESTAMP, modified TIMESTAMP, deleted TIMESTAMP);"

                    Common.LogMessage("LoLa/MigrateLeiLaTable: " &
                               $"{p_LeiLaTableName}{vbCrLf}" &
                               $"LoLaCmd:{vbCrLf}" &
                               $"{loLaCmd}", "")

                    ExecuteNonQuery(loLaCmd)

                    ' Daten aus LeiLa extrahieren
                    ' Lagerort ist in LeiLa (oje) als String hinterlegt. 
                    ' in LoLa muss es ein Integer sein. 
                    Using cmdw As New SQLiteCommand(sqlConnect2DB)
                        Using tr = sqlConnect2DB.BeginTransaction
                            For Each row As DataRow In LeiLaData.Rows
                                Dim itemNr As Integer = Convert.ToInt32(row("GHndx")) + 800000
                                ' Datum is filled from CreateSqlDate for each row and is not taken
                                ' from any column of the source row.
                                Dim sqlDate = CreateSqlDate(SqlDateFormat.DateAndTime, "")
                                ' Menge has its commas replaced by dots so SQLite reads it as a
                                ' number; for example, 1,5 becomes 1.5. LoNr is written without
                                ' quotes into the integer column lo.
                                LoLaSQL = $"REPLACE INTO {p_LeiLaTableName} " &
                                          $"Values('{row("ArtNr").ToString.Replace("'", "''")}', " &
                                          $"{row("Menge").ToString.Replace(",", ".")}, " &
                                          $"{row("LoNr")}, " &
                                          $"datetime('{sqlDate}'), " &
                                          $"'{row("Bewegungsgrund").ToString.Replace("'", "''")}', " &
                                          $"{itemNr}, " &
                                          "datetime('now'), " &
                                          "datetime('2001-01-01'), " &
                                          "datetime('2001-01-01'));"
                                MDIStatus.PerformStep($"{p_LeiLaTableName}: Datenübernahme", 1)

                                cmdw.CommandText = LoLaSQL
                                cmdw.ExecuteNonQuery()
                            Next
                            tr.Commit()
                        End Using
                    End Using
                    sqlConnect2DB.Close()
                    IsOK = True
                Catch ex As Exception
                    Common.LogMessage("LoLa/MigrateLeiLaTable: " &
                               $"{p_LeiLaTableName}{vbCrLf}" &
                               $"LoLaSql:{vbCrLf}" &
                               $"{LoLaSQL}{vbCrLf}{vbCrLf}" &
                               $"{ex.Message}", "")
                    IsOK = False
                End Try
                sqlConnect2DB.Close()

            ' The key is (id, lo, nr, Lagerplatz). Two source rows with the same supplier offset
            ' id, location, article and bin leave only the last one.
            Case "Bestaende"
                Dim sqlConnect2DB = New SQLiteConnection(m_LoLa)
                sqlConnect2DB.Open()
                Try
                    ' Tabelle löschen
                    Dim loLaCmd As String = $"DROP TABLE IF EXISTS {p_LeiLaTableName};"

                    ExecuteNonQuery(loLaCmd)

                    ' Tabelle anlegen
                    loLaCmd = $"CREATE TABLE IF NOT EXISTS {p_LeiLaTableName} " &
                              $"({"lo INT, nr TEXT, Menge DOUBLE, Lagerplatz TEXT, id INT"}, " &
                              "created TIMESTAMP, modified TIMESTAMP, deleted TIMESTAMP, " &
                              "PRIMARY KEY ( id, lo, nr, Lagerplatz));"

                    Common.LogMessage("LoLa/MigrateLeiLaTable: " &
                               $"{p_LeiLaTableName}{vbCrLf}" &
                               $"LoLaCmd:{vbCrLf}" &
                               $"{loLaCmd}", "")

                    ExecuteNonQuery(loLaCmd)

                    ' Daten aus LeiLa extrahieren
                    Using cmdw As New SQLiteCommand(sqlConnect2DB)
                        Using tr = sqlConnect2DB.BeginTransaction
                            For Each row As DataRow In LeiLaData.Rows
                                ' id is GHNr + 800000. The location number written to lo comes
                                ' straight from the row's LoNr.
                                Dim itemNr As Integer = Convert.ToInt32(row("GHNr")) + 800000
                                Dim LagerNr As Integer = Convert.ToInt32(row("LONr"))

                                LoLaSQL = $"REPLACE INTO {p_LeiLaTableName} " &
                                          $"Values({row("LoNr")}, " &
                                          $"'{row("ArtikelNr").ToString.Replace("'", "''")}', " &
                                          $"{row("Menge").ToString.Replace(",", ".")}, " &
                                          $"'{row("Lagerplatz").ToString.Replace("'", "''")}', " &
                                          $"{itemNr}, " &
                                          "datetime('now'), " &
                                          "datetime('2001-01-01'), " &
                                          "datetime('2001-01-01'));"
                                MDIStatus.PerformStep($"{p_LeiLaTableName}: Datenübernahme", 1)
                                cmdw.CommandText = LoLaSQL
                                cmdw.ExecuteNonQuery()
                            Next
                            tr.Commit()
                        End Using
                    End Using
                    sqlConnect2DB.Close()
                    IsOK = True
                Catch ex As Exception
                    Common.LogMessage("LoLa/MigrateLeiLaTable: " &
                               $"{p_LeiLaTableName}{vbCrLf}" &
                               $"LoLaSql:{vbCrLf}" &
                               $"{LoLaSQL}{vbCrLf}{vbCrLf}" &
                               $"{ex.Message}", "")
                    IsOK = False
                End Try
                sqlConnect2DB.Close()
            ' Article master rows are keyed by (id, nr), where id is Lieferant + 800000. The same
            ' article number under two suppliers is therefore kept as two rows.
            Case "ArtikelBasis"
                Dim sqlConnect2DB = New SQLiteConnection(m_LoLa)
                sqlConnect2DB.Open()
                Try
                    ' Tabelle löschen
                    Dim loLaCmd As String = $"DROP TABLE IF EXISTS {p_LeiLaTableName};"
                    ExecuteNonQuery(loLaCmd)

                    ' Tabelle anlegen
                    loLaCmd = $"CREATE TABLE IF NOT EXISTS {p_LeiLaTableName} " &
                              $"({"id INT, nr TEXT, kurztext1 STRING, kurztext2 STRING, VPE STRING, preis DOUBLE, rab TEXT, min INT, max INT, Reihenfolge INT"}, " &
                              "created TIMESTAMP, modified TIMESTAMP, deleted TIMESTAMP, " &
                              "PRIMARY KEY(id, nr));"

                    Common.LogMessage("LoLa/MigrateLeiLaTable: " &
                               $"{p_LeiLaTableName}{vbCrLf}" &
                               $"LoLaCmd:{vbCrLf}" &
                               $"{loLaCmd}", "")

                    ExecuteNonQuery(loLaCmd)

                    ' Daten aus LeiLa extrahieren
                    Using cmdw As New SQLiteCommand(sqlConnect2DB)
                        Using tr = sqlConnect2DB.BeginTransaction
                            For Each row As DataRow In LeiLaData.Rows
                                ' MaximalBestand becomes 0 when it is empty. It also becomes 0
                                ' when CInt cannot convert it, because the surrounding Try catches
                                ' that failure.
                                Dim maxBestand As Integer = 0
                                Try
                                    maxBestand = CInt(IIf(Not row("MaximalBestand").ToString.Length = 0, row("MaximalBestand"), 0))
                                Catch ex As Exception
                                    maxBestand = 0
                                End Try

                                Dim itemNr As Integer = Convert.ToInt32(row("Lieferant")) + 800000
                                ' The numeric fields fall back to 0 when they are empty. Preis
                                ' also has its comma replaced by a dot; for example, 12,50 becomes
                                ' 12.50. kurztext2 is always written empty. Quotes in Bezeichnung
                                ' become an acute accent, as with Beschreibung in Rabattgruppen.
                                LoLaSQL = $"REPLACE INTO {p_LeiLaTableName} " &
                                 $"Values({itemNr}, " &
                                $"'{row("Nr").ToString().Replace("'", "''")}', " &
                                $"'{row("Bezeichnung").ToString.Replace("'", "´")}', " &
                                $"'{""}', " &
                                $"'{row("Mengeneinheit").ToString().Replace("'", "''")}', " &
                                $"{IIf(row("Preis").ToString.Length > 0, row("Preis").ToString.Replace(",", ".").ToString, 0)}, " &
                                $"'{row("Rab").ToString().Replace("'", "''")}', " &
                                $"{IIf(Not row("Mindestbestand").ToString.Length = 0, row("Mindestbestand"), 0)}, " &
                                $"{maxBestand}, " &
                                $"{IIf(Not row("Reihenfolge").ToString.Length = 0, row("Reihenfolge"), 0)}, " &
                                "datetime('now'), " &
                                "datetime('2001-01-01'), " &
                                "datetime('2001-01-01'));"
                                MDIStatus.PerformStep($"{p_LeiLaTableName}: Datenübernahme", 1)
                                cmdw.CommandText = LoLaSQL
                                cmdw.ExecuteNonQuery()
                            Next
                            tr.Commit()
                        End Using
                    End Using
                    sqlConnect2DB.Close()

                    IsOK = True
                Catch ex As Exception
                    Common.LogMessage("LoLa/MigrateLeiLaTable: " &
                               $"{p_LeiLaTableName}{vbCrLf}" &
                               $"LoLaSql:{vbCrLf}" &
                               $"{LoLaSQL}{vbCrLf}{vbCrLf}" &
                               $"{ex.Message}", "")
                    IsOK = False
                End Try

                sqlConnect2DB.Close()


            ' Runs in two phases. First, the EAN and article-number pairs are loaded into a _tmp
            ' table inside a transaction. Second, the final table is rebuilt from that _tmp table
            ' joined with ArtikelBasis, which supplies each article's id.
            Case "EAN2ANR"
                Dim sqlConnect2DB = New SQLiteConnection(m_LoLa)
                sqlConnect2DB.Open()
                Try
                    Dim loLaCmd As String
                    loLaCmd = $"DROP TABLE IF EXISTS {p_LeiLaTableName}_tmp;"
                    ExecuteNonQuery(loLaCmd)
                    loLaCmd = $"CREATE TABLE IF NOT EXISTS {p_LeiLaTableName}_tmp " &
                                  $"({"ean TEXT, anr TEXT"}, " &
                                  "created TIMESTAMP, modified TIMESTAMP, deleted TIMESTAMP);"

                    Common.LogMessage("LoLa/MigrateLeiLaTable: " &
                               $"{p_LeiLaTableName}{vbCrLf}" &
                               $"LoLaCmd:{vbCrLf}" &
                               $"{loLaCmd}", "")
                    ExecuteNonQuery(loLaCmd)
                    Using cmdw As New SQLiteCommand(sqlConnect2DB)
                        Using tr = sqlConnect2DB.BeginTransaction
                            For Each row As DataRow In LeiLaData.Rows
                                ' The staging table has no key, so every source pair is kept,
                                ' including repeats.
                                LoLaSQL = $"REPLACE INTO {p_LeiLaTableName}_tmp " &
                                 $"Values('{row("EAN").ToString().Replace("'", "''")}', " & 'ean
                                 $"'{row("Nr").ToString().Replace("'", "''")}', " & 'anr
                                 "datetime('now'), " & ' created
                                 "datetime('2001-01-01'), " & 'modified
                                 "datetime('2001-01-01'));"   'deleted
                                MDIStatus.PerformStep($"{p_LeiLaTableName}: Datenübernahme", 1)
                                cmdw.CommandText = LoLaSQL
                                cmdw.ExecuteNonQuery()
                            Next
                            ' The commit comes before the final table is built, so the join below
                            ' reads the committed staging rows.
                            tr.Commit()

                            loLaCmd = $"DROP TABLE IF EXISTS {p_LeiLaTableName};"
                            ExecuteNonQuery(loLaCmd)
                            ' The final key is (id, ean, anr), so the same EAN can appear under
                            ' several article ids.
                            loLaCmd = $"CREATE TABLE IF NOT EXISTS {p_LeiLaTableName} " &
                                          $"({"id INT, ean TEXT, anr TEXT"}, " &
                                          "created TIMESTAMP, modified TIMESTAMP, deleted TIMESTAMP, " &
                                          "PRIMARY KEY(id, ean, anr));"

                            Common.LogMessage("LoLa/MigrateLeiLaTable: " &
                                       $"{p_LeiLaTableName}{vbCrLf}" &
                                       $"LoLaCmd:{vbCrLf}" &
                                       $"{loLaCmd}", "")

                            ExecuteNonQuery(loLaCmd)
                            ' The inner join drops EANs whose article number has no row in
                            ' ArtikelBasis. An article number held by several suppliers yields one
                            ' row per id. The table names here are written literally; SQLite
                            ' treats identifiers case-insensitively, so they refer to the tables
                            ' created above.
                            loLaCmd = $"INSERT INTO ean2anr " &
                                    $"SELECT K.id, E.ean, K.nr, datetime('now'), datetime('2001-01-01'), datetime('2001-01-01') " &
                                    $"FROM EAN2ANR_tmp E " &
                                    $"JOIN ArtikelBasis K ON E.anr=K.nr;"
                            Common.LogMessage("LoLa/MigrateLeiLaTable: " &
                                       $"{p_LeiLaTableName}{vbCrLf}" &
                                       $"LoLaCmd:{vbCrLf}" &
                                       $"{loLaCmd}", "")

                            ExecuteNonQuery(loLaCmd)
                        End Using
                    End Using

                    sqlConnect2DB.Close()

                    ' Once the final table is filled, the staging table is removed; the Catch path
                    ' does not reach this line.
                    loLaCmd = $"DROP TABLE IF EXISTS {p_LeiLaTableName}_tmp;"
                    ExecuteNonQuery(loLaCmd)

                    IsOK = True
                Catch ex As Exception
                    Common.LogMessage("LoLa/MigrateLeiLaTable: " &
                               $"{p_LeiLaTableName}{vbCrLf}" &
                               $"LoLaSql:{vbCrLf}" &
                               $"{LoLaSQL}{vbCrLf}{vbCrLf}" &
                               $"{ex.Message}", "")
                    IsOK = False
                End Try
                sqlConnect2DB.Close()

        End Select

        ' The progress form is closed on every path, including an unknown table name and a failed
        ' migration.
        MDIStatus.Close()
        Return IsOK
    End Function

#End Region

    ''' <summary>
    ''' Get the current filename for LoLa
    ''' </summary>
    ''' <returns>fully qualified filename of the LoLaDBase</returns>
    Public ReadOnly Property PathToLoLa As String
        Get
            ' Returns the stored full file name as it is.
            Return m_FullFilename
        End Get
    End Property

    ''' <summary>
    ''' Extract the first cell from a DataTable
    ''' </summary>
    ''' <param name="p_DataTable">Datatable, containing one cell only</param>
    ''' <returns>String</returns>
    Public Function GetValueFromDataTable(p_DataTable As DataTable) As [Object]
        ' Only a result with exactly one row and one column yields its cell, which can be DBNull.
        ' Any other shape, such as two rows or an empty result, returns an empty string.
        If p_DataTable.Rows.Count = 1 And p_DataTable.Columns.Count = 1 Then
            Return p_DataTable.Rows(0)(0)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Controls, if the database is ready for use. - Is dabase state 'READY'?
    ''' </summary>
    ''' <returns>True, if db is ready, false otherwise</returns>
    Public ReadOnly Property CanUse() As Boolean
        Get
            ' Each call reads the state from SysInfo through the getter. The result is True only
            ' for Ready, so every other state, Undefined included, gives False.
            Return DatabaseState = DbState.Ready
        End Get
    End Property


End Class
End Namespace
