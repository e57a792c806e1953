' Shows an article's prices and its stock per storage location in a form. Every constructor first
' runs the parameterless one, which opens a hidden LoLa connection and shows the no-stock label
' instead of the grid. The lookup constructors read the article from Pricelist, fill the labels,
' derive the discount and set the stock key. ShowAmounts needs that key and then shows either the
' grid or the label.
Namespace GalvoTra
Public Class KlarPrisArtikelDetails
    Dim m_LoLa As LoLa
    Dim m_Lagernummer As String

    Public Sub New()
        InitializeComponent()
        m_LoLa = New LoLa(LoLa.LoLaView.Invisible)
        m_Lagernummer = ""

        m_Bestaende.Visible = False
        lbl_KeinBestand.Visible = True
    End Sub
    Public Sub New(p_Anr As String)
        Me.New()
        'Anzeige aus Pricelist
        Dim l_SQL As String
        Dim l_Data As DataTable

        ' Matches the number as given or in upper case; single quotes are doubled so the value
        ' stays inside the SQL literal.
        l_SQL = String.Format("Select anr, Name, Kurztext, Netto, Brutto, ean FROM Pricelist WHERE anr='{0}' OR  anr=UPPER('{0}');", Replace(p_Anr, "'", "''"))
        l_Data = m_LoLa.ExecuteQuery(l_SQL)
        If l_Data.Rows.Count > 0 Then
            ' If several rows match, the last row's values remain.
            For Each row As DataRow In l_Data.Rows
                lbl_Anr.Text = row.Item("anr")
                lbl_Kurztext.Text = row.Item("Kurztext")
                lbl_Lieferant.Text = row.Item("Name")

                m_Brutto.Text = FormatCurrency(row.Item("Brutto"))
                m_Netto.Text = FormatCurrency(row.Item("Netto"))
                ' Discount is 1 - Netto/Brutto, e.g. Netto 80 and Brutto 100 give 20.00%; a Brutto
                ' of zero or less divides by 1.
                m_Discount.Text = FormatPercent(1 - row.Item("Netto") / IIf(row.Item("Brutto") > 0, row.Item("Brutto"), 1), 2)
                ' Stock is looked up by EAN, or by article number when EAN is NULL.
                m_Lagernummer = IIf(row.Item("ean").GetType().ToString() = "System.DBNull", row.Item("anr"), row.Item("ean"))
            Next

            ShowAmounts()
        Else
            lbl_Anr.Text = p_Anr
            lbl_Kurztext.Text = "*** Artikel nicht in LeiLa gefunden"
            lbl_Lieferant.Text = ""

            m_Brutto.Text = FormatCurrency(0)
            m_Netto.Text = FormatCurrency(0)
            ' No stock query runs here, so the no-stock label stays visible.
            m_Discount.Text = FormatPercent(0)
        End If
    End Sub

    Public Sub New(p_Id As Integer, p_Lieferant As String, p_Anr As String, p_Kurztext As String, p_Netto As Double, p_Brutto As Double)
        Me.New()

        'Anzeige aus Pricelist
        Dim l_SQL As String
        Dim l_Data As DataTable

        l_SQL = String.Format("Select anr, Name, Kurztext, Netto, Brutto, ean FROM Pricelist WHERE id={0} AND anr='{1}';", p_Id, Replace(p_Anr, "'", "''"))
        l_Data = m_LoLa.ExecuteQuery(l_SQL)
        If l_Data.Rows.Count > 0 Then
            For Each row As DataRow In l_Data.Rows
                lbl_Anr.Text = row.Item("anr")
                lbl_Kurztext.Text = row.Item("Kurztext")
                lbl_Lieferant.Text = row.Item("Name")

                m_Brutto.Text = FormatCurrency(row.Item("Brutto"))
                m_Netto.Text = FormatCurrency(row.Item("Netto"))
                m_Discount.Text = FormatPercent(1 - row.Item("Netto") / IIf(row.Item("Brutto") > 0, row.Item("Brutto"), 1), 2)
                m_Lagernummer = IIf(row.Item("ean").GetType().ToString() = "System.DBNull", row.Item("anr"), row.Item("ean"))
            Next

            ShowAmounts()
        Else
            'Selbstgebastelte Anzeige
            lbl_Anr.Text = p_Anr
            ' Without a Pricelist row the caller's values are shown and ShowAmounts is not called.
            lbl_Kurztext.Text = p_Kurztext
            lbl_Lieferant.Text = p_Lieferant

            m_Brutto.Text = FormatCurrency(p_Brutto)
            m_Netto.Text = FormatCurrency(p_Netto)
            m_Discount.Text = FormatPercent(1 - p_Netto / IIf(p_Brutto > 0, p_Brutto, 1), 2)
        End If
    End Sub

    Sub ShowAmounts()

        Dim l_Data As DataTable
        Dim l_SQL As String

        l_SQL = String.Format("Select Lagerort, SUM(Bestand) Bestand from Inventur WHERE Lagernummer='{0}' Group By Lagerort;", Replace(m_Lagernummer, "'", "''"))
        l_Data = m_LoLa.ExecuteQuery(l_SQL)
        If l_Data.Rows.Count > 0 Then
            m_Bestaende.DataSource = l_Data
        End If

        ' Grid and label visibility are always opposite.
        m_Bestaende.Visible = IIf(l_Data.Rows.Count > 0, True, False)
        lbl_KeinBestand.Visible = IIf(l_Data.Rows.Count > 0, False, True)
    End Sub
    Public Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub
End Class

End Namespace
