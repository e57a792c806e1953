Imports System.IO

Namespace GalvoTra
''' <summary>
''' Etiketten für LabelWin: schreibt die angehakten Positionen als Textdatei (die Vorlage des Shops
''' ist die Datei, die LabelWin liest) und startet, wenn angegeben, das Programm mit dieser Datei.
''' </summary>
Public Class LabelWinFile
    Private m_Filename As String

    Public Sub New(ByVal p_Filename As String)
        m_Filename = p_Filename
    End Sub

    Public Function GetPathAndFilename() As String
        Return m_Filename
    End Function

    ''' <summary>
    ''' Eine Kopfzeile mit den Feldnamen, dann je Position eine Zeile, getrennt durch ";".
    ''' </summary>
    Public Sub Transfer(ByVal p_ArticleCollection As ListView, ByVal p_KDNr As String,
                        ByVal p_AuftragsNr As String, ByVal p_Program As String)
        Dim l_Text As New System.Text.StringBuilder
        l_Text.AppendLine("Artikelnummer;Bezeichnung;Menge;Kunde;Auftrag")
        For Each l_Item As ListViewItem In p_ArticleCollection.CheckedItems
            Dim l_ArticleNr As String = l_Item.SubItems(0).Text
            If InStr(l_ArticleNr, "--> ") = 1 Then l_ArticleNr = Mid(l_ArticleNr, 5)
            Dim l_Description As String = IIf(l_Item.SubItems.Count > 3, l_Item.SubItems(3).Text, "")
            l_Text.AppendLine(String.Join(";", l_ArticleNr, l_Description.Replace(";", ","),
                                          FormatNumber(StringToDouble(l_Item.SubItems(1).Text), 3, , , TriState.False),
                                          p_KDNr, p_AuftragsNr))
        Next
        File.WriteAllText(m_Filename, l_Text.ToString, System.Text.Encoding.GetEncoding("ISO-8859-1"))

        If p_Program.Length > 0 Then
            Try
                Process.Start(New ProcessStartInfo(p_Program, """" & m_Filename & """"))
            Catch ex As Exception
                MsgBox("LabelWin '" & p_Program & "' konnte nicht gestartet werden." & vbNewLine & vbNewLine &
                       "Fehler: " & ex.Message, MsgBoxStyle.Critical, m_Filename)
            End Try
        End If
    End Sub
End Class
End Namespace
