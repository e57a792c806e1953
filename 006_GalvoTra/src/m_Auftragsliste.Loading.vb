' Loads an order's UGS file into the m_Preview list on a BackgroundWorker, and provides the text
' search and context-menu actions that work on the loaded positions. BackgroundWorkerDoWork reads
' the file line by line and resolves each article against the LeiLa database, LeiLaOnline or the
' raw file values. It posts each resulting row through ReportProgress, with the source line index
' as the progress value. BackgroundWorkerProgressChanged uses value 0 to prepare the form, buffers
' later rows in m_BackgroundListView and moves them to m_Preview in batches;
' BackgroundWorkerRunWorkerCompleted moves the remainder, then runs reordering, preselection and
' the optional best-price pass. Rows after the first one found for a file line carry a '--> '
' prefix, which both the search and the single-row delete take into account.
Imports System.ComponentModel

Namespace GalvoTra
Partial Public Class m_Auftragsliste
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects the next row matching p_SearchString. m_SearchString and m_SearchLastFoundIndex
    ''' persist between calls, so repeating the same text continues after the last hit. The first
    ''' search term is tried as an article-number prefix before all terms are matched against the
    ''' short-text column.
    ''' </summary>
    Public Sub OldSearchArtikel(ByVal p_SearchString As String)
        Dim oSearchList As List(Of String)
        Dim iIndexToBegin As Integer
        Dim oListViewItem As ListViewItem
        Dim iItemsToFind As Int32

        m_Preview.Focus()

        ' An empty pattern only resets the search state, so the next non-empty search starts at
        ' row 0.
        If p_SearchString.Length = 0 Then
            m_SearchLastFoundIndex = 0
            m_SearchString = ""
            Exit Sub
        End If

        ' Searching the same text again continues after the last hit. Past the last row the user is
        ' asked whether to wrap to the top.
        If m_SearchString = p_SearchString Then
            ' Example: with 12 rows and the last hit at row 11, the index becomes 12, which
            ' reaches the end and triggers the wrap question; answering No leaves the index at 12.
            m_SearchLastFoundIndex = m_SearchLastFoundIndex + 1
            If m_SearchLastFoundIndex >= m_Preview.Items.Count Then
                If MsgBox("Ende der Materialpositionen erreicht." & vbCrLf & vbCrLf &
                          "Soll die Suche wieder von vorne beginnen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Artikel finden...") = MsgBoxResult.Yes Then
                    m_SearchLastFoundIndex = 0
                Else
                    Exit Sub
                End If
            End If
        Else
            ' A different text always starts again from the first row.
            m_SearchLastFoundIndex = 0
        End If

        m_SearchString = p_SearchString
        oSearchList = New List(Of String)
        ' SplitRawData breaks the input into separate terms; oSearchList(0) below requires at
        ' least one term.
        oSearchList = Common.SplitRawData(p_SearchString)

        oListViewItem = New ListViewItem

        ' Every existing selection and focus is cleared, so only the hit found below remains
        ' selected.
        For Each oListViewItem In m_Preview.Items
            oListViewItem.Focused = False
            oListViewItem.Selected = False
        Next

        iIndexToBegin = m_SearchLastFoundIndex

        ' FindItemWithText with a start index does a case-insensitive prefix search on the item
        ' text, so this finds the first row at or after the start whose article number begins with
        ' the first term.
        oListViewItem = m_Preview.FindItemWithText(oSearchList(0), False, m_SearchLastFoundIndex)
        If Not IsNothing(oListViewItem) Then
            iIndexToBegin = oListViewItem.Index
        End If

        ' Alternative rows carry a '--> ' prefix. An arrow match at or after the plain match is
        ' replaced by the plain match from the same start index, while an earlier arrow match is
        ' kept.
        oListViewItem = m_Preview.FindItemWithText("--> " + oSearchList(0), False, m_SearchLastFoundIndex)
        If Not IsNothing(oListViewItem) Then
            If oListViewItem.Index >= iIndexToBegin Then
                oListViewItem = m_Preview.FindItemWithText(oSearchList(0), False, m_SearchLastFoundIndex)
            End If
        End If

        If Not IsNothing(oListViewItem) Then
            oListViewItem.Focused = True
            oListViewItem.Selected = True
            oListViewItem.EnsureVisible()

            m_SearchLastFoundIndex = oListViewItem.Index
            Exit Sub
        End If

        ' Fallback search: a row from the stored index on counts as a hit only when every term
        ' occurs, ignoring case, in column 3, which holds the short text.
        For Each oListViewItem In m_Preview.Items
            If oListViewItem.Index >= m_SearchLastFoundIndex Then
                Dim sFindString As String = oListViewItem.SubItems(3).Text
                ' Each term found subtracts one. Example: the terms 'rohr' and '20' both occur in
                ' 'KUPFERROHR 20X1', so iItemsToFind drops from 2 to 0.
                iItemsToFind = oSearchList.Count

                For Each sSearch As String In oSearchList
                    If InStr(sFindString.ToUpper, sSearch.ToUpper) Then
                        iItemsToFind = iItemsToFind - 1
                    End If
                Next

                If iItemsToFind = 0 Then
                    oListViewItem.Focused = True
                    oListViewItem.Selected = True
                    oListViewItem.EnsureVisible()
                    m_SearchLastFoundIndex = oListViewItem.Index
                    Exit Sub
                End If
            End If
        Next

        ' A failed pass that began at row 0 means there is no match at all. A pass that began
        ' later sets the stored index to the row count and repeats through SearchArtikel with the
        ' unchanged m_SearchString, starting past the last row.
        If m_SearchLastFoundIndex = 0 Then
            MsgBox("Artikel mit Suchmuster '" + p_SearchString + "' nicht gefunden!", MsgBoxStyle.Exclamation)
        Else
            m_SearchLastFoundIndex = m_Preview.Items.Count
            SearchArtikel(m_SearchString)                                                   ' Wiederholung
        End If

        Exit Sub
    End Sub
    ''' <summary>
    ''' Repeats the search with the stored m_SearchString.
    ''' </summary>
    Public Sub SearchArtikel()
        SearchArtikel(m_SearchString)
    End Sub
    ''' <summary>
    ''' The input box is prefilled with the previous pattern, and its text is passed on unchanged;
    ''' cancelling yields an empty string.
    ''' </summary>
    Public Sub ItemSearchToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim sSearchString As String
        sSearchString = InputBox("Geben Sie eine Artikel-Nr, EAN oder ggfs. mehrfache Teiles des Kurztextes ein:" + vbCrLf + vbCrLf +
                                 "Weitersuchen mit F3", "Artikel finden...", m_SearchString)

        SearchArtikel(sSearchString)
    End Sub

    Public Sub DeleteAllCheckedPositionenContextMenuStripClick(sender As Object, e As EventArgs)
        ItemDeleteToolStripMenuItemClick(sender, e)
    End Sub
    ''' <summary>
    ''' Removes the focused row; a focused item is required, since FocusedItem is used without a
    ''' check.
    ''' </summary>
    Public Sub DeleteSinglePositionenContextMenuStripClick(sender As Object, e As EventArgs)
        Dim iRow As Integer, oItem As ListViewItem

        iRow = m_Preview.FocusedItem.Index
        oItem = m_Preview.FocusedItem

        ' When the removed row is the one GetRootIndex reports for it and rows follow it up to
        ' GetLastIndex, the next row loses its '--> ' prefix. That row then becomes the plain
        ' first row of the group instead of an alternative to a removed one.
        If iRow = GetRootIndex(oItem) _
        AndAlso iRow < GetLastIndex(oItem) Then
            m_Preview.Items(iRow + 1).SubItems(0).Text = Replace(m_Preview.Items(iRow + 1).SubItems(0).Text, "--> ", "")
        End If

        oItem.Remove()
        MarkAsModified(True)
        FormatPreview()
    End Sub
    Public Sub ImportCSVPositionenContextMenuStripClick(sender As Object, e As EventArgs)
        ' m_ItemIsToBeModified is cleared only while the import runs and set to True afterwards;
        ' the UGS and UGL handlers below follow the same order.
        m_ItemIsToBeModified = False
        ImportCSV(Nothing)
        m_ItemIsToBeModified = True
    End Sub
    Public Sub ImportUGSPositionenContextMenuStripClick(sender As Object, e As EventArgs)
        m_ItemIsToBeModified = False
        ImportUGS(Nothing)
        m_ItemIsToBeModified = True
    End Sub
    Public Sub ImportUGLPositionenContextMenuStripClick(sender As Object, e As EventArgs)
        m_ItemIsToBeModified = False
        ImportUGL(Nothing)
        m_ItemIsToBeModified = True
    End Sub
    Public Sub EditPositionenContextMenuStripClick(sender As Object, e As EventArgs)
        ItemModifyToolStripMenuItemClick(sender, e)
    End Sub
    Public Sub ExportUGLPositionenContextMenuStripClick(sender As Object, e As EventArgs)
        Dim oUGLFile As UGLFile

        oUGLFile = New UGLFile("", "")
        oUGLFile.Save(m_Preview, "")
    End Sub


    ''' <summary>
    ''' Runs on the worker thread. It reads the UGS file named in the BackgroundWorkerArguments and,
    ''' for each line after the first, reports one or more ListViewItems built from LeiLa, from
    ''' LeiLaOnline or from the line itself.
    ''' </summary>
    Public Sub BackgroundWorkerDoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim sArgument As BackgroundWorkerArguments, sFileName As String

        Dim oArticle As String
        Dim oLastListViewItem As ListViewItem
        Dim bArticleFound As Boolean
        Dim sLTResult As List(Of String)
        Dim iLTResultSubItem As Int32
        Dim sArtikelNr As String
        Dim sKurztext As String
        Dim sMenge As String
        Dim sHKZ As String
        Dim sEK As String
        Dim sVK As String
        Dim sSchutzrecht As String
        Dim sLiefererSuchbegriff As String
        Dim sRABNR As String
        Dim sLieferant As String
        Dim sRabattList As List(Of String)
        Dim sRabatt As Double
        Dim sEANSchutz As String
        Dim sEANRabattList As List(Of String)
        Dim sEANPreis As String
        Dim dEANRabatt As Double
        Dim sUGSFile As UGSFile
        Dim sUGSFileContent As List(Of String)
        Dim oLeiLa As MitetorLeiLa.LeiLa
        Dim iLoop As Int32
        Dim sEANSearchMatchcode As String
        Dim iLoopMatchcodeSearch As Int32
        Dim sEANSearchInput As String
        Dim cLR As Char
        Dim sLiefererRabattResult As List(Of String)

        Dim sOnlineArticleList As ListView
        Dim oOnlineListViewItem As ListViewItem
        Dim sOnlineList As LeiLaOnline
        Dim sMissingQuestion As Boolean
        Dim sDoGetMoreOrders As String
        Dim sMessage As String

        sArgument = e.Argument
        sFileName = sArgument.Filename
        sUGSFile = New UGSFile(sFileName)
        sUGSFileContent = New List(Of String)

        sUGSFileContent = sUGSFile.Read()
        ' Set for the whole load; BackgroundWorkerRunWorkerCompleted sets it back to False.
        m_ItemIsToBeModified = True

        ' Fresh buffer for the rows reported during this run; ProgressChanged fills and flushes
        ' it, and RunWorkerCompleted moves what remains.
        m_BackgroundListView = New ListView
        m_BackgroundRowsPerPage = sArgument.RowsPerPage

        ' A failed license check clears the form field itself, so this load and later ones skip
        ' the online lookup.
        If m_UseLeiLaOnline Then
            sOnlineList = New LeiLaOnline
            If Not sOnlineList.IsLicenseOK Then
                m_UseLeiLaOnline = False
            End If
        End If

        Try
            ' Progress value 0 is reserved for the initialisation in
            ' BackgroundWorkerProgressChanged; every later report uses the file line index, which
            ' starts at 1.
            backgroundWorker.ReportProgress(0)

            ' Index 0 of the read content is skipped, so an empty or one-line file produces no
            ' rows.
            For iLoop = 1 To sUGSFileContent.Count - 1
                oLeiLa = New MitetorLeiLa.LeiLa("", False)

                oArticle = sUGSFileContent(iLoop)
                bArticleFound = False
                sLTResult = New List(Of String)

                ' Füllen der Anzeigedaten aus der UGS-Zeile:
                sHKZ = sUGSFile.GetHKZ(oArticle)
                sArtikelNr = sUGSFile.GetArtikelNr(oArticle)
                ' Defaults shown when no lookup succeeds: a not-found text, zero prices and '-' as
                ' Schutzrecht. The quantity is formatted with three decimals.
                sKurztext = "*** Artikel in LeiLa nicht gefunden ***"
                sMenge = FormatNumber(sUGSFile.GetMenge(oArticle), 3)
                sEK = FormatCurrency("0,00")
                sVK = FormatCurrency("0,00")
                sSchutzrecht = "-"

                If m_UseLeiLa Then
                    ' The reverse search joins EAN2ANR to itself and returns every article that
                    ' shares an EAN with the given number. When it returns nothing, the direct
                    ' lookup by article number follows.
                    If m_UseReverseSearch Then
                        sLTResult = oLeiLa.Query("SELECT DISTINCT ArtikelBasis.Nr, ArtikelBasis.Bezeichnung, Lieferanten.Kürzel, Preis, Schutz, RAB, ArtikelBasis.Lieferant, EAN2ANR.EAN " +
                                           "FROM EAN2ANR AS Temp INNER JOIN (EAN2ANR INNER JOIN (ArtikelBasis INNER JOIN Lieferanten ON ArtikelBasis.Lieferant = Lieferanten.ID) ON EAN2ANR.Nr = ArtikelBasis.Nr) ON Temp.EAN = EAN2ANR.EAN " +
                                           "WHERE (((Temp.Nr)='" + Replace(sArtikelNr, "'", "''") + "'));")
                    End If
                    If sLTResult.Count = 0 Then
                        sLTResult = oLeiLa.Query("SELECT DISTINCT ArtikelBasis.Nr, ArtikelBasis.Bezeichnung, Lieferanten.Kürzel, Preis, Schutz, RAB, ArtikelBasis.Lieferant, '-' as EAN " +
                                                 "FROM ArtikelBasis INNER JOIN Lieferanten ON ArtikelBasis.Lieferant = Lieferanten.ID " +
                                             "WHERE ArtikelBasis.Nr='" + Replace(sArtikelNr, "'", "''") + "'")
                    End If

                    ' Query returns a flat list with eight values per result row (Nr, Bezeichnung,
                    ' Kürzel, Preis, Schutz, RAB, Lieferant, EAN), hence the step of 8. By these
                    ' indices, Schutz lands in sLiefererSuchbegriff and the EAN in sSchutzrecht.
                    For iLTResultSubItem = 0 To sLTResult.Count - 1 Step 8

                        sLiefererSuchbegriff = sLTResult(iLTResultSubItem + 4).ToString
                        sArtikelNr = sLTResult(iLTResultSubItem + 0).ToString
                        sKurztext = sLTResult(iLTResultSubItem + 1).ToString
                        sHKZ = sLTResult(iLTResultSubItem + 2).ToString
                        sEK = sLTResult(iLTResultSubItem + 3).ToString
                        ' An empty price becomes '0,00' so that the conversion and formatting
                        ' below get a number.
                        If sEK.Length = 0 Then
                            sEK = "0,00"
                        End If

                        sLiefererSuchbegriff = sLTResult(iLTResultSubItem + 4).ToString
                        sRABNR = sLTResult(iLTResultSubItem + 5).ToString
                        sLieferant = sLTResult(iLTResultSubItem + 6).ToString
                        sSchutzrecht = sLTResult(iLTResultSubItem + 7).ToString

                        ' Schutz equal to 'False' applies the supplier discount: the Rabattgruppen
                        ' rate for supplier ID and RABNR gives Preis × (1 − Rabatt), parsed with
                        ' the current culture. Example: price 100 and rate 0.25 give 75. Without a
                        ' matching rate the list price is only formatted.
                        If sLiefererSuchbegriff = "False" Then
                            sRabattList = New List(Of String)
                            sRabattList = oLeiLa.Query("SELECT Rabatt from Rabattgruppen " _
                                                   + "WHERE HKZ=" + sLieferant + " AND RABNR='" + Replace(sRABNR, "'", "''") + "';")

                            If sRabattList.Count = 0 Then
                                sEK = FormatCurrency(sEK)
                            Else
                                sRabatt = Convert.ToDouble(sEK) * (1 - (Convert.ToDouble(sRabattList(0).ToString)))
                                sEK = FormatCurrency(sRabatt)
                            End If
                        Else
                            sEK = FormatCurrency(sEK)
                        End If


                        ' Only the first row per file line keeps the plain number; further rows
                        ' from the same result get the '--> ' prefix that marks them as
                        ' alternatives.
                        If iLTResultSubItem > 0 Then
                            sArtikelNr = "--> " + sArtikelNr
                        End If

                        oLastListViewItem = New ListViewItem(New String() {sArtikelNr, sMenge, sHKZ, sKurztext, sEK, sVK, sSchutzrecht}, 0)

                        ' Each row is posted with the file line index as its progress value, so
                        ' several rows can share one value.
                        backgroundWorker.ReportProgress(iLoop, oLastListViewItem)
                        bArticleFound = True
                    Next

                    ' Second stage: the number, still the file value since no result row replaced
                    ' it, is looked up as an EAN in EAN2ANR.
                    If bArticleFound = False Then
                        sLTResult = oLeiLa.Query("SELECT DISTINCT ArtikelBasis.Nr, ArtikelBasis.Bezeichnung, Lieferanten.Kürzel, Preis, Schutz, RAB, ArtikelBasis.Lieferant, EAN2ANR.EAN  " +
                                                 "FROM EAN2ANR INNER JOIN (ArtikelBasis INNER JOIN Lieferanten ON ArtikelBasis.Lieferant = Lieferanten.ID) ON EAN2ANR.Nr = ArtikelBasis.Nr " +
                                                 "WHERE (((EAN2ANR.EAN)='" + Replace(sArtikelNr, "'", "''") + "'));")

                        For iLTResultSubItem = 0 To sLTResult.Count - 1 Step 8

                            sEANSchutz = sLTResult(iLTResultSubItem + 4).ToString
                            sArtikelNr = sLTResult(iLTResultSubItem + 0).ToString
                            sKurztext = sLTResult(iLTResultSubItem + 1).ToString
                            sHKZ = sLTResult(iLTResultSubItem + 2).ToString
                            sSchutzrecht = sLTResult(iLTResultSubItem + 7).ToString

                            ' Same discount rule as in the first stage, except that an empty price
                            ' falls back to '1,00' instead of '0,00'.
                            If sEANSchutz = "False" Then
                                sEANRabattList = New List(Of String)
                                sEANRabattList = oLeiLa.Query("SELECT Rabatt from Rabattgruppen " _
                                                    + "WHERE HKZ=" + sLTResult(iLTResultSubItem + 6).ToString + " AND RABNR='" + Replace(sLTResult(iLTResultSubItem + 5).ToString, "'", "''") + "';")

                                If sEANRabattList.Count = 0 Then
                                    sEANPreis = sLTResult(iLTResultSubItem + 3).ToString
                                    sEK = FormatCurrency(IIf(sEANPreis.Length > 0, sEANPreis, "1,00"))
                                Else
                                    sEANPreis = sLTResult(iLTResultSubItem + 3).ToString
                                    dEANRabatt = Convert.ToDouble(IIf(sEANPreis.Length > 0, sEANPreis, "1,00")) * (1 - (Convert.ToDouble(sEANRabattList(0).ToString)))
                                    sEK = FormatCurrency(dEANRabatt)
                                End If
                            Else
                                sEANPreis = sLTResult(iLTResultSubItem + 3).ToString
                                sEK = FormatCurrency(IIf(sEANPreis.Length > 0, sEANPreis, "1,00"))
                            End If

                            If iLTResultSubItem > 0 Then
                                sArtikelNr = "--> " + sArtikelNr
                            End If

                            oLastListViewItem = New ListViewItem(New String() {sArtikelNr, sMenge, sHKZ, sKurztext, sEK, sVK, sSchutzrecht}, 0)

                            backgroundWorker.ReportProgress(iLoop, oLastListViewItem)
                            bArticleFound = True
                        Next
                    End If

                    ' Third stage: a matchcode search on the number and on shortened forms of it.
                    If bArticleFound = False Then
                        sEANSearchMatchcode = "WHERE ArtikelBasis.Nr='" + Replace(sArtikelNr, "'", "''") + "' "

                        ' For numbers longer than four characters, variants with one to four
                        ' trailing characters cut off are added. The same four cuts are then added
                        ' for the number without leading zeros, if that still has at least four
                        ' characters. Example: '0012345' adds '001234', '00123', '0012', '001',
                        ' then '1234', '123', '12', '1'.
                        If sArtikelNr.Length > 4 Then
                            For iLoopMatchcodeSearch = 1 To 4
                                sEANSearchMatchcode = sEANSearchMatchcode + " OR ArtikelBasis.Nr='" + Replace(Mid(sArtikelNr, 1, sArtikelNr.Length - iLoopMatchcodeSearch), "'", "''") + "' "
                            Next

                            sEANSearchInput = sArtikelNr

                            cLR = "0"c
                            Do While sEANSearchInput.Length > 0 AndAlso sEANSearchInput(0) = cLR
                                sEANSearchInput = Mid(sEANSearchInput, 2)
                            Loop

                            If sEANSearchInput.Length >= 4 Then
                                For iLoopMatchcodeSearch = 1 To 4
                                    sEANSearchMatchcode = sEANSearchMatchcode + " OR ArtikelBasis.Nr='" + Replace(Mid(sEANSearchInput, 1, sEANSearchInput.Length - iLoopMatchcodeSearch), "'", "''") + "' "
                                Next
                            End If
                        End If


                        ' DISTINCT drops duplicates when several variants hit the same article;
                        ' the rows are priced exactly as in the first stage.
                        sLTResult = oLeiLa.Query("SELECT DISTINCT ArtikelBasis.Nr, ArtikelBasis.Bezeichnung, Lieferanten.Kürzel, Preis, Schutz, RAB, ArtikelBasis.Lieferant, '-' as EAN " +
                                                 "FROM ArtikelBasis INNER JOIN Lieferanten ON ArtikelBasis.Lieferant = Lieferanten.ID " + sEANSearchMatchcode)

                        For iLTResultSubItem = 0 To sLTResult.Count - 1 Step 8

                            sLiefererSuchbegriff = sLTResult(iLTResultSubItem + 4).ToString
                            sArtikelNr = sLTResult(iLTResultSubItem + 0).ToString
                            sKurztext = sLTResult(iLTResultSubItem + 1).ToString
                            sHKZ = sLTResult(iLTResultSubItem + 2).ToString
                            sEK = sLTResult(iLTResultSubItem + 3).ToString
                            If sEK.Length = 0 Then
                                sEK = "0,00"
                            End If

                            sLiefererSuchbegriff = sLTResult(iLTResultSubItem + 4).ToString
                            sRABNR = sLTResult(iLTResultSubItem + 5).ToString
                            sLieferant = sLTResult(iLTResultSubItem + 6).ToString
                            sSchutzrecht = sLTResult(iLTResultSubItem + 7).ToString

                            If sLiefererSuchbegriff = "False" Then
                                sLiefererRabattResult = New List(Of String)
                                sLiefererRabattResult = oLeiLa.Query("SELECT Rabatt from Rabattgruppen " _
                                                    + "WHERE HKZ=" + sLieferant + " AND RABNR='" + Replace(sRABNR, "'", "''") + "';")

                                If sLiefererRabattResult.Count = 0 Then
                                    sEK = FormatCurrency(sEK)
                                Else
                                    sRabatt = Convert.ToDouble(sEK) * (1 - (Convert.ToDouble(sLiefererRabattResult(0).ToString)))
                                    sEK = FormatCurrency(sRabatt)
                                End If
                            Else
                                sEK = FormatCurrency(sEK)
                            End If

                            If iLTResultSubItem > 0 Then
                                sArtikelNr = "--> " + sArtikelNr
                            End If

                            oLastListViewItem = New ListViewItem(New String() {sArtikelNr, sMenge, sHKZ, sKurztext, sEK, sVK, sSchutzrecht}, 0)

                            backgroundWorker.ReportProgress(iLoop, oLastListViewItem)
                            bArticleFound = True
                        Next
                    End If

                    ' Artikel nicht vorhanden:
                    If bArticleFound = False Then
                        ' No stage found anything, so the row keeps the defaults and the file's
                        ' number, with '??' as HKZ.
                        sHKZ = "??"
                        oLastListViewItem = New ListViewItem(New String() {sArtikelNr, sMenge, sHKZ, sKurztext, sEK, sVK, sSchutzrecht}, 0)
                        backgroundWorker.ReportProgress(iLoop, oLastListViewItem)
                    End If

                Else
                    If m_UseLeiLaOnline Then
                        sOnlineArticleList = New ListView
                        sOnlineArticleList = sOnlineList.GetArticle(sArtikelNr, sMenge, m_UseReverseSearch, CDbl(sEK))

                        ' Each returned item is cloned before reporting, since a ListViewItem
                        ' still owned by sOnlineArticleList cannot be added to another ListView.
                        For Each oOnlineListViewItem In sOnlineArticleList.Items
                            backgroundWorker.ReportProgress(iLoop, oOnlineListViewItem.Clone)
                        Next
                    Else
                        ' Without any lookup the row is built from the file values and has six
                        ' columns, with no Schutzrecht.
                        oLastListViewItem = New ListViewItem(New String() {sArtikelNr, sMenge, sHKZ, sKurztext, sEK, sVK}, 0)
                        backgroundWorker.ReportProgress(iLoop, oLastListViewItem)
                    End If
                End If

                If m_MaximalCountPositionsInPreview > 0 Then
                    If iLoop Mod m_MaximalCountPositionsInPreview = 0 Then
                        sDoGetMoreOrders = sArgument.RowsTotal - iLoop
                        sMissingQuestion = sDoGetMoreOrders < m_MaximalCountPositionsInPreview
                        sMessage = iLoop.ToString + " von insgesamt " + sArgument.RowsTotal.ToString + " Positionen wurden ermittelt." + vbCrLf + vbCrLf
                        sMessage = sMessage & IIf(sMissingQuestion, "Wollen Sie die verbleibenden " + sDoGetMoreOrders + " laden?",
                                                                    "Wollen Sie die nächsten " & m_MaximalCountPositionsInPreview & " der verbleibenden " & sDoGetMoreOrders & " ermitteln?")

                        If (sArgument.RowsTotal - iLoop) > 0 Then
                            ' Answering No leaves the method without setting e.Cancel, so the run
                            ' completes as not cancelled with the rows read so far.
                            If MsgBox(sMessage, MsgBoxStyle.YesNo, Text) = MsgBoxResult.No Then
                                Exit Sub
                            End If
                        End If
                    End If
                End If

                ' Cancellation is checked once per file line, after all of its rows have been
                ' reported.
                If backgroundWorker.CancellationPending Then
                    oArticle = Nothing
                    e.Cancel = True
                    Exit For
                End If
            Next

        Catch ex As Exception
            ' The exception is shown here and then rethrown, so it also reaches RunWorkerCompleted
            ' as e.Error.
            MsgBox(ex.Message + ": " + ex.StackTrace, MsgBoxStyle.Critical, "Fehler bei der Datenübernahme...")
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the worker ends. It records whether loading completed, restores
    ''' the form and moves rows still buffered to m_Preview, then applies the default preselection
    ''' and formatting.
    ''' </summary>
    Public Sub BackgroundWorkerRunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        Dim sFoundData As String
        Dim oListViewItem As ListViewItem
        Dim sArticleSearch As String


        ' After an error, m_LoadingComplete keeps the False set by the initial progress report.
        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message)
        ElseIf e.Cancelled Then
            m_LoadingComplete = False
        Else
            m_LoadingComplete = True
        End If

        m_qryProgressBar.Visible = False
        Me.UseWaitCursor = False
        m_Preview.Enabled = True

        ' Rows reported since the last batch flush are still in the buffer and are added here.
        If m_BackgroundListView.Items.Count > 0 Then
            For Each oListViewItem In m_BackgroundListView.Items
                m_Preview.Items.Add(CopyListViewItem(oListViewItem))
            Next
        End If

        ReorgPositions(Nothing)

        ' A registry default action names a section whose HKZ value is passed to SelectGHClicked.
        ' Without one, SelectGHClicked gets the value of GetGHWidthMaxPositions.
        sFoundData = Common.GetRegKeyValue("Allgemein", "DefaultAction", "<Keine Standard-Aktion>")
        If sFoundData = "<Keine Standard-Aktion>" Then
            SelectGHClicked(GetGHWidthMaxPositions(), Nothing)
        Else
            sArticleSearch = Common.GetRegKeyValue(sFoundData, "HKZ", "")
            SelectGHClicked(sArticleSearch, Nothing)
        End If

        ' If that selection left nothing checked, the GetGHWidthMaxPositions choice is applied as
        ' a fallback.
        If m_Preview.CheckedItems.Count = 0 Then
            SelectGHClicked(GetGHWidthMaxPositions(), Nothing)
        End If

        FormatPreview()
        ManageActiveOptions()
        m_ItemIsToBeModified = False

        Common.SoundNotification("")

        ' Best-price selection runs unless the registry value is something other than 'Ja'; 'Ja'
        ' is also the default.
        If Common.GetRegKeyValue("Allgemein", "FindBestPrices", "Ja") = "Ja" Then
            ItemSelectBestPriceToolStripMenuItemClick(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each report. Value 0 prepares the form; every other value buffers
    ''' the reported row and periodically moves the buffer into m_Preview.
    ''' </summary>
    Public Sub BackgroundWorkerProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
        Dim sValueUGSFile As String, iLocalProgressPercentage As Integer, oItem As ListViewItem

        iLocalProgressPercentage = e.ProgressPercentage

        If iLocalProgressPercentage = 0 Then
            ' Init:
            m_Preview.Enabled = False
            m_LoadingComplete = False
            ' The progress bar maximum is the line count of the file of the order focused in
            ' m_Auftraege, so that focus must still point to the file being loaded.
            sValueUGSFile = m_UGSHome + "\" + m_Auftraege.FocusedItem.SubItems(1).Text
            Me.UseWaitCursor = True
            m_qryProgressBar.Minimum = 0
            m_qryProgressBar.Value = m_qryProgressBar.Minimum
            m_qryProgressBar.Maximum = Common.FileLineCount(sValueUGSFile)
            m_qryProgressBar.Step = 1
            m_qryProgressBar.Visible = True
            m_DeleteArticlesAfterOnlineOrder.Visible = False
            m_DirectOrder.Visible = False
            m_DirectOrderWithSelection.Visible = False
            m_KlarPris.Visible = False
        Else
            If Not IsNothing(e.UserState) Then
                m_BackgroundListView.Items.Add(e.UserState)
            End If

            If m_BackgroundRowsPerPage > 1 Then
                If e.ProgressPercentage Mod m_BackgroundRowsPerPage = 0 Then
                    For Each oItem In m_BackgroundListView.Items
                        ' Items are added through CopyListViewItem, because an item still owned by
                        ' m_BackgroundListView cannot be added to m_Preview itself.
                        m_Preview.Items.Add(CopyListViewItem(oItem))
                    Next
                    FormatPreview()
                    m_BackgroundListView.Items.Clear()
                End If
            Else
                If e.ProgressPercentage Mod 25 = 0 Then
                    For Each oItem In m_BackgroundListView.Items
                        m_Preview.Items.Add(CopyListViewItem(oItem))
                    Next
                    FormatPreview()
                    m_BackgroundListView.Items.Clear()
                End If
            End If

            ' Value is then set directly to the line index, so the bar shows the position in the
            ' file rather than the number of reports.
            m_qryProgressBar.PerformStep()
            m_qryProgressBar.Value = e.ProgressPercentage
        End If
    End Sub
End Class
End Namespace
