Imports System.IO
Imports System.Net.Mail

Namespace GalvoTra
''' <summary>
''' Bestellung per E-Mail (NEXMART): schreibt die angehakten Positionen als CSV-Datei und schickt sie
''' als Anhang an den Empfänger aus "System\Mail" (Dialog MailOrder). Der Text der Mail kommt aus der
''' Vorlage des Shops, wenn es sie gibt.
''' </summary>
Public Class NexMartFile
    ''' <summary>
    ''' Path of the CSV file. Save writes it, SendViaMail attaches it, and GetPathAndFilename
    ''' returns it, so all three refer to the same file.
    ''' </summary>
    Private m_Filename As String
    ''' <summary>
    ''' Path of the mail body template. It is read only when FileExists reports it present;
    ''' otherwise SendViaMail uses a one-line default text.
    ''' </summary>
    Private m_Template As String

    Public Sub New(ByVal p_Filename As String, ByVal p_Template As String)
        m_Filename = p_Filename
        m_Template = p_Template
    End Sub

    Public Function GetPathAndFilename() As String
        Return m_Filename
    End Function

    ''' <summary>
    ''' Je Position: Kunden-Nr.;Artikel-Nr.;Menge;Bezeichnung.
    ''' </summary>
    Public Sub Save(ByVal p_ArticleCollection As ListView, ByVal p_UserID As String)
        Dim l_Text As New System.Text.StringBuilder
        l_Text.AppendLine("Kundennummer;Artikelnummer;Menge;Bezeichnung")
        For Each l_Item As ListViewItem In p_ArticleCollection.CheckedItems
            ' Child rows carry a leading "--> ". InStr = 1 matches it only at the start, and the
            ' 1-based Mid(…, 5) keeps everything after those four characters, so "--> 4711"
            ' becomes "4711".
            Dim l_ArticleNr As String = l_Item.SubItems(0).Text
            If InStr(l_ArticleNr, "--> ") = 1 Then l_ArticleNr = Mid(l_ArticleNr, 5)
            Dim l_Description As String = IIf(l_Item.SubItems.Count > 3, l_Item.SubItems(3).Text, "")
            ' Semicolons in the description become commas so they cannot add CSV fields. The
            ' amount gets three decimals and no digit grouping (TriState.False), so 1234.5 becomes
            ' "1234,500" under a German culture.
            l_Text.AppendLine(String.Join(";", p_UserID, l_ArticleNr,
                                          FormatNumber(StringToDouble(l_Item.SubItems(1).Text), 3, , , TriState.False),
                                          l_Description.Replace(";", ",")))
        Next
        ' WriteAllText replaces any existing file. ISO-8859-1 stores umlauts as single bytes.
        File.WriteAllText(m_Filename, l_Text.ToString, System.Text.Encoding.GetEncoding("ISO-8859-1"))
    End Sub

    ''' <summary>
    ''' True, wenn die Mail abgegeben wurde. Eine URL mit "@" (auch "mailto:...") ist der Empfänger.
    ''' </summary>
    Public Function SendViaMail(ByVal p_ArticleCollection As ListView, ByVal p_UserID As String,
                                ByVal p_UserName As String, ByVal p_Password As String,
                                ByVal p_ShopUrl As String, ByVal p_ShopName As String) As Boolean
        ' Save runs first, so the attachment always reflects the currently checked rows.
        Save(p_ArticleCollection, p_UserID)

        ' The setting is "host:port" split at colons. The host is the first part and the port the
        ' last, so "localhost:25" gives host "localhost" and port 25.
        Dim l_Server() As String = GetRegKeyValue("System\Mail", "SmtpServer", "localhost:25").Split(":"c)
        Dim l_Sender As String = GetRegKeyValue("System\Mail", "Absender", "")
        Dim l_Recipient As String = GetRegKeyValue("System\Mail", "Empfaenger", "")
        ' A shop URL containing "@" replaces the configured recipient, with any "mailto:" text
        ' removed.
        If InStr(p_ShopUrl, "@") > 0 Then l_Recipient = Replace(p_ShopUrl, "mailto:", "")

        Dim l_Body As String = String.Format("Bestellung für Kunden-Nr. {0} vom {1}", p_UserID, Now.ToShortDateString)
        ' The template's placeholders are replaced with Replace's default case-sensitive
        ' comparison. The date uses the current culture's short format.
        If FileExists(m_Template, Date.MinValue) Then
            l_Body = File.ReadAllText(m_Template)
            l_Body = Replace(l_Body, "[MITETOR-GH]", p_ShopName)
            l_Body = Replace(l_Body, "[MITETOR-ONLINE-ID]", p_UserID)
            l_Body = Replace(l_Body, "[MITETOR-ONLINE-USR]", p_UserName)
            l_Body = Replace(l_Body, "[MITETOR-DATE]", Now.ToShortDateString)
        End If

        ' Any exception while building the message, adding the attachment or sending ends in the
        ' Catch. It shows a message box and returns False instead of propagating.
        Try
            ' Using disposes the message and its attachment after sending, which also releases the
            ' attached file.
            Using l_Mail As New MailMessage(l_Sender, l_Recipient, "Bestellung an " & p_ShopName, l_Body)
                l_Mail.Attachments.Add(New Attachment(m_Filename))
                Dim l_Client As New SmtpClient(l_Server(0), IIf(l_Server.Length > 1, Convert.ToInt32(l_Server(l_Server.Length - 1)), 25))
                l_Client.Send(l_Mail)
            End Using
            ' The log line is written only after Send has returned.
            LogMessage(String.Format("NexMartFile: {0} an {1} gesendet", m_Filename, l_Recipient), "")
            Return True
        Catch ex As Exception
            MsgBox("Die Bestellung konnte nicht per E-Mail gesendet werden." & vbNewLine & vbNewLine &
                   "Fehler: " & ex.Message, MsgBoxStyle.Critical, "E-Mail an " & p_ShopName)
            Return False
        End Try
    End Function
End Class
End Namespace
