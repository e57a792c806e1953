' Stand-in für die Preis-API (REST) von KlarPris, die KlarPrisApi (006) abfragt.
' Ein kleiner HTTP-Server auf 127.0.0.1, der GetToken, GetWholesalers und SearchProducts
' beantwortet, berechnet aus den Dateien im Ordner data: zugang.txt (Benutzer und Passwörter),
' grosshaendler.txt (die Großhändler) und preise.txt (je Artikel und Großhändler eine Zeile).
' GetToken gibt für einen bekannten Benutzer ein neues Token als erste Zeile, sonst eine leere
' Zeile; die beiden anderen antworten in JSON {"Success":..,"Result":[..]}.
Imports System.Collections.Specialized
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text

Public Class PriceServer
    Inherits StandInServer
    Private m_Tokens As New List(Of String)

    Public Sub New(ByVal p_Port As Integer, Optional ByVal p_DataFolder As String = "")
        MyBase.New(p_Port, p_DataFolder)
    End Sub

    Protected Overrides Sub Answer(ByVal p_Context As HttpListenerContext)
        Dim l_Query As NameValueCollection = p_Context.Request.QueryString
        Dim l_KeyGiven As Boolean = Len(l_Query("apikey")) > 0

        Select Case Path.GetFileName(p_Context.Request.Url.AbsolutePath).ToLower
            Case "gettoken"
                Send(p_Context, GetToken(l_KeyGiven, l_Query("username"), l_Query("password")) & vbCrLf)
            Case "getwholesalers"
                Send(p_Context, Response(l_KeyGiven, GetWholesalers()))
            Case "searchproducts"
                Dim l_Valid As Boolean
                SyncLock m_Tokens
                    l_Valid = l_KeyGiven AndAlso m_Tokens.Contains(l_Query("token"))
                End SyncLock
                Send(p_Context, Response(l_Valid, If(l_Valid, SearchProducts(l_Query("searchText"), l_Query("wholesalers")), New List(Of String))))
            Case Else
                p_Context.Response.StatusCode = HttpStatusCode.NotFound
        End Select
    End Sub

    '--- Ein neues Token für Benutzer und Passwort aus zugang.txt, sonst ""
    Private Function GetToken(ByVal p_KeyGiven As Boolean, ByVal p_User As String, ByVal p_Password As String) As String
        If Not p_KeyGiven Then Return ""
        For Each l_Row As String() In ReadData("zugang.txt")
            If l_Row(0) = p_User AndAlso l_Row(1) = p_Password Then
                Dim l_Token As String = Guid.NewGuid.ToString("N")
                SyncLock m_Tokens
                    m_Tokens.Add(l_Token)
                End SyncLock
                Return l_Token
            End If
        Next
        Return ""
    End Function

    Private Function GetWholesalers() As List(Of String)
        Dim l_Result As New List(Of String)
        For Each l_Row As String() In ReadData("grosshaendler.txt")
            l_Result.Add(String.Format("{{""Id"":{0},""Name"":{1}}}", CInt(l_Row(0)), Quote(l_Row(1))))
        Next
        Return l_Result
    End Function

    '--- Ein Suchtext in Anführungszeichen sucht genau nach Nummer, EAN, Hersteller-Nr. oder Nummer
    '--- beim Großhändler, ohne sie nach dem Anfang der Nummer oder einem Teil der Beschreibung;
    '--- p_Wholesalers (Ids mit Komma) beschränkt die Großhändler. Je Artikel ein Ergebnis mit
    '--- seinen Preisen bei jedem Großhändler.
    Private Function SearchProducts(ByVal p_SearchText As String, ByVal p_Wholesalers As String) As List(Of String)
        Dim l_Search As String = If(p_SearchText, "").Trim
        Dim l_Exact As Boolean = l_Search.Length > 1 AndAlso l_Search.StartsWith("""") AndAlso l_Search.EndsWith("""")
        If l_Exact Then l_Search = l_Search.Substring(1, l_Search.Length - 2)
        Dim l_Wholesalers As String() = If(p_Wholesalers, "").Split(","c)
        Dim l_Articles As New List(Of String)
        Dim l_Rows As New Dictionary(Of String, List(Of String()))

        If l_Search.Length = 0 Then Return New List(Of String)
        For Each l_Row As String() In ReadData("preise.txt")
            Dim l_Hit As Boolean
            If l_Exact Then
                l_Hit = {l_Row(0), l_Row(2), l_Row(3), l_Row(6)}.Any(Function(p_Value) String.Equals(p_Value, l_Search, StringComparison.OrdinalIgnoreCase))
            Else
                l_Hit = l_Row(0).StartsWith(l_Search, StringComparison.OrdinalIgnoreCase) OrElse l_Row(1).IndexOf(l_Search, StringComparison.OrdinalIgnoreCase) >= 0
            End If
            If Not l_Hit Then Continue For
            If Len(p_Wholesalers) > 0 AndAlso Not l_Wholesalers.Contains(l_Row(5)) Then Continue For
            If Not l_Rows.ContainsKey(l_Row(0)) Then
                l_Articles.Add(l_Row(0))
                l_Rows(l_Row(0)) = New List(Of String())
            End If
            l_Rows(l_Row(0)).Add(l_Row)
        Next

        Dim l_Result As New List(Of String)
        For Each l_Number As String In l_Articles
            Dim l_First As String() = l_Rows(l_Number)(0)
            Dim l_Prices As New List(Of String)
            For Each l_Row As String() In l_Rows(l_Number)
                l_Prices.Add(String.Format("{{""WholesalerId"":{0},""ListPrice"":{1},""NetPrice"":{2}{3}}}", CInt(l_Row(5)), Number(l_Row(7)), Number(l_Row(8)),
                                           If(l_Row(6).Length > 0, ",""AlternativeNumber"":" & Quote(l_Row(6)), "")))
            Next
            l_Result.Add(String.Format("{{""Number"":{0},""Description"":{1},""Ean"":{2},""ManufacturerNumber"":{3},""Unit"":{4},""Wholesalers"":[{5}]}}",
                                       Quote(l_First(0)), Quote(l_First(1)), Quote(l_First(2)), Quote(l_First(3)), Quote(l_First(4)), String.Join(",", l_Prices)))
        Next
        Return l_Result
    End Function

    Private Function Response(ByVal p_Success As Boolean, ByVal p_Result As List(Of String)) As String
        Return String.Format("{{""Success"":{0},""Result"":[{1}]}}", If(p_Success, "true", "false"), If(p_Success, String.Join(",", p_Result), ""))
    End Function

    Private Function Number(ByVal p_Value As String) As String
        Return Double.Parse(p_Value, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

    Private Function Quote(ByVal p_Value As String) As String
        Return """" & p_Value.Replace("\", "\\").Replace("""", "\""") & """"
    End Function

    '--- Zeilen einer Datendatei, Felder durch ";" getrennt; "#" leitet die Kopfzeile ein
    Private Function ReadData(ByVal p_File As String) As List(Of String())
        Dim l_Rows As New List(Of String())
        For Each l_Line As String In File.ReadAllLines(Path.Combine(m_DataFolder, p_File), Encoding.UTF8)
            If l_Line.Length > 0 AndAlso Not l_Line.StartsWith("#") Then l_Rows.Add(l_Line.Split(";"c))
        Next
        Return l_Rows
    End Function

    Private Sub Send(ByVal p_Context As HttpListenerContext, ByVal p_Text As String)
        Dim l_Bytes As Byte() = New UTF8Encoding(False).GetBytes(p_Text)
        p_Context.Response.ContentType = "application/json; charset=utf-8"
        p_Context.Response.ContentLength64 = l_Bytes.Length
        p_Context.Response.OutputStream.Write(l_Bytes, 0, l_Bytes.Length)
    End Sub
End Class
