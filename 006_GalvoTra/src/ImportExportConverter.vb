Imports System.IO

Namespace GalvoTra
''' <summary>
''' Einstellungen für die Umwandlung der Scanner-Datei (z.B. DATEN.DAT) in einen UGS-Auftrag:
''' Trennzeichen und die Spalten (ab 1) von Artikel-Nr., Menge und Großhändler-Kürzel,
''' gespeichert unter "Allgemein\Konverter".
''' </summary>
Public Partial Class ImportExportConverter

    Public Sub New(p_File As String)
        InitializeComponent()
        m_File.Text = p_File
        m_File.ReadOnly = True
        m_Separator.Text = GetRegKeyValue("Allgemein\Konverter", "Trennzeichen", ";")
        m_ArticleColumn.Text = GetRegKeyValue("Allgemein\Konverter", "SpalteArtikel", "1")
        m_AmountColumn.Text = GetRegKeyValue("Allgemein\Konverter", "SpalteMenge", "2")
        m_HkzColumn.Text = GetRegKeyValue("Allgemein\Konverter", "SpalteHKZ", "0")
    End Sub

    Public Sub M_OKClick(sender As Object, e As EventArgs)
        For Each l_Column As TextBox In {m_ArticleColumn, m_AmountColumn, m_HkzColumn}
            If Not IsNumeric(l_Column.Text) Then
                MsgBox("Bitte für jede Spalte eine Zahl angeben!", MsgBoxStyle.Exclamation)
                Me.DialogResult = DialogResult.None
                Exit Sub
            End If
        Next
        SetRegKeyValue("Allgemein\Konverter", "Trennzeichen", m_Separator.Text)
        SetRegKeyValue("Allgemein\Konverter", "SpalteArtikel", m_ArticleColumn.Text)
        SetRegKeyValue("Allgemein\Konverter", "SpalteMenge", m_AmountColumn.Text)
        SetRegKeyValue("Allgemein\Konverter", "SpalteHKZ", m_HkzColumn.Text)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Wandelt die Scanner-Datei nach diesen Einstellungen in einen Auftrag im UGS-Ordner (eine
    ''' Position je Zeile mit Artikel-Nr.; ohne Menge gilt 1) und legt sie danach unter
    ''' UGS-Ordner\NetOArchive ab. Gibt den Pfad des Auftrags zurück, "" wenn keiner entstand.
    ''' </summary>
    Public Function ConvertToUGS() As String
        Dim l_UGSHome As String = GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS")
        Dim l_Name As String = String.Format("{0}_{1:yyyyMMdd-HHmmss}", Path.GetFileNameWithoutExtension(m_File.Text), Now)
        Dim l_Order As UGSFile = New UGSFile("").Create(l_Name, "", False, "", l_UGSHome)
        If IsNothing(l_Order) Then Return ""
        Dim l_Positions As String = ""
        For Each l_Line As String In File.ReadAllLines(m_File.Text, System.Text.Encoding.Default)
            Dim l_Fields() As String = Split(l_Line, m_Separator.Text)
            Dim l_ArtikelNr As String = GetColumn(l_Fields, m_ArticleColumn.Text)
            If l_ArtikelNr.Length = 0 Then Continue For
            Dim l_Menge As String = GetColumn(l_Fields, m_AmountColumn.Text)
            l_Positions &= l_Order.CreateUGS_A_Satz(GetColumn(l_Fields, m_HkzColumn.Text), l_ArtikelNr, IIf(l_Menge.Length = 0, 1, StringToDouble(l_Menge)))
        Next
        l_Order.Append(l_Positions)
        Dim l_Archive As String = Path.Combine(l_UGSHome, "NetOArchive")
        Directory.CreateDirectory(l_Archive)
        File.Move(m_File.Text, Path.Combine(l_Archive, l_Name & Path.GetExtension(m_File.Text)))
        Return l_Order.GetPathAndFilename
    End Function

    ''' <summary>
    ''' Feld der Spalte (ab 1) ohne Leerzeichen; "" für Spalte 0 oder eine fehlende Spalte.
    ''' </summary>
    Private Function GetColumn(p_Fields() As String, p_Column As String) As String
        Dim l_Index As Integer = CInt(p_Column) - 1
        If l_Index < 0 OrElse l_Index >= p_Fields.Length Then Return ""
        Return p_Fields(l_Index).Trim
    End Function
End Class
End Namespace
