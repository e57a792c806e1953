Imports System.IO

Namespace GalvoTra
''' <summary>
''' Tastatur-Steuerung: schreibt eine INI-Datei mit Shop, Auftrag und Positionen (zuerst der Inhalt
''' der Vorlage, z.B. die Tastenfolgen) und startet das Programm der Shop-URL mit dieser Datei, das
''' die Werte dann per Tastatur in den Shop eingibt.
''' </summary>
Public Class Softwedge
    ''' <summary>
    ''' Supplies the customer and order numbers for the [Auftrag] section.
    ''' </summary>
    Private m_UGSFile As UGSFile
    Private m_Filename As String
    Private m_Template As String

    Public Sub New(ByVal p_UGSFilename As String, ByVal p_Filename As String, ByVal p_Template As String)
        m_UGSFile = New UGSFile(p_UGSFilename)
        m_Filename = p_Filename
        m_Template = p_Template
    End Sub

    Public Function GetPathAndFilename() As String
        Return m_Filename
    End Function

    Public Sub Transfer(ByVal p_ArticleCollection As ListView, ByVal p_UserID As String,
                        ByVal p_UserName As String, ByVal p_Password As String,
                        ByVal p_ShopUrl As String, ByVal p_ShopName As String)
        Dim l_Ini As New System.Text.StringBuilder
        ' The template text comes first. TrimEnd drops its trailing blank lines so "[Shop]"
        ' follows directly on the next line.
        If FileExists(m_Template, Date.MinValue) Then l_Ini.AppendLine(File.ReadAllText(m_Template).TrimEnd)

        l_Ini.AppendLine("[Shop]")
        l_Ini.AppendLine("Name=" & p_ShopName)
        l_Ini.AppendLine("Kundennummer=" & p_UserID)
        l_Ini.AppendLine("Benutzer=" & p_UserName)
        l_Ini.AppendLine("Passwort=" & p_Password)
        l_Ini.AppendLine("[Auftrag]")
        l_Ini.AppendLine("KDNr=" & m_UGSFile.GetKDNr)
        l_Ini.AppendLine("AuftragsNr=" & m_UGSFile.GetAuftragsNr)
        ' This count equals the number of [PositionN] sections written below. They are numbered
        ' from 1 in the order of the checked items.
        l_Ini.AppendLine("Positionen=" & p_ArticleCollection.CheckedItems.Count)
        Dim l_Position As Integer = 0
        For Each l_Item As ListViewItem In p_ArticleCollection.CheckedItems
            Dim l_ArticleNr As String = l_Item.SubItems(0).Text
            ' Strips a leading "--> " from child rows, so "--> 4711" becomes "4711".
            If InStr(l_ArticleNr, "--> ") = 1 Then l_ArticleNr = Mid(l_ArticleNr, 5)
            l_Position += 1
            l_Ini.AppendLine(String.Format("[Position{0}]", l_Position))
            l_Ini.AppendLine("ArtikelNr=" & l_ArticleNr)
            ' Three decimals without digit grouping, the same format the NEXMART CSV uses.
            l_Ini.AppendLine("Menge=" & FormatNumber(StringToDouble(l_Item.SubItems(1).Text), 3, , , TriState.False))
        Next
        ' Any existing file is overwritten in ISO-8859-1 before the program is started, so it
        ' reads the complete file.
        File.WriteAllText(m_Filename, l_Ini.ToString, System.Text.Encoding.GetEncoding("ISO-8859-1"))

        ' With an empty shop URL, only the INI file is written and nothing is launched.
        If p_ShopUrl.Length > 0 Then
            Try
                ' The shop URL is started as the program. The INI path is quoted so a path
                ' containing spaces arrives as one argument. A start failure is shown and not
                ' rethrown.
                Process.Start(New ProcessStartInfo(p_ShopUrl, """" & m_Filename & """"))
            Catch ex As Exception
                MsgBox("Tastatur-Steuerung '" & p_ShopUrl & "' konnte nicht gestartet werden." & vbNewLine & vbNewLine &
                       "Fehler: " & ex.Message, MsgBoxStyle.Critical, m_Filename)
            End Try
        End If
    End Sub
End Class
End Namespace
