' Lists archived copies of the scanner data file and copies a chosen one back over the live file.
' The constructor fills column 0 with each archive file's name and column 1 with its write time.
' The restore click and GetMostRecentFile read those columns back.
Imports System.IO

Namespace GalvoTra
Public Class RestoreDatenDat
    Public Sub New()
        InitializeComponent()
        Dim l_DatenDat As String = GetRegKeyValue("Allgemein", "ScanndyTXT", "C:\UGS\DATEN.DAT")
        Dim l_ArchivePath As String = Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"), "NetOArchive")
        Dim l_Archive As New DirectoryInfo(l_ArchivePath)
        Try
            If Not Directory.Exists(l_ArchivePath) Then
                Directory.CreateDirectory(l_ArchivePath)
            End If

            ' The filter reuses the live file's extension, so the default DATEN.DAT gives "*.DAT".
            ' A newly created archive yields no rows.
            Dim files As FileInfo() = l_Archive.GetFiles($"*{IO.Path.GetExtension(l_DatenDat)}")
            For Each oFile As FileInfo In files
                Dim dgvr As New DataGridViewRow()
                dgv_Filelist.Rows.Add({oFile.Name, oFile.LastWriteTime.ToShortDateString & " " & oFile.LastWriteTime.ToLongTimeString})
            Next
        Catch ex As Exception
            LogMessage("RestoreDatenDat (New): " & ex.Message & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub

    Public Sub CloseFormClick(ByVal sender As Object, ByVal e As EventArgs)
        Close()
    End Sub

    Public Sub RestoreSelectedFileClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim l_File As String = ""
        Dim l_Message As String

        Dim l_DatenDat As String = GetRegKeyValue("Allgemein", "ScanndyTXT", "C:\UGS\DATEN.DAT")
        Dim l_Archive As String = Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"), "NetOArchive")

        ' With several rows selected the last one wins; with none, l_File stays empty and nothing
        ' is copied.
        For Each row As DataGridViewRow In dgv_Filelist.SelectedRows
            l_File = Path.Combine(l_Archive, CStr(row.Cells(0).Value))
        Next
        If (l_File.Length > 0) Then
            l_Message = String.Format("Datei '{0}' wirklich wiederherstellen?", l_File)

            If (MsgBox(l_Message, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Datei wiederherstellen...") = MsgBoxResult.Ok) Then
                ' An existing scanner file is overwritten.
                File.Copy(l_File, l_DatenDat, True)
                ' For a form opened with ShowDialog this closes it and returns OK to the caller.
                DialogResult = DialogResult.OK
            End If
        End If
    End Sub

    Public ReadOnly Property GetMostRecentFile() As String
        Get
            ' Start value older than any listed file. The strict > keeps the first of rows with
            ' equal times, and an empty grid returns an empty name.
            Dim l_date As DateTime = Convert.ToDateTime("04.11.1961")
            Dim l_file As String = ""
            Dim l_fileDate As DateTime
            Dim l_row As DataGridViewRow


            For Each l_row In dgv_Filelist.Rows
                ' Parsed with the current culture, the same one that built the text in the
                ' constructor.
                l_fileDate = Convert.ToDateTime(l_row.Cells(1).Value.ToString)
                If l_fileDate > l_date Then
                    l_date = l_fileDate
                    l_file = l_row.Cells(0).Value.ToString
                End If
            Next

            Return l_file
        End Get
    End Property

End Class
End Namespace
