' Keeps an order-file list (m_Auftraege), built from the files in the m_UGSHome directory, and a
' preview list (m_Preview) of one file's positions, with menus and buttons kept in step with both.
' InitClass reads registry settings, wires the list's click handlers, fills the file list through
' GetFiles, can book files automatically, focuses the newest file and then calls
' ManageActiveOptions. ManageActiveOptions must run again whenever a selection or the loading
' state changes, because it enables menus and lays out the order buttons from that state.
' FormatPreview prices the preview rows. ReorgPositions and its index helpers treat a row whose
' first column carries "-->" as a variant of the nearest row above it without the arrow. The
' import methods append rows from CSV or UGL files directly, while UGS files are loaded through
' the background worker.
Imports System.IO
Imports GalvoTra.Common

Namespace GalvoTra
Partial Public Class m_Auftragsliste
    Inherits System.Windows.Forms.Form

    Protected Ratio As Single = 0.0F
    Protected CurrRow As Integer = 0

    ''' <summary>
    ''' The result comes from whichever dialog is shown: this form when the options report UseLeiLa,
    ''' otherwise a separate price dialog created for the call.
    ''' </summary>
    Public Function ShowDialog() As DialogResult
        Dim optionDialog As Options = New Options
        If optionDialog.UseLeiLa Then
            Return MyBase.ShowDialog()
        Else
            Dim klarPrisDialog As KlarPris = New KlarPris("https://api.suprice.de")
            Return klarPrisDialog.ShowDialog() 'Der User will anscheinend keine Vorlage als Auftrag.
        End If
    End Function
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' InitClass needs the designer controls, so it must follow InitializeComponent.
        InitClass()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Can run more than once, so every step either overwrites state or removes what an earlier run
    ''' added. Registry flags become True only when the stored text is exactly "Ja"; any other
    ''' value, including a differently cased one, counts as False.
    ''' </summary>
    Public Sub InitClass()
        m_UGSHome = GetRegKeyValue("Allgemein", "UGSHome", "C:" & "\" & "UGS")
        m_OtherFileExt = GetRegKeyValue("Allgemein", "OtherFileExt", "Nein")
        m_Scanndy = (GetRegKeyValue("Allgemein", "Scanndy", "Nein") = "Ja")
        m_LagerLightPro = (GetRegKeyValue("Allgemein", "LagerLightPro", "Ja") = "Ja")
        m_ScanTypeOther = (GetRegKeyValue("Allgemein", "ScanTypeOther", "Nein") = "Ja")
        m_LoadingComplete = False
        m_UseReverseSearch = GetRegKeyValue("Allgemein", "BackwardSearch", "Nein") = "Ja"
        m_IsModified = False
        m_AutoPreview = GetRegKeyValue("Allgemein", "AutoVorschau", "Ja") = "Ja"

        ' With AutoPreview a single click previews and a double click transfers. Without it, only
        ' a double click previews. InitClass runs again after the settings dialog, so the handlers
        ' of the previous run are removed first.
        RemoveHandler m_Auftraege.Click, AddressOf M_AuftraegeClicked
        RemoveHandler m_Auftraege.DoubleClick, AddressOf FileTransferToolStripMenuItemClick
        RemoveHandler m_Auftraege.DoubleClick, AddressOf M_AuftraegeClicked
        If m_AutoPreview Then
            AddHandler m_Auftraege.Click, AddressOf M_AuftraegeClicked
            AddHandler m_Auftraege.DoubleClick, AddressOf FileTransferToolStripMenuItemClick
        Else
            AddHandler m_Auftraege.DoubleClick, AddressOf M_AuftraegeClicked
        End If

        Me.Text = "MITETOR-Lagerfuchs Ver. " & Me.GetType().Assembly.GetName().Version.ToString()

        ' The file list must be filled before the auto-booking and newest-file steps below,
        ' because both iterate over its items.
        GetFiles()
        ' Each listed file whose name contains the configured infix, compared without regard to
        ' case, is booked as a take-out as soon as the list loads.
        If GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "AutoBookingTakeOut", "Nein") = "Ja" Then
            Dim fileInfix As String = GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "AutoBookingTakeOutFilenameInfix", "Entnahme")
            For Each element As ListViewItem In m_Auftraege.Items
                Dim filename As String = element.SubItems(1).Text
                Dim autoTakeOut As Boolean = filename.ToUpper.Contains(fileInfix.ToUpper)
                ' The length check matters because Contains with an empty infix is True for every
                ' name, so without it an empty setting would book every file.
                If autoTakeOut And fileInfix.Length > 0 Then
                    Dim MyBooking As New Booking("Entnahme", filename)
                    MyBooking.DirectBooking("Entnahme", True)
                End If
            Next
        End If

        ' Column 0 holds the same date text that GetNewestFileDate parsed, so the equality holds
        ' even though that text has no milliseconds. When several files share the newest
        ' timestamp, each of them is focused and scrolled into view in list order.
        Dim newestFileDate As DateTime = GetNewestFileDate()
        For Each element As ListViewItem In m_Auftraege.Items
            If DateTime.Parse(element.SubItems(0).Text) = newestFileDate Then
                element.Focused = True
                element.EnsureVisible()
            End If
        Next

        ' m_UseLeiLa and the other values read here must be set before ManageActiveOptions, which
        ' reads them. m_DisplayJobsOnly is read only further down, so ManageActiveOptions still
        ' sees its value from the previous run, which is False on the first run.
        Dim LeiLaInstance As New MitetorLeiLa.LeiLa("", False)
        m_UseLeiLa = LeiLaInstance.UseLeiLa
        m_UseReverseSearch = GetRegKeyValue("Allgemein", "BackwardSearch", "Nein") = "Ja"
        m_UseLeiLaOnline = GetRegKeyValue("Allgemein", "MITETOR-LeiLaOnlineVerwenden", "Nein") = "Ja"
        m_MaximalCountPositionsInPreview = Convert.ToInt32(GetRegKeyValue("Allgemein", "MaximalCountPostionsInPreview", "0"))
        ManageActiveOptions()
        m_SearchString = ""
        m_SearchLastFoundIndex = 0

        Dim listOfDirectories As New List(Of String)
        listOfDirectories = ListDirectory(m_UGSHome, False)
        FileDirectoryLookupLocation.Items.Clear()
        For idx As Integer = 0 To listOfDirectories.Count - 1
            FileDirectoryLookupLocation.Items.Add(listOfDirectories(idx))
        Next
        ' ListDirectory has to return at least one entry, or indexing at 0 throws
        ' ArgumentOutOfRangeException. The following line then replaces the shown text with the
        ' home path.
        FileDirectoryLookupLocation.SelectedText = listOfDirectories(0)
        FileDirectoryLookupLocation.Text = m_UGSHome

        'falls der User nur die Aufträge sehen will
        m_DisplayJobsOnly = GetRegKeyValue("Allgemein", "DisplayJobsOnly", "Nein") = "Ja"
        If m_DisplayJobsOnly Then
            DisplayControls()
        End If
    End Sub

    ''' <summary>
    ''' Sets a fixed 450 x 300 window: the file list fills the top 415 x 200, and the
    ''' selection-order button is centred below it at X = 450 / 2 - 55 = 170, so its 110 pixel width
    ''' spans 170 to 280. Only direct child controls are visited, so nested controls follow their
    ''' container's visibility.
    ''' </summary>
    Private Sub DisplayControls()
        'Größe des Fensters festlegen
        Me.Width = 450
        Me.Height = 300
        For Each ctrl As Control In Me.Controls
            Select Case ctrl.Name
                Case "m_Auftraege"
                    ctrl.Location = New Point(10, 10)
                    ctrl.Height = Me.Height - 100
                    ctrl.Width = Me.Width - 35
                    ctrl.Anchor = (AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Left)
                Case "m_DirectOrderWithSelection"
                    ctrl.Visible = True
                    ctrl.Location = New Point(CInt(Me.Width / 2 - 55), Me.Height - 80)
                    ctrl.Height = 25
                    ctrl.Width = 110
                    ctrl.Anchor = (AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Left)
                Case Else
                    ctrl.Visible = False
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Each row has the columns date text, file name, line count and the date text again. Clearing
    ''' the list also clears m_CurFileInUse, so no previously loaded file is treated as current.
    ''' </summary>
    Public Sub GetFiles()
        Dim lineCount As Integer
        Dim lvi As ListViewItem
        Dim fileIndex As Integer
        Dim fi As FileInfo
        Dim fileList As FileInfo()
        Dim dir As New DirectoryInfo(m_UGSHome)
        Dim lviString As String()
        fileIndex = 0

        m_Auftraege.Items.Clear()
        m_CurFileInUse = "" 'Wir sind noch bei null angekommen, deswegen Leerstring für die nächste Datei.
        If m_LagerLightPro = True Then
            fileList = dir.GetFiles("*.ugs")
            For Each fi In fileList
                ' UGS files have a title line, so it is left out of the count; for example, 11
                ' lines become 10 positions. Files with the other extension are counted in full
                ' and dated by last access rather than last write.
                lineCount = FileLineCount(m_UGSHome & "\" & fi.Name) - 1 ' because of title line
                lviString = {fi.LastWriteTime.ToShortDateString & " " & fi.LastWriteTime.ToLongTimeString, fi.Name, lineCount.ToString, fi.LastWriteTime.ToShortDateString & " " & fi.LastWriteTime.ToLongTimeString}
                lvi = New ListViewItem(lviString, 0)
                m_Auftraege.Items.Add(lvi)
            Next
        End If
        If m_ScanTypeOther Then
            fileList = dir.GetFiles("*." & m_OtherFileExt)
            For Each fi In fileList
                lineCount = FileLineCount(m_UGSHome & "\" & fi.Name)
                lviString = {fi.LastAccessTime.ToShortDateString & " " & fi.LastAccessTime.ToLongTimeString, fi.Name, lineCount.ToString, fi.LastAccessTime.ToShortDateString & " " & fi.LastAccessTime.ToLongTimeString}
                lvi = New ListViewItem(lviString, 0)
                m_Auftraege.Items.Add(lvi)
            Next
        End If
        ' The sorter is replaced on every refresh and takes the list's current sort direction.
        ' Width -2 asks the list view to autosize each column except the first.
        m_Auftraege.ListViewItemSorter = New SortByDate(m_Auftraege.Sorting)
        For colIdx As Integer = 1 To (m_Auftraege.Columns.Count - 1)
            m_Auftraege.Columns(colIdx).Width = -2
        Next
    End Sub

    ''' <summary>
    ''' Parses the date text in column 0 with the current culture. With an empty list the loop never
    ''' runs and DateTime.MinValue is returned.
    ''' </summary>
    Public Function GetNewestFileDate() As DateTime
        Dim curDate, newestDate As DateTime
        For Each element As ListViewItem In m_Auftraege.Items
            curDate = DateTime.Parse(element.SubItems(0).Text)
            If curDate > newestDate Then newestDate = curDate
        Next
        Return newestDate
    End Function

    ''' <summary>
    ''' For each row, column 1 (quantity) times column 4 (unit price) is written to column 5; for
    ''' example, 3 x 2.50 gives 7.50. Only checked rows count toward the total. The price text goes
    ''' through StringToDouble and back to a string so that Double.Parse reads it in the current
    ''' culture.
    ''' </summary>
    Private Sub FormatPreview()
        Dim distinctGHList As List(Of String)
        Dim count As Integer
        Dim valStr As String
        Dim linePrice As Double = 0
        Dim totalPrice As Double = 0
        distinctGHList = New List(Of String)

        m_Total.Text = FormatCurrency("0,00")
        For count = 0 To (m_Preview.Items.Count - 1)
            valStr = m_Preview.Items.Item(count).SubItems(1).Text

            'calculate price for one article
            linePrice = Double.Parse(valStr)
            valStr = CStr(StringToDouble(m_Preview.Items.Item(count).SubItems(4).Text))
            linePrice *= Double.Parse(valStr)
            m_Preview.Items.Item(count).SubItems(5).Text = FormatCurrency(linePrice)


            If m_Preview.Items.Item(count).Checked Then 'we add only checked articles
                totalPrice += linePrice
            End If
        Next
        ShowPositionenToolStripButtons()
        For count = 0 To (m_Preview.Columns.Count - 1)
            m_Preview.Columns(count).Width = -2
        Next
        ' Columns are autosized first, and then the last column is set to width 0 so that it takes
        ' no visible space.
        m_Preview.Columns.Item(m_Preview.Columns.Count - 1).Width = 0
        m_Total.Text = String.Format("Wert ({0} Pos.): {1}", m_Preview.CheckedItems.Count.ToString, FormatCurrency(totalPrice))

        m_Total.TextAlign = HorizontalAlignment.Right

        ' Checked rows are coloured green and unchecked rows yellow. The column 2 values of the
        ' checked rows are collected once each, in the order they first appear, to build the
        ' supplier line.
        For Each preview_row As ListViewItem In m_Preview.Items
            If preview_row.Checked Then
                preview_row.BackColor = System.Drawing.Color.LightGreen
                If Not distinctGHList.Contains(preview_row.SubItems(2).Text) Then
                    distinctGHList.Add(preview_row.SubItems(2).Text)
                End If
            Else
                preview_row.BackColor = System.Drawing.Color.LightYellow
            End If
        Next
        dispLieferanten.Text = " Ausgewählte Lieferanten: "
        For Each orderGH As String In distinctGHList
            dispLieferanten.Text &= orderGH & " "
        Next
    End Sub

    ''' <summary>
    ''' In jobs-only mode only the reduced layout is applied and no menu state is touched. Otherwise
    ''' the state depends on how many files are selected, how many preview rows are selected and
    ''' m_LoadingComplete.
    ''' </summary>
    Public Sub ManageActiveOptions()
        If m_DisplayJobsOnly Then
            DisplayControls()
            Exit Sub
        End If
        If m_Auftraege.SelectedItems.Count = 0 Then ' keine Datei aktiv
            m_Preview.Items.Clear()
            m_Preview.Enabled = False
            ItemToolStripMenuItem.Enabled = False
            FileCopyToolStripMenuItem.Enabled = False
            FileConcatToolStripMenuItem.Enabled = False
            FileSaveAsToolStripMenuItem.Enabled = False
            FileDeleteToolStripMenuItem.Enabled = False
            FileSaveToolStripMenuItem.Enabled = False
            FileTransferToolStripMenuItem.Enabled = False
            m_DeleteArticlesAfterOnlineOrder.Visible = False
            m_DirectOrder.Visible = False
            m_DirectOrderWithSelection.Visible = False
            m_KlarPris.Visible = False
        Else
            ItemToolStripMenuItem.Enabled = True
            FileToolStrip.Enabled = True
            FileCopyToolStripMenuItem.Enabled = True
            FileSaveAsToolStripMenuItem.Enabled = True
            FileDeleteToolStripMenuItem.Enabled = True
            FileSaveToolStripMenuItem.Enabled = True

            ' Transfer and "show fully" are exclusive: transfer needs a completely loaded file,
            ' while "show fully" is offered only for a partly loaded one.
            If m_LoadingComplete Then
                FileTransferToolStripMenuItem.Enabled = True
                vollständigAnzeigenToolStripMenuItem.Enabled = False
            Else
                FileTransferToolStripMenuItem.Enabled = False
                vollständigAnzeigenToolStripMenuItem.Enabled = True
            End If

            If m_Auftraege.SelectedItems.Count > 1 Then
                FileConcatToolStripMenuItem.Enabled = True
            Else
                FileConcatToolStripMenuItem.Enabled = False
            End If

            ' With several preview rows selected, single-row editing and the direct-order buttons
            ' are turned off.
            If m_Preview.SelectedItems.Count > 1 Then
                ItemModifyToolStripMenuItem.Enabled = False
                m_DeleteArticlesAfterOnlineOrder.Visible = False
                m_DirectOrder.Visible = False
                m_DirectOrderWithSelection.Visible = False
                m_KlarPris.Visible = True
            Else
                ItemModifyToolStripMenuItem.Enabled = True
                m_DeleteArticlesAfterOnlineOrder.Visible = True
                m_DirectOrder.Visible = True
                m_DirectOrderWithSelection.Visible = True
                m_KlarPris.Visible = True
                If m_Preview.SelectedItems.Count = 0 Then
                    ItemDeleteToolStripMenuItem.Enabled = False
                Else
                    ItemDeleteToolStripMenuItem.Enabled = True
                End If
            End If

        End If
        ' This runs after the selection branches and overrides them, so the item menu follows
        ' m_LoadingComplete even when no file is selected.
        If Not m_LoadingComplete Then
            ItemToolStripMenuItem.Enabled = False
            PositionenToolStrip.Visible = False
        Else
            ItemToolStripMenuItem.Enabled = True
            PositionenToolStrip.Visible = True
        End If

        If m_UseLeiLa Then
            LeiLaToolStripMenuItem.Visible = True
        Else
            LeiLaToolStripMenuItem.Visible = False
        End If

        If GetRegKeyValue("Allgemein", "UseSystemPriceList", "Ja") = "Ja" Then
            datanormJumboErzeugenToolStripMenuItem.Visible = True
            datanormJumboBearbeitenToolStripMenuItem.Visible = True
        Else
            datanormJumboErzeugenToolStripMenuItem.Visible = False
            datanormJumboBearbeitenToolStripMenuItem.Visible = False
        End If

        'Buttonpositionierung immer wenn eine Aktualisierung der ItemList erfolgt oder ein Datum markiert wird
        Dim buttonStart As Integer
        Dim buttonInterval As Integer

        ' The gap is measured from where the two buttons stand now. Both branches below place them
        ' with that same gap, so the value stays the same on later calls. Example: preview at X 10
        ' with width 600, buttons 100 and 120 wide and a gap of 8 put m_DirectOrder at 510 and
        ' m_DirectOrderWithSelection at 382.
        buttonStart = m_Preview.Location.X + m_Preview.Width
        buttonInterval = m_DirectOrder.Location.X - (m_DirectOrderWithSelection.Location.X + m_DirectOrderWithSelection.Width)

        ' Only the exact text "Nein" hides the extra button. Any other value reserves its width
        ' plus one gap at the right and enables it, while the visibility set earlier is kept.
        If GetRegKeyValue("Allgemein", "UseKlarPris", "Nein").Equals("Nein") Then
            m_DirectOrder.Location = New System.Drawing.Point(buttonStart - m_DirectOrder.Width, m_DirectOrder.Location.Y)
            m_DirectOrderWithSelection.Location = New System.Drawing.Point(buttonStart - m_DirectOrder.Width - m_DirectOrderWithSelection.Width - buttonInterval, m_DirectOrder.Location.Y)
            m_KlarPris.Enabled = False
            m_KlarPris.Visible = False
        Else
            m_DirectOrder.Location = New System.Drawing.Point(buttonStart - m_DirectOrder.Width - buttonInterval - m_KlarPris.Width, m_DirectOrder.Location.Y)
            m_DirectOrderWithSelection.Location = New System.Drawing.Point(buttonStart - m_DirectOrder.Width - buttonInterval - m_KlarPris.Width - m_DirectOrderWithSelection.Width - buttonInterval, m_DirectOrder.Location.Y)
            m_KlarPris.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Collects each distinct column 2 value once, starting with row 0. The loop bound is evaluated
    ''' only once, and after an insertion Contains is True, so each new value is compared with index
    ''' 0 only. It goes to index 1 if it is greater than that value and to index 0 otherwise. An
    ''' empty preview gives an empty list.
    ''' </summary>
    Private Function GetListOfGH() As List(Of String)
        Dim tmpGH As String
        Dim listOfGH As New List(Of String)
        Dim tmpStr As String
        Dim arrCount As Integer
        For Each rowItem As ListViewItem In m_Preview.Items 'determine number of GH and biggest GH
            tmpStr = rowItem.SubItems(2).Text
            If rowItem.Index = 0 Then listOfGH.Add(tmpStr)
            For arrCount = 0 To (listOfGH.Count - 1)
                tmpGH = listOfGH(arrCount)
                If Not listOfGH.Contains(tmpStr) Then
                    If tmpStr > tmpGH Then
                        listOfGH.Insert(arrCount + 1, tmpStr)
                    Else
                        listOfGH.Insert(arrCount, tmpStr)
                    End If

                End If

            Next
        Next
        Return listOfGH
    End Function

    ''' <summary>
    ''' Counts rows whose column 2 equals the argument exactly.
    ''' </summary>
    Private Function GetNoOfPositions(p_GH As String) As Integer

        GetNoOfPositions = 0
        For Each rowx As ListViewItem In m_Preview.Items
            If rowx.SubItems(2).Text = p_GH Then
                GetNoOfPositions += 1
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns the value with the most rows. The strict comparison keeps the first one in
    ''' GetListOfGH order on ties, and "" is returned when the preview is empty.
    ''' </summary>
    Private Function GetGHWidthMaxPositions() As String
        Dim l_MaxPositions As Integer
        Dim l_Positions As Integer
        Dim p_LongestGH As String
        p_LongestGH = ""
        Dim arrGH As New List(Of String)
        arrGH = GetListOfGH()
        For Each str As String In arrGH
            l_Positions = GetNoOfPositions(str)
            If l_MaxPositions < l_Positions Then
                l_MaxPositions = l_Positions
                p_LongestGH = str
            End If
        Next
        Return p_LongestGH
    End Function

    ''' <summary>
    ''' The marker is appended only once. Clearing removes every "*" from the title text, not just
    ''' the last one.
    ''' </summary>
    Private Sub MarkAsModified(Optional p_IsModified As Boolean = True)
        If p_IsModified Then
            If m_IsModified Then Exit Sub 'Data is already marked as modified

            Me.Text = Me.Text & "*"
            m_IsModified = True
        Else
            Me.Text = Replace(Me.Text, "*", "")
            m_IsModified = False
        End If
    End Sub

    Public Function AnzahlAuftrage() As Integer
        Return (m_Auftraege.Items.Count)
    End Function

    'Number of variants must be equal or higher as the number of positions at rootGH
    'When called without parameter best guess is used (GH with maximum numbers of positions)
    Private Sub ReorgPositions(Optional p_RootGH As String = Nothing)

        Dim p_IdxRoot As Integer
        Dim rootGH As String
        Dim ctr As Integer
        Dim tmpCtr As Integer
        p_IdxRoot = 0
        rootGH = ""
        ' Without an argument the root group is chosen like GetGHWidthMaxPositions does: the first
        ' group that has rows, replaced only by a strictly larger count.
        If IsNothing(p_RootGH) Then
            tmpCtr = 0
            ctr = 0
            Dim arrGH As New List(Of String)
            arrGH = GetListOfGH()
            For p_IdxRoot = 0 To (arrGH.Count - 1)
                For q As Integer = 0 To (m_Preview.Items.Count - 1)
                    If rootGH.Length = 0 Then
                        rootGH = arrGH(p_IdxRoot)
                    End If
                    If m_Preview.Items(q).SubItems(2).Text = arrGH(p_IdxRoot) Then
                        ctr += 1
                    End If
                Next
                If ctr > tmpCtr Then
                    tmpCtr = ctr
                    rootGH = arrGH(p_IdxRoot)
                End If
                ctr = 0
            Next
        Else
            rootGH = p_RootGH
        End If

        Dim RootIndex As Integer 'counterpart to p_IdxRoot which is a GH but NOT the .index
        ' Nothing is reordered when no group was found, which happens with an empty preview.
        If rootGH.Length = 0 Then
            Exit Sub
        End If

        ' Each row of the root group that is a variant changes places with its root row. Example:
        ' row 0 "X" of group A and row 1 "--> Y" of group B with root group B end as row 0 "Y" and
        ' row 1 "--> X".
        For Each rowx As ListViewItem In m_Preview.Items
            If rowx.SubItems(2).Text = rootGH Then
                RootIndex = GetRootIndex(rowx)
                If RootIndex <> rowx.Index Then
                    ' The arrow is moved before copying, so each copy carries its new text to the
                    ' other index.
                    m_Preview.Items(RootIndex).SubItems(0).Text = "--> " & m_Preview.Items(RootIndex).SubItems(0).Text
                    rowx.SubItems(0).Text = Replace(rowx.SubItems(0).Text, "--> ", "")
                    ' rowx.Index is read before this assignment replaces rowx in the list. The
                    ' next line therefore uses the saved RootIndex, while rowx still holds its
                    ' updated text for copying.
                    m_Preview.Items(rowx.Index) = CopyListViewItem(m_Preview.Items(RootIndex))
                    m_Preview.Items(RootIndex) = CopyListViewItem(rowx)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks upward while a row's first column contains "--&gt;" anywhere. Example: for rows "A",
    ''' "--&gt; B", "--&gt; C", item 2 gives 0. If every row above is a variant, the result is
    ''' clamped to 0.
    ''' </summary>
    Private Function GetRootIndex(p_Item As ListViewItem) As Integer
        GetRootIndex = p_Item.Index

        While GetRootIndex >= 0
            If (InStr(m_Preview.Items(GetRootIndex).SubItems(0).Text, "-->")) = 0 Then Exit While
            GetRootIndex -= 1
        End While
        If GetRootIndex < 0 Then GetRootIndex = 0
    End Function

    ''' <summary>
    ''' Starts at the root and walks down while the next row contains "--&gt;", so in the example
    ''' above the last index is 2.
    ''' </summary>
    Private Function GetLastIndex(p_Item As ListViewItem) As Integer
        GetLastIndex = GetRootIndex(p_Item)

        While GetLastIndex + 1 < m_Preview.Items.Count
            If (InStr(m_Preview.Items(GetLastIndex + 1).SubItems(0).Text, "-->")) = 0 Then Exit While
            GetLastIndex += 1
        End While
        If GetLastIndex = m_Preview.Items.Count Then
            GetLastIndex -= 1
        End If
    End Function

    ''' <summary>
    ''' Counts the variants after the root: 2 in that example, and 0 for a row without variants.
    ''' </summary>
    Private Function GetVariants(p_Item As ListViewItem) As Integer
        Return (GetLastIndex(p_Item) - GetRootIndex(p_Item))
    End Function

    ''' <summary>
    ''' Texts shorter than four characters count as roots. Otherwise only an exact, case-sensitive
    ''' "--&gt;" in the first three characters marks a variant, while GetRootIndex accepts the arrow
    ''' anywhere in the text.
    ''' </summary>
    Private Function IsRootItem(p_Item As ListViewItem) As Boolean
        If p_Item.SubItems(0).Text.Length < 4 Then Return True
        Dim pos As Integer = StrComp("-->", Mid(p_Item.SubItems(0).Text, 1, 3), CompareMethod.Binary)
        Return IIf(pos = 0, False, True)
    End Function

    ''' <summary>
    ''' An empty file name from the dialog means it was cancelled. Imported rows are appended after
    ''' the existing preview rows, not put in their place.
    ''' </summary>
    Public Sub ImportCSV(Optional p_File As String = Nothing)
        Dim c As CSVFile
        Dim outFilename As String
        If IsNothing(p_File) Then 'No Parameter given use dialog
            outFilename = Common.DialogFileOpen(m_UGSHome, "", ".UGS", "UGS Dateien (*.csv)|*.csv|Alle Dateien (*.*)|*.*")
            If outFilename.Length = 0 Then Exit Sub
        Else
            outFilename = p_File
        End If

        c = New CSVFile(outFilename)
        Dim preview As ListView = New ListView 'Cache console when file display is hidden
        preview = c.Import()

        For Each item As ListViewItem In preview.Items
            ' Each item is copied, because a ListViewItem can belong to only one ListView, and Add
            ' rejects an item owned by another list.
            m_Preview.Items.Add(CopyListViewItem(item))
        Next
    End Sub

    ''' <summary>
    ''' Loading runs on the background worker, so the method returns before any row is in m_Preview.
    ''' RowsPerPage is the number of rows that fit the preview's height; for example, 400 / (13 + 4)
    ''' = 23.5 is rounded to 24. RunWorkerAsync throws InvalidOperationException if the worker is
    ''' still busy.
    ''' </summary>
    Public Sub ImportUGS(Optional p_File As String = Nothing)

        Dim bwa As m_Auftragsliste.BackgroundWorkerArguments
        Dim outFilename As String
        If IsNothing(p_File) Then 'No Parameter given use dialog
            outFilename = Common.DialogFileOpen(m_UGSHome, "", ".UGS", "UGS Dateien (*.ugs)|*.ugs|Alle Dateien (*.*)|*.*")
            If outFilename.Length = 0 Then Exit Sub
        Else
            outFilename = p_File
        End If

        bwa = New m_Auftragsliste.BackgroundWorkerArguments()
        bwa.Filename = outFilename
        bwa.RowsTotal = Common.FileLineCount(outFilename)
        bwa.RowsPerPage = CInt(m_Preview.ClientSize.Height / (m_Preview.Font.Height + 4))

        backgroundWorker.RunWorkerAsync(bwa)

    End Sub


    Public Sub ImportUGL(Optional p_File As String = Nothing)

        Dim outFilename As String

        If IsNothing(p_File) Then 'No Parameter given use dialog
            ' The filter also accepts extensions made of "0" followed by any two characters.
            outFilename = Common.DialogFileOpen(m_UGSHome, "", ".UGS", "UGS Dateien (*.ugl)|*.ugl;*.0??|Alle Dateien (*.*)|*.*")
            If outFilename.Length = 0 Then Exit Sub
        Else
            outFilename = p_File
        End If

        Dim ugl As UGLFile = New UGLFile(outFilename, "")
        Dim preview As ListView = New ListView ' Cache console when file display is hidden
        preview = ugl.Import()
        Dim Status As New StatusForm(preview.Items.Count)
        ' The preview is hidden while rows are added one by one, and the status form advances one
        ' step per row until the preview is shown again.
        m_Preview.Hide()
        Status.Show()

        For Each item As ListViewItem In preview.Items
            Status.PerformStep("Importiere '" & outFilename & "'...", 1)
            m_Preview.Items.Add(CopyListViewItem(item))
        Next
        Status.Hide()
        Status.Dispose()
        m_Preview.Show()
    End Sub

End Class
End Namespace
