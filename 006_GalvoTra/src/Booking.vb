' Books article quantities into stock locations for one of several booking kinds (Inventur,
' Entnahme, Wareneingang, Umlagerung, Korrektur), writing to the LeiLa store, the LoLa store, or
' both, as the Options flags select. The constructor fills m_ShadowStocks and both location
' pickers, labels the dialog for the booking kind, and hands the input positions to the
' PrepareData worker, which resolves supplier IDs and fills m_DataSource. Choosing a location runs
' the UpdateData worker, which writes current quantities into column 2 (source) or 3
' (destination). OKClick dispatches to a Buchen routine that calls StorageSet or StorageModify per
' row, each journaled through LogBooking. DirectBooking drives the same path unattended from a
' booking file.
Imports System.IO

Namespace GalvoTra

Partial Public Class Booking

    ' SQLite --> Quelle: https://www.devart.com/dotconnect/oracle/docs/Datatypes.html

    Private m_BuchungsVorgang As String              ' Art des Buchungsvorgangs
    Private m_SourceDataAsFile As String             ' Name einer Daten-Datei, welche die zu buchende ArtikelStückliste enthält
    Private m_ShadowStocks As ListView               ' Lager/Komissions-Übersicht (WICHTIG: ListView für BildschirmAnzeige+Beschreibung, Speicherung als ListView)
    Private m_BookingComplete As Boolean             ' Flag: Buchung ausgeführt
    ''' <summary>
    ''' Read by every storage, lookup and setup step to choose the LeiLa branch, the LoLa branch, or
    ''' both.
    ''' </summary>
    Private m_Options As Options
    ''' <summary>
    ''' Created only when UseLoLa is set, so every LoLa branch depends on the constructor having run
    ''' that block first.
    ''' </summary>
    Private m_LoLa As LoLa
    ''' <summary>
    ''' Shared between the code that starts m_BackgroundWorkerUpdateData and that worker's DoWork,
    ''' ProgressChanged and Completed handlers, which read it instead of e.Argument.
    ''' </summary>
    Private m_BackgroundWorkerUpdateDataArguments As BackgroundWorkerUpdateDataArguments
    ''' <summary>
    ''' Stays Nothing until BackgroundBookingDoWork meets its first article with no supplier, then
    ''' holds the #FEHLER# file that collects those lines.
    ''' </summary>
    Private m_Buchungsfehler As UGSFile
    ''' <summary>
    ''' True while DirectBooking is pumping messages; callers can poll it through
    ''' BackgroundBookingInProgress.
    ''' </summary>
    Private m_BackgroundBookingInProgress As Boolean

    ''' <summary>
    ''' Schließt den Dialog
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub CancelClick(sender As Object, e As EventArgs)
        ' Close raises FormClosing, so Booking_FormClosing can still refuse this close while
        ' m_BookingComplete is False.
        Me.Close()
    End Sub

    ''' <summary>Konstruktor für diese Klasse</summary>
    ''' <param name="p_Vorgang">String: Vorgang - z.B. "Entnahme", "Einlagerung" oder "Umlagerung"</param>
    ''' <param name="p_Data">Object: Datentyp für die Artikeldaten z.B. DataTable für die SQL-Query</param>
    ''' <remarks>Initialisierungen</remarks>
    Public Sub New(Optional p_Vorgang As String = "Umlagerung", Optional p_Data As Object = Nothing)

        ' This call is required by the designer.
        InitializeComponent()

        ' Optionen initialisieren
        m_Options = New Options

        ' Lagerung mandanten-abhängig initialisieren
        If m_Options.UseLeiLa Then
            Dim l_LiteralList As New List(Of String)
            ' With both flags set, both blocks run: each picker gets the LeiLa and the LoLa
            ' locations.
            Dim l_MelroTra As New MitetorLeiLa.LeiLa("", False)
            Dim ndx As Integer
            Dim l_SourceLagerOid As ListViewItem

            'Prepare list of stocks:
            l_LiteralList = l_MelroTra.Query("SELECT LONr, Lagerort From Lagerorte;")
            m_ShadowStocks = New ListView
            ' build up stock-lists:
            For ndx = 0 To l_LiteralList.Count - 1 Step 2
                ' add stock to all stock lists:
                Dim l_St(1) As String
                l_St(0) = l_LiteralList(ndx)
                l_St(1) = l_LiteralList(ndx + 1)
                ' Column 0 holds the location ID and column 1 its name; the pickers and the
                ' UpdateData worker read them by these indexes.
                l_SourceLagerOid = New ListViewItem(l_St, 0)
                m_ShadowStocks.Items.Add(l_SourceLagerOid)
                ' Each list gets its own clone because a ListViewItem can belong to only one
                ' ListView at a time.
                m_DestinationStock.Items.Add(l_SourceLagerOid.Clone())
                m_SourceStock.Items.Add(l_SourceLagerOid.Clone())
            Next
        End If

        ' Lagerung mandanten-abhängig initialisieren
        If m_Options.UseLoLa Then
            Dim l_SourceLagerNeu As ListViewItem

            ' The LoLa view object is created invisible; the same instance serves all later LoLa
            ' queries in this form.
            m_LoLa = New LoLa(LoLa.LoLaView.Invisible)
            Dim l_Data As DataTable = m_LoLa.ExecuteQuery("Select id, Lagerort from Lagerorte;")
            ' When both flags are set, this replaces m_ShadowStocks with the LoLa list, while the
            ' pickers keep the LeiLa entries added above.
            m_ShadowStocks = New ListView
            ' build up stock-lists:
            For Each l_Stock As DataRow In l_Data.Rows
                ' add stock to all stock lists:
                Dim l_st(1) As String
                l_st(0) = CType(l_Stock("id"), String)
                l_st(1) = CType(l_Stock("Lagerort"), String)
                l_SourceLagerNeu = New ListViewItem(l_st, 0)
                m_ShadowStocks.Items.Add(l_SourceLagerNeu)
                m_DestinationStock.Items.Add(l_SourceLagerNeu.Clone)
                m_SourceStock.Items.Add(l_SourceLagerNeu.Clone)
            Next
        End If

        ' Informationstext über den Buchungsvorgang erzeugen
        Select Case p_Vorgang
            ' Inventur uses only the destination picker: the source picker and its search box are
            ' hidden and the text label is stretched over their space.
            Case "Inventur"
                Me.SourceLabel.Text = "INVENTUR-Buchung" & vbNewLine & vbNewLine & _
                                        "Die Positionsdaten werden als" & vbNewLine & _
                                        "INVENTUR-Daten in MelroTra übernommen!" & vbNewLine & vbNewLine & _
                                        "Dieser Buchungsvorgang ist sinnvoll für:" & _
                                        vbNewLine & vbNewLine & _
                                        "1. Jahres-Inventur-Buchung" & vbNewLine & _
                                           "2. Zwischen-Inventur (unterjährig)"

                Me.DestinationLabel.Text = "&Auf welchen Lagerort soll gebucht werden?"
                Me.SourceLabel.Height = Me.DestinationLabel.Height + Me.m_SourceStock.Height
                Me.m_SourceStock.Visible = False
                Me.m_SearchSource.Visible = False
            ' Entnahme also books against the destination picker, which is why the label asks
            ' which location to take from; the minus sign on the quantity makes it a withdrawal.
            Case "Entnahme"
                Me.SourceLabel.Text = "WARENAUSGANG-Buchung" & vbNewLine & vbNewLine & _
                                        "Die Positionsdaten werden als" & vbNewLine & _
                                        "Entnahmen in MelroTra übernommen!" & vbNewLine & vbNewLine & _
                                            "Dieser Buchungsvorgang ist sinnvoll für:" & vbNewLine & vbNewLine & _
                                            "1. Entnahmen aus Ihrem Lager" & vbNewLine & _
                                            "2. Verlust von Material" & vbNewLine & _
                                            "3. Buchung von Verbrauchsmaterial"
                Me.SourceLabel.Height = Me.DestinationLabel.Height + Me.m_SourceStock.Height
                Me.DestinationLabel.Text = "&Von welchen Lagerort soll entnommen werden?"
                Me.m_SourceStock.Visible = False
                Me.m_SearchSource.Visible = False
            Case "Wareneingang"
                Me.SourceLabel.Text = "WARENEINGANG-Buchung" & vbNewLine & vbNewLine & _
                                            "Die Positionsdaten werden als" & vbNewLine & _
                                            "Wareneingang in MelroTra übernommen!" & vbNewLine & vbNewLine & _
                                            "Dieser Buchungsvorgang ist sinnvoll für:" & vbNewLine & vbNewLine & _
                                            "1. Anlieferung für Ihr Lager" & vbNewLine & _
                                            "2. Lieferung auf Kommission"
                Me.SourceLabel.Height = Me.DestinationLabel.Height + Me.m_SourceStock.Height
                Me.DestinationLabel.Text = "&Auf welchen Lagerort/Kommission soll gebucht werden?"
                Me.m_SourceStock.Visible = False
                Me.m_SearchSource.Visible = False
            ' Umlagerung is the only kind that keeps both pickers and the source-quantity column
            ' visible.
            Case "Umlagerung"
                Me.SourceLabel.Visible = True
                Me.SourceLabel.Height = Me.DestinationLabel.Height
            ' Korrektur hides the source picker but leaves m_SearchSource visible.
            Case "Korrektur"
                Me.SourceLabel.Text = "Korrektur-Buchung" & vbNewLine & vbNewLine & _
                                            "Die Positionsdaten werden als" & vbNewLine & _
                                            "Bestands-Anpassung in MelroTra übernommen!" & vbNewLine & vbNewLine & _
                                            "Dieser Buchungsvorgang ist sinnvoll für:" & vbNewLine & vbNewLine & _
                                            "1. Bei Abweichungen zwischen aktuellem IST und tatsächlichem Bestand" & vbNewLine & _
                                            "2. Zur Behebung von Buchungsfehlern (Falscheingaben)"
                Me.SourceLabel.Height = Me.DestinationLabel.Height + Me.m_SourceStock.Height
                Me.DestinationLabel.Text = "&Auf welchen Lagerort/Kommission soll gebucht werden?"
                Me.m_SourceStock.Visible = False
        End Select

        ' OKClick, LogBooking's Bewegungsgrund column and the width of column 2 all depend on this
        ' value.
        Me.m_BuchungsVorgang = p_Vorgang

        ' Starting as False makes any close before a booking ask for confirmation.
        Me.m_BookingComplete = False

        ' Initialer Datentransfer in die Buchungstabelle, wenn uebergeben
        If Not IsNothing(p_Data) Then

            ' Datenquelle = ListView - z.B. aus RALMERIX
            If p_Data.GetType.ToString = "System.Windows.Forms.ListView" Then

                ' The type is matched by its full name as a string, so only an object whose
                ' runtime type is exactly ListView takes this branch.
                Dim l_Article As ListViewItem
                Dim l_Torvetix As ListView
                Dim l_s As String

                ' Nothing, da Datenbasis kein File ist
                Me.m_SourceDataAsFile = Nothing

                ' alle markierten Positionen übernehmen
                l_Torvetix = New ListView
                ' Only checked items are taken; they are cloned into a new ListView for the
                ' worker, so the caller's list is not changed.
                For Each l_Article In p_Data.CheckedItems
                    l_Torvetix.Items.Add(l_Article.Clone)

                    l_s = l_Torvetix.Items(l_Torvetix.Items.Count - 1).SubItems(0).Text

                    ' unnötige Bestandteile aus dem File entfernen (Kennungen im Natural-Exportfile)
                    l_s = Strings.Replace(l_s, "--> ", "")
                    ' Strips the "--> " marker from the article number, e.g. "--> 4711" becomes
                    ' "4711".
                    l_Torvetix.Items(l_Torvetix.Items.Count - 1).SubItems(0).Text = l_s

                    ' falls Entnahme, dann Minus-Vorzeichen setzen
                    If p_Vorgang = "Entnahme" Then
                        ' Prefixes a minus to the quantity text, e.g. "5" becomes "-5", so
                        ' StorageModify later subtracts it.
                        l_Torvetix.Items(l_Torvetix.Items.Count - 1).SubItems(1).Text = String.Format("-{0}", l_Torvetix.Items(l_Torvetix.Items.Count - 1).SubItems(1).Text)
                    End If
                Next
                ' The constructor returns at once; rows reach m_DataSource later through
                ' BackgroundWorkerPrepareProgressChanged.
                Me.m_BackgroundWorkerPrepareData.RunWorkerAsync(l_Torvetix)
            End If

            ' Datenquelle = Data.DataTable - z.B. SQL-Query
            If p_Data.GetType.ToString = "System.Data.DataTable" Then
                ' Nothing, da Datenbasis kein File ist
                Me.m_SourceDataAsFile = Nothing

                Dim l_StockRow As DataRow
                ' The four columns Nr, Menge, id, Kurztext line up with what PrepareData reads:
                ' index 2 as the supplier short code, index 3 as the text.
                Dim l_ItemArr(3) As String
                Dim l_SourceLagerNeu As ListViewItem
                Dim l_Torvetix As New ListView

                For Each l_StockRow In p_Data.Rows
                    l_ItemArr(0) = CType(l_StockRow("Nr"), String)
                    l_ItemArr(1) = CType(l_StockRow("Menge"), String)
                    l_ItemArr(2) = CType(l_StockRow("id"), String)
                    l_ItemArr(3) = CType(l_StockRow("Kurztext"), String)
                    l_SourceLagerNeu = New ListViewItem(l_ItemArr, 0)
                    l_Torvetix.Items.Add(l_SourceLagerNeu.Clone)
                Next
                Me.m_BackgroundWorkerPrepareData.RunWorkerAsync(l_Torvetix)
            End If

            ' Datenquelle = File
            If p_Data.GetType.ToString = "System.String" Then
                ' Only the file name of p_Data is kept and placed under the UGSHome registry
                ' folder (default C:\UGS); no worker starts here, as BackgroundBookingDoWork reads
                ' the file later.
                Dim ll_Buchungsvorgang As String = GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS")
                Dim ll_BuchungsvorgangPath As String = System.IO.Path.Combine(ll_Buchungsvorgang, String.Format("LagerBuchungen\{0}", p_Vorgang))
                Me.m_SourceDataAsFile = System.IO.Path.Combine(ll_Buchungsvorgang, Path.GetFileName(p_Data))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the destination picker from m_ShadowStocks without the chosen source, so one
    ''' location cannot be both ends of a booking, keeps the previous destination highlighted by ID,
    ''' and then refreshes the source-quantity column 2.
    ''' </summary>
    Public Sub M_SourceStockSelected(sender As Object, e As EventArgs)
        Dim l_CurrentSelectedStock As String = ""
        Dim l_CurrentFromStock As String = ""
        Dim l_Item As ListViewItem
        Dim l_ItemNew As ListViewItem

        If Not IsNothing(Me.m_SourceStock.FocusedItem) Then
            l_CurrentFromStock = Me.m_SourceStock.FocusedItem.SubItems(0).Text
            Me.m_SearchSource.Text = Me.m_SourceStock.FocusedItem.SubItems(1).Text
        End If
        If Not IsNothing(Me.m_DestinationStock.FocusedItem) Then l_CurrentSelectedStock = Me.m_DestinationStock.FocusedItem.SubItems(0).Text

        ' Zielliste mit Ausgangsdaten bestücken
        Me.m_DestinationStock.Items.Clear()
        ' Items are compared by the ID text in column 0, not by name.
        For Each l_Item In Me.m_ShadowStocks.Items

            ' Auswahlliste aufbauen
            If l_Item.SubItems(0).Text = l_CurrentFromStock Then Continue For
            Me.m_DestinationStock.Items.Add(l_Item.Clone)

            ' Richtigen Lagerort markieren
            l_ItemNew = Me.m_DestinationStock.Items(Me.m_DestinationStock.Items.Count - 1)
            ' Focus is moved onto the clone because the old destination item was removed by
            ' Items.Clear.
            If l_ItemNew.SubItems(0).Text = l_CurrentSelectedStock Then
                l_ItemNew.Focused = True
                l_ItemNew.BackColor = SystemColors.Highlight
                l_ItemNew.ForeColor = Color.White
            End If
        Next
        ' Repaints both pickers so the programmatic Focused flags show as highlighted rows.
        MarkSelectedStocks()

        ' Werte für Mengenangaben nachziehen
        Me.m_BackgroundWorkerUpdateDataArguments = New BackgroundWorkerUpdateDataArguments
        ' Rows are cloned for the worker in their current order; ProgressChanged writes results
        ' back by each clone's Index, so m_DataSource must keep that order while the worker runs.
        Me.m_BackgroundWorkerUpdateDataArguments.m_Data = New ListView
        For Each l_Item In Me.m_DataSource.Items
            Me.m_BackgroundWorkerUpdateDataArguments.m_Data.Items.Add(l_Item.Clone)
        Next
        Me.m_BackgroundWorkerUpdateDataArguments.m_HeadingNdx = 2
        Me.m_BackgroundWorkerUpdateDataArguments.m_LOID = CType(Me.m_SourceStock.FocusedItem.SubItems(0).Text, Integer)
        Me.m_BackgroundWorkerUpdateDataArguments.m_HeadingText = Me.m_SourceStock.FocusedItem.SubItems(1).Text
        ' RunWorkerAsync throws while the worker is still busy; DoEvents lets its ProgressChanged
        ' and Completed events run on the UI thread until it finishes.
        While Me.m_BackgroundWorkerUpdateData.IsBusy
            Application.DoEvents()
        End While
        Me.m_BackgroundWorkerUpdateData.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Mirrors M_SourceStockSelected: rebuilds the source picker without the chosen destination,
    ''' keeps the current source highlighted, and refreshes the destination-quantity column 3.
    ''' </summary>
    Public Sub M_DestinationStockSelected(sender As Object, e As EventArgs)
        Dim l_CurrentSelectedStock As String = ""
        Dim l_ToStock As String = ""
        Dim l_Item As ListViewItem
        Dim l_ItemNew As ListViewItem

        ' l_ToStock holds the focused source ID, used below to re-highlight it.
        If Not IsNothing(Me.m_SourceStock.FocusedItem) Then l_ToStock = Me.m_SourceStock.FocusedItem.SubItems(0).Text
        If Not IsNothing(Me.m_DestinationStock.FocusedItem) Then
            l_CurrentSelectedStock = Me.m_DestinationStock.FocusedItem.SubItems(0).Text
            Me.m_SearchDest.Text = Me.m_DestinationStock.FocusedItem.SubItems(1).Text
        End If

        ' Zielliste mit Ausgangsdaten bestücken
        Me.m_SourceStock.Items.Clear()
        For Each l_Item In Me.m_ShadowStocks.Items

            ' Auswahlliste aufbauen
            If l_Item.SubItems(0).Text = l_CurrentSelectedStock Then Continue For
            Me.m_SourceStock.Items.Add(l_Item.Clone)

            ' Richtigen Lagerort markieren
            l_ItemNew = Me.m_SourceStock.Items(Me.m_SourceStock.Items.Count - 1)
            If l_ItemNew.SubItems(0).Text = l_ToStock Then
                l_ItemNew.Focused = True
                l_ItemNew.BackColor = SystemColors.Highlight
                l_ItemNew.ForeColor = Color.White
            End If
        Next
        MarkSelectedStocks()

        ' Werte für Mengenangaben nachziehen
        Me.m_BackgroundWorkerUpdateDataArguments = New BackgroundWorkerUpdateDataArguments
        Me.m_BackgroundWorkerUpdateDataArguments.m_Data = New ListView
        For Each l_Item In Me.m_DataSource.Items
            Me.m_BackgroundWorkerUpdateDataArguments.m_Data.Items.Add(l_Item.Clone)
        Next
        Me.m_BackgroundWorkerUpdateDataArguments.m_HeadingNdx = 3
        Me.m_BackgroundWorkerUpdateDataArguments.m_LOID = CType(Me.m_DestinationStock.FocusedItem.SubItems(0).Text, Integer)
        Me.m_BackgroundWorkerUpdateDataArguments.m_HeadingText = Me.m_DestinationStock.FocusedItem.SubItems(1).Text
        While Me.m_BackgroundWorkerUpdateData.IsBusy
            Application.DoEvents()
        End While
        Me.m_BackgroundWorkerUpdateData.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Every close path goes through here; answering No sets e.Cancel and keeps the form open until
    ''' a Buchen routine has set m_BookingComplete.
    ''' </summary>
    Private Sub Booking_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Beim Verlassen pruefen, ob "Uebernahme" aktiv
        If Not Me.m_BookingComplete Then
            Dim l_Answer As MsgBoxResult = MsgBox("Der Auftrag wurde noch nicht verbucht!" & vbNewLine & vbNewLine & "Wollen Sie wirklich abbrechen?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle))
            If l_Answer = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ' Hochkommas in Textwerten für SQL verdoppeln
    Private Shared Function SqlText(p_Value As String) As String
        ' Doubles single quotes so text fits into a quoted SQL literal, e.g. O'Brien becomes
        ' O''Brien.
        Return Replace(p_Value, "'", "''")
    End Function

    ' Ganzzahlige Kennung als SQL-Zahlenliteral darstellen (NULL, wenn keine Ganzzahl)
    Private Shared Function SqlNumber(p_Value As String) As String
        ' NumberStyles.Integer accepts surrounding blanks and a leading sign, so " 7" gives "7"
        ' and "-3" gives "-3", while "12a" or "1.5" gives "NULL"; callers treat "NULL" as a
        ' rejected supplier.
        Dim l_Number As Long
        If Long.TryParse(p_Value, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, l_Number) Then
            Return l_Number.ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function

    ' Ein/Ausstapelung durchführen
    Private Function StorageModify(p_ArtNr As String, p_Menge As String, p_LOID As String, p_LieferantenID As String) As Boolean
        ' Adds a signed quantity to the stock of one article, location and supplier, inserting a
        ' row when none is updated; True means the LeiLa write succeeded, or the LoLa branch ran.
        Dim l_SQL As String
        Dim l_SQLAlternative As String
        Dim l_Success As Boolean = False

        Dim l_MelroTra As New MitetorLeiLa.LeiLa("", False)

        ' Turns a decimal comma into the dot SQL expects, e.g. "2,5" becomes "2.5".
        p_Menge = Replace(p_Menge, ",", ".")
        p_LieferantenID = SqlNumber(p_LieferantenID)
        ' A supplier ID that is not an integer stops the booking before any SQL runs; the caller
        ' counts that row as not booked.
        If p_LieferantenID = "NULL" Then Return False

        If m_Options.UseLeiLa Then
            ' LeiLa-Query: Update bzw. Insert
            l_SQL = String.Format("UPDATE BESTAENDE  INNER JOIN ArtikelBasis ON BESTAENDE.ArtikelNr = ArtikelBasis.Nr  SET BESTAENDE.Menge = Menge+{0}  WHERE  (((BESTAENDE.ArtikelNr)='{1}')  AND ((ArtikelBasis.Mindestbestand)>0)  AND ((BESTAENDE.LONr)={2})  AND ((BESTAENDE.GHNr)={3}));", p_Menge, SqlText(p_ArtNr), p_LOID, p_LieferantenID)
            ' The INSERT takes the supplier from ArtikelBasis and, like the UPDATE, only touches
            ' articles whose Mindestbestand is above zero and whose Lieferant equals the given ID.
            l_SQLAlternative = String.Format("INSERT INTO Bestaende ( LONr, ArtikelNr, Menge, Lagerplatz, GHNr )  SELECT {0} AS LoId, Nr AS anr, {2} AS amount, '' AS LO, Lieferant AS Id FROM ArtikelBasis WHERE (((Nr)='{1}') AND ((Lieferant)={3}) AND ((Mindestbestand)>0));", p_LOID, SqlText(p_ArtNr), p_Menge, p_LieferantenID)

            ' The INSERT runs only when RunSQL returns False for the UPDATE.
            l_Success = l_MelroTra.RunSQL(l_SQL)
            If Not l_Success Then
                l_Success = l_MelroTra.RunSQL(l_SQLAlternative)
            End If

            ' Falls Kommission (negative Mengen, muss der Bestand auf 0 gesetzt werden
            l_SQL = "UPDATE BESTAENDE SET Menge = 0 WHERE ((ArtikelNr='" & SqlText(p_ArtNr) & "') AND (LONr=" & p_LOID & ") AND (Menge < 0) AND (GHNr=" & p_LieferantenID & "));"
            ' Any negative stock for this article, location and supplier is reset to 0; when
            ' RunSQL reports success, a zero Korrektur journal entry is written first, before the
            ' movement's own entry below.
            If l_MelroTra.RunSQL(l_SQL) Then
                ' Solle der Bestand mal negativ gewesen sein --> Bestand auf 0 stellen
                Dim ll_BuchungsvorgangSicherung As String
                ' LogBooking reads m_BuchungsVorgang for the movement reason, so the field is
                ' swapped to "Korrektur" for that one call and then restored.
                ll_BuchungsvorgangSicherung = Me.m_BuchungsVorgang
                Me.m_BuchungsVorgang = "Korrektur"
                LogBooking(p_ArtNr, "0", p_LOID, p_LieferantenID)
                Me.m_BuchungsVorgang = ll_BuchungsvorgangSicherung
            End If
            ' Journalisierung
            If l_Success Then LogBooking(p_ArtNr, p_Menge, p_LOID, p_LieferantenID)
        End If

        ' The CASE clamps the result at zero: stock 3 plus -5 gives 0, while 3 plus 2 gives 5.
        If m_Options.UseLoLa Then
            Dim ll_Result As Integer = 0

            ' Update = Modify
            ' Just doing it with REPLACE generates a new entry with an entirely new INT (autoincrement). So the original entry must be KEPT, the value updated!
            l_SQL = String.Format("UPDATE BESTAENDE SET Menge = CASE WHEN Menge + {0} < 0 THEN 0 ELSE Menge + {0} END WHERE ((nr='{1}') AND (lo={2}) AND (id={3}))", p_Menge, SqlText(p_ArtNr), p_LOID, p_LieferantenID)
            ' ExecuteNonQuery's result is used as the number of rows updated; 0 means no matching
            ' row yet.
            ll_Result = m_LoLa.ExecuteNonQuery(l_SQL)
            ' Find out, whether row existed. If not, INSERT the row
            ' INSERT = Add. Only to be used if row not already there!
            l_SQLAlternative = String.Format("REPLACE INTO BESTAENDE(lo, nr, Menge, id, created, modified, deleted)  SELECT {0}, '{1}', CASE WHEN {2} < 0 THEN 0 ELSE {2} END, {3}, datetime('now'), '2001-01-01', '2001-01-01'", p_LOID, SqlText(p_ArtNr), p_Menge, p_LieferantenID)
            ' The inserted row also clamps at zero, so booking -4 against a location with no row
            ' stores 0; created is set to now, modified and deleted to a fixed constant.
            If ll_Result = 0 Then
                ' if query was not successful, there was no row to UPDATE yet, thus must be INSERTED
                m_LoLa.ExecuteNonQuery(l_SQLAlternative)
            End If

            ' Assume all is good - I have no reliable way yet to find out
            l_Success = True
        End If

        ' With both flags set, the LoLa branch's True replaces the LeiLa result; with neither flag
        ' set the function returns False.
        Return l_Success

    End Function

    ' Erfassung/Setzen des Bestand-Bestandes
    Public Function StorageSet(p_ArtNr As String, p_Menge As String, p_LOID As String, p_LieferantenID As String) As Boolean
        ' Sets the stock of one article, location and supplier to an absolute quantity (used by
        ' Inventur), inserting a row when the UPDATE fails.
        Dim l_SQL As String
        Dim l_SQLAlternative As String
        Dim l_Success As Boolean = False
        Dim l_MelroTra As New MitetorLeiLa.LeiLa("", False)
        Dim ll_Result As Integer

        ' Same comma-to-dot conversion as StorageModify, e.g. "12,75" becomes "12.75".
        p_Menge = Replace(p_Menge, ",", ".")
        p_LieferantenID = SqlNumber(p_LieferantenID)
        ' A non-integer supplier ID rejects the row before any database access.
        If p_LieferantenID = "NULL" Then Return False

        ' Buchen wenn LeiLa auf TRUE
        If m_Options.UseLeiLa Then
            ' LeiLa-Query: Update bzw. Insert
            l_SQL = "UPDATE BESTAENDE SET Menge =  " & p_Menge & _
                " WHERE ((ArtikelNr='" & SqlText(p_ArtNr) & "') AND (LONr=" & p_LOID & ") AND (GHNr=" & p_LieferantenID & "));"
            ' Unlike StorageModify, this INSERT takes all values straight from the parameters,
            ' with no ArtikelBasis lookup or Mindestbestand filter.
            l_SQLAlternative = "INSERT INTO BESTAENDE(LONr, ArtikelNr, Menge, GHNr) " & _
                "SELECT " & p_LOID & " AS L, '" & SqlText(p_ArtNr) & "' AS A, " & p_Menge & " AS M, " & p_LieferantenID & " AS GHndx;"

            ' Falls back to the INSERT only when RunSQL reports the UPDATE as failed.
            l_Success = l_MelroTra.RunSQL(l_SQL)
            If Not l_Success Then
                l_Success = l_MelroTra.RunSQL(l_SQLAlternative)
            End If

            ' Journalisierung
            If l_Success Then LogBooking(p_ArtNr, p_Menge, p_LOID, p_LieferantenID)
        End If

        If m_Options.UseLoLa Then
            ll_Result = 0

            l_SQL = String.Format("UPDATE BESTAENDE SET Menge = {0} WHERE ((nr='{1}') AND (lo={2}) AND (id={3}))", p_Menge, SqlText(p_ArtNr), p_LOID, p_LieferantenID)
            ' This UPDATE stores the value as given, so setting -2 on an existing row stores -2.
            ll_Result = m_LoLa.ExecuteNonQuery(l_SQL)
            ' Find out, whether row existed. If not, INSERT the row
            l_SQLAlternative = String.Format("REPLACE INTO BESTAENDE(lo, nr, Menge, id, created, modified, deleted)  SELECT {0}, '{1}', CASE WHEN {2} < 0 THEN 0 ELSE {2} END, {3}, datetime('now'), '2001-01-01', '2001-01-01'", p_LOID, SqlText(p_ArtNr), p_Menge, p_LieferantenID)
            ' Only the insert path clamps: setting -2 where no row exists stores 0.
            If ll_Result = 0 Then
                ' if query was not successful, there was no row to UPDATE yet, thus must be INSERTED
                m_LoLa.ExecuteNonQuery(l_SQLAlternative)
            End If

            ' The LoLa branch reports success regardless of the statements' results.
            l_Success = True
        End If

        Return l_Success
    End Function

    ''' <summary>
    ''' Writes one LagerJournal row per movement; the reason column takes m_BuchungsVorgang at the
    ''' time of the call, which StorageModify swaps for its zero corrections.
    ''' </summary>
    Private Sub LogBooking(p_ArtNr As String, p_Menge As String, p_LOID As String, p_LieferantenID As String)
        Dim l_DateAsString As String
        Dim l_SQL As String
        Dim l_MelroTra As New MitetorLeiLa.LeiLa("", False)

        ' The timestamp is built from the current culture's short date and short time formats and
        ' stored as text.
        l_DateAsString = Now.ToShortDateString & " " & Now.ToShortTimeString

        ' Reverses the dot conversion for the journal, e.g. "2.5" is stored as the text "2,5".
        p_Menge = Replace(p_Menge, ".", ",")
        l_SQL = "INSERT INTO LagerJournal (ArtNr, Menge, LONr, Datum, Bewegungsgrund, GHndx) " & _
                "SELECT '" & SqlText(p_ArtNr) & "' AS A, " & _
                "'" & SqlText(p_Menge) & "' AS M, " & _
                "'" & SqlText(p_LOID) & "' AS L, " & _
                "'" & l_DateAsString & "' as D, " & _
                "'" & m_BuchungsVorgang & "' as G, " & _
                "'" & SqlText(p_LieferantenID) & "' AS GHNR;"

        ' The RunSQL result is ignored, so a failed journal write does not change the booking's
        ' success.
        l_MelroTra.RunSQL(l_SQL)
    End Sub

    ''' <summary>
    ''' Highlights the focused item and paints all others white with black text in both pickers,
    ''' making programmatically set focus visible.
    ''' </summary>
    Private Sub MarkSelectedStocks()
        Dim ndx As Integer

        For ndx = 0 To m_SourceStock.Items.Count - 1
            If m_SourceStock.Items(ndx).Focused Then
                m_SourceStock.Items(ndx).BackColor = SystemColors.Highlight
                m_SourceStock.Items(ndx).ForeColor = Color.White
            Else
                m_SourceStock.Items(ndx).BackColor = Color.White
                m_SourceStock.Items(ndx).ForeColor = Color.Black
            End If
        Next

        For ndx = 0 To m_DestinationStock.Items.Count - 1
            If m_DestinationStock.Items(ndx).Focused Then
                m_DestinationStock.Items(ndx).BackColor = SystemColors.Highlight
                m_DestinationStock.Items(ndx).ForeColor = Color.White
            Else
                m_DestinationStock.Items(ndx).BackColor = Color.White
                m_DestinationStock.Items(ndx).ForeColor = Color.Black
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the stock of every row to its column-1 quantity at the focused destination, writes the
    ''' booked value into column 3, and counts the rows that succeeded.
    ''' </summary>
    Public Sub BuchenInventur()
        Dim l_Article As ListViewItem
        Dim l_Innercount As Integer
        Dim l_SuccessFlag As Boolean
        Dim l_DestinationId As Integer

        If IsNothing(Me.m_DestinationStock.FocusedItem) Then
            MsgBox("Bitte einen Lagerort für die Inventur-Buchungen auswählen!", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Column 0 of the focused location holds its numeric ID; the conversion throws if it is
        ' not a number.
        l_DestinationId = CType(Me.m_DestinationStock.FocusedItem.SubItems(0).Text, Integer)
        l_SuccessFlag = True
        Me.m_BookingProgressBar.Minimum = 0
        Me.m_BookingProgressBar.Value = 0
        Me.m_BookingProgressBar.Maximum = Me.m_DataSource.Items.Count
        Me.m_BookingProgressBar.Step = 1
        Me.m_BookingProgressBar.Visible = True

        For Each l_Article In Me.m_DataSource.Items

            ' Menge bearbeiten
            l_SuccessFlag = True
            ' The quantity passes through Double and back to text in the current culture; under
            ' German settings "2,5" becomes 2.5, then "2,5", and StorageSet turns it into "2.5".
            l_SuccessFlag = Me.StorageSet(l_Article.SubItems(0).Text, CStr(Convert.ToDouble(l_Article.SubItems(1).Text)), CType(l_DestinationId, String), l_Article.SubItems(6).Text)
            If l_SuccessFlag Then
                ' Column 3 shows the new stock with three decimals, e.g. 2.5 becomes "2,500" under
                ' German settings.
                l_Article.SubItems(3).Text = FormatNumber(Convert.ToDouble(l_Article.SubItems(1).Text), 3)
                l_Innercount += 1
            End If

            m_BookingProgressBar.PerformStep()
            If l_SuccessFlag Then
                m_StatusMsg.Text = "Artikel '" & l_Article.SubItems(0).Text & "' wurde gebucht!"
            Else
                m_StatusMsg.Text = "Artikel '" & l_Article.SubItems(0).Text & "' wurde NICHT gebucht!"
            End If
        Next

        ' The dialog counts as booked even when some rows failed, so closing no longer asks for
        ' confirmation and OK cannot run the booking twice.
        Me.OK.Enabled = False
        Me.m_BookingComplete = True
        Me.Cancel.Text = "Beenden"
        Me.m_BookingProgressBar.Visible = False

        ' l_Innercount holds the number of positions actually booked.
        If l_Innercount = 1 Then
            ' l_Innercount counts successes only: 5 rows with 1 failure report "4 Positionen
            ' wurden gebucht!".
            Me.m_StatusMsg.Text = l_Innercount & " Position wurde gebucht!"
        Else
            Me.m_StatusMsg.Text = l_Innercount & " Positionen wurden gebucht!"
        End If
    End Sub

    ''' <summary>
    ''' Turns every quantity without a minus into a negative one ("5" becomes "-5", "-5" stays) and
    ''' then books the rows through BuchenWareneingang, which adds the signed amounts.
    ''' </summary>
    Public Sub BuchenWarenausgang()
        Dim l_Article As ListViewItem
        Dim l_TextBackup As String
        ' Entnahme, wenn Positionen noch keine Minus-Menge nicht Minus

        For Each l_Article In Me.m_DataSource.Items

            ' Menge bearbeiten
            l_TextBackup = l_Article.SubItems(1).Text
            If Not l_TextBackup.Contains("-") Then
                l_Article.SubItems(1).Text = String.Format("-{0}", l_TextBackup)
            End If
        Next
        BuchenWareneingang()
    End Sub

    ''' <summary>
    ''' Adds each row's signed column-1 quantity to the focused destination through StorageModify
    ''' and updates the shown destination stock in column 3.
    ''' </summary>
    Public Sub BuchenWareneingang()
        Dim l_Article As ListViewItem
        Dim l_Innercount As Integer
        Dim l_SuccessFlag As Boolean
        Dim l_DestinationId As Integer

        If IsNothing(Me.m_DestinationStock.FocusedItem) Then
            MsgBox("Bitte einen Lagerort für die EINLAGERUNG auswählen!", MsgBoxStyle.Information)
            Exit Sub
        End If

        l_DestinationId = CType(Me.m_DestinationStock.FocusedItem.SubItems(0).Text, Integer)
        l_SuccessFlag = True
        Me.m_BookingProgressBar.Minimum = 0
        Me.m_BookingProgressBar.Value = 0
        Me.m_BookingProgressBar.Maximum = Me.m_DataSource.Items.Count
        Me.m_BookingProgressBar.Step = 1
        Me.m_BookingProgressBar.Visible = True

        For Each l_Article In Me.m_DataSource.Items

            ' Menge bearbeiten
            l_SuccessFlag = True
            l_SuccessFlag = Me.StorageModify(l_Article.SubItems(0).Text, Convert.ToDouble(l_Article.SubItems(1).Text).ToString, CType(l_DestinationId, String), l_Article.SubItems(6).Text)
            If l_SuccessFlag Then
                ' The shown stock is the old value plus the quantity: 10,000 plus 2,5 displays
                ' 12,500, and a withdrawal of -3 from it displays 9,500.
                l_Article.SubItems(3).Text = FormatNumber(Convert.ToDouble(l_Article.SubItems(3).Text) + Convert.ToDouble(l_Article.SubItems(1).Text), 3)
                l_Innercount += 1
            End If

            Me.m_BookingProgressBar.PerformStep()
            If l_SuccessFlag Then
                Me.m_StatusMsg.Text = "Artikel '" & l_Article.SubItems(0).Text & "' wurde gebucht!"
            Else
                Me.m_StatusMsg.Text = "Artikel '" & l_Article.SubItems(0).Text & "' wurde NICHT gebucht!"
            End If
        Next

        Me.OK.Enabled = False
        Me.m_BookingComplete = True
        Me.Cancel.Text = "Beenden"
        Me.m_BookingProgressBar.Visible = False

        ' l_Innercount holds the number of positions actually booked.
        If l_Innercount = 1 Then
            Me.m_StatusMsg.Text = l_Innercount & " Position wurde gebucht!"
        Else
            Me.m_StatusMsg.Text = l_Innercount & " Positionen wurden gebucht!"
        End If

    End Sub

    ''' <summary>
    ''' Moves each row's quantity from the focused source to the focused destination with two
    ''' StorageModify calls, a negative one on the source and a positive one on the destination.
    ''' </summary>
    Public Sub BuchenUmlagerung()

        Dim l_Article As ListViewItem
        Dim l_SuccessFlag As Boolean
        Dim l_DestinationId As Integer
        Dim l_SourceId As Integer
        Dim l_Innercount As Integer

        If IsNothing(Me.m_SourceStock.FocusedItem) Then
            MsgBox("Bitte einen Lagerort für die ENTNAHME auswählen!", MsgBoxStyle.Information)
            Exit Sub
        End If

        If IsNothing(Me.m_DestinationStock.FocusedItem) Then
            MsgBox("Bitte einen Lagerort für die EINLAGERUNG auswählen!", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Both IDs come from column 0 of the focused items; the selection handlers keep source and
        ' destination different.
        l_SourceId = CType(Me.m_SourceStock.FocusedItem.SubItems(0).Text, Integer)
        l_DestinationId = CType(Me.m_DestinationStock.FocusedItem.SubItems(0).Text, Integer)
        l_SuccessFlag = True

        Me.m_BookingProgressBar.Minimum = 0
        Me.m_BookingProgressBar.Value = 0
        Me.m_BookingProgressBar.Maximum = Me.m_DataSource.Items.Count
        Me.m_BookingProgressBar.Step = 1
        Me.m_BookingProgressBar.Visible = True

        For Each l_Article In Me.m_DataSource.Items

            l_SuccessFlag = True
            ' The negated quantity is subtracted from the source, e.g. 4 becomes -4.
            l_SuccessFlag = Me.StorageModify(l_Article.SubItems(0).Text, (Convert.ToDouble(l_Article.SubItems(1).Text) * -1).ToString, CType(l_SourceId, String), l_Article.SubItems(6).Text)
            ' Column 2 tracks the source: 10 minus 4 displays 6,000.
            If l_SuccessFlag Then l_Article.SubItems(2).Text = FormatNumber(Convert.ToDouble(l_Article.SubItems(2).Text) - Convert.ToDouble(l_Article.SubItems(1).Text), 3)
            ' l_SuccessFlag is overwritten here, so the counter and status text reflect only the
            ' destination call.
            l_SuccessFlag = Me.StorageModify(l_Article.SubItems(0).Text, Convert.ToDouble(l_Article.SubItems(1).Text).ToString, CType(l_DestinationId, String), l_Article.SubItems(6).Text)
            If l_SuccessFlag Then
                ' Column 3 tracks the destination: 0 plus 4 displays 4,000.
                l_Article.SubItems(3).Text = FormatNumber(Convert.ToDouble(l_Article.SubItems(3).Text) + Convert.ToDouble(l_Article.SubItems(1).Text), 3)
                l_Innercount += 1
            End If

            Me.m_BookingProgressBar.PerformStep()
            If l_SuccessFlag Then
                Me.m_StatusMsg.Text = "Artikel '" & l_Article.SubItems(0).Text & "' wurde gebucht!"
            Else
                Me.m_StatusMsg.Text = "Artikel '" & l_Article.SubItems(0).Text & "' wurde NICHT gebucht!"
            End If
        Next

        Me.OK.Enabled = False
        Me.m_BookingComplete = True
        Me.Cancel.Text = "Beenden"
        Me.m_BookingProgressBar.Visible = False

        ' l_Innercount holds the number of positions actually booked.
        If l_Innercount = 1 Then
            Me.m_StatusMsg.Text = l_Innercount & " Position wurde gebucht!"
        Else
            Me.m_StatusMsg.Text = l_Innercount & " Positionen wurden gebucht!"
        End If
    End Sub

    ''' <summary>Funktion/Sub wird vom Backgoundworker aufgerufen</summary>
    ''' <param name="sender">Object: ?</param>
    ''' <param name="e">ComponentModel.DoWorkEventArgs</param>
    Public Sub BackgroundWorkerPrepareDataDoWork(sender As Object, e As ComponentModel.DoWorkEventArgs)
        ' Runs on the worker thread: the first report (0) carries the whole list to size the
        ' progress bar, then each input row is mapped to a seven-column item and sent through
        ' ReportProgress, where the UI thread adds it to m_DataSource. An exception is logged and
        ' ends the loop, leaving the rows reported so far.
        Try
            Dim l_Torvetix As ListView = CType(e.Argument, ListView)

            Dim l_MelroTra As New MitetorLeiLa.LeiLa("", False)
            Dim l_Lieferant As List(Of String) = New List(Of String)
            Dim l_ArtikelNr As String
            Dim l_LieferantAlpha As String
            Dim l_Article As ListViewItem
            Dim l_NewArticle As ListViewItem = Nothing
            Dim l_Innercount As Integer = 0

            Me.m_BackgroundWorkerPrepareData.ReportProgress(0, l_Torvetix)

            For Each l_Article In l_Torvetix.Items
                l_ArtikelNr = l_Article.SubItems(0).Text
                l_LieferantAlpha = l_Article.SubItems(2).Text

                If Me.m_Options.UseLeiLa Then
                    ' LeiLa maps the supplier short code (Kürzel) to its ID; with no match the
                    ' short code stays in column 6, and SqlNumber later rejects it, so that row is
                    ' not booked.
                    l_Lieferant = l_MelroTra.Query("SELECT ID from LIEFERANTEN WHERE Kürzel='" & SqlText(l_LieferantAlpha) & "';")
                    If l_Lieferant.Count > 0 Then l_LieferantAlpha = l_Lieferant(0)
                    ' Lieferantencode umbauen - KZ <--> ID
                    l_NewArticle = New ListViewItem(New String() {l_ArtikelNr, _
                                                                l_Article.SubItems(1).Text, _
                                                                "", _
                                                                 "0", _
                                                                l_Article.SubItems(3).Text, _
                                                                l_Article.SubItems(2).Text, _
                                                                l_LieferantAlpha}, 0)
                End If

                ' For LoLa the short code is looked up in its Lieferanten table (hkz -> id).
                If Me.m_Options.UseLoLa Then
                    ' The whole LoLa Lieferanten table is read for each row; the last row whose
                    ' hkz matches the short code supplies the ID.
                    For Each l_LoLaLieferant As DataRow In m_LoLa.ExecuteQuery("SELECT id, hkz FROM Lieferanten;").Rows
                        If l_LoLaLieferant("hkz").ToString = l_Article.SubItems(2).Text Then l_LieferantAlpha = l_LoLaLieferant("id").ToString
                    Next
                    ' Column layout: 0 article, 1 quantity, 2 source stock (empty), 3 destination
                    ' stock "0", 4 input column 3, 5 supplier short code, 6 supplier ID; with both
                    ' flags set, this item replaces the LeiLa one.
                    l_NewArticle = New ListViewItem(New String() {l_ArtikelNr, _
                                                                l_Article.SubItems(1).Text, _
                                                                "", _
                                                                 "0", _
                                                                l_Article.SubItems(3).Text, _
                                                                l_Article.SubItems(2).Text, _
                                                                l_LieferantAlpha}, 0)
                End If

                l_Innercount += 1
                ' ProgressPercentage carries the running row number (1 to n), not a percentage; 0
                ' is kept for the setup report.
                Me.m_BackgroundWorkerPrepareData.ReportProgress(l_Innercount, l_NewArticle)
            Next
        Catch ex As Exception
            LogMessage("Buchungs-Initialisierung (Function: BackgroundWorkerPrepareDataDoWork)" & ex.Message & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Case 0 sizes the progress bar from the list in UserState; every other report adds one
    ''' prepared row to m_DataSource on the UI thread.
    ''' </summary>
    Public Sub BackgroundWorkerPrepareProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)
        Dim l_Index As Integer = e.ProgressPercentage

        Select Case l_Index
            Case 0      ' setze limits
                Me.m_BookingProgressBar.Minimum = 0
                Me.m_BookingProgressBar.Maximum = CType(e.UserState.Items.Count, Integer)
                Me.m_BookingProgressBar.Step = 1
                Me.m_BookingProgressBar.Visible = True
            Case Else
                ' Turns the row number into a percentage: row 3 of 8 gives 37.5, which
                ' Convert.ToInt64 rounds to the even value 38.
                Me.m_StatusMsg.Text = "Lagerdaten werden ermittelt: " & Convert.ToInt64(e.ProgressPercentage / Me.m_BookingProgressBar.Maximum * 100).ToString & "% fertig."
                Me.m_DataSource.Items.Add(e.UserState)
                Me.m_BookingProgressBar.PerformStep()
        End Select
    End Sub

    ''' <summary>
    ''' Auto-sizes every column except the last (width -2 fits header and content) and hides column
    ''' 2, the source stock, for all kinds except Umlagerung.
    ''' </summary>
    Public Sub BackgroundWorkerPrepareRunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim ndx As Integer

        For ndx = 0 To (Me.m_DataSource.Columns.Count - 2)
            Me.m_DataSource.Columns(ndx).Width = -2
            ' Spalte 2 ausblenden
            If ndx = 2 And Not Me.m_BuchungsVorgang = "Umlagerung" Then
                Me.m_DataSource.Columns(ndx).Width = 0
            End If
        Next

        ' Maximum still holds the row count set by the first progress report.
        If Me.m_BookingProgressBar.Maximum = 1 Then
            Me.m_StatusMsg.Text = Me.m_BookingProgressBar.Maximum.ToString & " Buchungsposition"
        Else
            Me.m_StatusMsg.Text = Me.m_BookingProgressBar.Maximum.ToString & " Buchungspositionen"
        End If

        Me.m_BookingProgressBar.Visible = False
        Me.m_BookingProgressBar.Value = 0
    End Sub

    ''' <summary>Funktion/Sub wird vom Backgoundworker aufgerufen</summary>
    ''' <param name="sender">Object: ?</param>
    ''' <param name="e">ComponentModel.DoWorkEventArgs</param>
    Private Sub BackgroundWorkerUpdateDataDoWork(sender As Object, e As ComponentModel.DoWorkEventArgs)

        ' Reads its inputs from m_BackgroundWorkerUpdateDataArguments instead of e.Argument, so
        ' the caller must fill that object before RunWorkerAsync. For each cloned row it looks up
        ' the stock at m_LOID for the article and the supplier in column 6, writes it into column
        ' m_HeadingNdx, and reports the clone.
        Try
            Dim l_Torvetix As ListView = Me.m_BackgroundWorkerUpdateDataArguments.m_Data
            Dim l_Heading As Integer = Me.m_BackgroundWorkerUpdateDataArguments.m_HeadingNdx
            Dim l_LOID As Integer = Me.m_BackgroundWorkerUpdateDataArguments.m_LOID
            Dim l_MelroTra As New MitetorLeiLa.LeiLa("", False)
            Dim l_Result As List(Of String) = New List(Of String)
            Dim l_Article As ListViewItem
            Dim l_MengeData As DataTable
            Dim l_Innercount As Integer = 0

            Me.m_BackgroundWorkerUpdateData.ReportProgress(0, l_Torvetix)

            For Each l_Article In l_Torvetix.Items

                If Me.m_Options.UseLeiLa Then
                    ' The first returned value is used; when no stock row exists the column shows
                    ' zero.
                    l_Result = l_MelroTra.Query("SELECT Menge from BESTAENDE WHERE LONr=" & l_LOID & " AND ArtikelNr='" & SqlText(l_Article.SubItems(0).Text) & "' AND GHNr=" & SqlNumber(l_Article.SubItems(6).Text) & ";")
                    If l_Result.Count > 0 Then
                        l_Article.SubItems(l_Heading).Text = FormatNumber(l_Result(0), 3)
                    Else
                        l_Article.SubItems(l_Heading).Text = FormatNumber("0,00", 3)
                    End If
                End If

                If Me.m_Options.UseLoLa Then
                    l_MengeData = New DataTable
                    ' Same lookup against LoLa's column names (lo, nr, id); when both flags are
                    ' set, the LoLa value overwrites the LeiLa one.
                    l_MengeData = m_LoLa.ExecuteQuery("SELECT Menge from BESTAENDE WHERE lo=" & l_LOID & " AND nr='" & SqlText(l_Article.SubItems(0).Text) & "' AND id=" & SqlNumber(l_Article.SubItems(6).Text) & ";")
                    If l_MengeData.Rows.Count > 0 Then
                        l_Article.SubItems(l_Heading).Text = FormatNumber(l_MengeData.Rows(0)("Menge"), 3)
                    Else
                        l_Article.SubItems(l_Heading).Text = FormatNumber("0,00", 3)
                    End If
                End If

                l_Innercount += 1
                ' The clone keeps its position, so its Index matches the row in m_DataSource it
                ' was copied from.
                Me.m_BackgroundWorkerUpdateData.ReportProgress(l_Innercount, l_Article)
            Next
        Catch ex As Exception
            LogMessage("Inventur-Initialisierung (Function: BackgroundWorkerPrepareDataDoWork)" & ex.Message & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Case 0 resets and sizes the progress bar; every other report copies only the refreshed
    ''' column from the clone into the m_DataSource row with the same Index.
    ''' </summary>
    Private Sub BackgroundWorkerUpdateDataProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)
        Dim l_Type As Integer = e.ProgressPercentage
        Dim l_Heading As Integer

        Select Case l_Type
            Case 0      ' setze limits
                Me.m_BookingProgressBar.Minimum = 0
                Me.m_BookingProgressBar.Value = 0
                Me.m_BookingProgressBar.Maximum = CType(e.UserState.Items.Count, Integer)
                Me.m_BookingProgressBar.Step = 1
                Me.m_BookingProgressBar.Visible = True
            Case Else
                l_Heading = Me.m_BackgroundWorkerUpdateDataArguments.m_HeadingNdx
                Me.m_StatusMsg.Text = "Bestände werden ermittelt: " & Convert.ToInt64(e.ProgressPercentage / Me.m_BookingProgressBar.Maximum * 100).ToString & "% fertig."
                ' Writing only column m_HeadingNdx leaves the quantity and the other stock column
                ' as they are.
                Me.m_DataSource.Items(e.UserState.Index).SubItems(l_Heading).Text = e.UserState.SubItems(l_Heading).text
                Me.m_BookingProgressBar.PerformStep()
        End Select
    End Sub

    ''' <summary>
    ''' Titles the refreshed column "von &lt;location&gt;" for source column 2 or "nach
    ''' &lt;location&gt;" for destination column 3, then applies the same width rule as the prepare
    ''' step.
    ''' </summary>
    Private Sub BackgroundWorkerUpdateDataRunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim ndx As Integer

        If Me.m_BackgroundWorkerUpdateDataArguments.m_HeadingNdx = 3 Then
            Me.m_DataSource.Columns(Me.m_BackgroundWorkerUpdateDataArguments.m_HeadingNdx).Text = "nach " & Me.m_BackgroundWorkerUpdateDataArguments.m_HeadingText
        Else
            Me.m_DataSource.Columns(Me.m_BackgroundWorkerUpdateDataArguments.m_HeadingNdx).Text = "von " & Me.m_BackgroundWorkerUpdateDataArguments.m_HeadingText
        End If

        If Me.m_BookingProgressBar.Maximum = 1 Then
            Me.m_StatusMsg.Text = Me.m_BookingProgressBar.Maximum.ToString & " Buchungsposition"
        Else
            Me.m_StatusMsg.Text = Me.m_BookingProgressBar.Maximum.ToString & " Buchungspositionen"
        End If

        Me.m_BookingProgressBar.Visible = False

        For ndx = 0 To (Me.m_DataSource.Columns.Count - 2)
            Me.m_DataSource.Columns(ndx).Width = -2
            If ndx = 2 And Not Me.m_BuchungsVorgang = "Umlagerung" Then
                Me.m_DataSource.Columns(ndx).Width = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the Buchen routine for the kind stored by the constructor; "Korrektur" matches but
    ''' books nothing and shows no message, while unknown kinds get an error box. DirectBooking
    ''' calls this with Nothing arguments.
    ''' </summary>
    Public Sub OKClick(sender As Object, e As EventArgs)

        Select Case Me.m_BuchungsVorgang
            Case "Inventur"
                Me.BuchenInventur()
            Case "Wareneingang"
                Me.BuchenWareneingang()
            Case "Entnahme"
                Me.BuchenWarenausgang()
            Case "Umlagerung"
                Me.BuchenUmlagerung()
            Case "Korrektur"
            Case Else
                MsgBox("Ungültiger Buchungsvorgang", MsgBoxStyle.Critical)
        End Select
    End Sub

    Public Function GetBuchungsfehler() As UGSFile
        ' Returns Nothing when no booking file has been read or every article had a supplier.
        Return m_Buchungsfehler
    End Function

    Public Function BackgroundBookingInProgress() As Boolean
        ' Lets callers check whether DirectBooking is still running while it pumps messages with
        ' DoEvents.
        Return Me.m_BackgroundBookingInProgress
    End Function

    ''' <summary>
    ''' Books the file set in the constructor without user input: selects the main stock as source,
    ''' picks the destination for the booking kind, loads the file rows through m_BackgroundBooking,
    ''' and then runs OKClick. In automatic mode the archive copy marks the file as done.
    ''' </summary>
    Public Sub DirectBooking(p_Vorgang As String, p_IsAutomaticBooking As Boolean)
        Dim l_ToFile As String
        Dim l_FromFile As String
        Dim l_ArchivDirectory As String
        Dim l_MelroTra As MitetorLeiLa.LeiLa
        Dim l_UGSFile As UGSFile
        Dim l_Result As List(Of String)
        Dim ll_Hauptlagernummer As String = ""
        Dim ll_StockItem As ListViewItem

        ' The archive folder is UGSHome\LagerBuchungen\<p_Vorgang> and is created when missing.
        Dim l_Buchungsvorgang As String = GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS")
        l_ArchivDirectory = System.IO.Path.Combine(l_Buchungsvorgang, String.Format("LagerBuchungen\{0}", p_Vorgang))
        If Not Directory.Exists(l_ArchivDirectory) Then
            Directory.CreateDirectory(l_ArchivDirectory)
        End If
        ' Both paths keep only the file name of m_SourceDataAsFile, placing the source under
        ' UGSHome and its copy in the archive folder.
        l_FromFile = System.IO.Path.Combine(l_Buchungsvorgang, Path.GetFileName(m_SourceDataAsFile))
        l_ToFile = System.IO.Path.Combine(l_ArchivDirectory, Path.GetFileName(m_SourceDataAsFile))

        ' An existing archive copy counts as already booked, and a #FEHLER# file (found
        ' case-insensitively) is left for manual booking; otherwise the file is archived before
        ' booking, so a later automatic run skips it even if this booking stops early.
        If p_IsAutomaticBooking Then
            ' Archiv-Datei vorhanden --> nix tun
            If System.IO.File.Exists(l_ToFile) Then Exit Sub
            If Me.m_SourceDataAsFile.ToUpper.Contains("#FEHLER#") Then
                ' Archivdatei NICHT vorhanden --> #FEHLER# manuell buchen
                LogMessage(String.Format("Direkt-Buchung: #Fehler#-Auftrag muss manuell gebucht werden '{0}'", l_FromFile), "")
                Exit Sub
            Else
                ' Archiv-Datei NICHT vorhanden --> Import kopieren
                LogMessage(String.Format("Direkt-Buchung: '{0}' kopieren nach ='{1}'", l_FromFile, l_ToFile), "")
                System.IO.File.Copy(l_FromFile, l_ToFile, True)
            End If
        End If

        ' Logs the kind and whether the run is automatic, followed by both file paths.
        LogMessage(String.Format("Direkt-Buchung: {0} wird {1} gebucht", p_Vorgang, IIf(p_IsAutomaticBooking, "automatisch", "manuell")), "")
        LogMessage(String.Format("Direkt-Buchung: Buchungs-Dateiname='{0}'", l_FromFile), "")
        LogMessage(String.Format("Direkt-Buchung: Archiv-Dateiname='{0}'", l_ToFile), "")

        ' Das Buchungsfile mit in MelroTra übertragen
        l_MelroTra = New MitetorLeiLa.LeiLa("", False)
        l_UGSFile = New UGSFile(l_FromFile)

        l_Result = New List(Of String)

        ' Source-Lager auf das Inventurlager einstellen
        ll_Hauptlagernummer = GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "Hauptlager", "")

        ' The flag is set before the checks, and each abort path below resets it before returning.
        Me.m_BackgroundBookingInProgress = True
        ' A missing main stock registry value aborts the run before any location is chosen.
        If ll_Hauptlagernummer.Length = 0 Then
            MsgBox("ABBRUCH: Für Direktbuchungen muss in MelroTra ein Hauptlager festgelegt worden sein.", MsgBoxStyle.Critical)
            Me.m_BackgroundBookingInProgress = False
            Exit Sub
        Else
            ' The main stock number must equal the text of column 0 exactly, so a main stock "1"
            ' does not match "12".
            ' With no stock at all there is none (Mono throws on an empty list instead of answering
            ' Nothing).
            If m_SourceStock.Items.Count = 0 Then ll_StockItem = Nothing Else ll_StockItem = m_SourceStock.FindItemWithText(ll_Hauptlagernummer, False, 0, False)
            ' No location with exactly the main stock ID in column 0 aborts the run.
            If IsNothing(ll_StockItem) Then
                MsgBox("ABBRUCH: Das Hauptlager '" & ll_Hauptlagernummer & "' ist nicht als Lagerort vorhanden.", MsgBoxStyle.Critical)
                Me.m_BackgroundBookingInProgress = False
                Exit Sub
            End If
            ' The focused main stock becomes the source for the quantity refresh and for
            ' Umlagerung.
            ll_StockItem.Focused = True
        End If

        ' Lagerort beim Ziel des Buchungsvorgangs einstellen
        If p_Vorgang = "Wareneingang" Then
            ' Wareneingang and Entnahme book against the main stock itself, chosen in the
            ' destination picker.
            ll_StockItem = m_DestinationStock.FindItemWithText(ll_Hauptlagernummer, False, 0, False)
            ll_StockItem.Focused = True
        ElseIf p_Vorgang = "Entnahme" Then
            ll_StockItem = m_DestinationStock.FindItemWithText(ll_Hauptlagernummer, False, 0, False)
            ll_StockItem.Focused = True
        Else
            ' wenn Vorgang = Warenausgang --> Option Entnahme auf des AuftragsKD einstellen
            l_Result = l_MelroTra.Query("SELECT LONR FROM Lagerorte WHERE Lagerort='" & SqlText(l_UGSFile.GetKDNr) & "';")
            ' Every other kind books to the location named after the customer number from the
            ' file; a missing one is inserted and then read again to get its LONR.
            If l_Result.Count = 0 Then
                ' falls LagerOrt (noch) nicht angelegt: anlegen und neu selektieren --> Data-Grid aktualisieren
                Dim l_LagerortNeuQ As String = "INSERT INTO Lagerorte (Lagerort) SELECT '" & SqlText(l_UGSFile.GetKDNr) & "' AS L;"
                l_MelroTra.RunSQL(l_LagerortNeuQ)
                l_Result = l_MelroTra.Query("SELECT LONR FROM Lagerorte WHERE Lagerort='" & SqlText(l_UGSFile.GetKDNr) & "';")
            End If
            ' Um die Code-Lesbarkeit zu erhalten, anderen Variablenzugriff vorbereiten
            Dim l_CustomerCode As String = l_Result(0)

            ' Check, ob für den Buchungsvorgang Entnahme der Ausgangsstock korrekt ist (= Quell- und Entnahme- nicht gleich Zielstock
            If ll_Hauptlagernummer = l_CustomerCode Then
                ' The run is aborted when the customer location has the same ID as the main stock,
                ' since source and destination would coincide.
                MsgBox("ABBRUCH: Buchen von '" & ll_Hauptlagernummer & "' nach Lager '" & l_CustomerCode & "' NICHT möglich!", MsgBoxStyle.Critical)
                Me.m_BackgroundBookingInProgress = False
                Exit Sub
            End If

            ' A newly created location is missing from m_ShadowStocks and the pickers, so it is
            ' added to the destination picker directly, with its ID in column 0 and the customer
            ' number as name.
            ll_StockItem = Me.m_ShadowStocks.FindItemWithText(l_CustomerCode, False, 0, False)
            If IsNothing(ll_StockItem) Then
                Me.m_DestinationStock.Items.Add(New ListViewItem(New String() {l_CustomerCode, l_UGSFile.GetKDNr}, 0))
            End If

            ' The search matches column 0 exactly, so the customer location is found by its LONR.
            ll_StockItem = Me.m_DestinationStock.FindItemWithText(l_CustomerCode, False, 0, False)
            ll_StockItem.Focused = True
        End If

        ' Repaints both pickers so the focused source and destination are shown.
        MarkSelectedStocks()

        ' Buchen ausführung
        m_BackgroundBooking.RunWorkerAsync(p_Vorgang)
        ' Pumps messages until the loading worker ends, because its row additions and the quantity
        ' refreshes it starts all complete through UI-thread events.
        While m_BackgroundBooking.IsBusy
            Application.DoEvents()
        End While
        ' OKClick chooses the Buchen routine by m_BuchungsVorgang from the constructor, not by
        ' p_Vorgang.
        OKClick(Nothing, Nothing)

        Me.m_BackgroundBookingInProgress = False

        If p_IsAutomaticBooking Then
            ' Nach der Buchung die Datei ins Archiv kopieren
            LogMessage(String.Format("Direkt-Buchung: '{0}' kopieren nach ='{1}'", l_FromFile, l_ToFile), "")
            ' The archive copy is written again after booking, overwriting the copy made before.
            System.IO.File.Copy(l_FromFile, l_ToFile, True)
        Else
            ' für manuelle Buchung Ergebnis anzeigen
            MsgBox(Me.m_StatusMsg.Text)
        End If
    End Sub


    ''' <summary>
    ''' Reads the booking file from its second line on, resolves each article's supplier through
    ''' ArtikelBasis, and adds a seven-column row to m_DataSource. Articles without a supplier are
    ''' copied into a #FEHLER# file named after the customer number. Afterwards it runs the
    ''' UpdateData worker twice, for the source (column 2) and then the destination (column 3),
    ''' waiting for each run.
    ''' </summary>
    Public Sub BackgroundBookingDoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        ' Buchungsdatei öffnen
        Dim l_MelroTra As New MitetorLeiLa.LeiLa("", False)
        Dim l_UGSFile As New UGSFile(Me.m_SourceDataAsFile)
        Dim l_Lines As List(Of String)
        Dim l_Lieferant As List(Of String) = New List(Of String)
        Dim l_Error_Number As Integer = 0

        Dim l_ArtikelNr As String
        Dim l_Menge As Double

        Dim l_Article As ListViewItem
        Dim l_Zeile As String
        Dim ndx As Integer

        ' Alle Zeilen einlesen
        l_Lines = l_UGSFile.Read

        ' The loop starts at index 1, so the first line read is never booked.
        For ndx = 1 To l_Lines.Count - 1
            l_Zeile = l_Lines(ndx)

            ' Artikelnummer auslesen
            l_ArtikelNr = l_UGSFile.GetArtikelNr(l_Zeile)

            ' Menge auslesen
            l_Menge = l_UGSFile.GetMenge(l_Zeile)

            ' Lieferantencode umbauen - KZ <--> ID
            l_Lieferant = l_MelroTra.Query("SELECT ID FROM ArtikelBasis INNER JOIN Lieferanten ON ArtikelBasis.Lieferant = Lieferanten.ID WHERE Nr='" & SqlText(l_ArtikelNr) & "';")
            If l_Lieferant.Count > 0 Then
                ' CType formats the quantity in the current culture, e.g. 2.5 becomes "2,5" under
                ' German settings; columns 4 and 5 get fixed texts and column 6 the supplier ID.
                Me.m_DataSource.Items.Add(New ListViewItem(New String() {l_ArtikelNr, CType(l_Menge, String), "0", "0", "Kurztext", "HKZ", l_Lieferant(0)}, 0))
            Else
                ' Falls ArtikelNr im Mandanten nicht vorhanden --> ins Buchungsfehler-File eintragen
                If l_Error_Number = 0 Then
                    ' The error file is created only on the first unknown article; later misses
                    ' append to the same file.
                    m_Buchungsfehler = New UGSFile("")
                    ' The instance returned by Create replaces the empty one and receives all
                    ' appended lines.
                    m_Buchungsfehler = m_Buchungsfehler.Create(String.Format("#FEHLER#-{0}", l_UGSFile.GetKDNr), l_UGSFile.GetAuftragsNr, False, "", "")
                End If
                l_Error_Number += 1
                m_Buchungsfehler.Append(l_Zeile & vbNewLine)
            End If
        Next

        ' The rows loaded above are cloned for the quantity refresh in the same way as the
        ' selection handlers do it.
        m_BackgroundWorkerUpdateDataArguments = New BackgroundWorkerUpdateDataArguments
        m_BackgroundWorkerUpdateDataArguments.m_Data = New ListView
        For Each l_Article In Me.m_DataSource.Items
            Me.m_BackgroundWorkerUpdateDataArguments.m_Data.Items.Add(l_Article.Clone)
        Next
        Me.m_BackgroundWorkerUpdateDataArguments.m_HeadingNdx = 2
        ' DirectBooking focuses the source picker before this worker starts.
        Me.m_BackgroundWorkerUpdateDataArguments.m_LOID = CType(Me.m_SourceStock.FocusedItem.SubItems(0).Text, Integer)
        Me.m_BackgroundWorkerUpdateDataArguments.m_HeadingText = Me.m_SourceStock.FocusedItem.SubItems(1).Text

        ' Werte für Quelldaten nachziehen
        Me.m_BackgroundWorkerUpdateData.RunWorkerAsync()
        While Me.m_BackgroundWorkerUpdateData.IsBusy
            Application.DoEvents()
        End While

        ' The same argument object is reused with only the column, location and title changed,
        ' which works because the previous run has finished.
        Me.m_BackgroundWorkerUpdateDataArguments.m_HeadingNdx = 3
        Me.m_BackgroundWorkerUpdateDataArguments.m_LOID = CType(Me.m_DestinationStock.FocusedItem.SubItems(0).Text, Integer)
        Me.m_BackgroundWorkerUpdateDataArguments.m_HeadingText = Me.m_DestinationStock.FocusedItem.SubItems(1).Text

        ' Werte für Zieldaten nachziehen
        Me.m_BackgroundWorkerUpdateData.RunWorkerAsync()
        While Me.m_BackgroundWorkerUpdateData.IsBusy
            Application.DoEvents()
        End While

    End Sub

    ''' <summary>
    ''' Walks the list in order and focuses, selects and scrolls to the first item whose uppercased
    ''' name (column 1) contains the filter, colouring the filter box green; items before it are
    ''' unfocused and each of them turns the box red, so the box stays red when nothing matches.
    ''' </summary>
    Public Sub SearchStock(p_ListView As ListView, p_FilterBox As Object, p_SearchFilter As String)
        For Each l_Item As ListViewItem In p_ListView.Items
            ' Callers pass an uppercased filter, so the match ignores case: "lager" finds
            ' "Hauptlager".
            If InStr(l_Item.SubItems(1).Text.ToUpper, p_SearchFilter) > 0 Then
                l_Item.Focused = True
                l_Item.Selected = True
                l_Item.EnsureVisible()
                p_FilterBox.ForeColor = Color.Black
                p_FilterBox.BackColor = Color.LightGreen
                Exit For
            Else
                p_FilterBox.BackColor = Color.Red
                p_FilterBox.ForeColor = Color.White
                l_Item.Focused = False
                l_Item.Selected = False
            End If
        Next
        ' Repaints the pickers so the item focused by the search is highlighted.
        MarkSelectedStocks()
    End Sub

    Public Sub SearchSourceStock(sender As Object, e As EventArgs)
        ' The source search box filters the source picker.
        SearchStock(p_ListView:=Me.m_SourceStock, p_FilterBox:=Me.m_SearchSource, p_SearchFilter:=Me.m_SearchSource.Text.ToUpper)
    End Sub

    Public Sub SearchSourceLeave(sender As Object, e As EventArgs)
        ' Leaving the search box with a found location runs the full selection logic: the other
        ' picker is rebuilt and the source stock refreshed.
        If Not IsNothing(Me.m_SourceStock.FocusedItem) Then M_SourceStockSelected(sender:=Nothing, e:=Nothing)
    End Sub

    Public Sub SearchDestStock(sender As Object, e As EventArgs)
        ' The destination search box filters the destination picker.
        SearchStock(p_ListView:=Me.m_DestinationStock, p_FilterBox:=Me.m_SearchDest, p_SearchFilter:=Me.m_SearchDest.Text.ToUpper)
    End Sub

    Public Sub SearchDestLeave(sender As Object, e As EventArgs)
        ' Leaving the destination search box with a found location rebuilds the source picker and
        ' refreshes the destination stock.
        If Not IsNothing(Me.m_DestinationStock.FocusedItem) Then M_DestinationStockSelected(sender:=Nothing, e:=Nothing)
    End Sub

    ''' <summary>
    ''' Input for the UpdateData worker: cloned rows, the column to fill (2 for source, 3 for
    ''' destination), the location ID used in the stock query, and the location name used for the
    ''' column title.
    ''' </summary>
    Private Class BackgroundWorkerUpdateDataArguments
        Public m_Data As ListView
        Public m_HeadingNdx As Integer
        Public m_HeadingText As String
        Public m_LOID As Integer
    End Class

End Class
End Namespace
