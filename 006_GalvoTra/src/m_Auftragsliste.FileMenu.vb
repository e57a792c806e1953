' Handles the order-list form's file menu, toolbar and context-menu commands. These cover saving,
' creating, copying, joining and deleting order files under m_UGSHome, transferring and booking
' their articles, importing dropped files and printing the checked preview rows. Order file names
' come from column 1 of the selected or focused entry in m_Auftraege, and most file commands end
' by calling GetFiles to rebuild that list. Handlers that read or transfer an order first wait for
' backgroundWorker to go idle, pumping Application.DoEvents, because the preview is filled
' asynchronously. Printing depends on CurrRow, which pd_PrintPage advances page by page and which
' Print, PrintPreview and the EndPrint handler reset to 0.
Imports System.IO
Imports GalvoTra.Common
Imports Microsoft.VisualBasic.FileIO
Imports GalvoTra.TransmitData

Namespace GalvoTra
Partial Public Class m_Auftragsliste
    Inherits Form

    ''' <summary>
    ''' Declared WithEvents so that pd_PrintPage and pd_LastPage stay attached each time Print or
    ''' PrintPreview assigns a new PrintDocument to this field.
    ''' </summary>
    Protected WithEvents pd As System.Drawing.Printing.PrintDocument

    ''' <summary>
    ''' Offers to save an unsaved order before the form closes. Saving goes through Save As when no
    ''' file is in use and through Save otherwise, and a Cancel answer keeps the form open by
    ''' setting e.Cancel.
    ''' </summary>
    Private Sub Auftragsliste_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If m_IsModified Then
            Dim result As MsgBoxResult = MsgBox("Der Auftrag '" & m_CurFileInUse & "' wurde geändert!" & vbNewLine & vbNewLine & "Sollen die Änderungen gespeichert werden", vbOKCancel + vbAbortRetryIgnore + vbQuestion, m_CurFileInUse)
            If result = vbYes Then
                ' An empty m_CurFileInUse means the order has no file name yet, so a plain Save
                ' would have no file to write to.
                If m_CurFileInUse.Length = 0 Then
                    FileSaveAsToolStripMenuItemClick(Nothing, Nothing)
                Else
                    FileSaveToolStripMenuItemClick(Nothing, Nothing)
                End If
            End If
            If result = vbCancel Then
                e.Cancel = True
            End If
        End If
    End Sub
    ' Allgemeine Methoden auf dem Kopf MNU_File und der Toolbar

    Sub FileToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Opening the File menu only recomputes the options through ManageActiveOptions.
        ManageActiveOptions()
    End Sub

    ''' <summary>
    ''' Writes the preview back to the file in use, but only when exactly one order is selected and
    ''' the user confirms. In every other case nothing is written and the modified flag stays set.
    ''' </summary>
    Sub FileSaveToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim file As UGSFile
        If m_Auftraege.SelectedItems.Count = 1 Then
            If MsgBox("Es werden jeweils nur die markierten Positionen gespeichert." & vbCrLf & vbCrLf & "Wollen Sie fortfahren?", vbQuestion + vbYesNo, "Datei speichern") = vbYes Then
                file = New UGSFile(m_UGSHome & "\" & m_CurFileInUse)
                file.Save(m_Preview)
                ' Reached only after Save returned, so the close and reload prompts stop asking
                ' for this order.
                MarkAsModified(False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Joins all selected order files into one new file in m_UGSHome under a name the user enters.
    ''' The first file is copied whole and each later file without its first line, so the result
    ''' keeps a single header row. With one selection this copies that file under the new name.
    ''' </summary>
    Sub FileConcatToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim first As Integer
        Dim last As Integer
        Dim i As Integer
        Dim job As String
        Dim inpLine As String
        Dim file_in As StreamReader
        Dim sb As StreamWriter
        Dim header As Boolean
        Dim m_ConcatFilename As String
        Dim ValuesToSave As String
        Dim result As DialogResult
        ' True until the first input file has been read; it decides which file keeps its header
        ' line.
        header = True
        If m_Auftraege.SelectedItems.Count = 0 Then
            MsgBox("Kein Auftrag gewählt.", MsgBoxStyle.Critical, "Zusammenführen...")
        Else
            If m_Auftraege.SelectedItems.Count > 1 Then
                ValuesToSave = "Alle gewählten Aufträge in einem Auftrag zusammenführen?"
            Else
                ValuesToSave = m_Auftraege.SelectedItems.Item(0).SubItems(1).Text & " kopieren?"
            End If
            result = MsgBox(ValuesToSave, vbQuestion + vbYesNo, "Löschen...")
            If result = vbYes Then
                m_ConcatFilename = InputBox("Name des zusammengesetzten Auftrages:", "Zusammenführen...", "Sammelauftrag.ugs")
                ' A cancelled InputBox returns an empty string, which ends the command before any
                ' file is opened and without reloading the list.
                If m_ConcatFilename.Length = 0 Then Exit Sub
                m_ConcatFilename = m_UGSHome & "\" & m_ConcatFilename
                ' StreamWriter(path) overwrites an existing file of the same name instead of
                ' appending to it.
                sb = New StreamWriter(m_ConcatFilename)
                ' UGS lines end with CR/LF on every system; the order list counts the CRs.
                sb.NewLine = vbCrLf
                Try
                    first = 0
                    last = m_Auftraege.SelectedItems.Count - 1
                    For i = first To last
                        job = m_UGSHome & "\" & m_Auftraege.SelectedItems.Item(i).SubItems(1).Text
                        file_in = New StreamReader(job)
                        ' The first line is read for every file. For all files after the first it
                        ' is discarded by the second ReadLine below. Example: A with a header and
                        ' 3 rows plus B with a header and 2 rows gives 1 + 3 + 2 = 6 lines.
                        inpLine = file_in.ReadLine()
                        If header = True Then
                            header = False
                        Else
                            inpLine = file_in.ReadLine
                        End If
                        While (inpLine IsNot Nothing)
                            sb.WriteLine(inpLine)
                            inpLine = file_in.ReadLine()

                        End While
                        file_in.Close()
                    Next

                Finally
                    ' Disposing the writer flushes and closes the joined file even when reading an
                    ' input file throws partway through.
                    If sb IsNot Nothing Then
                        DirectCast(sb, IDisposable).Dispose()
                    End If
                End Try
            End If
        End If
        ' Also runs after a No answer or an empty selection, so the list is rebuilt from the
        ' folder either way.
        GetFiles()
    End Sub

    ''' <summary>
    ''' Deletes every selected order file after one confirmation. It then rebuilds the list,
    ''' refreshes the options and sets the window title back to the program name with the assembly
    ''' version.
    ''' </summary>
    Sub FileDeleteToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim msg As String
        Dim job As String
        Dim result As DialogResult
        If m_Auftraege.SelectedItems.Count = 0 Then
            MsgBox("Kein Auftrag gewählt.", MsgBoxStyle.Critical, "Löschen...")
        Else
            If m_Auftraege.SelectedItems.Count > 1 Then
                msg = "Alle gewählten Aufträge wirklich löschen?"
            Else
                msg = m_Auftraege.SelectedItems.Item(0).SubItems(1).Text & " löschen?"
            End If
            result = MsgBox(msg, vbQuestion + vbYesNo, "Löschen...")
            If result = vbYes Then
                ' The indices refer to SelectedItems as it stood before GetFiles, because the list
                ' is only rebuilt after the loop has finished.
                For i = 0 To m_Auftraege.SelectedItems.Count - 1
                    job = m_UGSHome & "\" & m_Auftraege.SelectedItems.Item(i).SubItems(1).Text
                    System.IO.File.Delete(job)
                Next
            End If
        End If
        GetFiles()
        ManageActiveOptions()
        Me.Text = "MITETOR-Lagerfuchs Ver. " & Me.GetType().Assembly.GetName().Version.ToString
    End Sub

    ''' <summary>
    ''' Copies exactly one selected order next to the original. An empty selection or a selection of
    ''' several orders is refused with a message before any path is built.
    ''' </summary>
    Sub FileCopyToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim job As String
        Dim Newjob As String
        Dim Extension As String

        If m_Auftraege.SelectedItems.Count = 0 Then
            MsgBox("Kein Auftrag gewählt.", MsgBoxStyle.Critical, "Kopieren...")
            Exit Sub
        ElseIf m_Auftraege.SelectedItems.Count > 1 Then
            MsgBox("Sie können nur jeweils einen Auftrag kopieren. Bitte ändern Sie die Auswahl.", MsgBoxStyle.Critical, "Kopieren...")
            Exit Sub
        End If
        job = m_UGSHome & "\" & m_Auftraege.SelectedItems.Item(0).SubItems(1).Text
        Extension = Path.GetExtension(job)
        ' The suffix goes before the extension, e.g. "Auftrag.ugs" becomes "Auftrag_Kopie.ugs";
        ' an existing copy is not overwritten.
        Newjob = Mid(job, 1, job.Length - Extension.Length) & "_Kopie" & Extension
        If System.IO.File.Exists(Newjob) Then
            MsgBox(Path.GetFileName(Newjob) & " existiert bereits.", MsgBoxStyle.Critical, "Kopieren...")
            Exit Sub
        End If
        System.IO.File.Copy(job, Newjob)
        GetFiles()
    End Sub

    ''' <summary>
    ''' CancelAsync only requests a stop. Close follows at once without waiting for the worker, and
    ''' FormClosing may still ask to save.
    ''' </summary>
    Sub FileCloseToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If backgroundWorker.IsBusy Then
            backgroundWorker.CancelAsync()
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Creates a new order through UGSFile.Create from a required file name and an optional order
    ''' number. An empty file name, which includes a cancelled dialog, aborts before anything is
    ''' created. If Create returns Nothing, a failure is reported; otherwise the list is reloaded to
    ''' show the new file.
    ''' </summary>
    Sub FileNewToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim m_NewFilename As String
        Dim m_NewAuftragId As String
        Dim m_Auftrag As UGSFile
        m_NewFilename = InputBox("Dateiname?", Me.Text & "- Auftrag anlegen")
        If m_NewFilename.Length = 0 Then Return
        m_NewAuftragId = InputBox("Auftragsnummer (optional)?", Me.Text & "- Auftrag anlegen")
        m_Auftrag = New UGSFile("")
        If IsNothing(m_Auftrag.Create(m_NewFilename, m_NewAuftragId, True, "", "")) Then
            MsgBox("Auftrag konnte nicht erzeugt werden!", vbCritical, Me.Text)
        Else
            GetFiles()
        End If
    End Sub
    ''' <summary>
    ''' Creates a file named "unbenannt" through UGSFile.Create and saves the preview into it. It
    ''' then reloads the list and selects and focuses the new entry, which makes it the file in use.
    ''' </summary>
    Sub FileSaveAsToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim m_Auftrag As UGSFile

        m_Auftrag = New UGSFile("")
        m_Auftrag = m_Auftrag.Create("unbenannt", "", True, "", "")
        If IsNothing(m_Auftrag) Then
            Exit Sub
        End If
        Me.MarkAsModified(False)
        m_Auftrag.Save(m_Preview)
        GetFiles()

        ' With includeSubItems set to True the search also matches the file-name column. Start
        ' index 0 searches the freshly rebuilt list from the top.
        Dim _ListItem As ListViewItem = m_Auftraege.FindItemWithText(m_Auftrag.GetFilename(), True, 0)
        If Not IsNothing(_ListItem) Then
            m_Auftraege.Items.Item(_ListItem.Index).Selected = True
            m_Auftraege.Items.Item(_ListItem.Index).Focused = True
            ' m_CurFileInUse changes only when the new file is found in the rebuilt list.
            m_CurFileInUse = m_Auftrag.GetFilename()
        End If
        ManageActiveOptions()
    End Sub

    ''' <summary>
    ''' Sends the focused order through a TransmitData dialog. Several selected orders go to
    ''' TransferSelectedJobs instead, and an empty selection aborts with a message. Afterwards the
    ''' handler may print the protocol, delete the articles if the option is checked and reload when
    ''' the dialog reports a changed task list.
    ''' </summary>
    Sub FileTransferToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)

        If m_Auftraege.SelectedItems.Count > 1 Then
            TransferSelectedJobs(m_Auftraege.SelectedItems)
            Exit Sub
        End If

        If m_Auftraege.SelectedItems.Count = 0 Then
            MsgBox("Kein Auftrag ausgewählt. Übertragung wird abgebrochen!", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim ProtokollDlg As New TransmitData(m_UGSHome & "\" & m_Auftraege.FocusedItem.SubItems(1).Text, m_Preview, False)
        ' kann starten, wenn background worker nicht busy ist
        While (backgroundWorker.IsBusy())
            Application.DoEvents()
        End While
        ProtokollDlg.ShowDialog()

        If ProtokollDlg.PrintProtocol Then
            PrintPreview()
        End If

        ' Deletion reuses the preview's item-delete handler with the same sender and arguments.
        If m_DeleteArticlesAfterOnlineOrder.Checked Then
            ItemDeleteToolStripMenuItemClick(sender, e)
        End If
        If ProtokollDlg.IsTaskListModified Then
            ' The reload may itself prompt to save if the preview is still marked as modified.
            FileReloadToolStripButtonClick(Nothing, Nothing)
        End If
    End Sub

    ' Allgemeine Methoden auf dem Kopf des Rechtsklick-Menus für die Artikel der Vorschau
    Sub ItemTransferToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Transfers the checked preview articles in groups, one group for each value from
        ' GetListOfGH. For each value, clones of the checked rows whose column 2 equals it are
        ' gathered in a scratch ListView and passed to one Transfer call, and values with no
        ' matching rows cause no call. Example: checked rows with column 2 values X, Y, X lead to
        ' two calls, one with two rows for X and one with one row for Y.
        Dim GH As String
        Dim listOfArticles As ListView
        Dim ArticlesPerKunde As System.Collections.Generic.List(Of String)
        ' One TransmitData instance, built for the focused order, serves every group.
        Dim ProtokollDlg As New TransmitData(m_UGSHome & "\" & m_Auftraege.FocusedItem.SubItems(1).Text, m_Preview, False)
        Dim lvi As ListViewItem

        ' Zuerst alle Artikel eines Großhändlers in einer eigenen Liste ablegen, dann übertragen
        ' mit der folgenden Zeile läßt sich die List der Artikel jedes Auftrages nach den Adressaten der Bestellung filtern
        listOfArticles = New ListView() With {.CheckBoxes = True}
        ArticlesPerKunde = GetListOfGH()

        For Each GH In ArticlesPerKunde
            listOfArticles.Items.Clear()
            For Each lvi In m_Preview.CheckedItems()
                If lvi.SubItems(2).Text() = GH Then
                    ' A clone is added because a ListViewItem can belong to only one ListView at a
                    ' time, and the original row must stay in the preview.
                    listOfArticles.Items.Add(lvi.Clone)
                End If
            Next lvi
            If listOfArticles.Items.Count > 0 Then
                ProtokollDlg.Transfer(listOfArticles, GH)
            End If
        Next
        If m_DeleteArticlesAfterOnlineOrder.Checked Then
            ItemDeleteToolStripMenuItemClick(sender, e)
        End If
    End Sub

    Sub PreisspiegelClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Opens the competitor price dialog on the preview; if the user chose an article to search
        ' for, SearchArtikel looks it up.
        Dim CompetitorPrices As Preispiegel

        CompetitorPrices = New Preispiegel(m_Preview)
        CompetitorPrices.ShowDialog()

        If CompetitorPrices.SearchSelected Then
            SearchArtikel(CompetitorPrices.GetSelectedArtikel)
        End If

    End Sub

    Sub OptionsToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ConfigOptions As Options

        ConfigOptions = New Options()
        ConfigOptions.ShowDialog()
        ' InitClass runs after the dialog closes, whichever button closed it.
        InitClass()
    End Sub

    Sub FileNewToolStripButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' This and the toolbar handlers below forward to the matching menu handlers, so both
        ' routes behave the same.
        FileNewToolStripMenuItemClick(sender, e)
    End Sub

    Sub FileSaveToolStripButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        FileSaveToolStripMenuItemClick(sender, e)
    End Sub

    Sub FilePrintToolStripButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The print button opens the preview dialog rather than printing directly.
        PrintPreview()
    End Sub

    Sub FileDeleteToolStripButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        FileDeleteToolStripMenuItemClick(sender, e)
    End Sub

    Sub FileCopyToolStripButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        FileCopyToolStripMenuItemClick(sender, e)
    End Sub

    Sub FileConcatToolStripButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        FileConcatToolStripMenuItemClick(sender, e)
    End Sub

    Sub FileReloadToolStripButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Reloads the order list after offering to save pending changes. Cancel leaves everything
        ' unchanged; any other answer continues with the reload.
        Dim result As MsgBoxResult
        If m_IsModified Then
            result = MsgBox("Der Auftrag '" & m_CurFileInUse & "' wurde geändert!" & vbNewLine & vbNewLine & "Sollen die Änderungen gespeichert werden", vbOKCancel + vbAbortRetryIgnore + vbQuestion, m_CurFileInUse)
            If result = vbCancel Then
                Exit Sub
            ElseIf result = vbYes Then
                If m_CurFileInUse.Length = 0 Then
                    FileSaveAsToolStripMenuItemClick(Nothing, Nothing)
                Else
                    FileSaveToolStripMenuItemClick(Nothing, Nothing)
                End If
            End If
        End If
        ' Cleared on every path past the prompt, including a declined save.
        MarkAsModified(False)
        GetFiles()
        ' Reset after GetFiles and before ManageActiveOptions, so ManageActiveOptions sees it as
        ' False.
        m_LoadingComplete = False
        ManageActiveOptions()
    End Sub
    Private Sub Preview_DragEnter(sender As Object, e As DragEventArgs)
        ' Only file drops get the Copy effect.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub
    ''' <summary>
    ''' Imports each dropped file according to its extension. m_ItemIsToBeModified is forced to True
    ''' during the imports and restored afterwards, so it keeps the value it had before the drop.
    ''' </summary>
    Private Sub Preview_DragDrop(sender As Object, e As DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim SaveBlockItemIsToBeModified As Boolean
            Dim files As String()
            SaveBlockItemIsToBeModified = m_ItemIsToBeModified
            If Not SaveBlockItemIsToBeModified Then m_ItemIsToBeModified = True
            files = CType(e.Data.GetData(DataFormats.FileDrop), String())
            For Each sFile As String In files
                Dim myFileInfo As FileInfo = New FileInfo(sFile)
                ' ToUpper makes ".csv" and ".CSV" take the same branch.
                Select Case myFileInfo.Extension.ToUpper
                    Case ".CSV"
                        ImportCSV(sFile)
                    Case ".UGS"
                        ImportUGS(sFile)
                    Case ".UGL"
                        ImportUGL(sFile)
                        MsgBox("Import von UGL-Dateien noch nicht realisiert (in Vorbereitung): " & sFile)
                    Case Else
                        MsgBox("Es können nur CSV, UGS und UGL-Dateien übernommen werden", vbCritical)
                End Select
            Next
            m_ItemIsToBeModified = SaveBlockItemIsToBeModified
        End If
        ' Runs even when the drop held no files, so the preview is marked modified and reformatted
        ' after any drop.
        MarkAsModified(True)
        FormatPreview()
    End Sub

    Sub AuftraegeInOrdnerAnzeigenContextMenuStripClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim m_Filename As String
        ' The "/select," argument makes Explorer open the folder with this file highlighted.
        m_Filename = m_UGSHome & "\" & m_Auftraege.FocusedItem.SubItems(1).Text
        Process.Start("explorer.exe", "/select," + m_Filename)
    End Sub

    Sub AuftraegeVollständigAnzeigenContextMenuStripClick(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Loads the whole focused order into the preview in the background. RunWorkerAsync throws
        ' InvalidOperationException while the worker is busy, hence the wait before clearing the
        ' preview.
        While backgroundWorker.IsBusy
            Application.DoEvents()
        End While
        m_Preview.Items.Clear()
        Dim args As New BackgroundWorkerArguments()
        args.Filename = m_UGSHome & "\" & m_Auftraege.FocusedItem.SubItems(1).Text
        ' Column 2 must hold an integer row count, or Convert.ToInt32 throws before the worker
        ' starts.
        args.RowsTotal = Convert.ToInt32(m_Auftraege.FocusedItem.SubItems(2).Text)
        ' The worker receives the file, the total row count and a page size of 40 rows.
        args.RowsPerPage = 40
        backgroundWorker.RunWorkerAsync(args)
    End Sub

    Sub ItemBookingInventoryToolStripButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Opens the booking dialog in "Inventur" mode on the preview and afterwards deletes the
        ' articles if the option is checked.
        Dim BookArtikel As Booking
        BookArtikel = New Booking("Inventur", m_Preview)
        BookArtikel.ShowDialog()

        If m_DeleteArticlesAfterOnlineOrder.Checked Then
            ItemDeleteToolStripMenuItemClick(sender, e)
        End If
    End Sub

    Sub ItemFlipStorageToolStripButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim job As String
        Dim BookArtikel As Booking
        job = m_UGSHome & "\" & m_Auftraege.FocusedItem.SubItems(1).Text
        ' Same flow as the inventory booking, but in "Umlagerung" mode.
        BookArtikel = New Booking("Umlagerung", m_Preview)
        BookArtikel.ShowDialog()
        If m_DeleteArticlesAfterOnlineOrder.Checked Then
            ItemDeleteToolStripMenuItemClick(sender, e)
        End If
    End Sub

    Sub ItemWarenausgangToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim job As String
        Dim BookArtikel As Booking
        job = m_UGSHome & "\" & m_Auftraege.FocusedItem.SubItems(1).Text
        ' Unlike the other booking dialogs, the "Entnahme" booking runs no delete step afterwards.
        BookArtikel = New Booking("Entnahme", m_Preview)
        BookArtikel.ShowDialog()
    End Sub

    Sub ItemWareneingangToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim job As String
        Dim BookArtikel As Booking
        job = m_UGSHome & "\" & m_Auftraege.FocusedItem.SubItems(1).Text
        ' Same flow in "Wareneingang" mode, including the optional delete step.
        BookArtikel = New Booking("Wareneingang", m_Preview)
        BookArtikel.ShowDialog()
        If m_DeleteArticlesAfterOnlineOrder.Checked Then
            ItemDeleteToolStripMenuItemClick(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Books the focused order file directly in "Umlagerung" mode, without a dialog. If no
    ''' booking-error file comes back, the list entry turns green. Otherwise an entry for the error
    ''' file is inserted at the top in yellow.
    ''' </summary>
    Sub DirektBuchenToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim job As String
        Dim BookArtikel As Booking
        Dim Buchungsfehler As UGSFile
        Dim myTestFileInfo As System.IO.FileInfo
        Dim NewListItem As ListViewItem
        Dim RowCount As Integer
        job = m_UGSHome & "\" & m_Auftraege.FocusedItem.SubItems(1).Text
        BookArtikel = New Booking("Umlagerung", job)
        BookArtikel.DirectBooking("Umlagerung", False)
        ' The handler only returns after the background booking has finished; DoEvents keeps the
        ' window responsive while it polls.
        While BookArtikel.BackgroundBookingInProgress
            Application.DoEvents()
        End While

        Buchungsfehler = New UGSFile("")
        Buchungsfehler = BookArtikel.GetBuchungsfehler
        If IsNothing(Buchungsfehler) Then
            ' Kein Fehler
            m_Auftraege.FocusedItem.BackColor = Color.LightGreen
        Else
            ' Der Auftrag wurde teilweise gebucht und um die korrekten positionen bereinigt, Hinweis in der Auftragsliste 
            ' Anzahl der Zeilen nach Buchung ermitteln um Vergleich mit der Originaldatei zu ziehen (um 1 vermindern wg Überschrift):
            RowCount = FileLineCount(Buchungsfehler.GetPathAndFilename) - 1
            myTestFileInfo = New System.IO.FileInfo(Buchungsfehler.GetPathAndFilename)
            ' The four columns follow the list's layout: date, file name, row count and, in column
            ' 3, the date that AutoTransfer parses. Example: an error file of 6 lines shows 5
            ' positions. Image index 0 is used.
            Dim strings(3) As String
            strings(0) = myTestFileInfo.LastAccessTime.ToShortDateString & " " & myTestFileInfo.LastAccessTime.ToLongTimeString
            strings(1) = myTestFileInfo.Name
            strings(2) = RowCount.ToString
            strings(3) = myTestFileInfo.LastAccessTime.ToShortDateString & " " & myTestFileInfo.LastAccessTime.ToLongTimeString
            NewListItem = New ListViewItem(strings, 0)
            NewListItem.BackColor = Color.Yellow
            m_Auftraege.Items.Insert(0, NewListItem)
        End If

    End Sub

    Public Overloads Sub Print()
        ' Prints to the printer set in a new PrintDocument's default settings. CurrRow is set to 0
        ' so pd_PrintPage starts at the first preview row.
        pd = New System.Drawing.Printing.PrintDocument()
        pd.DocumentName = "Druck Auftragsliste"
        Ratio = 1.0
        Me.CurrRow = 0
        pd.Print()
    End Sub

    ''' <summary>
    ''' Uses the same setup as Print but shows a PrintPreviewDialog at 100 % zoom. Without a focused
    ''' order nothing is printed, because pd_PrintPage reads its header fields from the focused
    ''' item.
    ''' </summary>
    Sub PrintPreview()
        If IsNothing(m_Auftraege.FocusedItem) Then
            MsgBox("Kein Auftrag gewählt", MsgBoxStyle.Critical)
            Exit Sub
        End If
        pd = New System.Drawing.Printing.PrintDocument()
        pd.DocumentName = "Druck von " & m_Auftraege.FocusedItem.SubItems(1).Text
        Ratio = 1.0
        Me.CurrRow = 0
        Dim ppvw As New System.Windows.Forms.PrintPreviewDialog
        ppvw.Document = pd
        ppvw.PrintPreviewControl.Zoom = 1.0
        ppvw.ShowDialog()
    End Sub

    Private Sub pd_LastPage() Handles pd.EndPrint
        ' Resetting after each print job lets a second rendering of the same document start again
        ' at the first row, such as printing from the preview dialog.
        Me.CurrRow = 0
    End Sub
    ''' <summary>
    ''' Draws one page. It first draws a bold block with the file name, order date, number of
    ''' checked articles and print time, then a row of italic column titles. The checked preview
    ''' rows follow from CurrRow on, and after the last row comes the m_Total text. Unchecked rows
    ''' are skipped without using page space.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pd.PrintPage
        Dim offset_x As Integer
        Dim offset_y As Integer
        Dim currentHeight As Integer ' Aktuell zu beanspruchende Höhe
        Dim col As ColumnHeader
        Dim drstr As String
        Dim fontHeading As System.Drawing.Font
        Dim g As Graphics
        Dim offset_left As Integer
        Dim headingbrush As System.Drawing.Brush
        Dim font As System.Drawing.Font
        Dim ColXPosition() As Integer
        Dim ColWidth() As Integer ' Spaltenbreite je Spalte
        Dim heightInc As Integer
        Dim CurText As ListViewItem.ListViewSubItem
        Dim leftInc As Integer
        Dim rectangleF As RectangleF
        Dim size As SizeF
        Dim item As Integer
        g = e.Graphics
        offset_left = 50
        font = m_Preview.Font
        headingbrush = Brushes.Black
        offset_y = 0
        currentHeight = 0
        heightInc = 1
        ' Column positions and widths are recorded while the titles are drawn and reused for every
        ' data row, so the cells line up under their headings.
        ReDim ColXPosition(m_Preview.Columns.Count)
        ReDim ColWidth(m_Preview.Columns.Count)
        leftInc = 0
        ' Be definition end the print process (before printing)
        e.HasMorePages = False
        offset_y = 50

        ' Kopfinformationen drucken
        fontHeading = New System.Drawing.Font(font, FontStyle.Bold)
        drstr = "Dateiname: " & vbTab & m_Auftraege.FocusedItem.SubItems(1).Text
        size = g.MeasureString(drstr, fontHeading)
        offset_x = CInt(size.Width)
        ' currentHeight only grows across the header lines, so each line takes the height of the
        ' tallest one drawn so far.
        currentHeight = CInt(Math.Max(currentHeight, size.Height))
        rectangleF = New RectangleF(offset_left, offset_y, offset_x, currentHeight)
        g.DrawString(drstr, fontHeading, headingbrush, rectangleF)
        offset_y = offset_y + (currentHeight + heightInc)
        drstr = "Auftragsdatum: " & vbTab & m_Auftraege.FocusedItem.SubItems(3).Text
        size = g.MeasureString(drstr, fontHeading)
        offset_x = CInt(size.Width)
        currentHeight = CInt(Math.Max(currentHeight, size.Height))
        rectangleF = New RectangleF(offset_left, offset_y, offset_x, currentHeight)
        g.DrawString(drstr, fontHeading, headingbrush, rectangleF)
        offset_y = offset_y + (currentHeight + heightInc)
        drstr = "Positionen: " & vbTab & m_Preview.CheckedItems.Count & " Artikel"
        size = g.MeasureString(drstr, fontHeading)
        offset_x = CInt(size.Width)
        currentHeight = CInt(Math.Max(currentHeight, size.Height))
        rectangleF = New RectangleF(offset_left, offset_y, offset_x, currentHeight)
        g.DrawString(drstr, fontHeading, headingbrush, rectangleF)
        offset_y = offset_y + (currentHeight + heightInc)

        drstr = "Gedruckt: " & vbTab & Now.ToShortDateString & " " & Now.ToLongTimeString
        size = g.MeasureString(drstr, fontHeading)
        offset_x = CInt(size.Width)
        currentHeight = CInt(Math.Max(currentHeight, size.Height))
        rectangleF = New RectangleF(offset_left, offset_y, offset_x, currentHeight)
        g.DrawString(drstr, fontHeading, headingbrush, rectangleF)
        offset_y = offset_y + (currentHeight + heightInc)

        ' Separator across the full page width.
        g.DrawLine(Pens.Black, 0, offset_y, e.PageBounds.Width, offset_y)
        offset_y = offset_y + heightInc


        ' Artikelkopfdaten drucken
        offset_left = 50
        leftInc = 0

        fontHeading = New System.Drawing.Font(font, FontStyle.Italic)

        For Each col In m_Preview.Columns
            currentHeight = CInt(Math.Max(currentHeight, g.MeasureString(col.Text, fontHeading, col.Width).Height))
            ColXPosition(leftInc) = offset_left
            ColWidth(leftInc) = col.Width
            rectangleF = New RectangleF(ColXPosition(leftInc), offset_y, ColWidth(leftInc), currentHeight)
            g.DrawString(col.Text, fontHeading, headingbrush, rectangleF)
            offset_left = offset_left + col.Width
            leftInc = leftInc + 1
        Next col
        offset_y = offset_y + (currentHeight + heightInc)
        g.DrawLine(Pens.Black, 0, offset_y, e.PageBounds.Width, offset_y)
        offset_y = offset_y + heightInc

        offset_left = 50
        ' A row starts on this page only if two line heights still fit below offset_y. Example:
        ' with a page height of 1100, offset_y 1060 and a line height of 20, 1060 + 20 + 20 = 1100
        ' is not greater than 1100, so the row prints. At offset_y 1061 it moves to the next page.
        For item = Me.CurrRow To m_Preview.Items.Count - 1
            ' do not print overlapping columns
            If offset_y + currentHeight + currentHeight > e.PageBounds.Height Then
                ' Resume point for the next PrintPage call: this row is the first one of the
                ' following page.
                Me.CurrRow = item
                e.HasMorePages = True
                Exit For
            End If
            If m_Preview.Items(item).Checked Then
                offset_left = 10
                ' Restarting at 0 makes the row height equal to its tallest wrapped cell.
                currentHeight = 0
                leftInc = 0

                For Each CurText In m_Preview.Items(item).SubItems


                    ' The "--> " marker is left out of the printout only; the list on screen keeps it.
                    drstr = Replace(CurText.Text, "--> ", "")
                    ' Each subitem is measured and drawn in the rectangle of the column with the
                    ' same index, wrapping to that column's width.
                    currentHeight = CInt(Math.Max(currentHeight, g.MeasureString(drstr, font, ColWidth(leftInc)).Height))
                    rectangleF = New RectangleF(ColXPosition(leftInc), offset_y, ColWidth(leftInc), currentHeight)
                    g.DrawString(drstr, font, headingbrush, rectangleF)
                    leftInc = leftInc + 1
                Next CurText
                offset_y = offset_y + (currentHeight + heightInc)
            End If
        Next item

        offset_left = 50
        ' After a page break inside the loop, this page ends without the total.
        If e.HasMorePages = True Then Exit Sub
        ' do not print overlapping columns
        If offset_y + currentHeight + currentHeight > e.PageBounds.Height Then
            ' All rows are printed, so the next page holds only the total.
            Me.CurrRow = m_Preview.Items.Count
            e.HasMorePages = True
            Exit Sub
        End If
        ' Leaves one line height of space before the total's separator.
        offset_y = offset_y + (currentHeight + heightInc)

        g.DrawLine(Pens.Black, 0, offset_y, e.PageBounds.Width, offset_y)
        offset_y = offset_y + heightInc
        fontHeading = New System.Drawing.Font(font, FontStyle.Bold)
        ' The total is the text shown in the m_Total control.
        drstr = m_Total.Text
        size = g.MeasureString(drstr, fontHeading)
        offset_x = CInt(size.Width)
        currentHeight = CInt(Math.Max(currentHeight, size.Height))
        rectangleF = New RectangleF(offset_left, offset_y, offset_x, currentHeight)
        g.DrawString(drstr, fontHeading, headingbrush, rectangleF)
        offset_y = offset_y + (currentHeight + heightInc)
    End Sub
    ' Hier wird automatisches ausgeben der Aufträge realisiert
    Public Sub AutoTransfer(ByVal p_CompareDate As DateTime)
        ' For each order whose column 3 date is later than p_CompareDate, the order is selected
        ' and focused and then loaded into the preview. After the background load finishes, all
        ' articles are checked and transferred through the menu handler, and the order is
        ' deselected. Example: an order stamped one hour after p_CompareDate is transferred; one
        ' stamped exactly at p_CompareDate is skipped, because Compare returns 0.
        Dim lvi As ListViewItem
        Dim LastFileUpdate As DateTime
        For Each lvi In m_Auftraege.Items
            ' DateTime.Parse uses the current culture and throws if column 3 cannot be parsed as a
            ' date.
            LastFileUpdate = DateTime.Parse(lvi.SubItems(3).Text)
            LogMessage("Prüfe auf Datei " & lvi.SubItems(1).Text, "")
            If DateTime.Compare(p_CompareDate, LastFileUpdate) < 0 Then
                LogMessage("Übertrage " & lvi.SubItems(1).Text, "")
                lvi.Selected = True
                lvi.Focused = True
                Me.m_MaximalCountPositionsInPreview = 0
                M_AuftraegeClicked(Nothing, Nothing)
                ' The transfer reads the focused order and the preview, so it must wait until the
                ' background load has finished.
                While Me.backgroundWorker.IsBusy
                    System.Windows.Forms.Application.DoEvents()
                End While
                ItemSelectAllToolStripMenuItemClick(Nothing, Nothing)
                FileTransferToolStripMenuItemClick(Nothing, Nothing)
                ' Deselecting keeps the next order's transfer from seeing two selected items,
                ' which FileTransferToolStripMenuItemClick would hand to TransferSelectedJobs.
                lvi.Selected = False
            End If
        Next
    End Sub
End Class
End Namespace
