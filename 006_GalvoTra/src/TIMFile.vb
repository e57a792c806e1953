Imports GalvoTra.Common
Imports GalvoTra.Translations
Imports System.IO.File
Imports GalvoTra.UGSFile
Imports System.IO

Namespace GalvoTra
''' <summary>
''' Writes a tab-separated file with one record per checked list row and replaces any earlier file.
''' </summary>
Public Class TIMFile
    Private m_Filename As String

    Public Sub New(p_Filename As String)
        m_Filename = p_Filename
    End Sub

    Public Sub Transfer(p_ArticleCollection As ListView, p_UserID As String, p_UserName As String, p_Password As String, p_ShopUrl As String, p_ShopName As String)

        Dim sNow As String
        Dim sNowTime As String
        Dim bolModeOCI As Boolean = True
        Dim tim_file As StreamWriter
        Dim l_Content As String = ""

        ' Deleting the file first means that after each Transfer it holds only the current rows.
        If File.Exists(m_Filename) Then
            File.Delete(m_Filename)
        End If

        ' Date and time are read once, so every record of one transfer carries the same timestamp.
        sNow = Now().ToShortDateString
        sNowTime = Now().ToLongTimeString

        Dim sArticleNr As String
        Dim item As ListViewItem
        Dim sFinalStock As String
        Dim l_Line As String
        For Each item In p_ArticleCollection.CheckedItems
            Dim sguid As String
            sArticleNr = Strings.Replace(item.SubItems(0).Text, "--> ", "")
            ' The quantity gets a decimal point and loses its last two characters, e.g. "12,000"
            ' becomes "12.0". Text shorter than two characters makes Left$ throw.
            sFinalStock = Strings.Replace(item.SubItems(1).Text, ",", ".")
            sFinalStock = Left$(sFinalStock, sFinalStock.Length - 2)
            ' A new GUID starts each record, so records differ even when the same article appears
            ' more than once.
            sguid = Guid.NewGuid.ToString
            ' Empty fields are kept as consecutive tabs so that every field stays at a fixed
            ' position; "1" and "001" are constant values.
            l_Line = sguid & vbTab & vbTab & sArticleNr & vbTab & "1" & vbTab & vbTab & vbTab & vbTab & vbTab & sFinalStock & vbTab & vbTab & "001" & vbTab & sNow & vbTab & sNowTime & vbTab & vbTab & vbTab & vbTab & vbTab & vbCrLf
            l_Content = l_Content + l_Line
        Next
        tim_file = New StreamWriter(m_Filename)
        tim_file.Write(l_Content)
        tim_file.Close()

    End Sub

End Class
End Namespace
