Namespace GalvoTra
''' <summary>
''' Das Formular dient zur Bestandskontrolle und dem Materialbedarf im Lager.
''' Es werden alle Artikel aufgelistet, deren Mindestbestand unterschritten ist.
''' Diese Artikel werden in einer Tabelle angezeigt, in welchen der Max-Bestand angepasst werden kann.
''' Nach der Anzeige des Bedarfs (Differenz zwischen Bestand und Max-Bestand) können die Artikel als Bestellung an den jeweiligen 
''' Lieferanten durchgeführt werden. Für den Fall, dass ein Artikel von mehreren Lieferanten bezogen werden kann, muss für jeden Liferant 
''' eine eigene Bestellung ausgelöst werden.
''' Diese Bestellung wird als UGS-File erzeugt und im UGS-Home Verzeichnis abgelegt.
''' </summary>
''' <remarks>Eine Spezifikation dieses Formulars existiert nicht, daher kann es auch keine Tests dazu geben.</remarks>
Public Class Bestandskontrolle
    Dim m_LeiLa As MitetorLeiLa.LeiLa
    Dim m_FileName As String

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_LeiLa = New MitetorLeiLa.LeiLa("", False)

        ' Artikelkatalog um Feld Maximalbestand erweitern, falls noch nicht vorhanden
        Dim SQL As String = "ALTER TABLE ArtikelBasis ADD COLUMN MaximalBestand SHORT"

        ' The ALTER TABLE runs every time the form is created. The log line is written only when
        ' RunSQL returns True, so a failing statement leaves no entry.
        If m_LeiLa.RunSQL(SQL) Then
            Common.LogMessage("Function: Bestandskontrolle New() Feld Maximalbestand im ArtikelKatalog erfolgreich angelegt-", "")
        End If

        ' An empty file name means no order file was built. GetFilename returns it unchanged when
        ' the form is cancelled or no row has a Bedarf above 0.
        m_FileName = ""

        ' Bestellbedarf ermitteln und anzeigen
        InitBedarfsTabelle(BedarfErmitteln())
    End Sub
    ''' <summary>
    ''' Ermitteln des Bestellbedarfs für alle Artikel, bei denen der Mindestbestand größer als 0 ist.
    ''' </summary>
    ''' <returns>DataTable als Bestellbedarf</returns>
    Public Function BedarfErmitteln() As DataTable
        Dim Bestellbedarf As DataTable

        Dim SQL As String
        Dim SQL2 As String


        Dim AktuellerBestand As Integer
        Dim AktuellerMinBestand As Integer
        Dim MaxBestand As Integer

        Dim Bedarf As Integer

        ' InitBedarfsTabelle, BuildOrder and CellValueChanged address these columns by index: 0
        ' article number, 2 stock, 3 min, 4 max, 5 Bedarf, 6 location. Keep this order. The Short
        ' columns also make the grid reject entries outside -32768 to 32767.
        Dim Resultat As DataTable = New DataTable()

        ' Spalten definieren
        Resultat.Columns.Add("Artikel-Nr", GetType(String))
        Resultat.Columns.Add("Beschreibung", GetType(String))
        Resultat.Columns.Add("Bestand", GetType(Short))
        Resultat.Columns.Add("Min", GetType(Short))
        Resultat.Columns.Add("Max", GetType(Short))
        Resultat.Columns.Add("Bedarf", GetType(Short))
        Resultat.Columns.Add("Lagerort", GetType(String))

        ' Bestände, die kleiner als 0 sind, als 0 ausweisen 
        SQL2 = "UPDATE Bestaende SET Bestaende.Menge = 0 WHERE (((Bestaende.Menge)<0));"
        ' This writes to the database. Negative stock rows are set to 0 permanently, so they no
        ' longer lower the summed stock in the query below.
        m_LeiLa.RunSQL(SQL2)

        ' Select-Statement für Bestände, die unter Mindestbestand liegen
        SQL = "SELECT DISTINCT Bestaende.ArtikelNr, ArtikelBasis.Bezeichnung, Sum(Bestaende.Menge) AS SummevonMenge, ArtikelBasis.Mindestbestand, ArtikelBasis.MaximalBestand, Lagerorte.Lagerort " _
            & " FROM (Bestaende INNER JOIN ArtikelBasis ON (Bestaende.ArtikelNr = ArtikelBasis.Nr) AND (Bestaende.GHNr = ArtikelBasis.Lieferant)) INNER JOIN Lagerorte ON Bestaende.LONr = Lagerorte.LONr " _
            & " GROUP BY Bestaende.ArtikelNr, ArtikelBasis.Bezeichnung, ArtikelBasis.Mindestbestand, ArtikelBasis.MaximalBestand, Lagerorte.Lagerort " _
            & " HAVING (((ArtikelBasis.Mindestbestand)>0)) " _
            & " ORDER BY Lagerorte.Lagerort;"

        ' Bestellbedarf holen
        Bestellbedarf = New DataTable()
        ' One row per article and location, with stock summed over all matching Bestaende rows,
        ' and only for articles whose Mindestbestand is above 0. The ORDER BY Lagerort keeps each
        ' location's rows together, which is what BuildOrder relies on when it starts a new file.
        Bestellbedarf = m_LeiLa.RunQuery(SQL)

        For Each DBZeile As DataRow In Bestellbedarf.Rows
            ' Aktuellen Bestand prüfen

            Try
                ' Empty or non-numeric values, and sums outside the Integer range, end as 0 with a
                ' log entry. Such an article is then treated as out of stock.
                AktuellerBestand = CInt(IIf(DBZeile.ItemArray(2).ToString().Length = 0, 0, Convert.ToInt32(DBZeile.ItemArray(2).ToString())))
            Catch ex As Exception
                AktuellerBestand = 0
                LogMessage(String.Format("Bestandskontrolle/BedarfErmitteln: Artikel-Nr '{0}' / Falscher Wert {1} für aktueller Bestand - Ganzzahl erwartet", _
                                         DBZeile.ItemArray(0).ToString(), DBZeile.ItemArray(2).ToString()), "")
            End Try

            ' MinBestand prüfen
            Try
                AktuellerMinBestand = CInt(IIf(DBZeile.ItemArray(3).ToString.Length = 0, 0, Convert.ToInt16(DBZeile.ItemArray(3).ToString())))
            Catch ex As Exception
                AktuellerMinBestand = 0
                LogMessage(String.Format("Bestandskontrolle/BedarfErmitteln: Artikel-Nr '{0}' / Falscher Wert {1} für Min-Bestand - Ganzzahl erwartet", _
                                         DBZeile.ItemArray(0).ToString(), DBZeile.ItemArray(3).ToString()), "")

            End Try

            Dim TempMaxBestand As String = DBZeile.ItemArray(4).ToString()

            If TempMaxBestand.Length = 0 Then
                ' Without a stored maximum the minimum is the reorder target. Example: stock 3,
                ' min 5, no max gives Bedarf 2.
                MaxBestand = AktuellerMinBestand
            Else
                MaxBestand = Convert.ToInt16(TempMaxBestand)
            End If

            ' Only articles below their minimum are listed, and the Bedarf tops up to the maximum.
            ' Example: stock 3, min 5, max 12 gives Bedarf 9. A max of 2 gives 0, and the filter
            ' in BuildOrder drops such rows.
            If AktuellerBestand < AktuellerMinBestand Then
                Bedarf = IIf(AktuellerBestand < MaxBestand, MaxBestand - AktuellerBestand, 0)

                ' DataRow hinzufuegen
                Dim DR As DataRow = Resultat.NewRow()

                DR("Artikel-Nr") = DBZeile.ItemArray(0).ToString()
                DR("Beschreibung") = DBZeile.ItemArray(1).ToString()
                DR("Bestand") = AktuellerBestand
                DR("Min") = AktuellerMinBestand
                DR("Max") = MaxBestand
                DR("Bedarf") = Bedarf
                DR("Lagerort") = DBZeile.ItemArray(5).ToString()

                Resultat.Rows.Add(DR)
            End If
        Next
        Return Resultat
    End Function
    ''' <summary>
    ''' Darstellung des Bestellbedarfs in einer Tabelle/DataGridView
    ''' </summary>
    ''' <param name="p_Bestellbedarf">Datatable mit Informationen für die Bestellung</param>
    Public Sub InitBedarfsTabelle(ByVal p_Bestellbedarf As DataTable)
        dgv_Bedarf.DataSource = p_Bestellbedarf

        ' Without the new-row placeholder every grid row holds values, which BuildOrder needs when
        ' it reads cells 6, 0 and 5.
        dgv_Bedarf.AllowUserToAddRows = False

        For iColumn As Integer = 0 To dgv_Bedarf.ColumnCount - 1
            If iColumn < 2 Then
                dgv_Bedarf.Columns(iColumn).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                dgv_Bedarf.Columns(iColumn).ReadOnly = True

                If iColumn = 0 Then
                    ' Column 0 is sized to its header, so only the description column fills the
                    ' remaining width.
                    dgv_Bedarf.Columns(iColumn).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                End If
            Else
                dgv_Bedarf.Columns(iColumn).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                dgv_Bedarf.Columns(iColumn).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader

                dgv_Bedarf.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End If

            ' Together with the first two columns, stock and location are locked. Min, Max and
            ' Bedarf stay editable, but any edit in a row recomputes Bedarf from Max in
            ' CellValueChanged.
            If iColumn.Equals(2) Then
                dgv_Bedarf.Columns(iColumn).ReadOnly = True
            End If
            If iColumn.Equals(dgv_Bedarf.ColumnCount - 1) Then
                dgv_Bedarf.Columns(iColumn).ReadOnly = True
            End If

        Next

    End Sub
    ''' <summary>
    ''' Bestellungen der einzelnen Artikel an den Lieferant auslösen
    ''' </summary>
    ''' <param name="sender">von wem wurde der Aufruf gestartet</param>
    ''' <param name="e">Übergabeparameter (EventArgs)</param>
    Public Sub BuildOrder(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Order.Click
        Dim ugsFile As UGSFile
        Dim AuftragsKopf As String

        Dim Bestellbedarf As New DataTable()
        Bestellbedarf = DirectCast(dgv_Bedarf.DataSource, DataTable)

        ' Filter setzen für Bestellzeilen mit einem Bedarf > 0
        Bestellbedarf.DefaultView.RowFilter = "Bedarf > 0"
        Bestellbedarf.DefaultView.Sort = "Lagerort"
        ' The filter stays on the table, so from here the grid shows only rows with a Bedarf above
        ' 0.
        dgv_Bedarf.Refresh()

        ' Bestellung(en) generieren
        AuftragsKopf = ""

        ' Liste durchgehen
        If dgv_Bedarf.Rows.Count > 0 Then
            For Each row As DataGridViewRow In dgv_Bedarf.Rows
                ' Jeden Lieferant nur einmal behandeln, also prüfen, ob bereits ein Eintrag vorhanden ist
                ' falls dem so ist, prüfen, ob GHNr die gleiche ist

                If Not row.Cells(6).Value.ToString().Equals(AuftragsKopf) Then
                    ugsFile = New UGSFile("")
                    AuftragsKopf = row.Cells(6).Value.ToString()
                    ugsFile = ugsFile.Create(AuftragsKopf.ToUpper(), "NACHBESTELLUNG", False, "", "")
                End If

                ' Each row adds one line with its article number and Bedarf.
                ugsFile.Append(ugsFile.CreateUGS_A_Satz("", CStr(row.Cells(0).Value), Convert.ToDouble(row.Cells(5).Value)))

            Next
            ' Only the name of the last file created is kept.
            m_FileName = ugsFile.GetFilename()
        End If

        Me.Close()
    End Sub
    ''' <summary>
    ''' Rückgabe des generierten UGS-Files
    ''' </summary>
    ''' <returns>Dateiname</returns>
    Public Function GetFilename()
        Return(m_FileName)
    End Function
    ''' <summary>
    ''' Full name of file incl. path
    ''' </summary>
    ''' <returns>Full filename</returns>
    Public Function GetFullFilename()
        ' With no order built, m_FileName is empty and the result is the UGS directory alone.
        Return(IO.Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"), m_FileName))
    End Function
    ''' <summary>
    ''' Zeigt eine Fehlermeldung bei fehlerhafter Eingabe im DataGridView
    ''' </summary>
    ''' <param name="sender">von wem wurde der Aufruf gestartet</param>
    ''' <param name="e">Übergabeparameter (DataGridViewDataErrorEventArgs)</param>
    Public Sub dgvDataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles dgv_Bedarf.DataError
        ' This is raised when a typed value cannot be stored in the Short columns, which also
        ' covers whole numbers above 32767.
        MsgBox("Fehlerhafte Eingabe: Es sind nur ganze Zahlen erlaubt!", MsgBoxStyle.Critical, "Fehlerhafte Eingabe...")
    End Sub
    ''' <summary>
    ''' Eintrag im DataGridView kann verändert werden --> Wert überprüfen und überschreiben
    ''' </summary>
    ''' <param name="sender">von wem wurde der Aufruf gestartet</param>
    ''' <param name="e">Übergabeparameter (DataGridViewCellEventArgs)</param>
    Public Sub CellValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgv_Bedarf.CellEndEdit
        Dim SQL As String
        Dim ArtikelNr As String
        ' Aktueller Bestand
        Dim AktuellerBestand As Integer
        ' Modifizierten Wert in Artikelkatalog und EAN-Katalog eintragen
        Dim NewMinBestand As Integer
        Dim NewMaxBestand As Integer

        ' An emptied cell is set to 0 first, so the CInt conversions below do not meet an empty
        ' value.
        If dgv_Bedarf.CurrentCell.Value.ToString().Length.Equals(0) Then
            dgv_Bedarf.CurrentCell.Value = 0
        End If

        ArtikelNr = CStr(dgv_Bedarf.CurrentRow.Cells(0).Value)
        AktuellerBestand = CInt(dgv_Bedarf.CurrentRow.Cells(2).Value)
        NewMinBestand = CInt(dgv_Bedarf.CurrentRow.Cells(3).Value)
        NewMaxBestand = CInt(dgv_Bedarf.CurrentRow.Cells(4).Value)


        ' Prüfung, ob der Max-Bestand größer als der MinBestand ist, falls nicht entsprechen anpassen
        If NewMaxBestand < NewMinBestand Then
            NewMaxBestand = NewMinBestand
            dgv_Bedarf.CurrentRow.Cells(4).Value = NewMaxBestand
        End If

        ' neuen Bestellbedarf anzeigen
        dgv_Bedarf.CurrentRow.Cells(5).Value = IIf(AktuellerBestand < NewMaxBestand, NewMaxBestand - AktuellerBestand, 0)

        ' Neuen Max-Bestand in ArtikelBasis speichern
        SQL = String.Format("UPDATE ArtikelBasis SET Mindestbestand = {0}, MaximalBestand = {1} WHERE Nr='{2}'", NewMinBestand, NewMaxBestand, Replace(ArtikelNr, "'", "''"))
        ' Min and Max are written after every edit in the row, for every ArtikelBasis entry with
        ' this Nr regardless of supplier. Quotes in the article number are doubled.
        m_LeiLa.RunSQL(SQL)

    End Sub
    ''' <summary>
    ''' Vorgang, der die Materialbestellungen durchführt, abbrechen
    ''' </summary>
    ''' <param name="sender">von wem wurde der Aufruf gestartet</param>
    ''' <param name="e">Übergabeparameter (EventArgs)</param>
    Public Sub VorgangAbbrechen(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub


End Class
End Namespace
