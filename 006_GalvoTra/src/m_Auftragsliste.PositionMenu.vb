' Handles the order list and the position preview of the main form: choosing an order loads its
' positions through the background worker, and the menu, toolbar and list handlers check, edit,
' add, negate and search those positions. Preview rows form groups of a root row followed by
' alternative rows whose article number starts with "--> ", and most handlers act on the range
' GetRootIndex to GetLastIndex of a row. Preview columns are article number, quantity, supplier
' code, short text, price and total. The shared flag m_ItemIsToBeModified is set around bulk
' changes of check marks so that PreviewItemCheck returns at once instead of applying its
' one-check-per-group rule. Row-changing handlers call MarkAsModified(True) and end with
' FormatPreview.
Imports System.ComponentModel
Namespace GalvoTra
Partial Public Class m_Auftragsliste
    Inherits System.Windows.Forms.Form

#Region "Menueleiste MenueItem: Datei"

    ''' <summary>
    ''' Runs when an order row is clicked. Clicking the order already loaded only refreshes the menu
    ''' state; otherwise unsaved changes are offered for saving, and a single new selection starts
    ''' loading that order's positions in the background.
    ''' </summary>
    Public Sub M_AuftraegeClicked(sender As Object, e As System.EventArgs)
        Dim p_Argument As New BackgroundWorkerArguments
        If m_CurFileInUse = m_Auftraege.FocusedItem.SubItems.Item(1).Text Then
            ManageActiveOptions()
            Exit Sub
        Else
            If m_IsModified Then
                ' A cancel answer keeps the current order loaded; a yes answer saves, through Save
                ' As when no file name is set. Any other answer goes on without saving.
                Select Case MsgBox("Der Auftrag '" & m_CurFileInUse & "' wurde geändert!" & vbCrLf & vbCrLf & "Sollen die Änderungen gespeichert werden", vbOKCancel Or vbQuestion Or vbAbortRetryIgnore, m_CurFileInUse)
                    Case vbCancel
                        Exit Sub
                    Case vbYes
                        If m_CurFileInUse.Length = 0 Then
                            FileSaveAsToolStripMenuItemClick(Nothing, Nothing)
                        Else
                            FileSaveToolStripMenuItemClick(Nothing, Nothing)
                        End If
                End Select
            End If
            ' The flag is cleared whether or not a save took place, because the preview is about
            ' to be replaced or left as it is.
            MarkAsModified(False)
            ' With several orders selected nothing is loaded.
            If m_Auftraege.SelectedItems.Count > 1 Then
                ManageActiveOptions()
                Exit Sub
            End If


            If (m_Auftraege.SelectedItems.Count = 1) AndAlso (Not m_CurFileInUse = m_Auftraege.FocusedItem.SubItems.Item(1).Text) Then
                m_CurFileInUse = m_Auftraege.FocusedItem.SubItems.Item(1).Text
                Me.Text = "MITETOR-Lagerfuchs Ver. " & Me.GetType.Assembly.GetName.Version.ToString & " - " & m_CurFileInUse
                'BackgroundWorker verwenden
                backgroundWorker.CancelAsync()
                While (backgroundWorker.IsBusy())
                    Application.DoEvents()
                End While
                m_Preview.Items.Clear()
                ' Column 1 of the order row holds the file name relative to m_UGSHome; column 2
                ' holds the position count, which must be an integer or Convert.ToInt32 throws.
                p_Argument.Filename = m_UGSHome & "\" & m_Auftraege.FocusedItem.SubItems.Item(1).Text
                p_Argument.RowsTotal = Convert.ToInt32(m_Auftraege.FocusedItem.SubItems.Item(2).Text)
                ' A preview limit of zero or less becomes one row per page, e.g. 0 gives 1 and 50
                ' stays 50.
                p_Argument.RowsPerPage = IIf(m_MaximalCountPositionsInPreview > 0, m_MaximalCountPositionsInPreview, 1)
                backgroundWorker.RunWorkerAsync(p_Argument)
                ' The loaded order is shown as white text on red, every other order as black on
                ' white.
                For Each item As ListViewItem In m_Auftraege.Items
                    If item.Equals(m_Auftraege.FocusedItem) Then
                        item.BackColor = System.Drawing.Color.Red
                        item.ForeColor = System.Drawing.Color.White
                    Else
                        item.BackColor = System.Drawing.Color.White
                        item.ForeColor = System.Drawing.Color.Black
                    End If
                Next
            End If
        End If
    End Sub

    Public Sub AuftragslisteFormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs)
        ' Builds a timestamp from the current short date and long time with every dot turned into
        ' a slash.
        Dim p_s_Datum As String = Replace(Now.ToShortDateString & " " & Now.ToLongTimeString, ".", "/")
    End Sub

#End Region

    ''' <summary>
    ''' Removes each checked row together with its whole group, after a confirmation.
    ''' </summary>
    Public Sub ItemDeleteToolStripMenuItemClick(sender As Object, e As System.EventArgs)
        If m_Preview.CheckedItems.Count = 0 Then
            Exit Sub
        End If
        If MsgBox("Alle ausgewählten Artikel werden gelöscht!" & vbCrLf & vbCrLf & "Wollen Sie fortfahren?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Warnung") = MsgBoxResult.No Then
            Exit Sub
        End If
        Dim p_Index As Integer = 0
        ' The loop body runs at least once; index 0 exists because at least one row is checked.
        Do
            Dim p_Item As ListViewItem = m_Preview.Items(p_Index)
            If p_Item.Checked Then
                Dim p_First As Integer = GetRootIndex(p_Item)
                Dim p_Last As Integer = GetLastIndex(p_Item)
                ' Removing a row shifts later rows up, so the group's first index is removed once
                ' per group member. Example: a group at rows 3 to 5 with row 4 checked: row 3 is
                ' removed three times, former row 6 becomes row 3, and the scan goes on from 3
                ' without advancing.
                p_Index = p_First
                For p_Counter As Integer = p_First To p_Last
                    m_Preview.Items(p_Index).Remove()
                Next
            Else
                p_Index += 1
            End If
        Loop While p_Index < m_Preview.Items.Count
        MarkAsModified(True)
        FormatPreview()
    End Sub

    ''' <summary>
    ''' Edits the focused row's quantity through the Details dialog; does nothing unless m_UseLeiLa
    ''' is set.
    ''' </summary>
    Public Sub ItemModifyToolStripMenuItemClick(sender As Object, e As System.EventArgs)
        If Not m_UseLeiLa Then
            Exit Sub
        End If
        Dim p_Item As ListViewItem = m_Preview.FocusedItem
        If IsNothing(p_Item) Then
            MsgBox("Kein Artikel gewählt. Bitte treffen Sie eine Auswahl.", MsgBoxStyle.Information, "Artikel ändern")
            Exit Sub
        End If
        m_Preview.FocusedItem.Checked = True
        Dim p_Details As New Details(p_Item.SubItems(0).Text, p_Item.SubItems(1).Text, p_Item.SubItems(2).Text, p_Item.SubItems(3).Text, p_Item.SubItems(4).Text, p_Item.SubItems(5).Text)
        Dim p_Result As MsgBoxResult = p_Details.ShowDialog()
        If p_Result = MsgBoxResult.Ok Then
            Dim p_RootItem As ListViewItem = p_Item
            Dim p_EK As Double
            ' Each row of the group gets the new quantity with three decimals and a total of that
            ' quantity times the price column of the focused row, not each row's own price.
            ' Example: quantity 2 and price 3,50 give 7,00 as currency on every row.
            For p_Index As Integer = GetRootIndex(p_RootItem) To GetLastIndex(p_RootItem)
                p_EK = Common.StringToDouble(p_RootItem.SubItems(4).Text)
                m_Preview.Items(p_Index).SubItems(5).Text = FormatCurrency(Convert.ToDouble(CDbl(p_Details.GetMenge()) * p_EK))
                m_Preview.Items(p_Index).SubItems(1).Text = FormatNumber(p_Details.GetMenge(), 3)
            Next
            MarkAsModified(True)
        End If
        ' The preview is refreshed even when the dialog was cancelled.
        FormatPreview()
    End Sub

    ''' <summary>
    ''' Unchecks and deselects every row; the flag keeps PreviewItemCheck from reacting to each
    ''' single change.
    ''' </summary>
    Public Sub ItemClearToolStripMenuItemClick(sender As Object, e As System.EventArgs)
        m_ItemIsToBeModified = True
        For p_Index As Integer = 0 To m_Preview.Items.Count - 1
            m_Preview.Items(p_Index).Checked = False
            m_Preview.Items(p_Index).Selected = False
        Next
        m_ItemIsToBeModified = False
        FormatPreview()
    End Sub

    ''' <summary>
    ''' Flips the sign of every row's quantity, turning the positions into a return; running it
    ''' twice restores the signs. Example: 3 becomes -3,00, with two decimals and no grouping.
    ''' </summary>
    Public Sub ItemMarkAsReturnToolStripMenuItemClick(sender As Object, e As System.EventArgs)
        MarkAsModified(True)
        Dim p_Menge As Double
        For Each p_Item As ListViewItem In m_Preview.Items
            ' The quantity is rounded to two decimals before negation, so a third decimal is lost.
            p_Menge = Convert.ToDouble(FormatNumber(p_Item.SubItems(1).Text, 2, TriState.False, TriState.False, TriState.False))
            p_Item.SubItems(1).Text = FormatNumber(-1.0 * p_Menge, 2, TriState.False, TriState.False, TriState.False)
        Next
        FormatPreview()
    End Sub

    ''' <summary>
    ''' Checks, in each group, the row with the lowest price column and unchecks the rest.
    ''' </summary>
    Public Sub ItemSelectBestPriceToolStripMenuItemClick(sender As Object, e As System.EventArgs)
        m_ItemIsToBeModified = True
        ItemClearToolStripMenuItemClick(Nothing, Nothing)
        Dim p_BestPrice As Double
        Dim p_BestIndex As Integer = 0
        ' Set again because ItemClearToolStripMenuItemClick resets the flag to False at its end.
        m_ItemIsToBeModified = True
        Dim p_Price As Double
        For Each p_Item As ListViewItem In m_Preview.Items
            ' A root row starts a new group and is the first candidate, which relies on each root
            ' row coming before its alternatives. Only a strictly lower price, compared after
            ' rounding to two decimals, moves the check, so ties keep the earlier row. Example:
            ' root 5,00 and alternatives 4,50 and 4,50 leave the first alternative checked.
            If IsRootItem(p_Item) Then
                p_BestPrice = Convert.ToDouble(FormatNumber(p_Item.SubItems(4).Text, 2, TriState.False, TriState.False, TriState.False))
                p_Price = p_BestPrice
                p_BestIndex = p_Item.Index
                m_Preview.Items(p_BestIndex).Focused = True
                m_Preview.Items(p_BestIndex).Checked = True
            Else
                p_Price = Convert.ToDouble(FormatNumber(p_Item.SubItems(4).Text, 2, TriState.False, TriState.False, TriState.False))
                If p_Price < p_BestPrice Then
                    p_BestPrice = p_Price
                    m_Preview.Items(p_BestIndex).Focused = False
                    m_Preview.Items(p_BestIndex).Checked = False
                    p_BestIndex = p_Item.Index
                    m_Preview.Items(p_BestIndex).Focused = True
                    m_Preview.Items(p_BestIndex).Checked = True
                End If
            End If
        Next
        m_ItemIsToBeModified = False
        FormatPreview()
    End Sub

    ''' <summary>
    ''' Checks every root row and unchecks and deselects all alternative rows.
    ''' </summary>
    Public Sub ItemSelectAllToolStripMenuItemClick(sender As Object, e As System.EventArgs)
        m_ItemIsToBeModified = True
        For p_Index As Integer = 0 To m_Preview.Items.Count - 1
            If p_Index = GetRootIndex(m_Preview.Items(p_Index)) Then
                m_Preview.Items(p_Index).Checked = True
            Else
                m_Preview.Items(p_Index).Checked = False
                m_Preview.Items(p_Index).Selected = False
            End If
        Next
        m_ItemIsToBeModified = False
        FormatPreview()
    End Sub

    ''' <summary>
    ''' Adds a position entered in an empty Details dialog, or raises the quantity of an existing
    ''' group with the same article and supplier; needs m_UseLeiLa.
    ''' </summary>
    Public Sub ItemAddToolStripMenuItemClick(sender As Object, e As System.EventArgs)
        If Not m_UseLeiLa Then
            Exit Sub
        End If
        Dim p_Details As New Details()
        Dim p_Result As MsgBoxResult = p_Details.ShowDialog()
        Dim p_FoundItem As ListViewItem = Nothing
        Dim p_ArtNr, p_PreviewArtNr, p_PreviewLieferant, p_Lieferant As String
        Dim p_NewItem As ListViewItem
        Dim p_Alternatives As ListView
        Dim p_Count As Integer
        If p_Result = MsgBoxResult.Ok Then
            MarkAsModified(True)
            p_Lieferant = p_Details.GetLieferantKuerzel()
            p_ArtNr = p_Details.GetArtNr()
            ' Matches on the article number with "--> " stripped and on the supplier code; the
            ' loop never stops early, so with several matches the last one wins.
            For Each p_Item As ListViewItem In m_Preview.Items
                p_PreviewLieferant = p_Item.SubItems(2).Text
                p_PreviewArtNr = Replace(p_Item.SubItems(0).Text, "--> ", "")
                If p_PreviewArtNr = p_ArtNr And p_PreviewLieferant = p_Lieferant Then
                    p_FoundItem = p_Item
                End If
            Next
            If IsNothing(p_FoundItem) Then
                ' The new root row is checked and gets the quantity with three decimals.
                p_NewItem = New ListViewItem(New String() {p_Details.GetArtNr(), FormatNumber(p_Details.GetMenge(), 3), p_Details.GetLieferantKuerzel(), p_Details.GetKurztext(), p_Details.GetEK(), p_Details.GetTotal()}, 0)
                p_NewItem.Checked = True
                m_Preview.Items.Add(p_NewItem)
                m_Preview.Items(m_Preview.Items.Count - 1).Checked = True
                ' Raises the position count in column 2 of the focused order so it keeps matching
                ' the preview.
                p_Count = Convert.ToInt32(m_Auftraege.FocusedItem.SubItems(2).Text) + 1
                m_Auftraege.FocusedItem.SubItems(2).Text = p_Count.ToString()
                p_Alternatives = p_Details.GetAlternatives()
                ' Alternatives are appended right after the root row with the "--> " prefix, the
                ' same quantity and the root's total, giving the group layout the other handlers
                ' walk.
                For Each p_Alternative As ListViewItem In p_Alternatives.Items
                    p_NewItem = New ListViewItem(New String() {"--> " & p_Alternative.SubItems(0).Text, FormatNumber(p_Details.GetMenge(), 3), p_Alternative.SubItems(1).Text, p_Alternative.SubItems(2).Text, p_Alternative.SubItems(3).Text, p_Details.GetTotal()}, 0)
                    m_Preview.Items.Add(p_NewItem)
                Next
            Else
                ' For an existing group the entered quantity is added to each row's quantity,
                ' parsed in the current culture. Example: 2,000 plus 1,5 gives 3,500.
                For p_Index As Integer = GetRootIndex(p_FoundItem) To GetLastIndex(p_FoundItem)
                    m_Preview.Items(p_Index).SubItems(1).Text = FormatNumber(Double.Parse(m_Preview.Items(p_Index).SubItems(1).Text) + Double.Parse(p_Details.GetMenge()), 3)
                Next
            End If
        End If
        FormatPreview()
    End Sub

    ''' <summary>
    ''' Keeps a single check per group: the clicked row keeps its new state and every other row of
    ''' its group is unchecked. Setting Checked here raises the same event again, so the flag makes
    ''' those nested calls return at once.
    ''' </summary>
    Private Sub PreviewItemCheck(sender As Object, e As System.EventArgs)
        If m_ItemIsToBeModified Then
            Exit Sub
        End If
        m_ItemIsToBeModified = True
        Dim p_Checked As Boolean
        Dim p_CheckedIndex As Integer
        Dim p_Args As ItemCheckedEventArgs = CType(e, ItemCheckedEventArgs)
        p_CheckedIndex = p_Args.Item.Index
        p_Checked = p_Args.Item.Checked
        For p_Index As Integer = GetRootIndex(p_Args.Item) To GetLastIndex(p_Args.Item)
            If p_Index = p_CheckedIndex Then
                m_Preview.Items(p_Index).Checked = p_Checked
            Else
                m_Preview.Items(p_Index).Checked = False
            End If
        Next
        m_ItemIsToBeModified = False
        FormatPreview()
    End Sub

    Public Sub ItemToolStripMenuItemClick(sender As Object, e As System.EventArgs)
        ManageActiveOptions()
    End Sub

    ''' <summary>
    ''' Rebuilds the supplier buttons of PositionenToolStrip from GetListOfGH and shows the booking
    ''' button according to a registry setting.
    ''' </summary>
    Private Sub ShowPositionenToolStripButtons()
        Dim p_Count As Integer = -1
        Dim p_Indices() As Integer = Nothing
        Dim p_Image As System.Drawing.Image = Nothing
        Dim p_GHList As List(Of String)
        Dim p_Resources As ComponentResourceManager
        Dim p_Button As ToolStripButton
        ' Old supplier buttons are found by their tag; their indices are collected because the
        ' item collection cannot change while it is enumerated, and the last image found is reused
        ' for the new buttons.
        For Each p_ToolStripItem As ToolStripItem In PositionenToolStrip.Items
            If p_ToolStripItem.Tag = "ToolStripItemLieferant" Then
                p_ToolStripItem.Visible = False
                If Not IsNothing(p_ToolStripItem.Image) Then
                    p_Image = p_ToolStripItem.Image
                End If
                p_Count += 1
                ReDim Preserve p_Indices(p_Count)
                p_Indices(p_Count) = PositionenToolStrip.Items.IndexOf(p_ToolStripItem)
            End If
        Next
        ' Removal runs from the highest collected index down so the remaining collected indices
        ' stay valid.
        While p_Count >= 0
            PositionenToolStrip.Items.RemoveAt(p_Indices(p_Count))
            p_Count -= 1
        End While
        p_Resources = New ComponentResourceManager(GetType(m_Auftragsliste))
        p_GHList = New List(Of String)
        p_GHList = GetListOfGH()
        ' Each button is inserted at position 0, so the buttons appear in reverse list order ahead
        ' of the other toolstrip items; the code "??" is shown as "Unbekannter Grosshändler".
        For Each p_GH As String In p_GHList
            p_Button = New ToolStripButton()
            If p_GH = "??" Then
                p_Button.Text = "Unbekannter Grosshändler"
                p_Button.Name = "Unknown"
            Else
                p_Button.Text = p_GH
                p_Button.Name = p_GH
            End If
            p_Button.Tag = "ToolStripItemLieferant"
            p_Button.Image = p_Image
            PositionenToolStrip.Items.Insert(0, p_Button)
            AddHandler p_Button.Click, AddressOf SelectGHClicked
        Next
        ' The booking button is visible only when the registry value read equals "Ja".
        If Common.GetRegKeyValue("Allgemein", "DoLeiLaBilling", "Ja") = "Ja" Then
            FileBookingToolStripButton.Visible = True
        Else
            FileBookingToolStripButton.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Checks, in each group, the first row whose supplier matches the clicked button, unchecks and
    ''' deselects rows of other suppliers, then reorganises the positions and highlights the button.
    ''' </summary>
    Private Sub SelectGHClicked(sender As Object, e As System.EventArgs)
        m_ItemIsToBeModified = True
        ' ToolStripItem.ToString returns the button text; the unknown-supplier label maps back to
        ' the code "??".
        Dim p_ButtonText As String = sender.ToString()
        Dim p_Found As Boolean
        Dim p_GH As String
        If p_ButtonText = "Unbekannter Grosshändler" Then
            p_GH = "??"
        Else
            p_GH = p_ButtonText
        End If
        p_Found = False
        Dim p_ToolStripItem As Object
        For Each p_Item As ListViewItem In m_Preview.Items
            ' p_Found is reset at each root row, so a second matching row in the same group is
            ' neither checked nor unchecked.
            If IsRootItem(p_Item) Then
                p_Found = False
            End If
            If p_Item.SubItems(2).Text = p_GH Then
                If Not p_Found Then
                    p_Item.Checked = True
                    p_Found = True
                End If
            Else
                p_Item.Checked = False
                p_Item.Selected = False
            End If
        Next
        ' ReorgPositions gets the button text, not the mapped code "??".
        ReorgPositions(p_ButtonText)
        FormatPreview()
        For Each p_ToolStripItem In PositionenToolStrip.Items
            ' The exact type name is compared, so only plain ToolStripButton items with the
            ' clicked text are recolored.
            If p_ToolStripItem.GetType.ToString = "System.Windows.Forms.ToolStripButton" AndAlso p_ToolStripItem.Text = p_ButtonText Then
                p_ToolStripItem.BackColor = System.Drawing.Color.LightBlue
                p_ToolStripItem.ForeColor = System.Drawing.Color.White
            End If
        Next
        m_ItemIsToBeModified = False
    End Sub

    Public Sub PreviewDoubleClicked(sender As Object, e As System.EventArgs)
        ItemModifyToolStripMenuItemClick(sender, e)
    End Sub

    ''' <summary>
    ''' Repeats the quick-add dialog until it is cancelled or returns an empty article number; each
    ''' entry is completed by Details.RetrieveData and then added or merged as in
    ''' ItemAddToolStripMenuItemClick.
    ''' </summary>
    Public Sub ItemQuickAddToolStripMenuItemClick(sender As Object, e As System.EventArgs)
        If Not m_UseLeiLa Then
            Exit Sub
        End If
        Dim p_QuickAdd As New QuickAdd()
        Dim p_Details As Details
        Dim p_FoundItem As ListViewItem
        Dim p_ArtNr, p_PreviewArtNr, p_PreviewLieferant, p_Lieferant As String
        Dim p_NewItem As ListViewItem
        Dim p_Alternatives As ListView
        Dim p_AddedItem As ListViewItem
        Dim p_Count As Integer
        ' The dialog opens with an empty article number and the amount "1,0".
        While p_QuickAdd.DoQuickAdd("", "1,0") = DialogResult.OK AndAlso p_QuickAdd.GetArtNo().Length > 0
            p_Details = New Details(p_QuickAdd.GetArtNo(), CStr(p_QuickAdd.GetAmount()), "", "", "", "")
            p_Details.RetrieveData(Nothing, Nothing)
            MarkAsModified(True)
            p_Lieferant = p_Details.GetLieferantKuerzel()
            p_ArtNr = p_Details.GetArtNr()
            ' Reset on each pass so a match from an earlier entry is not reused.
            p_FoundItem = Nothing
            For Each p_Item As ListViewItem In m_Preview.Items
                p_PreviewLieferant = p_Item.SubItems(2).Text
                p_PreviewArtNr = Replace(p_Item.SubItems(0).Text, "--> ", "")
                If p_PreviewArtNr = p_ArtNr And p_PreviewLieferant = p_Lieferant Then
                    p_FoundItem = p_Item
                End If
            Next
            If IsNothing(p_FoundItem) Then
                p_NewItem = New ListViewItem(New String() {p_Details.GetArtNr(), FormatNumber(p_Details.GetMenge(), 3), p_Details.GetLieferantKuerzel(), p_Details.GetKurztext(), p_Details.GetEK(), p_Details.GetTotal()}, 0)
                p_NewItem.Checked = True
                p_AddedItem = m_Preview.Items.Add(p_NewItem)
                p_Count = Convert.ToInt32(m_Auftraege.FocusedItem.SubItems(2).Text) + 1
                m_Auftraege.FocusedItem.SubItems(2).Text = p_Count.ToString()
                p_Alternatives = p_Details.GetAlternatives()
                For Each p_Alternative As ListViewItem In p_Alternatives.Items
                    p_NewItem = New ListViewItem(New String() {"--> " & p_Alternative.SubItems(0).Text, FormatNumber(p_Details.GetMenge(), 3), p_Alternative.SubItems(1).Text, p_Alternative.SubItems(2).Text, p_Alternative.SubItems(3).Text, p_Details.GetTotal()}, 0)
                    m_Preview.Items.Add(p_NewItem)
                Next
                ' The new root row is checked again after its alternatives are added, and scrolled
                ' into view.
                p_AddedItem.Checked = True
                p_AddedItem.EnsureVisible()
            Else
                For p_Index As Integer = GetRootIndex(p_FoundItem) To GetLastIndex(p_FoundItem)
                    m_Preview.Items(p_Index).SubItems(1).Text = FormatNumber(Double.Parse(m_Preview.Items(p_Index).SubItems(1).Text) + Double.Parse(p_Details.GetMenge()), 3)
                Next
            End If
            FormatPreview()
        End While
    End Sub

    ''' <summary>
    ''' Selects the next preview row matching the search text in three stages: article number
    ''' prefix, alternative article number prefix, then short text containing all words. An empty
    ''' text only resets the search state.
    ''' </summary>
    Public Sub SearchArtikel(p_SearchString As String)
        m_Preview.Focus()
        If p_SearchString.Length = 0 Then
            m_SearchLastFoundIndex = -1
            m_SearchString = ""
            Exit Sub
        End If
        If m_SearchString = p_SearchString Then
            m_SearchLastFoundIndex += 1
            ' The same text as before continues after the previous hit. Example: with 10 rows and
            ' the last hit at 9, the index becomes 10 and the wrap prompt appears.
            If m_SearchLastFoundIndex >= m_Preview.Items.Count Then
                If MsgBox("Ende der Materialpositionen erreicht." & vbCrLf & vbCrLf & "Soll die Suche wieder von vorne beginnen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Artikel finden...") <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
                m_SearchLastFoundIndex = -1
            End If
        Else
            ' A new text restarts the search from the first row.
            m_SearchString = p_SearchString
            m_SearchLastFoundIndex = -1
        End If
        Dim p_SearchWords As New List(Of String)
        p_SearchWords = Common.SplitRawData(p_SearchString)
        Dim p_Item As New ListViewItem()
        For Each p_PreviewItem As ListViewItem In m_Preview.Items
            p_PreviewItem.Focused = False
            p_PreviewItem.Selected = False
        Next
        ' With False only the first column is searched, matching rows whose text starts with the
        ' first word, ignoring case; the search starts after the previous hit or at row 0.
        p_Item = m_Preview.FindItemWithText(p_SearchWords(0), False, IIf(m_SearchLastFoundIndex < 0, 0, m_SearchLastFoundIndex))
        If Not IsNothing(p_Item) Then
            m_SearchLastFoundIndex = p_Item.Index
            p_Item.Focused = True
            p_Item.Selected = True
            p_Item.EnsureVisible()
            Exit Sub
        End If
        ' Second stage for alternative rows, whose article number carries the "--> " prefix.
        p_Item = m_Preview.FindItemWithText("--> " & p_SearchWords(0), False, IIf(m_SearchLastFoundIndex < 0, 0, m_SearchLastFoundIndex))
        If Not IsNothing(p_Item) Then
            m_SearchLastFoundIndex = p_Item.Index
            p_Item.Focused = True
            p_Item.Selected = True
            p_Item.EnsureVisible()
            Exit Sub
        End If
        ' Third stage: rows from the last hit onward whose short text contains every word,
        ' ignoring case. Example: "kabel 3x1" matches "NYM Kabel 3x1,5".
        For Each p_Item In m_Preview.Items
            If p_Item.Index >= m_SearchLastFoundIndex Then
                Dim p_Remaining As Integer
                Dim p_Kurztext As String = p_Item.SubItems(3).Text
                p_Remaining = p_SearchWords.Count
                For Each p_Word As String In p_SearchWords
                    If InStr(p_Kurztext.ToUpper(), p_Word.ToUpper()) <> 0 Then
                        p_Remaining -= 1
                    End If
                Next
                If p_Remaining = 0 Then
                    p_Item.Focused = True
                    p_Item.Selected = True
                    p_Item.EnsureVisible()
                    m_SearchLastFoundIndex = p_Item.Index
                    Exit Sub
                End If
            End If
        Next
        ' With the index still -1 (fresh search or after wrapping) nothing matched at all.
        ' Otherwise the index is set to the row count and the method calls itself, which raises it
        ' past the end and asks whether to wrap, e.g. 10 rows give 10, then 11, then the prompt.
        If m_SearchLastFoundIndex = -1 Then
            MsgBox("Artikel mit Suchmuster '" & p_SearchString & "' nicht gefunden!", MsgBoxStyle.Exclamation)
        Else
            m_SearchLastFoundIndex = m_Preview.Items.Count
            SearchArtikel(m_SearchString)
        End If
    End Sub

End Class

End Namespace
