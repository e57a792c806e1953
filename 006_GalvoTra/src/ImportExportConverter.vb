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
End Class
End Namespace
