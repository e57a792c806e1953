Imports System.IO
Namespace GalvoTra
''' <summary>
''' Copies an HTML template to the target file and fills it with shop access data and the checked
''' articles. Both transfer methods rewrite that copy in place and open it.
''' </summary>
Public Class EasyScanFile
    Dim m_UGSHome As String
    Dim m_Filename As String
    Dim m_KDNr As String
    Dim m_AuftragsNr As String

    Public Sub New(ByVal p_FileToCreate As String, ByVal p_Template As String)
        ' File.Copy without overwrite throws if the target exists, so an old copy is removed
        ' first.
        If FileExists(p_FileToCreate, Date.MinValue) Then
            File.Delete(p_FileToCreate)
        End If
        File.Copy(p_Template, p_FileToCreate)
        m_Filename = p_FileToCreate
    End Sub


    Public Function GetPathAndFilename() As String
        Return m_Filename.ToUpper
    End Function


    Public Sub Transfer(ByVal p_ArticleCollection As ListView, ByVal p_UserID As String,
                        ByVal p_UserName As String, ByVal p_Password As String,
                        ByVal p_ShopUrl As String, ByVal p_ShopName As String)
        Dim UGSFileContent As String

        Dim sr As New StreamReader(m_Filename)
        Dim ReplaceValue As String
        Dim sw As StreamWriter

        UGSFileContent = sr.ReadToEnd
        sr.Close()

        ' Replace with CompareMethod.Binary is case-sensitive and replaces every occurrence. It
        ' returns Nothing for empty input, which the check keeps from overwriting the content.
        ReplaceValue = Replace(UGSFileContent, "[MITETOR-GH]", p_ShopName, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If

        ReplaceValue = Replace(UGSFileContent, "[MITETOR-ONLINE-PW]", p_Password, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If

        ReplaceValue = Replace(UGSFileContent, "[MITETOR-SHOP-URL]", p_ShopUrl, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If

        ReplaceValue = Replace(UGSFileContent, "[MITETOR-ONLINE-ID]", p_UserID, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If

        ReplaceValue = Replace(UGSFileContent, "[MITETOR-ONLINE-USR]", p_UserName, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If

        Dim aktueller_datum As String
        ' Gives yyyy-MM-dd, with month and day padded to two digits, e.g. month 3 becomes "03".
        aktueller_datum = Now.Year.ToString & "-" & Format(Now.Month, "0#") & "-" & Format(Now.Day, "0#")
        ReplaceValue = Replace(UGSFileContent, "[MITETOR-DATE]", aktueller_datum, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If

        ' The time uses the long time format of the current culture.
        ReplaceValue = Replace(UGSFileContent, "[MITETOR-TIME]", Now.ToLongTimeString, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If

        ' Bestellinhalt
        Dim m_ShadowID As String
        Dim I As Integer
        Dim t_ArtNoStr As String
        Dim t_item As ListViewItem
        m_ShadowID = ""
        For I = 0 To p_ArticleCollection.Items.Count - 1
            t_item = p_ArticleCollection.Items(I)
            If t_item.Checked Then
                t_ArtNoStr = t_item.SubItems(0).Text
                ' InStr returns 1 only when the 4-character marker "--> " starts the text. Mid(…,
                ' 5) then drops it, so "--> 4001234" becomes "4001234".
                If InStr(t_ArtNoStr, "--> ") = 1 Then
                    t_ArtNoStr = Mid(t_ArtNoStr, 5)
                End If
                t_ArtNoStr = "<input type=hidden name='EANCODE' value='" & t_ArtNoStr & "'>"
                m_ShadowID = m_ShadowID & t_ArtNoStr & vbNewLine
            End If
        Next
        ' With no checked rows the placeholder is replaced by an empty string.
        ReplaceValue = Replace(UGSFileContent, "[MITETOR-UGS-Content]", m_ShadowID, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If

        sw = New StreamWriter(m_Filename)
        sw.Write(UGSFileContent)
        sw.Close()

        Try
            Dim p As Process = New Process()
            Dim info As ProcessStartInfo = New ProcessStartInfo(m_Filename)
            ' Shell execute opens the HTML file with whatever program is associated with it.
            info.UseShellExecute = True
            info.WindowStyle = ProcessWindowStyle.Normal
            p.StartInfo = info
            p.Start()
        Catch ex As Exception
            MsgBox("Bestellung '" & m_Filename & "' konnte nicht gestartet werden." & vbNewLine & vbNewLine & _
       "Fehler: " & ex.Message, MsgBoxStyle.Critical, m_Filename)

        End Try
    End Sub

    Public Sub TransferAsUGS(ByVal p_ArticleCollection As ListView, ByVal p_UserID As String,
                             ByVal p_UserName As String, ByVal p_Password As String,
                             ByVal p_ShopUrl As String, ByVal p_ShopName As String)
        Dim UGSFileContent As String

        Dim sr As New StreamReader(m_Filename)
        Dim ReplaceValue As String
        Dim sw As StreamWriter

        UGSFileContent = sr.ReadToEnd
        sr.Close()

        ReplaceValue = Replace(UGSFileContent, "[MITETOR-GH]", p_ShopName, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If

        ReplaceValue = Replace(UGSFileContent, "[MITETOR-SHOP-URL]", p_ShopUrl, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If

        ReplaceValue = Replace(UGSFileContent, "[MITETOR-ONLINE-ID]", p_UserID, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If

        ReplaceValue = Replace(UGSFileContent, "[MITETOR-ONLINE-PW]", p_Password, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If


        ' Bestellinhalt
        Dim m_ShadowID As String
        Dim ugs As New UGSFile("")

        m_ShadowID = ugs.CreateUGS_V_Satz(ugs.GetKDNr, ugs.GetAuftragsNr, "")
        For Each t_item As ListViewItem In p_ArticleCollection.Items
            Dim t_line As String
            ' Every row is converted, but only checked rows are appended. A column 1 value that
            ' does not parse as a number in the current culture throws here even for an unchecked
            ' row.
            t_line = ugs.CreateUGS_A_Satz(t_item.SubItems(2).Text, t_item.SubItems(0).Text, Convert.ToDouble(t_item.SubItems(1).Text))
            If t_item.Checked Then
                m_ShadowID = m_ShadowID & t_line
            End If
        Next
        ReplaceValue = Replace(UGSFileContent, "[MITETOR-UGS-Content]", m_ShadowID, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If

        sw = New StreamWriter(m_Filename)
        sw.Write(UGSFileContent)
        sw.Close()

        Try
            Dim p As Process = New Process()
            Dim info As ProcessStartInfo = New ProcessStartInfo(m_Filename)
            info.UseShellExecute = True
            info.WindowStyle = ProcessWindowStyle.Normal
            p.StartInfo = info
            p.Start()
        Catch ex As Exception
            MsgBox("Bestellung '" & m_Filename & "' konnte nicht gestartet werden." & vbNewLine & vbNewLine &
           "Fehler: " & ex.Message, MsgBoxStyle.Critical, m_Filename)
        End Try
    End Sub
End Class

''' <summary>
''' Uploads through WebClient, and lists or fetches files according to FtpServer.TransferMode. In
''' LOCALCOPY mode m_FtpServer is read as a directory.
''' </summary>
Public Class FTPFile
    Dim m_FtpServer As String
    Dim m_UserId As String
    Dim m_Passwort As String
    Dim WithEvents Upload As Net.WebClient

    Public Sub New(ByVal p_FtpServer As String, ByVal p_UserId As String, ByVal p_Passwort As String)
        m_FtpServer = p_FtpServer
        m_UserId = p_UserId
        m_Passwort = p_Passwort
    End Sub

    Public Sub TransferAsUGS(ByVal p_ArticleCollection As ListView, ByVal p_FileToTransfer As String)
        If FileExists(p_FileToTransfer, Date.MinValue) Then
            File.Delete(p_FileToTransfer)
        End If
        Dim t_UGSFile As New UGSFile(p_FileToTransfer)
        ' The V record is written first, followed by one A record per checked row.
        t_UGSFile.Append(t_UGSFile.CreateUGS_V_Satz("FTP", "UPLOAD", ""))
        For Each t_Article As ListViewItem In p_ArticleCollection.CheckedItems
            t_UGSFile.Append(
                t_UGSFile.CreateUGS_A_Satz(t_Article.SubItems(2).Text, t_Article.SubItems(0).Text,
                                           Convert.ToDouble(t_Article.SubItems(1).Text)))
        Next
        UploadFTP(t_UGSFile.GetPathAndFilename, t_UGSFile.GetFilename)
    End Sub

    Public Sub TransferAsUGL(ByVal p_ArticleCollection As ListView, ByVal p_FileToTransfer As UGLFile,
                             Optional p_Shop As String = "")

        If FileExists(p_FileToTransfer.GetFilename, Date.MinValue) Then
            File.Delete(p_FileToTransfer.GetFilename)
        End If

        UploadFTP(p_FileToTransfer.GetPathAndFilename, p_FileToTransfer.GetFilename)
    End Sub

    Sub TransferScannerFile()
        Dim FileToTransfer As String
        ' Only the file name of the configured scanner path is used as the remote name. The
        ' content sent is the most recent archived file under UGSHome\NetOArchive.
        FileToTransfer = Path.GetFileName(GetRegKeyValue("Allgemein", "ScanndyTXT", "C:\UGS\DATEN.DAT"))
        Dim m_restore As New RestoreDatenDat
        Dim LastScannerFile As String
        LastScannerFile = m_restore.GetMostRecentFile
        ' An empty name means there is no archived file, and nothing is sent.
        If LastScannerFile.Length > 0 Then
            LastScannerFile = Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"), "NetOArchive", LastScannerFile)
            UploadFTP(LastScannerFile, FileToTransfer)
        End If
    End Sub

    Private Sub UploadFTP(ByVal p_FullPathAndFilename As String, ByVal p_Filename As String)
        LogMessage($"UploadFTP: Übertrage {p_FullPathAndFilename} -> {m_FtpServer}{p_Filename}", "")

        Upload = New Net.WebClient
        Dim t_UploadFile As String = m_FtpServer & IIf(m_FtpServer.EndsWith("/"), "", "/") & p_Filename
        Upload.Credentials = New System.Net.NetworkCredential(m_UserId, m_Passwort)
        Try
            Upload.UploadFile(New Uri(t_UploadFile), p_FullPathAndFilename)
            ' Any exception here, including a failed cast when the first open form is not
            ' MainForm, lands in the same handler as a failed upload.
            Dim MF = DirectCast(Application.OpenForms(0), MainForm)
            MF.NotifyMe($"{p_Filename} erfolgreich gesendet", "", ToolTipIcon.None, 300)
        Catch ex As Exception
            MsgBox($"FTP-Fehler: {p_FullPathAndFilename} -> {m_FtpServer}{p_Filename}" & vbNewLine & $"{ex.Message}",
                   MsgBoxStyle.Exclamation, "Fehler")
            LogMessage($"UploadFTP: {ex.Message}" & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub

    Public Function DownloadFTP(ByVal p_RemoteFilename As String, ByVal p_DestDirectory As String, p_Overwrite As Boolean) As String
        Dim t_LocalFile As String = Nothing
        Dim t_Filename As String = p_RemoteFilename
        Dim t_Array() As String = t_Filename.Split("/"c)
        Dim t_FTPServer As New FtpServer

        If t_FTPServer.TransferMode.ToUpper.Equals("FTP") Then
            t_LocalFile = Path.Combine(p_DestDirectory, t_Array(t_Array.GetUpperBound(0)))
            ' "" is returned both when the file exists and must not be overwritten and when the
            ' download fails. A mode other than FTP or LOCALCOPY returns Nothing.
            If File.Exists(t_LocalFile) And Not p_Overwrite Then
                Return ""
            End If
            Dim sourceRequest As System.Net.FtpWebRequest = System.Net.WebRequest.Create(p_RemoteFilename)
            LogMessage($"Starte Download für {p_RemoteFilename}", "DownloadFTP")
            sourceRequest.Credentials = New System.Net.NetworkCredential(m_UserId, m_Passwort)
            sourceRequest.KeepAlive = False
            sourceRequest.UseBinary = True
            sourceRequest.Method = Net.WebRequestMethods.Ftp.DownloadFile

            Try
                Using response As System.Net.FtpWebResponse = sourceRequest.GetResponse()
                    Using reader As System.IO.Stream = response.GetResponseStream()
                        ' FileMode.Create truncates an existing file, so the overwrite check has
                        ' to come first.
                        Using writer As New System.IO.FileStream(t_LocalFile, System.IO.FileMode.Create)
                            ' The loop also writes the final zero-length read, which adds nothing
                            ' to the file.
                            Dim buffer As Byte() = New Byte(32769 - 1) {}
                            Dim bytesCount As Integer = 0
                            Do
                                bytesCount = reader.Read(buffer, 0, buffer.Length)
                                writer.Write(buffer, 0, bytesCount)
                            Loop While bytesCount <> 0
                            reader.Close()
                            writer.Flush()
                            writer.Close()
                        End Using
                        reader.Close()
                    End Using
                End Using

                LogMessage($"Download für '{p_RemoteFilename}' abgeschlossen", "DownloadFTP")
            Catch ex As Exception
                LogMessage($"Übertragungsfehler: {vbNewLine}{ex.Message}", "DownloadFTP")
                Return ""
            End Try
        End If

        If t_FTPServer.TransferMode.ToUpper.Equals("LOCALCOPY") Then
            LogMessage($"GetFiles: Dateien werden vom Quell-Verzeichnis '{m_FtpServer}' geladen", "")
            Dim t_file = New FileInfo(p_RemoteFilename)
            t_LocalFile = Path.Combine(p_DestDirectory, t_file.Name)
            ' In local-copy mode an existing target is never overwritten, whatever p_Overwrite
            ' says.
            If File.Exists(t_LocalFile) Then
                Return ""
            End If
            File.Copy(p_RemoteFilename, t_LocalFile)
        End If

        Return t_LocalFile
    End Function

    Public Function GetFiles() As List(Of String)
        Dim t_Files As New List(Of String)
        Dim t_FTPServer As New FtpServer

        If t_FTPServer.TransferMode.ToUpper.Equals("FTP") Then
            LogMessage($"GetFiles: Dateien werden vom Server '{m_FtpServer}' ermittelt", "")
            Dim t_URI As String = m_FtpServer
            If Not Mid(t_URI, t_URI.Length, 1) = "/" Then
                t_URI = t_URI & "/"
            End If
            Dim wrq As System.Net.FtpWebRequest = System.Net.WebRequest.Create(t_URI)
            wrq.Method = Net.WebRequestMethods.Ftp.ListDirectoryDetails
            wrq.Credentials = New System.Net.NetworkCredential(m_UserId, m_Passwort)
            Try
                Dim strm As New StreamReader(wrq.GetResponse().GetResponseStream())
                Dim str As String = strm.ReadLine()
                While str IsNot Nothing
                    ' Only the text after the last space of each detail line is kept as the name,
                    ' so "… a b.ugs" yields "b.ugs".
                    Dim array() As String = str.Split(" "c)
                    Dim t_FNIndex As Integer = array.GetUpperBound(0)
                    Dim filename As String = $"{t_URI}{array(t_FNIndex)}"

                    t_Files.Add(filename)
                    str = strm.ReadLine()
                End While
            Catch ex As Exception
                Dim m_Msg As String = $"Interner Fehler: {ex.Message}"
                MsgBox(m_Msg, MsgBoxStyle.Critical, "MITETOR-Lagerfuchs - Startfehler")
            End Try

        End If

        If t_FTPServer.TransferMode.ToUpper.Equals("LOCALCOPY") Then
            LogMessage($"GetFiles: Dateien werden vom Quell-Verzeichnis '{m_FtpServer}' ermittelt", "")
            Dim di As DirectoryInfo = New DirectoryInfo(m_FtpServer)
            ' FTP mode returns URIs and local-copy mode returns full paths. Either form is
            ' accepted as p_RemoteFilename by DownloadFTP.
            Dim rgFiles As FileInfo() = di.GetFiles("*.*")
            Dim fi As FileInfo
            For Each fi In rgFiles
                t_Files.Add(fi.FullName)
            Next
        End If

        Return t_Files
    End Function
End Class

''' <summary>
''' Writes a V record and the checked rows to a file, then starts a program with that file as its
''' last argument.
''' </summary>
Friend Class ExternalProgramm
    Dim m_Program As String
    Dim m_Args As String
    Dim m_UGSFile As UGSFile

    Public Sub New(ByVal p_Filename As String, p_UGSFile As UGSFile, Optional p_Arguments As String = "")
        If FileExists(p_Filename, Date.MinValue) Then
            Kill(p_Filename)
        End If

        m_UGSFile = New UGSFile(p_Filename)
        m_UGSFile.Append(m_UGSFile.CreateUGS_V_Satz(p_UGSFile.GetKDNr, p_UGSFile.GetAuftragsNr, ""))
        ' Extra arguments come before the file name, e.g. "/q" and "C:\x.ugs" give "/q C:\x.ugs".
        If p_Arguments.Length > 0 Then
            m_Args = p_Arguments & " " & p_Filename
        Else
            m_Args = p_Filename
        End If
    End Sub

    Public Function Execute(ByVal p_ArticleCollection As ListView, ByVal p_Program As String) As Boolean
        Dim t_item As ListViewItem
        Dim t_line As String
        ' All A records are written before the program starts, so it sees the complete file.
        For Each t_item In p_ArticleCollection.CheckedItems
            t_line = m_UGSFile.CreateUGS_A_Satz(t_item.SubItems(2).Text, t_item.SubItems(0).Text, Convert.ToDouble(t_item.SubItems(1).Text))
            m_UGSFile.Append(t_line)
        Next

        Dim p As Process
        Dim info As ProcessStartInfo
        Try
            p = New Process()
            info = New ProcessStartInfo(p_Program, m_Args)
            info.UseShellExecute = True
            info.WindowStyle = ProcessWindowStyle.Normal
            p.StartInfo = info
            p.Start()
            Execute = True
        Catch ex As Exception
            MsgBox("Externes Programm '" & p_Program & "' konnte nicht gestartet werden." & vbNewLine & vbNewLine &
           "Fehler: " & ex.Message, MsgBoxStyle.Critical, m_UGSFile.GetFilename)
            Execute = False
        End Try
        ' True only means the start did not throw. The method does not wait for the program to
        ' exit.
        Return Execute
    End Function
End Class
End Namespace
