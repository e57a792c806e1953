Imports AccessEngine

Namespace GalvoTra
''' <summary>
''' Artikeldetails einer Position: Artikel-Nr. oder EAN, Menge, Lieferant, Kurztext, EK und
''' Summe, dazu die Alternativ-Artikel (gleiche Nr. bei anderen Lieferanten oder gleiche EAN)
''' aus der LeiLa. Lieferant "??" heißt: nicht gefunden.
''' </summary>
Public Class Details

    Public Sub New()
        InitializeComponent()
        CenterToScreen()
    End Sub

    Public Sub New(p_ArtNr As String, p_Menge As String, p_Lieferant As String, p_Kurztext As String, p_EK As String, p_Total As String)
        Me.New()
        m_ArtNr.Text = Replace(p_ArtNr, "--> ", "")
        m_Menge.Text = p_Menge
        m_Lieferant.Text = p_Lieferant
        m_Kurztext.Text = p_Kurztext
        m_EK.Text = p_EK
        m_Total.Text = p_Total
    End Sub

    ''' <summary>
    ''' Sucht den Artikel (Nr. oder EAN) in der LeiLa: der Treffer mit dieser Nr., beim
    ''' angezeigten Lieferanten zuerst, wird der Artikel; die übrigen Treffer werden Alternativen.
    ''' </summary>
    Public Sub RetrieveData(sender As Object, e As EventArgs)
        Dim l_LeiLa As New MitetorLeiLa.LeiLa("", False)
        Dim l_Found As DataTable
        Using l_Database As New JetDatabase(l_LeiLa.GetLeiLaPath)
            l_Found = l_Database.Fill("SELECT DISTINCT ArtikelBasis.Nr, Lieferanten.Kürzel, ArtikelBasis.Bezeichnung " &
                                      "FROM ArtikelBasis INNER JOIN Lieferanten ON ArtikelBasis.Lieferant = Lieferanten.ID " &
                                      "WHERE ArtikelBasis.Nr = ? OR ArtikelBasis.Nr IN (SELECT Alle.Nr FROM EAN2ANR AS Gesucht INNER JOIN EAN2ANR AS Alle ON Gesucht.EAN = Alle.EAN WHERE Gesucht.Nr = ? OR Gesucht.EAN = ?) " &
                                      "ORDER BY ArtikelBasis.Nr, Lieferanten.Kürzel;",
                                      m_ArtNr.Text, m_ArtNr.Text, m_ArtNr.Text)
        End Using
        m_Alternatives.Items.Clear()
        If l_Found.Rows.Count = 0 Then
            m_Lieferant.Text = "??"
            m_Kurztext.Text = "*** Artikel in LeiLa nicht gefunden ***"
            m_EK.Text = FormatCurrency(0)
        Else
            Dim l_Article As DataRow = l_Found.Rows(0)
            For Each l_Row As DataRow In l_Found.Rows
                If l_Row("Nr").ToString = m_ArtNr.Text AndAlso (l_Article("Nr").ToString <> m_ArtNr.Text OrElse l_Row("Kürzel").ToString = m_Lieferant.Text) Then l_Article = l_Row
            Next
            For Each l_Row As DataRow In l_Found.Rows
                Dim l_EK As String = FormatCurrency(l_LeiLa.GetNettoEK(l_Row("Kürzel").ToString, l_Row("Nr").ToString))
                If l_Row Is l_Article Then
                    m_ArtNr.Text = l_Row("Nr").ToString
                    m_Lieferant.Text = l_Row("Kürzel").ToString
                    m_Kurztext.Text = l_Row("Bezeichnung").ToString
                    m_EK.Text = l_EK
                Else
                    m_Alternatives.Items.Add(New ListViewItem(New String() {l_Row("Nr").ToString, l_Row("Kürzel").ToString, l_Row("Bezeichnung").ToString, l_EK}))
                End If
            Next
        End If
        m_Total.Text = GetTotal()
    End Sub

    Public Function GetArtNr() As String
        Return m_ArtNr.Text
    End Function

    Public Function GetMenge() As String
        Return m_Menge.Text
    End Function

    Public Function GetLieferantKuerzel() As String
        Return m_Lieferant.Text
    End Function

    Public Function GetKurztext() As String
        Return m_Kurztext.Text
    End Function

    Public Function GetEK() As String
        Return m_EK.Text
    End Function

    ''' <summary>
    ''' Menge mal EK, z.B. 2 × 3,50 € = 7,00 €.
    ''' </summary>
    Public Function GetTotal() As String
        Return FormatCurrency(StringToDouble(m_Menge.Text) * StringToDouble(m_EK.Text))
    End Function

    ''' <summary>
    ''' Je Alternative: Artikel-Nr., Lieferant, Kurztext, EK.
    ''' </summary>
    Public Function GetAlternatives() As ListView
        Return m_Alternatives
    End Function

    ''' <summary>
    ''' Ein neu eingegebener Artikel wird vor dem Übernehmen gesucht.
    ''' </summary>
    Public Sub OKClick(sender As Object, e As EventArgs)
        If m_Lieferant.Text.Length = 0 Then RetrieveData(sender, e)
    End Sub

End Class
End Namespace
