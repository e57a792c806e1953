Imports GalvoTra.Common
Imports System.IO.File
Imports GalvoTra.Translations

Namespace GalvoTra
''' <summary>
''' Writes one semicolon-separated line for each checked list row to a text file.
''' </summary>
Public Class PDSFile
    Private m_Filename As String

    Public Sub New(p_Filename As String)
        m_Filename = p_Filename
    End Sub

    Public Sub Transfer(p_ArticleCollection As ListView, p_KundenNr As String, p_Vorgang As String)
        Dim item As ListViewItem
        Dim tmpArticleNr As String
        Dim tmpFinalStock As String
        Dim finalPDS As String = ""
        Dim PDSLine As String

        For Each item In p_ArticleCollection.CheckedItems
            tmpArticleNr = Strings.Replace(item.SubItems(0).Text, "--> ", "")
            tmpFinalStock = item.SubItems(1).Text

            ' Each line reads article;quantity;customer;;process, e.g. "4711;5;1001;;V1", with the
            ' fourth field left empty.
            PDSLine = tmpArticleNr & ";" & tmpFinalStock & ";" & p_KundenNr & ";;" & p_Vorgang & vbCrLf

            finalPDS = finalPDS & PDSLine
        Next

        ' An existing file is appended to, not replaced, so repeated transfers accumulate lines.
        ' Otherwise a new file is created with the same content.
        If System.IO.File.Exists(m_Filename) Then
            My.Computer.FileSystem.WriteAllText(m_Filename, finalPDS, True)
        Else
            Dim PDS_FileWriter As System.IO.StreamWriter
            PDS_FileWriter = New System.IO.StreamWriter(m_Filename)
            PDS_FileWriter.Write(finalPDS)
            PDS_FileWriter.Close()
        End If
    End Sub
End Class
End Namespace
