' Builds, sends and opens order files in a fixed-column text format: a V header line (customer
' number, order number, optional commission text), then one A line per checked ListView row,
' taking the article number from SubItems(0), the quantity from SubItems(1) and the wholesaler
' code from SubItems(2). UGSFile owns the column layout and the file I/O that the other classes
' call. EasyScanFile fills placeholder tokens in a copy of a template and opens it through the
' shell. FTPFile uploads and fetches files over FTP, or copies them from a local folder, depending
' on FtpServer.TransferMode. ExternalProgramm writes such a file and starts another program with
' its quoted path. The V line has to be written before any A line, because the getters read
' customer and order number from the first line of the file on disk.
Imports System.IO
Namespace GalvoTra
''' <summary>
''' Works on a copy of a template: the constructor makes the copy, then Transfer or TransferAsUGS
''' fill its placeholder tokens in place and open the file through the shell.
''' </summary>
Public Class EasyScanFile
    Dim m_UGSHome As String
    Dim m_Filename As String
    Dim m_KDNr As String
    Dim m_AuftragsNr As String

    ''' <summary>
    ''' Any existing target is removed first because File.Copy without overwrite throws when the
    ''' destination exists; the template itself is never changed.
    ''' </summary>
    Public Sub New(ByVal p_FileToCreate As String, ByVal p_Template As String)
        If FileExists(p_FileToCreate, Date.MinValue) Then
            File.Delete(p_FileToCreate)
        End If
        File.Copy(p_Template, p_FileToCreate)
        m_Filename = p_FileToCreate
    End Sub


    Public Function GetPathAndFilename() As String
        Return m_Filename.ToUpper
    End Function


    ''' <summary>
    ''' Reads the whole copy, substitutes each token, writes the text back over the same file and
    ''' opens it. Only checked rows of p_ArticleCollection are used.
    ''' </summary>
    Public Sub Transfer(ByVal p_ArticleCollection As ListView, ByVal p_UserID As String,
                        ByVal p_UserName As String, ByVal p_Password As String,
                        ByVal p_ShopUrl As String, ByVal p_ShopName As String)
        Dim UGSFileContent As String

        Dim sr As New StreamReader(m_Filename)
        Dim ReplaceValue As String
        Dim sw As StreamWriter

        UGSFileContent = sr.ReadToEnd
        sr.Close()

        ' Binary comparison makes the match case-sensitive and replaces every exact occurrence.
        ' Replace returns Nothing for an empty text, so each guard keeps the previous content; an
        ' absent token leaves the text unchanged.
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
        ' Format with "0#" pads month and day to two digits, e.g. month 3 becomes "03", so the
        ' value always has the form yyyy-MM-dd.
        aktueller_datum = Now.Year.ToString & "-" & Format(Now.Month, "0#") & "-" & Format(Now.Day, "0#")
        ReplaceValue = Replace(UGSFileContent, "[MITETOR-DATE]", aktueller_datum, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If

        ' ToLongTimeString follows the current culture, so the time text differs between machines
        ' with different regional settings.
        ReplaceValue = Replace(UGSFileContent, "[MITETOR-TIME]", Now.ToLongTimeString, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If

        ' Bestellinhalt
        Dim l_Content As String
        Dim I As Integer
        Dim t_ArtNoStr As String
        Dim t_item As ListViewItem
        l_Content = ""
        ' Each checked row becomes one hidden form field named EANCODE on its own line, in
        ' ListView order.
        For I = 0 To p_ArticleCollection.Items.Count - 1
            t_item = p_ArticleCollection.Items(I)
            If t_item.Checked Then
                t_ArtNoStr = t_item.SubItems(0).Text
                ' InStr returning 1 means the marker sits at the very start; Mid from position 5
                ' drops its four characters, so "--> 4711" becomes "4711".
                If InStr(t_ArtNoStr, "--> ") = 1 Then
                    t_ArtNoStr = Mid(t_ArtNoStr, 5)
                End If
                t_ArtNoStr = "<input type=hidden name='EANCODE' value='" & t_ArtNoStr & "'>"
                l_Content = l_Content & t_ArtNoStr & vbNewLine
            End If
        Next
        ReplaceValue = Replace(UGSFileContent, "[MITETOR-UGS-Content]", l_Content, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If

        ' The StreamWriter overwrites the copy completely, and the file stays written even if
        ' opening it below fails.
        sw = New StreamWriter(m_Filename)
        sw.Write(UGSFileContent)
        sw.Close()

        ' With UseShellExecute the file is opened by whatever the shell associates with its
        ' extension; a failure only shows a message box, and the method returns normally.
        Try
            Dim p As Process = New Process()
            Dim info As ProcessStartInfo = ShellStartInfo(m_Filename)
            info.UseShellExecute = True
            info.WindowStyle = ProcessWindowStyle.Normal
            p.StartInfo = info
            p.Start()
        Catch ex As Exception
            MsgBox("Bestellung '" & m_Filename & "' konnte nicht gestartet werden." & vbNewLine & vbNewLine & _
       "Fehler: " & ex.Message, MsgBoxStyle.Critical, m_Filename)

        End Try
    End Sub

    ''' <summary>
    ''' Handles the template as Transfer does, but only shop name, URL, ID and password are
    ''' substituted, so the date, time and user-name tokens stay in the text. The content token
    ''' receives fixed-column order lines instead of form fields.
    ''' </summary>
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
        Dim l_Content As String
        ' Built with an empty name, this helper reads no file, so GetKDNr and GetAuftragsNr return
        ' "" and the header becomes just "V" plus CRLF after TrimEnd.
        Dim ugs As New UGSFile("")

        l_Content = ugs.CreateUGS_V_Satz(ugs.GetKDNr, ugs.GetAuftragsNr, "")
        For Each t_item As ListViewItem In p_ArticleCollection.Items
            Dim t_line As String
            t_line = ugs.CreateUGS_A_Satz(t_item.SubItems(2).Text, t_item.SubItems(0).Text, Convert.ToDouble(t_item.SubItems(1).Text))
            If t_item.Checked Then
                l_Content = l_Content & t_line
            End If
        Next
        ReplaceValue = Replace(UGSFileContent, "[MITETOR-UGS-Content]", l_Content, , , CompareMethod.Binary)
        If Not IsNothing(ReplaceValue) Then
            UGSFileContent = ReplaceValue
        End If

        sw = New StreamWriter(m_Filename)
        sw.Write(UGSFileContent)
        sw.Close()

        Try
            Dim p As Process = New Process()
            Dim info As ProcessStartInfo = ShellStartInfo(m_Filename)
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
''' Holds server address and credentials. Uploads go through WebClient; downloads and listings go
''' through FtpWebRequest, or through plain file copies when the transfer mode is LOCALCOPY.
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
        ' The UGSFile constructor places a bare file name in the UGS home folder; deleting an
        ' existing file first makes the Appends below start a new file instead of extending the
        ' old one.
        Dim t_UGSFile As New UGSFile(p_FileToTransfer)
        If FileExists(t_UGSFile.GetPathAndFilename, Date.MinValue) Then
            File.Delete(t_UGSFile.GetPathAndFilename)
        End If
        ' The header is "V", then "FTP" padded to 35, then "UPLOAD", which makes 42 characters
        ' before CRLF; one A line per checked row follows in CheckedItems order.
        t_UGSFile.Append(t_UGSFile.CreateUGS_V_Satz("FTP", "UPLOAD", ""))
        For Each t_Article As ListViewItem In p_ArticleCollection.CheckedItems
            t_UGSFile.Append(
                t_UGSFile.CreateUGS_A_Satz(t_Article.SubItems(2).Text, t_Article.SubItems(0).Text,
                                           Convert.ToDouble(t_Article.SubItems(1).Text)))
        Next
        ' The remote name is the bare file name; the local source is the full path.
        UploadFTP(t_UGSFile.GetPathAndFilename, t_UGSFile.GetFilename)
    End Sub

    Public Sub TransferAsUGL(ByVal p_ArticleCollection As ListView, ByVal p_FileToTransfer As UGLFile,
                             Optional p_Shop As String = "")

        If FileExists(p_FileToTransfer.GetFilename, Date.MinValue) Then
            File.Delete(p_FileToTransfer.GetFilename)
        End If

        UploadFTP(p_FileToTransfer.GetPathAndFilename, p_FileToTransfer.GetFilename)
    End Sub

    ''' <summary>
    ''' Sends the newest archived scanner file under the file-name part of the configured scanner
    ''' path, e.g. the default "C:\UGS\DATEN.DAT" gives the remote name "DATEN.DAT"; the local file
    ''' is taken from the NetOArchive folder below the UGS home.
    ''' </summary>
    Sub TransferScannerFile()
        Dim FileToTransfer As String
        FileToTransfer = Path.GetFileName(GetRegKeyValue("Allgemein", "ScanndyTXT", "C:\UGS\DATEN.DAT"))
        Dim m_restore As New RestoreDatenDat
        Dim LastScannerFile As String
        LastScannerFile = m_restore.GetMostRecentFile
        ' An empty result from GetMostRecentFile means there is nothing to send, so no upload
        ' happens.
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
            ' Expects the first open form to be a MainForm, since DirectCast throws for any other
            ' type.
            Dim MF = DirectCast(Application.OpenForms(0), MainForm)
            MF.NotifyMe($"{p_Filename} erfolgreich gesendet", "", ToolTipIcon.None, 300)
        Catch ex As Exception
            ' Errors are shown and logged with their stack trace but not rethrown, so callers
            ' cannot tell whether the upload succeeded.
            MsgBox($"FTP-Fehler: {p_FullPathAndFilename} -> {m_FtpServer}{p_Filename}" & vbNewLine & $"{ex.Message}",
                   MsgBoxStyle.Exclamation, "Fehler")
            LogMessage($"UploadFTP: {ex.Message}" & vbNewLine & ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the local path of the fetched file; "" when an existing file is kept or the FTP
    ''' transfer fails; Nothing when the mode is neither FTP nor LOCALCOPY. p_RemoteFilename is a
    ''' full URI in FTP mode and a file path in LOCALCOPY mode, the same forms that GetFiles
    ''' returns.
    ''' </summary>
    Public Function DownloadFTP(ByVal p_RemoteFilename As String, ByVal p_DestDirectory As String, p_Overwrite As Boolean) As String
        Dim t_LocalFile As String = Nothing
        Dim t_Filename As String = p_RemoteFilename
        Dim t_Array() As String = t_Filename.Split("/"c)
        Dim t_FTPServer As New FtpServer

        If t_FTPServer.TransferMode.ToUpper.Equals("FTP") Then
            t_LocalFile = Path.Combine(p_DestDirectory, t_Array(t_Array.GetUpperBound(0)))
            If File.Exists(t_LocalFile) And Not p_Overwrite Then
                Return ""
            End If
            ' With KeepAlive off, the connection closes after this file; binary mode transfers the
            ' bytes unchanged.
            Dim sourceRequest As System.Net.FtpWebRequest = System.Net.WebRequest.Create(p_RemoteFilename)
            LogMessage($"Starte Download für {p_RemoteFilename}", "DownloadFTP")
            sourceRequest.Credentials = New System.Net.NetworkCredential(m_UserId, m_Passwort)
            sourceRequest.KeepAlive = False
            sourceRequest.UseBinary = True
            sourceRequest.Method = Net.WebRequestMethods.Ftp.DownloadFile

            Try
                Using response As System.Net.FtpWebResponse = sourceRequest.GetResponse()
                    Using reader As System.IO.Stream = response.GetResponseStream()
                        ' FileMode.Create truncates an existing file, which can only happen here
                        ' when p_Overwrite is True.
                        Using writer As New System.IO.FileStream(t_LocalFile, System.IO.FileMode.Create)
                            Dim buffer As Byte() = New Byte(32769 - 1) {}
                            Dim bytesCount As Integer = 0
                            ' Copies in 32768-byte chunks until Read returns 0; the final Write
                            ' with a count of 0 writes nothing.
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
            ' Here an existing local file always returns "", whatever p_Overwrite is, so File.Copy
            ' never has to overwrite.
            If File.Exists(t_LocalFile) Then
                Return ""
            End If
            File.Copy(p_RemoteFilename, t_LocalFile)
        End If

        Return t_LocalFile
    End Function

    ''' <summary>
    ''' Returns full URIs in FTP mode and full paths of the files in the folder m_FtpServer in
    ''' LOCALCOPY mode; any other mode gives an empty list.
    ''' </summary>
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
                    ' The last space-separated token of each detail line is taken as the name,
                    ' e.g. a line ending in " a.ugs" yields t_URI & "a.ugs".
                    Dim array() As String = str.Split(" "c)
                    Dim t_FNIndex As Integer = array.GetUpperBound(0)
                    Dim filename As String = $"{t_URI}{array(t_FNIndex)}"

                    t_Files.Add(filename)
                    str = strm.ReadLine()
                End While
            Catch ex As Exception
                ' On a failure the error is shown, and the names read so far are still returned.
                Dim m_Msg As String = $"Interner Fehler: {ex.Message}"
                MsgBox(m_Msg, MsgBoxStyle.Critical, "MITETOR-Lagerfuchs - Startfehler")
            End Try

        End If

        If t_FTPServer.TransferMode.ToUpper.Equals("LOCALCOPY") Then
            LogMessage($"GetFiles: Dateien werden vom Quell-Verzeichnis '{m_FtpServer}' ermittelt", "")
            Dim di As DirectoryInfo = New DirectoryInfo(m_FtpServer)
            ' Only files directly in that folder are listed, not subfolders.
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
''' Writes an order file for an external program and starts that program with the file's quoted path
''' as its argument.
''' </summary>
Friend Class ExternalProgramm
    Dim m_Program As String
    Dim m_Args As String
    Dim m_UGSFile As UGSFile

    ''' <summary>
    ''' Deletes any existing p_Filename, then starts the new file with a header that copies
    ''' p_UGSFile's customer and order number; the commission field stays empty.
    ''' </summary>
    Public Sub New(ByVal p_Filename As String, p_UGSFile As UGSFile, Optional p_Arguments As String = "")
        If FileExists(p_Filename, Date.MinValue) Then
            Kill(p_Filename)
        End If

        m_UGSFile = New UGSFile(p_Filename)
        m_UGSFile.Append(m_UGSFile.CreateUGS_V_Satz(p_UGSFile.GetKDNr, p_UGSFile.GetAuftragsNr, ""))
        ' Extra arguments come before the quoted file name, e.g. "/q" and "C:\x.ugs" give "/q "C:\x.ugs"".
        If p_Arguments.Length > 0 Then
            m_Args = p_Arguments & " """ & p_Filename & """"
        Else
            m_Args = """" & p_Filename & """"
        End If
    End Sub

    ''' <summary>
    ''' Appends one A line per checked row to the file the constructor began, then starts p_Program.
    ''' Returns True when Process.Start did not throw, without waiting for the program. Each call
    ''' appends the rows again.
    ''' </summary>
    Public Function Execute(ByVal p_ArticleCollection As ListView, ByVal p_Program As String) As Boolean
        Dim t_item As ListViewItem
        Dim t_line As String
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
        Return Execute
    End Function
End Class
''' <summary>
''' Ein Auftrag im UGS-Ordner: die erste Zeile ist der V-Satz (Kopf mit Kunden- und Auftrags-Nr.),
''' danach folgt je Position ein A-Satz (Großhändler-Kürzel, Artikel-Nr., Menge), in festen Spalten.
''' </summary>
Public Class UGSFile
    ''' <summary>
    ''' Columns are 1-based, as Mid counts them. V line: "V", KDNr in 2–36, AuftragsNr in 37–71,
    ''' commission from 72 on. A line: "A", HKZ in 2–11, ArtikelNr in 12–46, quantity in 47–58.
    ''' </summary>
    Private Const c_Width As Integer = 35
    Private Const c_HkzWidth As Integer = 10
    Private Const c_MengeWidth As Integer = 12
    Private m_Filename As String

    ''' <summary>
    ''' "" gibt einen leeren Helfer; ein Dateiname ohne Ordner liegt im UGS-Ordner.
    ''' </summary>
    Public Sub New(ByVal p_Filename As String)
        ' An empty name is kept as it is, so Read returns an empty list and every getter returns
        ' "".
        m_Filename = p_Filename
        If p_Filename.Length = 0 Then Exit Sub
        ' GetFileName equal to the input means there is no folder part; with the default home,
        ' "k1.ugs" becomes "C:\UGS\k1.ugs".
        If Path.GetFileName(p_Filename) = p_Filename Then
            m_Filename = Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"), p_Filename)
        End If
        ' Eigene Aufträge heißen immer *.ugs, damit die Auftragsliste sie findet.
        If Not File.Exists(m_Filename) AndAlso Path.GetExtension(m_Filename).ToLower = ".ugs" Then
            m_Filename = Path.ChangeExtension(m_Filename, ".ugs")
        End If
    End Sub

    ''' <summary>
    ''' Legt einen neuen Auftrag mit seinem V-Satz an; der Dateiname kommt aus der Kunden-Nr. bzw.
    ''' aus dem Dialog "Speichern unter". Nothing bei Abbruch oder Fehler.
    ''' </summary>
    Public Function Create(ByVal p_KDNr As String, ByVal p_AuftragsNr As String, ByVal p_AskForFilename As Boolean,
                           ByVal p_Kommission As String, ByVal p_Directory As String) As UGSFile
        ' An empty p_Directory falls back to the configured UGS home.
        Dim l_Directory As String = IIf(p_Directory.Length = 0, GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"), p_Directory)
        ' Any extension in p_KDNr is removed, and the same stripped value goes into the header, so
        ' "12.3" gives the file "12.ugs" and the customer number "12".
        Dim l_Filename As String = Path.Combine(l_Directory, Path.GetFileNameWithoutExtension(p_KDNr) & ".ugs")
        Try
            If p_AskForFilename Then
                l_Filename = DialogFileSaveAs(l_Directory, Path.GetFileName(l_Filename), ".ugs")
                If l_Filename.Length = 0 Then Return Nothing
            End If
            ' WriteAllText replaces an existing file of that name, so an earlier order with the
            ' same name loses its lines.
            Directory.CreateDirectory(Path.GetDirectoryName(l_Filename))
            File.WriteAllText(l_Filename, CreateUGS_V_Satz(Path.GetFileNameWithoutExtension(p_KDNr), p_AuftragsNr, p_Kommission))
            Return New UGSFile(l_Filename)
        Catch ex As Exception
            LogMessage(String.Format("UGSFile.Create: {0} - {1}", l_Filename, ex.Message))
            Return Nothing
        End Try
    End Function

    Public Function Read() As List(Of String)
        ' Reads the whole file on every call; the getters below call it each time, so they always
        ' show the file as it is on disk.
        If m_Filename.Length = 0 OrElse Not File.Exists(m_Filename) Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(m_Filename))
    End Function

    Public Function GetHKZ(ByVal p_Line As String) As String
        Return Mid(p_Line, 2, c_HkzWidth).Trim
    End Function

    Public Function GetArtikelNr(ByVal p_Line As String) As String
        Return Mid(p_Line, 2 + c_HkzWidth, c_Width).Trim
    End Function

    Public Function GetMenge(ByVal p_Line As String) As Double
        Dim l_Menge As Double
        ' Parses with the invariant culture to match the "0.000" output of CreateUGS_A_Satz;
        ' unparsable or missing text leaves 0.
        Double.TryParse(Mid(p_Line, 2 + c_HkzWidth + c_Width, c_MengeWidth).Trim, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, l_Menge)
        Return l_Menge
    End Function

    Public Function GetKDNr() As String
        Dim l_Lines As List(Of String) = Read()
        If l_Lines.Count = 0 Then Return ""
        ' Mid returns "" when the line is shorter than the start position, so a header without
        ' these columns yields "".
        Return Mid(l_Lines(0), 2, c_Width).Trim
    End Function

    Public Function GetAuftragsNr() As String
        Dim l_Lines As List(Of String) = Read()
        If l_Lines.Count = 0 Then Return ""
        Return Mid(l_Lines(0), 2 + c_Width, c_Width).Trim
    End Function

    Public Function GetFilename() As String
        Return Path.GetFileName(m_Filename)
    End Function

    Public Function GetPathAndFilename() As String
        Return m_Filename
    End Function

    Public Function CreateUGS_V_Satz(ByVal p_KDNr As String, ByVal p_AuftragsNr As String, ByVal p_Kommission As String) As String
        ' TrimEnd removes the trailing padding, so with an empty commission the line ends after
        ' the order number: "K1" and "A7" give "V", "K1", 33 spaces, then "A7".
        Return ("V" & p_KDNr.PadRight(c_Width) & p_AuftragsNr.PadRight(c_Width) & p_Kommission).TrimEnd & vbCrLf
    End Function

    ''' <summary>
    ''' The quantity is right-aligned in 12 characters with three decimals, so 2.5 becomes seven
    ''' spaces followed by "2.500".
    ''' </summary>
    Public Function CreateUGS_A_Satz(ByVal p_HKZ As String, ByVal p_ArtikelNr As String, ByVal p_Menge As Double) As String
        ' Drops the same "--> " marker as EasyScanFile.Transfer does: "--> 4711" becomes "4711".
        If p_ArtikelNr.StartsWith("--> ") Then p_ArtikelNr = p_ArtikelNr.Substring(4)
        ' The HKZ field has its fixed width also for a longer name (KlarPrisApi.SplitOrder gives wholesaler names).
        Return "A" & Left(p_HKZ, c_HkzWidth).PadRight(c_HkzWidth) & p_ArtikelNr.PadRight(c_Width) &
            p_Menge.ToString("0.000", Globalization.CultureInfo.InvariantCulture).PadLeft(c_MengeWidth) & vbCrLf
    End Function

    ''' <summary>
    ''' Hängt den Text so an, wie er ist.
    ''' </summary>
    Public Sub Append(ByVal p_Text As String)
        ' AppendAllText creates the file when it is missing and adds no line break, so the text
        ' must end with its own CRLF, as both Satz builders' output does.
        File.AppendAllText(m_Filename, p_Text)
    End Sub

    ''' <summary>
    ''' Schreibt den Kopf und die angehakten Positionen (Artikel-Nr., Menge, Großhändler).
    ''' </summary>
    Public Sub Save(ByVal p_Articles As ListView)
        ' The whole file is rewritten: earlier A lines are dropped and replaced by the checked
        ' rows, and the commission from column 72 of the old header is kept.
        Dim l_Lines As List(Of String) = Read()
        Dim l_Text As String = CreateUGS_V_Satz(GetKDNr, GetAuftragsNr, If(l_Lines.Count = 0, "", Mid(l_Lines(0), 2 + 2 * c_Width).Trim))
        ' Without a customer number, the header is rebuilt from the file name with an empty order
        ' number and commission.
        If GetKDNr.Length = 0 Then l_Text = CreateUGS_V_Satz(Path.GetFileNameWithoutExtension(m_Filename), "", "")
        For Each l_Item As ListViewItem In p_Articles.Items
            If Not l_Item.Checked Then Continue For
            ' CDbl parses with the current culture, unlike GetMenge.
            l_Text &= CreateUGS_A_Satz(l_Item.SubItems(2).Text, l_Item.SubItems(0).Text, CDbl(l_Item.SubItems(1).Text))
        Next
        File.WriteAllText(m_Filename, l_Text)
    End Sub

    ''' <summary>
    ''' Teilt die angehakten Positionen in je einen Auftrag je Großhändler ("Auftrag_HKZ.ugs").
    ''' </summary>
    Public Sub Split(ByVal p_Articles As ListView)
        ' Holds one text per distinct HKZ; keys compare exactly, so differently spelled codes make
        ' separate orders.
        Dim l_Orders As New Dictionary(Of String, String)
        For Each l_Item As ListViewItem In p_Articles.Items
            If Not l_Item.Checked Then Continue For
            Dim l_HKZ As String = l_Item.SubItems(2).Text
            ' Each new group starts with this file's header, with the HKZ in the commission field.
            If Not l_Orders.ContainsKey(l_HKZ) Then l_Orders(l_HKZ) = CreateUGS_V_Satz(GetKDNr, GetAuftragsNr, l_HKZ)
            l_Orders(l_HKZ) &= CreateUGS_A_Satz(l_HKZ, l_Item.SubItems(0).Text, CDbl(l_Item.SubItems(1).Text))
        Next
        For Each l_Order As KeyValuePair(Of String, String) In l_Orders
            ' Only "?" is replaced: base "10045" and HKZ "GH?1" give "10045_GH_1.ugs" next to this
            ' file, overwriting any file of that name.
            Dim l_Name As String = String.Format("{0}_{1}.ugs", Path.GetFileNameWithoutExtension(m_Filename), l_Order.Key.Replace("?", "_"))
            File.WriteAllText(Path.Combine(Path.GetDirectoryName(m_Filename), l_Name), l_Order.Value)
        Next
    End Sub

    ''' <summary>
    ''' Ändert Kunden- und Auftrags-Nr.; trägt die Datei den Namen der alten Kunden-Nr., bekommt sie
    ''' den der neuen.
    ''' </summary>
    Public Sub ModifyJobParameter(ByVal p_KDNr As String, ByVal p_AuftragsNr As String)
        Dim l_Lines As List(Of String) = Read()
        ' The old customer number is read before the header is rewritten, because GetKDNr reads
        ' the file.
        Dim l_OldKDNr As String = GetKDNr()
        If l_Lines.Count = 0 Then l_Lines.Add("")
        ' TrimEnd drops the CRLF because the join below adds the separators; the commission from
        ' column 72 is kept.
        l_Lines(0) = CreateUGS_V_Satz(p_KDNr, p_AuftragsNr, Mid(l_Lines(0), 2 + 2 * c_Width).Trim).TrimEnd
        File.WriteAllText(m_Filename, String.Join(vbCrLf, l_Lines) & vbCrLf)
        Dim l_NewFilename As String = Path.Combine(Path.GetDirectoryName(m_Filename), p_KDNr & Path.GetExtension(m_Filename))
        ' Renames only a file that is named after its old customer number, and only when the
        ' target name is free, e.g. "10045.ugs" becomes "20011.ugs"; otherwise the name stays.
        If p_KDNr.Length > 0 AndAlso Path.GetFileNameWithoutExtension(m_Filename) = l_OldKDNr AndAlso Not File.Exists(l_NewFilename) Then
            File.Move(m_Filename, l_NewFilename)
            m_Filename = l_NewFilename
        End If
    End Sub

    ''' <summary>
    ''' Sichert die übertragenen Positionen mit Datum und Aktion unter UGS-Ordner\Backup.
    ''' </summary>
    Public Sub Backup(ByVal p_Action As String, ByVal p_Articles As ListView)
        Dim l_Directory As String = Path.Combine(GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"), "Backup")
        Dim l_Backup As New UGSFile(Path.Combine(l_Directory, String.Format("{0:yyyyMMdd-HHmmss}_{1}_{2}", Now, NormalizeFilename(p_Action).Replace("\", "_"), GetFilename)))
        ' The folder has to exist before WriteAllText.
        Directory.CreateDirectory(l_Directory)
        File.WriteAllText(l_Backup.GetPathAndFilename, CreateUGS_V_Satz(GetKDNr, GetAuftragsNr, p_Action))
        ' Save on the backup re-reads the header just written, so the action ends up as the
        ' commission; if this order has no customer number, Save names the header after the backup
        ' file instead.
        l_Backup.Save(p_Articles)
    End Sub
End Class
End Namespace
