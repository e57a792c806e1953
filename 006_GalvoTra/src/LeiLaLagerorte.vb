' Shows storage locations and the stock booked on them in a form, reading from one of two data
' sources chosen by the options object. The constructor builds that object and one data source,
' then InitDialog fills the location list and the search box in the same order. Clicking or
' searching a location runs LagerorteClick, which fills the position list and its totals, and
' ManageActiveItems then shows or enables menu items to match. The export, add and delete handlers
' work on the focused or selected location and on the positions already listed, and adding or
' deleting ends by calling InitDialog again.
Imports MitetorLeiLa

Namespace GalvoTra
Public Class LeiLaLagerorte
    ''' <summary>
    ''' Read once in the constructor; its UseLoLa and UseLeiLa flags decide which query branch runs
    ''' in each method below.
    ''' </summary>
    Private m_Options As Options
    ''' <summary>
    ''' The constructor creates only one of these two sources, LoLa when UseLoLa is set and LeiLa
    ''' otherwise, so the other field stays Nothing.
    ''' </summary>
    Private m_LeiLa As LeiLa
    Private m_LoLa As LoLa

    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich..
        InitializeComponent()

        ' Fügen Sie alle Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_Options = New Options
        If m_Options.UseLoLa Then
            m_LoLa = New LoLa(LoLa.LoLaView.Invisible)
        Else
            m_LeiLa = New LeiLa("", False)
        End If
        InitDialog()
    End Sub

    ''' <summary>
    ''' Rebuilds the location list and the search box from scratch, so it can be called again after
    ''' a location is added or deleted.
    ''' </summary>
    Private Sub InitDialog()
        Dim sqlCommand As String
        Dim SQLCommandLoLa As String
        Dim listSQL As List(Of String)

        m_Lagerorte.Items.Clear()
        m_Positionen.Items.Clear()
        MenuToolStripSearch.Items.Clear()
        Dim LvWI As ListViewItem

        If m_Options.UseLeiLa Then
            sqlCommand = "Select * from Lagerorte order by LONr;"
            listSQL = New List(Of String)
            listSQL = m_LeiLa.Query(sqlCommand)
            ' Query returns a flat list of strings, read here as pairs: number, then name. For
            ' example, six entries give three locations, and an odd count would make i + 1 run
            ' past the end.
            For i = 0 To listSQL.Count - 1 Step 2
                LvWI = New ListViewItem
                Dim LoInf(1) As String
                LoInf(0) = listSQL(i).ToString
                LoInf(1) = listSQL(i + 1).ToString
                LvWI = New ListViewItem(LoInf, 0)
                ' The search box gets its names in the same order as the list view items, which
                ' the search handler relies on when it maps SelectedIndex to a list item.
                MenuToolStripSearch.Items.Add(listSQL(i + 1).ToString)
                m_Lagerorte.Items.Add(LvWI)
            Next
        End If

        If m_Options.UseLoLa Then
            SQLCommandLoLa = "Select id, Lagerort from Lagerorte order by id;"
            Dim LoResult As DataTable
            LoResult = m_LoLa.ExecuteQuery("Select id, Lagerort from Lagerorte order by id;")
            For Each LoRow As DataRow In LoResult.Rows
                LvWI = New ListViewItem
                Dim LoInf(1) As String
                LoInf(0) = LoRow("id").ToString
                LoInf(1) = LoRow("Lagerort").ToString
                LvWI = New ListViewItem(LoInf, 0)
                MenuToolStripSearch.Items.Add(LoRow("Lagerort").ToString)
                m_Lagerorte.Items.Add(LvWI)
            Next
        End If
        ManageActiveItems()
    End Sub

    ''' <summary>
    ''' Items tagged "LoLaOnly" are shown only when LoLa is in use, and items tagged "ItemsOnly" are
    ''' enabled only while positions are listed. Any other item is left as it is.
    ''' </summary>
    Public Sub ManageActiveItems()
        For Each MenuItem As ToolStripItem In MenuToolStrip.Items
            Dim test = MenuItem.Tag
            Select Case MenuItem.Tag
                Case "LoLaOnly"
                    MenuItem.Visible = m_Options.UseLoLa
                Case "ItemsOnly"
                    MenuItem.Enabled = m_Positionen.Items.Count > 0
                    Continue For
                Case Else
                    Continue For
            End Select
        Next

        m_Summary.Visible = IIf(m_Positionen.Items.Count > 0, True, False)

    End Sub

    ''' <summary>
    ''' Fills the position list for the focused location and sums its value. The name is taken from
    ''' the focused item's second column, and each single quote is doubled before it goes into the
    ''' SQL text.
    ''' </summary>
    Public Sub LagerorteClick(sender As Object, e As EventArgs)

        Dim ListDB = New List(Of String)
        Dim DBResult As String
        Dim sqlCommandLeiLa As String
        Dim sqlCommandLoLa As String

        Dim Lagerort As String = m_Lagerorte.FocusedItem.SubItems(1).Text
        Dim LagerortSql As String = Lagerort.Replace("'", "''")

        m_Positionen.Items.Clear()

        Dim TotalValue As Double = 0
        Dim LoPl As String
        Dim LoPlDB As String

        If m_Options.UseLeiLa Then
            sqlCommandLeiLa = "SELECT Lagerorte.Lagerort, ArtikelBasis.Nr AS ArtikelNr, ArtikelBasis.Lieferant, ArtikelBasis.Bezeichnung, ArtikelBasis.Preis, Sum(Bestaende.Menge) AS Total, Sum([Preis]*[Menge]) AS Wert, Bestaende.LONr, Bestaende.Lagerplatz FROM (ArtikelBasis INNER JOIN Bestaende ON (ArtikelBasis.Lieferant = Bestaende.GHNr) AND (ArtikelBasis.Nr = Bestaende.ArtikelNr)) INNER JOIN Lagerorte ON Bestaende.LONr = Lagerorte.LONr GROUP BY Lagerorte.Lagerort, ArtikelBasis.Nr, ArtikelBasis.Lieferant, ArtikelBasis.Bezeichnung, ArtikelBasis.Preis, Bestaende.LONr, Bestaende.Lagerplatz HAVING (((Lagerorte.Lagerort)='" & LagerortSql & "') AND ((Sum(Bestaende.Menge))<>0)) ORDER BY Sum(Bestaende.Menge);"
            ' Groups stock per article, supplier, location number and place, keeps only the chosen
            ' location by name, and orders the rows by their summed quantity.
            sqlCommandLeiLa = "SELECT Lagerorte.Lagerort, ArtikelBasis.Nr AS ArtikelNr, ArtikelBasis.Lieferant, ArtikelBasis.Bezeichnung, ArtikelBasis.Preis, Sum(Bestaende.Menge) AS Total, Sum([Preis]*[Menge]) AS Wert, Bestaende.LONr, Bestaende.Lagerplatz FROM (ArtikelBasis INNER JOIN Bestaende ON (ArtikelBasis.Lieferant = Bestaende.GHNr) AND (ArtikelBasis.Nr = Bestaende.ArtikelNr)) INNER JOIN Lagerorte ON Bestaende.LONr = Lagerorte.LONr GROUP BY Lagerorte.Lagerort, ArtikelBasis.Nr, ArtikelBasis.Lieferant, ArtikelBasis.Bezeichnung, ArtikelBasis.Preis, Bestaende.LONr, Bestaende.Lagerplatz HAVING (((Lagerorte.Lagerort)='" & LagerortSql & "')) ORDER BY Sum(Bestaende.Menge);"

            ListDB = m_LeiLa.Query(sqlCommandLeiLa)

            Dim LvWI As ListViewItem

            ' Each result row comes back as nine consecutive strings, so rows start at 0, 9, 18
            ' and so on. Offset 1 is the article number, 3 the description, 5 the quantity sum and
            ' 6 the value sum.
            For i = 0 To ListDB.Count - 1 Step 9
                LvWI = New ListViewItem
                LoPl = ListDB(i + 1).ToString
                LoPlDB = ListDB(i + 3).ToString
                If LoPlDB.Length = 0 Then LoPlDB = "Keine Artikelbeschreibung vorhanden"
                DBResult = ListDB(i + 5).ToString
                ' Empty sums become "0" so the numeric conversions below do not fail.
                If DBResult.Length = 0 Then DBResult = "0"
                Dim WertDB As String = ListDB(i + 6).ToString
                If WertDB.Length = 0 Then WertDB = "0"
                ' The quantity is rounded to two decimals, then shown with three. For example, 2.5
                ' becomes 2.50 and is displayed as 2.500 in the current culture's format.
                Dim menge As Double = Convert.ToDouble(FormatNumber(DBResult, 2, False, False, False))
                DBResult = FormatNumber(menge, 3, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                Dim wert As Double = Convert.ToDouble(FormatNumber(WertDB, 2, False, False, False))
                WertDB = FormatCurrency(wert)
                ' WertDB now holds currency text, which is converted back to a number implicitly
                ' to add it to the running total.
                TotalValue = TotalValue + WertDB
                ' Both branches fill the same four columns: article number, quantity, description
                ' and value.
                Dim LPInf(3) As String
                LPInf(0) = LoPl
                LPInf(1) = DBResult
                LPInf(2) = LoPlDB
                LPInf(3) = WertDB
                LvWI = New ListViewItem(LPInf, 0)
                m_Positionen.Items.Add(LvWI)
            Next

        End If

        If m_Options.UseLoLa Then
            sqlCommandLoLa = "Select L.Lagerort, B.nr, GH.Name, P.Kurztext, P.Netto, SUM(B.Menge) as Total, SUM(P.Netto * B.Menge) as Wert, B.lo, B.Lagerplatz FROM Bestaende B JOIN Pricelist P ON B.id=P.id AND B.nr=P.anr JOIN Lieferanten GH ON GH.id=B.id JOIN Lagerorte L ON B.lo=L.id GROUP BY L.Lagerort, B.nr Having L.Lagerort='{0}';"
            ' The escaped name fills the {0} placeholder in the HAVING clause.
            sqlCommandLoLa = String.Format(sqlCommandLoLa, LagerortSql)
            Dim LoResult As DataTable
            LoResult = m_LoLa.ExecuteQuery(sqlCommandLoLa)


            Dim LvWI As ListViewItem
            For Each LoRow As DataRow In LoResult.Rows
                LvWI = New ListViewItem
                TotalValue = TotalValue + LoRow("Wert")
                Dim LPInf(3) As String
                LPInf(0) = LoRow("nr")
                LPInf(1) = FormatNumber(LoRow("Total"), 3, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                LPInf(2) = LoRow("Kurztext")
                LPInf(3) = FormatCurrency(LoRow("Wert"))
                LvWI = New ListViewItem(LPInf, 0)
                m_Positionen.Items.Add(LvWI)
            Next
        End If

        ' A width of -2 auto-sizes each column after the rows are in place.
        For i = 0 To m_Positionen.Columns.Count - 1
            m_Positionen.Columns(i).Width = -2
        Next

        m_PostionenCount.Text = FormatNumber(m_Positionen.Items.Count, 0, TriState.False, TriState.False, TriState.False)
        m_TotalValue.Text = FormatCurrency(TotalValue, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        ' Runs again because the position count has changed, which affects the "ItemsOnly" items
        ' and the summary.
        ManageActiveItems()
    End Sub

    ''' <summary>
    ''' Writes the listed positions of the focused location to a UGS file, one A record per row,
    ''' built from the article number and the displayed quantity text. If Create returns Nothing,
    ''' the handler stops without a message.
    ''' </summary>
    Public Sub MenuToolStripCreateUGSClick(sender As Object, e As EventArgs)
        If m_Positionen.Items.Count = 0 Then
            MsgBox("Keine Positionen gefunden - Export wird abgebrochen!", MsgBoxStyle.Critical)
            Exit Sub
        End If

        Dim UgsF = New UGSFile("")
        UgsF = UgsF.Create("Material", m_Lagerorte.FocusedItem.SubItems(1).Text, True, "", "")

        If IsNothing(UgsF) Then Exit Sub
        For Each Loi As ListViewItem In m_Positionen.Items
            UgsF.Append(UgsF.CreateUGS_A_Satz("", Loi.SubItems(0).Text, Loi.SubItems(1).Text))
        Next

    End Sub

    Public Sub MenuToolStripSearchSelectedIndexChanged(sender As Object, e As EventArgs)
        ' The sender is accessed late-bound, and having no selected item gives an empty search
        ' text.
        Dim SrchText As String = IIf(IsNothing(sender.selectedItem), "", sender.SelectedItem)
        Dim LoItm = New ListViewItem
        ' The search list holds the names in the order of the location list, so a chosen name
        ' gives its own item; only without a choice does FindItemWithText take the first item
        ' whose text or subitem text starts with the search text.
        LoItm = If(MenuToolStripSearch.SelectedIndex < 0, m_Lagerorte.FindItemWithText(SrchText, True, 0), m_Lagerorte.Items(MenuToolStripSearch.SelectedIndex))
        ' The found item is focused before LagerorteClick runs, because that method reads
        ' FocusedItem.
        m_Lagerorte.Focus()
        LoItm.EnsureVisible()
        LoItm.Focused = True
        LoItm.Selected = True
        LagerorteClick(Nothing, Nothing)


    End Sub

    Public Sub MenuToolStripCreateExcelClick(sender As Object, e As EventArgs)
        ' The file is named Material_<location>.xlsx, for example Material_Keller.xlsx, and is
        ' placed in the folder that Common.GetRegKeyValue returns for these keys.
        Dim UGSExcel As String = IO.Path.Combine(Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"), String.Format("Material_{0}.xlsx", m_Lagerorte.FocusedItem.SubItems(1).Text))
        Dim Excel = New ExcelFile(UGSExcel)

        Excel.ExportBestandsdaten(m_Positionen)


    End Sub

    Public Sub OKClick(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub NewLocationToolStripButtonClick(sender As Object, e As EventArgs)
        Dim LagerOrt As String = ""
        ' An empty input, which includes cancelling the box, ends the handler.
        LagerOrt = InputBox("Bezeichnung des Lagerortes", "Lagerort hinzufügen")
        If LagerOrt.Length = 0 Then
            Exit Sub
        End If
        ' LoItm starts as a non-empty item and is reset to Nothing only when there are locations
        ' to compare, so Nothing after the loop means no name matched.
        Dim LoItm = New ListViewItem
        If m_Lagerorte.Items.Count > 0 Then
            ' A location counts as existing when its name equals the entered text, ignoring case.
            LoItm = Nothing
            For Each Loi As ListViewItem In m_Lagerorte.Items
                If String.Equals(Loi.SubItems(1).Text, LagerOrt, StringComparison.OrdinalIgnoreCase) Then LoItm = Loi
            Next
        End If

        If m_Lagerorte.Items.Count = 0 Or IsNothing(LoItm) Then

            ' The new id is the highest id plus one, or 1 when the table is empty; for example,
            ' ids 1, 2 and 5 give 6. The name is inserted with its quotes doubled, and the other
            ' columns get the current time and fixed values.
            Dim sqlCommand As String = "Replace into Lagerorte Select ifnull(MAX(id), 0) + 1, '{0}', datetime('now'), '2001-01-01', '2001-01-01' from Lagerorte;"
            m_LoLa.ExecuteQuery(String.Format(sqlCommand, LagerOrt.Replace("'", "''")))
            InitDialog()
            ' After the reload, the search box shows the name just added.
            MenuToolStripSearch.Text = LagerOrt
            Exit Sub
        End If

        MsgBox(String.Format("Der Lagerort '{0}' existiert bereits!", LagerOrt), MsgBoxStyle.Exclamation, "Lagerort anlegen")
    End Sub

    ''' <summary>
    ''' Deletes the selected location, identified by the id in its first column, together with all
    ''' stock rows that reference it.
    ''' </summary>
    Public Sub CutToolStripButtonClick(sender As Object, e As EventArgs)
        If m_Lagerorte.SelectedItems.Count = 0 Then Exit Sub
        Dim SelLoString = m_Lagerorte.SelectedItems(0).SubItems(1).Text
        Dim SelLo = m_Lagerorte.SelectedItems(0).SubItems(0).Text
        Dim Question As String = ""
        If m_Positionen.Items.Count > 0 Then

            Question = String.Format("{0} Artikel wurden auf '{1}' gebucht{2}und werden mit dem Lagerort gelöscht!{2}{2}Möchten Sie die Buchungssätze als UGS-Datei sichern?", m_Positionen.Items.Count,
                                     SelLoString, vbNewLine)
            ' The combined flags give YesNoCancel, because AbortRetryIgnore (2) OR OkCancel (1)
            ' equals 3, and Question (32) OR Exclamation (48) equals 48, the exclamation icon. Yes
            ' exports first, No deletes directly and Cancel stops.
            Select Case MsgBox(Question, MsgBoxStyle.Question Or MsgBoxStyle.Exclamation Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel, "Lagerort löschen")
                Case MsgBoxResult.Yes

                    MenuToolStripCreateUGSClick(Nothing, Nothing)
                Case MsgBoxResult.Cancel
                    Exit Sub
                Case Else

            End Select
        Else
            Question = String.Format("Der Lagerort '{0}' wird endgültig gelöscht!{1}{1}Wollen Sie fortfahren?", SelLoString, vbNewLine)
            If MsgBox(Question, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then Exit Sub

        End If
        ' Stock rows are removed before the location row itself. The id is inserted without
        ' quotes, as a number.
        m_LoLa.ExecuteNonQuery(String.Format("DELETE FROM Bestaende WHERE lo={0};", SelLo))
        m_LoLa.ExecuteNonQuery(String.Format("DELETE FROM Lagerorte WHERE id={0};", SelLo))
        InitDialog()

    End Sub
End Class
End Namespace
