Imports System.IO

Namespace GalvoTra
''' <summary>
''' CSV-Datei im deutschen Format: Felder durch ";" getrennt, Zahlen mit Dezimalkomma, Zeilen
''' mit CR/LF. Was die Export-Methoden schreiben, liest Import bzw. WZVImport wieder ein.
''' </summary>
Public Class CSVFile
    Private Const c_Separator As String = ";"
    Private m_Filename As String

    Public Sub New(ByVal p_Filename As String)
        m_Filename = p_Filename
    End Sub

    ''' <summary>
    ''' Positionen je Zeile: Artikel-Nr.;Menge[;Lieferant;Kurztext;EK]. Zeilen ohne Zahl als Menge
    ''' (z.B. die Kopfzeile eines Exports) werden übergangen; die Summe rechnet die Auftragsliste.
    ''' </summary>
    Public Function Import() As ListView
        Dim l_Positionen As New ListView
        For Each l_Line As String In File.ReadAllLines(m_Filename, System.Text.Encoding.Default)
            Dim l_Fields As New List(Of String)(Split(l_Line, c_Separator))
            If l_Fields.Count < 2 OrElse Not IsNumeric(l_Fields(1)) Then Continue For
            While l_Fields.Count < 5
                l_Fields.Add("")
            End While
            If l_Fields(4).Length = 0 Then l_Fields(4) = FormatCurrency(0)
            l_Positionen.Items.Add(New ListViewItem(New String() {l_Fields(0), FormatNumber(l_Fields(1), 3), l_Fields(2), l_Fields(3), l_Fields(4), ""}, 0))
        Next
        Return l_Positionen
    End Function

    ''' <summary>
    ''' Die Liste, wie sie angezeigt wird: Spaltenköpfe, dann eine Zeile je Eintrag.
    ''' </summary>
    Public Sub ExportPreisspiegel(ByVal p_Positionen As ListView)
        Dim l_Lines As New List(Of String)
        Dim l_Header As New List(Of String)
        For Each l_Column As ColumnHeader In p_Positionen.Columns
            l_Header.Add(l_Column.Text)
        Next
        l_Lines.Add(Join(l_Header.ToArray, c_Separator))
        For Each l_Item As ListViewItem In p_Positionen.Items
            l_Lines.Add(JoinSubItems(l_Item, 0))
        Next
        WriteLines(l_Lines)
    End Sub

    ''' <summary>
    ''' EAN-Tabelle (EAN;Artikel-Nr.) aus dem Preisspiegel: Spalte 0 ist der Schlüssel, ab Spalte 2
    ''' stehen je Lieferant Artikel-Nr. und EK; "-" heißt kein Wert.
    ''' </summary>
    Public Sub ExportEAN(ByVal p_Positionen As ListView)
        Dim l_Lines As New List(Of String)
        For Each l_Item As ListViewItem In p_Positionen.Items
            Dim l_EAN As String = l_Item.SubItems(0).Text
            For l_Column As Integer = 2 To Math.Min(p_Positionen.Columns.Count, l_Item.SubItems.Count) - 1 Step 2
                Dim l_Nr As String = l_Item.SubItems(l_Column).Text
                If l_EAN <> "-" AndAlso l_Nr <> "-" AndAlso l_Nr.Length > 0 Then l_Lines.Add(l_EAN & c_Separator & l_Nr)
            Next
        Next
        WriteLines(l_Lines)
    End Sub

    ''' <summary>
    ''' Die angehakten Positionen mit Kunden- und Auftrags-Nr. vorne in jeder Zeile.
    ''' </summary>
    Public Sub ExportWithProfile(ByVal p_KDNr As String, ByVal p_AuftragsNr As String, ByVal p_Positionen As ListView)
        Dim l_Lines As New List(Of String)
        l_Lines.Add(Join(New String() {"KdNr", "AuftragsNr", "ArtikelNr", "Menge", "Lieferant", "Kurztext", "EK"}, c_Separator))
        For Each l_Item As ListViewItem In p_Positionen.CheckedItems
            l_Lines.Add(p_KDNr & c_Separator & p_AuftragsNr & c_Separator & Replace(JoinSubItems(l_Item, 5), "--> ", ""))
        Next
        WriteLines(l_Lines)
    End Sub

    ''' <summary>
    ''' Werkzeuge: Spaltennamen, dann eine Zeile je Datensatz.
    ''' </summary>
    Public Sub WZVExport(ByVal p_Werkzeuge As DataTable)
        Dim l_Lines As New List(Of String)
        Dim l_Header As New List(Of String)
        For Each l_Column As DataColumn In p_Werkzeuge.Columns
            l_Header.Add(l_Column.ColumnName)
        Next
        l_Lines.Add(Join(l_Header.ToArray, c_Separator))
        For Each l_Row As DataRow In p_Werkzeuge.Rows
            l_Lines.Add(Join(Array.ConvertAll(l_Row.ItemArray, Function(v) v.ToString), c_Separator))
        Next
        WriteLines(l_Lines)
    End Sub

    ''' <summary>
    ''' Jede Zeile wird eine Zeile des Gitters, so viele Felder, wie es Spalten hat.
    ''' </summary>
    Public Sub WZVImport(ByVal p_Werkzeuge As DataGridView)
        For Each l_Line As String In File.ReadAllLines(m_Filename, System.Text.Encoding.Default)
            If l_Line.Length = 0 Then Continue For
            Dim l_Fields() As String = Split(l_Line, c_Separator)
            ReDim Preserve l_Fields(p_Werkzeuge.ColumnCount - 1)
            p_Werkzeuge.Rows.Add(l_Fields)
        Next
    End Sub

    Private Function JoinSubItems(ByVal p_Item As ListViewItem, ByVal p_Count As Integer) As String
        Dim l_Texts As New List(Of String)
        For Each l_SubItem As ListViewItem.ListViewSubItem In p_Item.SubItems
            If p_Count > 0 AndAlso l_Texts.Count = p_Count Then Exit For
            l_Texts.Add(l_SubItem.Text)
        Next
        Return Join(l_Texts.ToArray, c_Separator)
    End Function

    Private Sub WriteLines(ByVal p_Lines As List(Of String))
        Using l_Writer As New StreamWriter(m_Filename, False, System.Text.Encoding.Default)
            l_Writer.NewLine = vbCrLf
            For Each l_Line As String In p_Lines
                l_Writer.WriteLine(l_Line)
            Next
        End Using
    End Sub
End Class
End Namespace
