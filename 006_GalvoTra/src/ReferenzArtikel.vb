' Maintains a table that maps reference numbers to article numbers with a description, shown in an
' editable grid and stored through m_LoLa. The constructor creates the table if needed and binds a
' sorted query to the grid. Edits reach the table per cell, and rows can also come from a CSV
' import. Save writes the whole grid back, reloads it and rebuilds the scanner file artikel.db
' under the configured directory. The scanner upload only sends that file, so Save must have run
' first.
Imports System.IO

Namespace GalvoTra
Public Class ReferenzArtikel

    Private m_LoLa As LoLa
    Private m_ForeignBindings As DataTable
    Private m_Options As Options


    Sub New()
        InitializeComponent()
        m_Options = New Options()
        m_LoLa = New LoLa(LoLa.LoLaView.Invisible)
        InitLoLa()
    End Sub

    ''' <summary>
    ''' bnr is the primary key, so each reference number occurs at most once. The query renames the
    ''' columns to German headers. This also runs after Save, so the grid is rebound to fresh,
    ''' sorted data.
    ''' </summary>
    Private Sub InitLoLa()
        Dim strCmd = "CREATE TABLE IF NOT EXISTS ForeignBindings ( bnr TEXT, anr TEXT, descr CHAR (80), PRIMARY KEY (bnr));"
        m_LoLa.ExecuteNonQuery(strCmd)
        strCmd = "Select bnr 'Referenz-Nr', anr 'Artikel-Nr', descr 'Beschreibung' from ForeignBindings ORDER BY bnr ASC;"
        dgv_ForeignBindings.DataSource = m_LoLa.ExecuteQuery(strCmd)
    End Sub

    Public Sub ImportFileClicked(sender As Object,
                                 e As EventArgs) Handles ImportToolStripMenuItem.Click
        Dim OpenDatanormAsDlg = New OpenFileDialog
        With OpenDatanormAsDlg
            .Title = "Referenz-Datei importieren..."
            .CheckFileExists = False
            .Multiselect = False
            .Filter = "CSV-Datei (*.csv) | *.csv"
        End With
        OpenDatanormAsDlg.ShowDialog()
        ' A cancelled dialog leaves FileName empty, which ends the import. CheckFileExists is off,
        ' so a typed name that does not exist still gets through.
        If OpenDatanormAsDlg.FileName.Length = 0 Then Return

        Me.UseWaitCursor = True
        m_LoLa.ImportDatanormFile(0, OpenDatanormAsDlg.FileName, "ForeignBindings")
        m_LoLa.ProcessDatanormData("ForeignBindings")

        Me.UseWaitCursor = True
        ' This reload has no ORDER BY, so imported rows keep the table's order until the next
        ' InitLoLa.
        Dim strCmd = "Select bnr 'Referenz-Nr', anr 'Artikel-Nr', descr 'Beschreibung' from ForeignBindings;"
        dgv_ForeignBindings.DataSource = m_LoLa.ExecuteQuery(strCmd)
        Me.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Returns the index of the first row whose reference or article number, in upper case, equals
    ''' p_BindingNo, and -1 if none does. Callers must pass the value already in upper case, or
    ''' nothing matches.
    ''' </summary>
    Public Function GetItemRow(p_BindingNo As String) As Integer
        For Each dataRow As DataGridViewRow In dgv_ForeignBindings.Rows
            If dataRow.IsNewRow Then Continue For

            If dataRow.Cells(0).Value.ToString.ToUpper.Equals(p_BindingNo) Then
                Return dataRow.Index
            ElseIf dataRow.Cells(1).Value.ToString.ToUpper.Equals(p_BindingNo) Then
                Return dataRow.Index
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Translates a reference number into its article number, matching only the reference column.
    ''' An unknown number comes back unchanged, so the caller cannot tell a hit from a miss when the
    ''' two values are the same.
    ''' </summary>
    Public Function FindItem(p_BindingNo As String) As String
        For Each dataRow As DataGridViewRow In dgv_ForeignBindings.Rows
            If dataRow.IsNewRow Then Continue For

            If dataRow.Cells(0).Value.ToString.ToUpper.Equals(p_BindingNo) Then
                Return dataRow.Cells(1).Value.ToString()
            End If
        Next
        Return p_BindingNo
    End Function

    Public Sub ShowItem(p_BindingNo As String)
        Dim nRow = GetItemRow(p_BindingNo)
        If nRow >= 0 Then
            dgv_ForeignBindings.CurrentCell = dgv_ForeignBindings.Rows(nRow).Cells(1)
        End If
    End Sub

    Public Sub SearchItem(sender As Object, e As EventArgs) Handles m_SearchFilter.TextChanged
        ' The filter text is upper-cased so it meets the precondition of GetItemRow. Each
        ' keystroke moves the current cell to the first match.
        ShowItem(m_SearchFilter.Text.ToUpper)
    End Sub

    ''' <summary>
    ''' Writes single-cell edits straight to the table. Only an edit that ends in the article column
    ''' (column 1) touches the table, with the reference number from column 0 and the description
    ''' from column 2. An edited description alone waits for a later column-1 edit or for Save.
    ''' </summary>
    Public Sub CommitChanges(sender As Object, e As DataGridViewCellEventArgs) Handles dgv_ForeignBindings.CellEndEdit
        Dim editedGridView As DataGridViewRow = dgv_ForeignBindings.Rows(e.RowIndex)
        If editedGridView.IsNewRow Then
            Select Case e.ColumnIndex
                Case 0
                    ' A duplicate number on the new row only triggers a warning. The value stays,
                    ' and the insert happens once the article column is filled.
                    Dim bindingNo As String = editedGridView.Cells(e.ColumnIndex).Value.ToString
                    If GetItemRow(bindingNo.ToUpper) >= 0 Then
                        Dim msgText = String.Format("Referenz-Nr '{1}' bereits vorhanden.{0}{0}Bitte ändern!", vbNewLine, bindingNo)
                        MsgBox(msgText, vbOKOnly Or vbExclamation)
                    End If

                Case 1
                    Dim strCmd = String.Format("Insert into ForeignBindings Values('{0}', '{1}', '{2}');",
                                               editedGridView.Cells(e.ColumnIndex - 1).Value.ToString,
                                               editedGridView.Cells(e.ColumnIndex).Value.ToString,
                                               Convert.ToString(editedGridView.Cells(e.ColumnIndex + 1).Value))
                    m_LoLa.ExecuteNonQuery(strCmd)
            End Select
            Return
        End If

        Select Case e.ColumnIndex
            Case 0
                Dim bindingNo As String = editedGridView.Cells(e.ColumnIndex).Value.ToString
                ' GetItemRow also matches article numbers, so a reference equal to another row's
                ' article number counts as a duplicate too.
                Dim nRow As Integer = GetItemRow(bindingNo.ToUpper)
                If Math.Abs(nRow) <> e.RowIndex Then
                    Dim msgText = String.Format("Referenz-Nr '{1}' bereits vorhanden.{0}{0}Bitte ändern!", vbNewLine, bindingNo)
                    MsgBox(msgText, vbOKOnly Or vbExclamation)
                    ' The clash is resolved by blanking the reference cell, and the user has to
                    ' enter a new value.
                    editedGridView.Cells(e.ColumnIndex).Value = Nothing
                End If

            Case 1
                ' REPLACE goes by the primary key bnr, so the row with this reference number is
                ' overwritten or else created.
                Dim strCmd = String.Format("REPLACE into ForeignBindings Values('{0}', '{1}', '{2}');",
                                           editedGridView.Cells(e.ColumnIndex - 1).Value.ToString,
                                           editedGridView.Cells(e.ColumnIndex).Value.ToString,
                                           Convert.ToString(editedGridView.Cells(e.ColumnIndex + 1).Value))
                m_LoLa.ExecuteNonQuery(strCmd)

        End Select
    End Sub

    Public Sub NewMenuItemClicked(sender As Object, e As EventArgs) Handles NewToolStripMenuItem.Click
        ' The last grid row is the new-row placeholder while the grid allows adding rows. Focusing
        ' its article cell starts a new entry.
        dgv_ForeignBindings.CurrentCell = dgv_ForeignBindings.Rows(dgv_ForeignBindings.Rows.Count - 1).Cells(1)
    End Sub

    Public Sub OkClicked(sender As Object, e As EventArgs) Handles btn_OK.Click
        Close()
    End Sub

    Public Sub CancelClicked(sender As Object, e As EventArgs) Handles btn_Cancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' UserDeletingRow fires once for each selected row, so the static counter makes sure the
    ''' question is asked only once. With 3 rows selected, the first call sets the counter to 3 and
    ''' asks. The later calls reuse the answer as it counts down 2, 1, 0, and at 0 the flag is reset
    ''' for the next deletion.
    ''' </summary>
    Public Sub DeleteRows(sender As Object,
                          e As DataGridViewRowCancelEventArgs) Handles dgv_ForeignBindings.UserDeletingRow
        Static selectedRowsCount As Integer = 0
        Static cancelDeletion As Boolean = False

        If selectedRowsCount = 0 Then
            selectedRowsCount = dgv_ForeignBindings.SelectedRows.Count
            Dim msgText = String.Format("Diese Daten wirklich löschen?")
            cancelDeletion = MsgBox(msgText, vbYesNo Or vbQuestion, "Daten löschen...") = MsgBoxResult.No
        End If

        e.Cancel = cancelDeletion
        selectedRowsCount -= 1
        If selectedRowsCount = 0 Then cancelDeletion = False

    End Sub

    Private Sub SaveDataToDatabase(p_Tablename As String)
        ' The grid is written back first and then reloaded sorted by reference number, so the
        ' scanner file below is built from the reloaded rows. A failed save keeps the grid as
        ' entered.
        Dim tempDataTable As DataTable = m_LoLa.ConvertDataGridViewtoDataTable("ForeignBindings", dgv_ForeignBindings)
        If Not m_LoLa.SaveDataTable(tempDataTable) Then
            MsgBox("Die Daten konnten nicht gespeichert werden.", vbOKOnly Or vbExclamation)
            Exit Sub
        End If
        InitLoLa()

        Dim scannerDir As String = Path.Combine(m_Options.UgsDirectory, "ScannerUpload")
        Dim scannerUploadDefinition = Path.Combine(scannerDir, "artikel.db")
        If Not Directory.Exists(scannerDir) Then Directory.CreateDirectory(scannerDir)
        If File.Exists(scannerUploadDefinition) Then File.Delete(scannerUploadDefinition)
        Using scannerUploadFile As StreamWriter = New StreamWriter(scannerUploadDefinition)
            ' Each line has the form "reference;description". Rows without a reference number
            ' (such as the placeholder row) are skipped, as are rows whose article number has
            ' fewer than 2 characters.
            For i = 0 To dgv_ForeignBindings.Rows.Count - 1
                Dim anr As String = Convert.ToString(dgv_ForeignBindings.Rows(i).Cells(1).Value)
                Dim bnr As String = CStr(dgv_ForeignBindings.Rows(i).Cells(0).Value)
                If IsNothing(bnr) Then Continue For
                Dim descr As String = UmlauteNormalisieren(CStr(dgv_ForeignBindings.Rows(i).Cells(2).Value))
                If anr.Length > 1 Then
                    ' A CSV-style quoted description loses its outer quotes and has doubled quotes
                    ' collapsed. For example, "12"" Rohr" becomes 12" Rohr.
                    If descr <> "" AndAlso descr(0) = """"c Then
                        descr = descr.Remove(0, 1)
                        descr = descr.Remove(descr.Length - 1, 1)
                        descr = Replace(descr, """""", """")
                    End If
                    scannerUploadFile.WriteLine(String.Format("{0};{1}", bnr, descr))
                End If
            Next i
        End Using
    End Sub


    Public Sub SaveClicked(sender As Object, e As EventArgs) Handles btn_Save.Click
        SaveDataToDatabase("ForeignBindings")
    End Sub

    Public Sub DeleteClicked(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        ' The rows of the selected cells leave the bound table; Save writes the table without them.
        Dim selectedRows = dgv_ForeignBindings.SelectedCells.Cast(Of DataGridViewCell).Select(Function(c) c.OwningRow).Distinct().Where(Function(r) Not r.IsNewRow).ToList()
        If selectedRows.Count = 0 OrElse MsgBox("Diese Daten wirklich löschen?", vbYesNo Or vbQuestion, "Daten löschen...") = MsgBoxResult.No Then Exit Sub
        dgv_ForeignBindings.CurrentCell = Nothing
        For Each selectedRow As DataGridViewRow In selectedRows
            CType(selectedRow.DataBoundItem, DataRowView).Delete()
        Next
    End Sub

    Public Sub UploadToScanner(sender As Object, e As EventArgs) Handles ScannerUploadToolStripMenuItem.Click

        Dim scannerUploadtDir As String = Path.Combine(m_Options.UgsDirectory, "ScannerUpload")
        Dim scannerUploadDefinition = Path.Combine(scannerUploadtDir, "artikel.db")

        ' The upload needs the enabled option and the file that Save writes. Each check aborts
        ' with its own message.
        If Not m_Options.UseNetO Then
            MsgBox(String.Format("Die Funktion 'Lager Light' ist nicht aktiviert.{0}{0}Upload wird abgebrochen.", vbNewLine),
                    vbOKOnly + vbExclamation)
            Exit Sub
        End If

        If Not File.Exists(scannerUploadDefinition) Then
            MsgBox(String.Format("Die Datei '{1}' ist nicht vorhanden.{0}{0}Upload wird abgebrochen.", vbNewLine, scannerUploadDefinition),
                vbOKOnly + vbExclamation)
            Exit Sub
        End If

        Dim autoNet0 = New Net0()
        Dim msgResult As MsgBoxResult =
            MsgBox(String.Format("Bitte 'Dateitransfer' auf dem Scanner einschalten{0}{0}(Dateitransfer -> Empfangen)", vbNewLine),
                   vbOKCancel)

        ' The scanner has to be in receive mode before Upload is called. Cancel leaves the file
        ' untouched.
        If msgResult = vbCancel Then Exit Sub

        autoNet0.Upload(scannerUploadDefinition)

    End Sub


End Class
End Namespace
