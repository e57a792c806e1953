' A form showing purchase volume from the order journal over a chosen date range, summed per
' article on one tab and per discount group on the other, optionally for a single supplier. New
' builds one per-date inner query and nests it as a subquery in two outer grouping queries.
' Refresh puts the dates into both, adds an optional supplier HAVING, binds each result to its
' grid, formats columns by index and writes the totals labels. The window title holds the tab name
' and date range, and the export handlers use it as the workbook file name.
Imports System.Globalization

Namespace GalvoTra
Partial Public Class LeiLaOrderHistory

    ''' <summary>
    ''' The two outer templates copy m_SQLTemplate by concatenation once in New, so assigning
    ''' m_SQLTemplate later does not change them.
    ''' </summary>
    Private m_SQLTemplate, m_SQLTemplPos, m_SQLTemplRab As String
    Private m_LeiLa As MitetorLeiLa.LeiLa

    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()

        ' Per-date rows: the GROUP BY includes BestellJournal.Datum so that HAVING can filter on
        ' it. [StartDate] and [EndDate] are replaced in Refresh. Both dates are inclusive. Without
        ' a discount group, Netto is Preis. With Schutz set, Netto stays Preis. Otherwise
        ' Netto = Round(Preis*(1-Rabatt),2), e.g. 10.00 at 0.25 gives 7.50.
        Me.m_SQLTemplate = "SELECT ArtikelBasis.Nr as ArtikelNr, Sum(BestellJournal.Menge) AS Gesamt, " & _
            "  Rabattgruppen.Rabatt as MeinRabatt, Rabattgruppen.Beschreibung as Rabattgruppe,   ArtikelBasis.Bezeichnung, IIf(IsNull([rabatt]),[Preis],Round([Preis]*(IIf([Schutz],1,1-[Rabatt])),2)) AS Netto,   Sum([Menge]*[Netto]) AS Wert, Lieferanten.Name FROM Lieferanten INNER JOIN (BestellJournal   INNER JOIN (ArtikelBasis   LEFT JOIN Rabattgruppen ON (ArtikelBasis.Lieferant = Rabattgruppen.HKZ)   AND (ArtikelBasis.Rab = Rabattgruppen.RabNr)) ON BestellJournal.ArtNr = ArtikelBasis.Nr)   ON (BestellJournal.Lieferant = Lieferanten.Kürzel) AND (Lieferanten.ID = ArtikelBasis.Lieferant)  GROUP BY ArtikelBasis.Nr, ArtikelBasis.Bezeichnung, ArtikelBasis.Preis, " & _
            " Rabattgruppen.Rabatt, Rabattgruppen.Beschreibung, " & _
            " IIf(IsNull([rabatt]),[Preis],Round([Preis]*(IIf([Schutz],1,1-[Rabatt])),2)),   Rabattgruppen.Rabatt, Lieferanten.Name, BestellJournal.Datum " & _
            " HAVING DateValue(BestellJournal.Datum)>=#[StartDate]#   And DateValue(BestellJournal.Datum)<=#[EndDate]# "

        ' Netto is a grouping key, so an article bought at two different net prices gives two
        ' rows. The template ends after GROUP BY so Refresh can append a HAVING or just a
        ' semicolon. Column positions matter: Refresh and the Excel export use 2 as Volumen, 3 as
        ' Netto and 4 as Einkaufswert.
        Me.m_SQLTemplPos = "SELECT tmpBestellJournal.ArtikelNr, tmpBestellJournal.Bezeichnung, Sum(tmpBestellJournal.Gesamt) AS Volumen,  " & _
            " tmpBestellJournal.Netto, Sum(tmpBestellJournal.Wert) AS Einkaufswert, tmpBestellJournal.Name AS Lieferant  " & _
        "From (" + m_SQLTemplate + ") AS tmpBestellJournal " & _
        "GROUP BY tmpBestellJournal.ArtikelNr, tmpBestellJournal.Bezeichnung, tmpBestellJournal.Netto, tmpBestellJournal.Name "


        ' Volumen here is the sum of Wert (value), not of quantity. Articles with no matching
        ' discount group have a null Rabattgruppe and fall into one row per supplier.
        Me.m_SQLTemplRab = "SELECT tmpBestellJournal.Rabattgruppe, tmpBestellJournal.MeinRabatt as Rabatt, Sum(tmpBestellJournal.Wert) AS Volumen, tmpBestellJournal.Name " + _
            "From (" + m_SQLTemplate + ") AS tmpBestellJournal GROUP BY tmpBestellJournal.Rabattgruppe, tmpBestellJournal.MeinRabatt, tmpBestellJournal.Name "


        ' Refresh reads these pickers, so they must be set before the first Refresh below.
        m_StartDate.Value = New Date(Now.Year, 1, 1)
        m_EndDate.Value = Date.Today

        Me.m_LeiLa = New MitetorLeiLa.LeiLa("", False)

        ' With no argument, Refresh shows all suppliers.
        Refresh()

        ' Lists only suppliers that occur in the journal. The UNION adds the '<Alle Lieferanten>'
        ' entry, which must match the literal Refresh checks for.
        Dim l_SQL As String = "SELECT Name FROM BestellJournal INNER JOIN Lieferanten ON BestellJournal.Lieferant = Lieferanten.Kürzel GROUP BY Lieferanten.Name UNION SELECT '<Alle Lieferanten>' as NAME from Lieferanten;"

        Me.m_Lieferanten.DataSource = Me.m_LeiLa.RunQuery(l_SQL)
        Me.m_Lieferanten.DisplayMember = "Name"

    End Sub

    ''' <summary>
    ''' The combo text is passed on. The title is updated afterwards because the date range may have
    ''' changed.
    ''' </summary>
    Sub M_AktualisierenClick(sender As Object, e As EventArgs)
        If IsNothing(m_Lieferanten.SelectedItem) Then
            Refresh()
        Else
            Refresh(m_Lieferanten.Text)
        End If

        ChangeTitle(Nothing, Nothing)
    End Sub

    Sub Refresh(Optional p_LieferantenFilter As String = "")
        Dim l_EnUS As CultureInfo = CultureInfo.CreateSpecificCulture("en-US")
        ' The dates are written month first with en-US because the template places them inside #
        ' date literals.
        Dim l_StartDate As String = Me.m_StartDate.Value.ToString("MM/dd/yyy", l_EnUS)
        Dim l_EndDate As String = Me.m_EndDate.Value.ToString("MM/dd/yyy", l_EnUS)
        Dim l_Bestellwert As Double = 0.0

        Dim l_SQL As String = Replace(Replace(Me.m_SQLTemplPos, "[StartDate]", l_StartDate), "[EndDate]", l_EndDate)
        ' An empty filter or the all-suppliers entry means no filter. Otherwise single quotes are
        ' doubled and the filter goes on the outer query, whose GROUP BY includes Name.
        If p_LieferantenFilter <> "" AndAlso p_LieferantenFilter <> "<Alle Lieferanten>" Then
            l_SQL = l_SQL + " HAVING tmpBestellJournal.Name = '" & Replace(p_LieferantenFilter, "'", "''") & "';"
        Else
            l_SQL = l_SQL + ";"
        End If

        Me.m_Bestellungen.ClearSelection()
        Me.m_Bestellungen.DataSource = Nothing
        Me.m_Bestellungen.DataSource = Me.m_LeiLa.RunQuery(l_SQL)

        ' These columns are reached by index, so they rely on the column order of m_SQLTemplPos.
        Me.m_Bestellungen.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.m_Bestellungen.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.m_Bestellungen.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        Me.m_Bestellungen.Columns(2).DefaultCellStyle.Format = String.Format("F3", CultureInfo.CreateSpecificCulture("de-DE"))
        Me.m_Bestellungen.Columns(3).DefaultCellStyle.Format = String.Format("c", CultureInfo.CreateSpecificCulture("de-DE"))
        Me.m_Bestellungen.Columns(4).DefaultCellStyle.Format = String.Format("c", CultureInfo.CreateSpecificCulture("de-DE"))

        l_Bestellwert = 0.0
        ' Sums Einkaufswert. Any cell that fails to convert to Double counts as 0, so null values
        ' do not stop the total. For example, rows of 7.50 and 12.00 give 19.50.
        For Each l_Row As DataGridViewRow In Me.m_Bestellungen.Rows
            Dim l_Value As Double
            Try
                l_Value = l_Row.Cells(4).Value
            Catch ex As Exception
                l_Value = 0.0
            End Try
            l_Bestellwert = l_Bestellwert + l_Value
        Next

        ' "C" formats with the current thread culture, not the de-DE culture used for the grid
        ' columns.
        Me.m_Bestellwert.Text = "Bestellwert: " & l_Bestellwert.ToString("C")

        ' Same steps for the discount grid, with its total taken from column 2.
        l_SQL = Replace(Replace(Me.m_SQLTemplRab, "[StartDate]", l_StartDate), "[EndDate]", l_EndDate)
        If p_LieferantenFilter <> "" AndAlso p_LieferantenFilter <> "<Alle Lieferanten>" Then
            l_SQL = l_SQL + " HAVING tmpBestellJournal.Name = '" & Replace(p_LieferantenFilter, "'", "''") & "';"
        Else
            l_SQL = l_SQL + ";"
        End If

        Me.m_Rabattgruppen.ClearSelection()
        Me.m_Rabattgruppen.DataSource = Nothing
        Me.m_Rabattgruppen.DataSource = Me.m_LeiLa.RunQuery(l_SQL)

        Me.m_Rabattgruppen.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.m_Rabattgruppen.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        Me.m_Rabattgruppen.Columns(1).DefaultCellStyle.Format = String.Format("P", CultureInfo.CreateSpecificCulture("de-DE"))
        Me.m_Rabattgruppen.Columns(2).DefaultCellStyle.Format = String.Format("c", CultureInfo.CreateSpecificCulture("de-DE"))

        l_Bestellwert = 0.0
        For Each l_Row As DataGridViewRow In Me.m_Rabattgruppen.Rows
            Dim l_Value As Double
            Try
                l_Value = l_Row.Cells(2).Value
            Catch ex As Exception
                l_Value = 0.0
            End Try
            l_Bestellwert = l_Bestellwert + l_Value
        Next

        Me.m_BestellwertRabatte.Text = "Bestellwert: " & l_Bestellwert.ToString("C")


        ' Only the article grid is checked. Both grids come from the same inner query, dates and
        ' filter.
        If m_Bestellungen.Rows.Count = 0 Then
            Dim l_Message As String = "Im Zeitraum " & m_StartDate.Value.ToShortDateString & " - " & m_EndDate.Value.ToShortDateString & vbCrLf & vbCrLf & _
                "Wurden KEINE Bestellungen aufgezeichnet."

            MsgBox(l_Message, MsgBoxStyle.Information, "MITETOR-Lagerfuchs")
        End If
    End Sub

    Sub MaterialExport2Excel(sender As Object, e As EventArgs)
        ' The directory comes from the UGSHome setting, with a fallback. The file name is the
        ' window title, which ChangeTitle builds from the tab and the dates, so exports of
        ' different ranges go to different files.
        Dim l_FileName As String = Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS") + "\" + Me.Text & ".xlsx"
        Dim l_Excel As New ExcelFile(l_FileName)
        ' One format per column in grid order: text, text, three decimals, currency, currency,
        ' text.
        Dim l_formatString As String() = New String() {"@", "@", "0.000", "#,##0.00 $", "#,##0.00 $", "@"}
        l_Excel.ExportDatagridview(m_Bestellungen, l_formatString)
    End Sub

    Sub RabatteExport2Excel(sender As Object, e As EventArgs)
        Dim l_FileName As String = Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS") + "\" + Me.Text & ".xlsx"
        Dim l_Excel As New ExcelFile(l_FileName)
        ' Matches the four columns of m_SQLTemplRab: text, percent, currency, text.
        Dim l_formatString As String() = New String() {"@", "0.00%", "#,##0.00 $", "@"}
        l_Excel.ExportDatagridview(m_Rabattgruppen, l_formatString)
    End Sub

    ''' <summary>
    ''' Ignores its arguments, so the other handlers call it with Nothing.
    ''' </summary>
    Sub ChangeTitle(sender As Object, e As TabControlEventArgs)
        Me.Text = "Einkaufsvolumen nach " & Me.m_TabControl.SelectedTab.Text & " (" & Me.m_StartDate.Value.ToShortDateString & " - " & Me.m_EndDate.Value.ToShortDateString & ")"
    End Sub

    ''' <summary>
    ''' Recomputes the title whenever the form is activated.
    ''' </summary>
    Sub LeiLaOrderHistoryActivated(ByVal sender As Object, ByVal e As EventArgs)
        ChangeTitle(Nothing, Nothing)
    End Sub
End Class
End Namespace
