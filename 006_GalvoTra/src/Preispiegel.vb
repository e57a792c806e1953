' Builds a price comparison window from a list of order positions. Each resolved supplier code
' becomes a pair of columns (supplier name, then a right-aligned EK price), and each article row
' becomes a list row. The arrow-prefixed rows that follow an article fill in that supplier's
' number and price in the same list row. The constructor's two passes share a collection that maps
' codes to names, so each code is looked up once. The user can search rows by prefix or by all
' words of the filter, step on with F3, edit the focused row (which writes EAN-to-number pairs
' through SQL) and export the table. Answering Yes after an edit sets a flag that the caller reads
' through SearchSelected once the window has closed.
Imports System.Windows.Forms

Namespace GalvoTra
    ''' <summary>
    ''' Formular zum Anzeigen eines PReisspiegels
    ''' </summary>
    Public Class Preispiegel
        ''' <summary>
        ''' Ob beim Schliessen des Fensters eine Suche in der Auftragsliste erfolgt
        ''' </summary>
        Private m_SearchSelected As Boolean

        ''' <summary>
        ''' Standardkontruktion
        ''' </summary>
        Public Sub New(p_Positionen As System.Windows.Forms.ListView)
            ' Must run first, because every later step reads or fills m_Positionen.
            Me.InitializeComponent()
            Me.m_SearchSelected = False				' ursprünglich nicht weitersuchen

            ' Liste der Positionen extrahieren
            '1. Lieferanten hinzufügen
            '2. Vorhandene Artikel übertragen
            Dim l_LAStatus As Boolean = (Common.GetRegKeyValue("Allgemein", "MITETOR-LeiLaOnlineVerwenden", "Nein") = "Ja")
            Dim l_LALieferanten As String()
            Dim l_LAColNo As Integer = -1
            Dim l_LALieferant As String
            ' A NameValueCollection keeps every value added under a key. GetValues returns them
            ' all, so index 0 is the first name recorded for a code.
            Dim l_LALieferantMapping As New Collections.Specialized.NameValueCollection
            For Each l_LAPosition As ListViewItem In p_Positionen.Items
                Dim l_EinzelpreisHeader As String = "EK"
                ' A fresh connection object is created for every position, whether or not it is
                ' queried.
                Dim l_Lieferant As New MitetorLeiLa.LeiLa("", False)
                Dim l_LieferantenList As New System.Collections.Generic.List(Of String)
                ' 1. Lieferantenkürzel konvertieren
                l_LALieferant = l_LAPosition.SubItems(2).Text
                ' Nothing is returned for a code that has never been resolved. That code then goes
                ' to the setting check or the query below.
                l_LALieferanten = l_LALieferantMapping.GetValues(l_LALieferant)
                If IsNothing(l_LALieferanten) Then
                    If l_LAStatus Then
                        l_LALieferant = l_LALieferant
                    Else
                        ' Only an exact single match gives a name. Zero or several rows give "",
                        ' so the position gets no column and no mapping, and the same code is
                        ' queried again at its next occurrence.
                        l_LieferantenList = l_Lieferant.Query("SELECT Name From Lieferanten WHERE Kürzel='" & Replace(l_LALieferant, "'", "''") & "';")
                        If l_LieferantenList.Count = 1 Then
                            l_LALieferant = l_LieferantenList(0).ToString
                        Else
                            l_LALieferant = ""
                        End If
                    End If
                Else
                    l_LALieferant = l_LALieferanten(0)
                End If
                ' Positions whose supplier could not be resolved are left out here. They are also
                ' skipped in the second pass, because that pass only handles codes found in the
                ' mapping.
                If l_LALieferant <> "??" AndAlso l_LALieferant.Length > 0 Then
                    ' An existing column is reused when two codes resolve to the same name, so
                    ' both codes share one column pair.
                    l_LAColNo = GetColumnNo(l_LALieferant)
                    If l_LAColNo < 0 Then
                        Dim l_LAColHeader As New ColumnHeader(l_LALieferant)
                        ' The supplier column is added directly before its EK column. The second
                        ' pass relies on this, writing the price at the supplier index plus one.
                        Me.m_Positionen.Columns.Add(l_LALieferant)
                        l_LAColHeader = New ColumnHeader(l_EinzelpreisHeader)
                        l_LAColHeader.Text = l_EinzelpreisHeader
                        l_LAColHeader.TextAlign = HorizontalAlignment.Right
                        Me.m_Positionen.Columns.Add(l_LAColHeader)
                    End If
                    ' The code is recorded for every resolved name, also when a second code
                    ' resolves to an existing column.
                    l_LALieferantMapping.Add(l_LAPosition.SubItems(2).Text, l_LALieferant)
                End If
            Next
            '3. Preise übertragen
            For Each l_BestellPosition As ListViewItem In p_Positionen.Items
                Dim l_HasParentEANs As Boolean
                ' Texts shorter than three characters count as non-article rows here. They go to
                ' the else branch like "-->" rows.
                If l_BestellPosition.SubItems(0).Text.Length < 3 Then
                    l_HasParentEANs = False
                Else
                    ' A row is an article row unless its first cell starts with "-->". Rows
                    ' starting with "-->" carry a supplier number for the article above them.
                    l_HasParentEANs = (l_BestellPosition.SubItems(0).Text.Substring(0, 3) <> "-->")
                End If
                Dim l_LANr As String = l_BestellPosition.SubItems(2).Text
                Dim l_LANrColNo As Integer = -1
                l_LALieferanten = l_LALieferantMapping.GetValues(l_LANr)
                If Not IsNothing(l_LALieferanten) Then
                    l_LALieferant = l_LALieferanten(0)
                    If l_HasParentEANs Then
                        Dim l_NewParentRow As New ListViewItem
                        Dim i As Integer
                        ' The new row is filled with "-" placeholders beyond the column count, so
                        ' every supplier index used later by a child row already exists.
                        For i = 0 To Me.m_Positionen.Columns.Count
                            l_NewParentRow.SubItems.Add("-")
                        Next
                        ' Only a position with exactly seven cells supplies raw data for the first
                        ' cell. Any other count shows "-".
                        If l_BestellPosition.SubItems.Count = 7 Then
                            l_NewParentRow.SubItems(0).Text = l_BestellPosition.SubItems(6).Text        'Rohdaten
                        Else
                            l_NewParentRow.SubItems(0).Text = "-"
                        End If
                        l_NewParentRow.SubItems(1).Text = l_BestellPosition.SubItems(3).Text        'Bezeichnung
                        l_NewParentRow.SubItems(2).Text = l_BestellPosition.SubItems(0).Text        'EAN
                        l_NewParentRow.SubItems(3).Text = l_BestellPosition.SubItems(4).Text        'EK
                        Me.m_Positionen.Items.Add(l_NewParentRow)
                    Else
                        ' A child row always updates the most recently added list row, so it must
                        ' follow its article row in the input order.
                        Dim l_LastItemNo As Integer = Me.m_Positionen.Items.Count - 1
                        Dim l_CurrentANr As String = l_BestellPosition.SubItems(2).Text
                        l_LANrColNo = GetColumnNo(l_LALieferant)
                        ' A child row that comes before any article row is ignored (last index is
                        ' -1). So is a child row whose supplier column is missing.
                        If l_LANrColNo >= 0 AndAlso l_LastItemNo >= 0 Then
                            ' For example, "--> 4711" under supplier X, whose column is at index
                            ' 6, writes "4711" into cell 6 and the child's EK into cell 7 of the
                            ' last row.
                            Me.m_Positionen.Items(l_LastItemNo).SubItems(l_LANrColNo).Text = _
                                Replace(l_BestellPosition.SubItems(0).Text, "--> ", "")
                            Me.m_Positionen.Items(l_LastItemNo).SubItems(l_LANrColNo + 1).Text = _
                                l_BestellPosition.SubItems(4).Text
                        End If
                    End If
                End If
            Next
            ' Spaltenbreite optimieren
            Dim l_ColumnNo As Integer
            For l_ColumnNo = 0 To Me.m_Positionen.Columns.Count - 1
                ' A width of -2 makes the list size each column to its header.
                Me.m_Positionen.Columns(l_ColumnNo).Width = -2
            Next
        End Sub

        ''' <summary>
        ''' Bestimmt den Index eines Spaltennamens in der Liste.
        ''' </summary>
        ''' <param name="p_ColumnHeader">Name der Spalte</param>
        ''' <returns>Index der Spalte oder -1, wenn Spalte unbekannt</returns>
        Public Function GetColumnNo(p_ColumnHeader As String) As Integer
            ' The result stays -1 when nothing matches. The loop returns the first column whose
            ' header text is equal, so repeated headers such as "EK" always resolve to the
            ' leftmost one.
            GetColumnNo = -1
            If p_ColumnHeader = "??" Then
                Exit Function
            End If
            Dim i As Integer
            For i = 0 To Me.m_Positionen.Columns.Count - 1
                If Me.m_Positionen.Columns(i).Text = p_ColumnHeader Then
                    GetColumnNo = i
                    Exit Function
                End If
            Next
        End Function

        ''' <summary>
        ''' Setzt das Dialogresultat auf OK
        ''' </summary>
        Public Sub M_OKClick(sender As System.Object, e As System.EventArgs)
            ' m_SearchSelected stays False on this path, so the caller is not asked to search.
            Me.Close
        End Sub
        
        ''' <summary>
        ''' Exportiert den sichtbaren Preisspiegel in eine Excel-Tabelle
        ''' </summary>
        Public Sub M_ExportClick(sender As System.Object, e As System.EventArgs)
            ' When the check box is set, the table goes to an .xlsx file named with today's date.
            ' Otherwise only the EAN data goes to a CSV file.
            If Me.m_ExportCSV.Checked Then
                Me.m_saveFileDialog.FileName = "Preisspiegel (" & Date.Today.ToShortDateString & ").xlsx"
                If Me.m_saveFileDialog.ShowDialog = Windows.Forms.DialogResult.OK
                    Dim l_ExcelFile As New ExcelFile (Me.m_saveFileDialog.FileName)
                    l_ExcelFile.ExportPreisspiegel(Me.m_Positionen)
                End If
            Else
                Me.m_saveFileDialog.FileName = "EAN2ANR.CSV"
                If Me.m_saveFileDialog.ShowDialog = Windows.Forms.DialogResult.OK
                    Dim l_CSVFile As New CSVFile(m_saveFileDialog.FileName)
                    l_CSVFile.ExportEAN(Me.m_Positionen)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Bestimmt die aktuell selektierte Auftragsliste-Position oder eine leere Zeichenkette,
        ''' falls kein Artikel eingegeben wurde.
        ''' </summary>
        Public Function GetSelectedArtikel() As String
            ' With no selection the result is the empty string.
            If Me.m_Positionen.SelectedItems.Count = 0
                GetSelectedArtikel = ""
                Exit Function
            End If
            ' Every selected row overwrites the result, so with several rows selected the last one
            ' in selection order wins.
            For Each l_Item As ListViewItem In Me.m_Positionen.SelectedItems
                GetSelectedArtikel = l_Item.SubItems.Item(1).Text
            Next
        End Function

        ''' <summary>
        ''' Selektiert einen Datensatz und schließt das Fenster.
        ''' </summary>
        Public Sub PositionCloseAndSearch(sender As Object, e As System.EventArgs)
            ' Uses the focused row rather than the selection. Without a focused row only the final
            ' question is asked.
            Dim l_Item As ListViewItem = Me.m_Positionen.FocusedItem
            Dim l_LANr As String = Nothing
            If Not IsNothing(l_Item) Then
                Dim l_SQLNewEAN As String = "INSERT INTO EAN2ANR ( EAN, Nr ) SELECT '[EAN]' AS NewEAN, '[NEWANR]' AS NewAnr;"
                Dim l_SQLReplaceEAN As String = "UPDATE EAN2ANR SET NR='[NEWANR]' WHERE EAN='[EAN]' AND NR='[OLDANR]';"
                Dim l_SubItemNo As Integer
                ' Only even column indexes are edited, which are the first cell and each supplier
                ' column; the odd indexes hold prices.
                For l_SubItemNo = 0 To Me.m_Positionen.Columns.Count - 1
                    Dim l_Value As String = l_Item.SubItems(l_SubItemNo).Text
                    If l_SubItemNo = 0 Then
                        ' A first cell of "-" gets a generated key, "N" followed by the current
                        ' time, which then becomes the EAN for the SQL of later columns.
                        l_LANr = CStr(IIf(l_Value = "-", "N" & Format(Now, "yyyMMddHHmmss"), l_Value))
                    End If
                    If l_SubItemNo Mod 2 = 0 Then
                        Dim l_PriceColName As String = Me.m_Positionen.Columns(l_SubItemNo).Text
                        Dim l_Prompt As String = "Neuer Wert für " & l_PriceColName
                        ' For the first cell the prompt suggests the key just computed. InputBox
                        ' returns "" on Cancel, so nothing is written for a cancelled prompt.
                        Dim l_NewValue As String = InputBox(l_Prompt, l_PriceColName & " ändern?", CStr(IIf(l_SubItemNo = 0, l_LANr, l_Value)))
                        Dim l_Lieferant As New MitetorLeiLa.LeiLa("", False)
                        If l_LANr.Length > 0 And l_NewValue <> "-" And l_NewValue.Length > 0 Then
                            ' Quotes are doubled before being substituted into the SQL text. The
                            ' UPDATE rewrites a stored pair that holds the old number; only when
                            ' there is none does the INSERT add the new pair.
                            Dim l_SQL As String = Replace(l_SQLReplaceEAN, "[EAN]", Replace(l_LANr, "'", "''"))
                            l_SQL = Replace(l_SQL, "[OLDANR]", Replace(l_Value, "'", "''"))
                            l_SQL = Replace(l_SQL, "[NEWANR]", Replace(l_NewValue, "'", "''"))
                            ' The INSERT is attempted only when RunSQL reports False for the
                            ' UPDATE.
                            If Not l_Lieferant.RunSQL(l_SQL) Then
                                l_SQL = Replace(l_SQLNewEAN, "[EAN]", Replace(l_LANr, "'", "''"))
                                l_SQL = Replace(l_SQL, "[NEWANR]", Replace(l_NewValue, "'", "''"))
                                l_Lieferant.RunSQL(l_SQL)
                            End If
                        End If
                        ' The cell keeps its text after Cancel.
                        If l_NewValue.Length > 0 Then
                            l_Item.SubItems(l_SubItemNo).Text = l_NewValue
                        End If
                        ' A changed first cell becomes the EAN for the supplier columns edited
                        ' after it in the same pass.
                        If l_SubItemNo = 0 And l_NewValue <> l_Value Then
                            l_LANr = l_NewValue
                        End If
                    End If
                Next
            End If
            ' Asked after every edit pass, and also when no row was focused.
            Dim l_Result As MsgBoxResult = MsgBox("Jetzt zum Datensatz in der Auftragsliste springen", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
            If l_Result = MsgBoxResult.Yes Then
                ' The flag must be set before Close so that the caller can read it after the
                ' window is gone.
                Me.m_SearchSelected = True
                Me.Close
            End If
        End Sub

        ''' <summary>
        ''' Gibt an, ob ein Datensatz selektiert wurde und das Hauptfenster nach
        ''' der Datensatz suchen soll.
        ''' </summary>
        ''' <returns>Wahr, wenn nach dem Schliessen gesucht werden soll</returns>
        Public Function SearchSelected() As Boolean
            ' Read by the caller after the form closes. It is True only after Yes was answered in
            ' PositionCloseAndSearch.
            SearchSelected = Me.m_SearchSelected
        End Function

        ''' <summary>
        ''' Prüft, ob die EAN-Auswahl geändert wurde oder ob der Return-Taste gedrückt wurde.
        ''' </summary>
        Public Sub SearchFilterModified(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
            ' Only Enter starts a search, and it always starts at row 0.
            If e.KeyChar = ControlChars.Cr Then
                FindItem(sender, e)		' ab Position 0 suchen
            End If
        End Sub

        ''' <summary>
        ''' Sucht einen bestimmten Eintrag aus der Positions-Liste und selektiert diesen 
        ''' ab der Position p_StartIndex.
        ''' </summary>
        ''' <param name="p_StartIndex">Anfangsposition in der Preispiegel-Liste</param>
        Public Sub FindItem(sender As System.Object, e As System.EventArgs, Optional p_StartIndex As Int32 = 0)
            ' A start past the end wraps to row 0. This makes F3 on the last row continue from the
            ' top.
            If p_StartIndex >= Me.m_Positionen.Items.Count Then
                p_StartIndex = 0
            End If
            Me.m_Positionen.Focus
            ' The first try matches the filter text against the start of the items and their
            ' sub-items.
            Dim l_PreispiegelItem As ListViewItem = Me.m_Positionen.FindItemWithText(Me.m_SearchFilter.Text, True, p_StartIndex)
            If IsNothing(l_PreispiegelItem) Then		' nicht gefunden
                Dim l_Suchwörter As New System.Collections.Generic.List(Of String)
                ' When the prefix search fails, the filter is split into words and a row matches
                ' only if its name (second cell) contains each word, ignoring case.
                l_Suchwörter = Common.SplitRawData(Me.m_SearchFilter.Text)
                Dim i As Integer
                ' The word search runs from the start index to the end only and does not wrap
                ' around.
                For i = p_StartIndex To Me.m_Positionen.Items.Count - 1
                    ' Each contained word counts down from the word total. For example, "rot
                    ' schraube" against "Schraube M6 rot" reaches 0 and matches. An empty word
                    ' list starts at 0, so the first row from the start index matches.
                    Dim l_WordCount As Integer = l_Suchwörter.Count
                    Dim l_Target As String = Me.m_Positionen.Items(i).SubItems(1).Text			' Name des Artikels
                    For Each l_Wort As String In l_Suchwörter
                        If InStr(l_Target.ToUpper, l_Wort.ToUpper) <> 0 Then
                            l_WordCount -= 1
                        End If
                    Next
                    If l_WordCount = 0 Then			' Suche abschliessen, wenn der Name alle Suchwörter beinhaltet
                        l_PreispiegelItem = Me.m_Positionen.Items(i)
                        Exit For
                    End If
                Next
            End If
            If IsNothing(l_PreispiegelItem) Then
                'Im Fehlerfall
                Me.m_SearchFilter.ForeColor = Color.Red
            Else
                Me.m_SearchFilter.ForeColor = Color.Black
                l_PreispiegelItem.EnsureVisible()
                ' Selecting and focusing the hit lets the next F3 continue after it.
                l_PreispiegelItem.Selected = True
                l_PreispiegelItem.Focused = True
            End If
        End Sub

        ''' <summary>
        ''' Durchsucht den Preispiegel. Ab der Selektion soll (Keys.F3)
        ''' ein Suchwort gefunden werden.
        ''' </summary>
        Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
            Select Case keyData
                Case Keys.F3
                    Dim l_StartIndex As Integer = 0
                    If Me.m_Positionen.FocusedItem IsNot Nothing Then
                        ' Starting one past the focused row makes F3 find the next hit rather than
                        ' the current one.
                        l_StartIndex = Me.m_Positionen.FocusedItem.Index + 1
                    End If
                    Me.FindItem(m_SearchFilter, Nothing, l_StartIndex)
                    ' Returning True consumes F3 so the base class does not handle it too.
                    Return True
                Case Else
                    Return MyBase.ProcessDialogKey(keyData)
            End Select
        End Function

        ''' <summary>
        ''' Exportiert den sichtbaren Preisspiegel in eine CSV-Datei
        ''' </summary>
        Public Sub EAN_Export(sender As System.Object, e As System.EventArgs)
            ' The dialog's previous file name is restored afterwards, so this export leaves the
            ' suggested name unchanged.
            Dim l_OldFileName As String = Me.m_saveFileDialog.FileName
            Me.m_saveFileDialog.FileName = "EAN2ANR.CSV"
            If Me.m_saveFileDialog.ShowDialog = Windows.Forms.DialogResult.OK
                Dim l_CSVFile As New CSVFile(m_saveFileDialog.FileName)
                l_CSVFile.ExportPreisspiegel(Me.m_Positionen)
            End If
            Me.m_saveFileDialog.FileName = l_OldFileName
        End Sub

    End Class
End Namespace
