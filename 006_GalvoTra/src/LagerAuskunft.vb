Imports System.Text.RegularExpressions

Namespace GalvoTra
Partial Public Class LagerAuskunft
  ''' <summary>
  ''' This instance is replaced in the constructor.
  ''' </summary>
  Private m_LeiLa As New MitetorLeiLa.LeiLa("", False)
  Private m_DataView As DataView
  Private m_SqlQuery As String
  Private m_SqlCriteria As String
  Private m_Sql As String

  Public Sub New()
    ' Dieser Aufruf ist für den Designer erforderlich.
    MyBase.New()
    InitializeComponent()

    Me.m_LeiLa = New MitetorLeiLa.LeiLa("", False)

    m_SqlQuery = "SELECT LagerJournal.ArtNr, Sum(LagerJournal.Menge) AS Bestand, ArtikelBasis.Bezeichnung, Lieferanten.Name, Lagerorte.Lagerort FROM ((LagerJournal " & _
      " INNER JOIN Lagerorte ON LagerJournal.LONr = Lagerorte.LONr) " & _
      " INNER JOIN ArtikelBasis ON (LagerJournal.GHndx = ArtikelBasis.Lieferant) AND (LagerJournal.ArtNr = ArtikelBasis.Nr)) " & _
      " INNER JOIN Lieferanten ON ArtikelBasis.Lieferant = Lieferanten.ID " & _
      " GROUP BY LagerJournal.ArtNr, ArtikelBasis.Bezeichnung, Lieferanten.Name, Lagerorte.Lagerort "
    ' Lists stock per article from Bestaende, joined to article, supplier and storage location. It
    ' aliases ArtikelNr and Menge to ArtNr and Bestand, which then become the grid's column names.
    m_SqlQuery = "SELECT Bestaende.ArtikelNr as ArtNr, Bestaende.Menge as Bestand, ArtikelBasis.Bezeichnung, Lieferanten.Name, Lagerorte.Lagerort " & _
      "FROM (Bestaende INNER JOIN (ArtikelBasis INNER JOIN Lieferanten ON ArtikelBasis.Lieferant = Lieferanten.ID) " & _
      " ON (Bestaende.GHNr = ArtikelBasis.Lieferant) AND (Bestaende.ArtikelNr = ArtikelBasis.Nr)) " & _
      " INNER JOIN Lagerorte ON Bestaende.LONr = Lagerorte.LONr;"

    ' The grid is bound through a DataView, so RowFilter can narrow the rows without querying
    ' again.
    m_DataView = New DataView(m_LeiLa.RunQuery(m_SqlQuery))
    m_LagerBestaende.DataSource = m_DataView
    m_LagerBestaende.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

    ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

  End Sub

  ''' <summary>
  ''' Runs only on Enter. The full data is reloaded first, which drops any earlier RowFilter. The
  ''' handler then builds one lookahead per space-separated term, so every term must occur, in any
  ''' order and any case. The first cell that matches decides which column the filter uses. For
  ''' example, "rohr 20" gives "(?s)^(?=.*rohr)(?=.*20)".
  ''' </summary>
  Public Sub FilterResult(ByVal sender As Object, ByVal e As KeyPressEventArgs)
    Dim lMatch As Match
    Dim lRegExPattern As String
    Dim lExpressionParts() As String
    Dim lDisplayPart As String
    Dim lColName As String
    Dim lRowFilterExpression As String
    Dim lFilterPart As String

    If (e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter)) Then
      m_DataView = New DataView(m_LeiLa.RunQuery(m_SqlQuery))
      m_LagerBestaende.DataSource = m_DataView

      lRegExPattern = ""
      ' Repeated spaces yield empty parts, which are skipped here. If every part is empty, the
      ' pattern "(?s)^" matches the first cell.
      lExpressionParts = Split(m_Filter.Text, " ")

      ' OK Jetzt haben wir ein Array mit Constraints
      For Each lDisplayPart In lExpressionParts
        If (lDisplayPart.Length > 0) Then
          lRegExPattern += String.Format("(?=.*{0})", Regex.Escape(lDisplayPart))
        End If
      Next
      lRegExPattern = "(?s)^" & lRegExPattern

      For Each lRow As DataGridViewRow In m_LagerBestaende.Rows
        For Each lCell As DataGridViewCell In lRow.Cells

          lMatch = System.Text.RegularExpressions.Regex.Match(lCell.Value, lRegExPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

          If (lMatch.Success) Then
            lColName = lCell.OwningColumn.Name
            lRowFilterExpression = ""
            ' The first column matches the whole filter text as one substring. For example, "rohr
            ' 20" becomes ArtNr Like '*rohr 20*'.
            If (lCell.ColumnIndex = 0) Then
              lRowFilterExpression = String.Format("{0} Like '*{1}*'", lColName, LikeText(m_Filter.Text))
              m_DataView.RowFilter = lRowFilterExpression
              m_LagerBestaende.DataSource = m_DataView
            End If
            If (lCell.ColumnIndex <> 0) Then
              For Each lFilterPart In lExpressionParts
                If (lRowFilterExpression.Length = 0) Then
                  ' Other columns AND one LIKE per term. Convert to String lets numeric columns
                  ' such as Bestand be searched as text.
                  lRowFilterExpression = String.Format("Convert([{0}], 'System.String') LIKE '*{1}*' ", lColName, LikeText(lFilterPart))
                Else
                  lRowFilterExpression += String.Format(" AND Convert([{0}], 'System.String') LIKE '*{1}*' ", lColName, LikeText(lFilterPart))
                End If
              Next
              m_DataView.RowFilter = lRowFilterExpression
              m_LagerBestaende.DataSource = m_DataView
            End If
            ' Only the first matching cell sets the filter. If no cell matches, the grid keeps the
            ' full reloaded data.
            Return
          End If
        Next
      Next
    End If
  End Sub

  ''' <summary>
  ''' Text for a LIKE pattern: quotes are doubled, and brackets, * and % are put in brackets, so
  ''' LIKE reads them as text.
  ''' </summary>
  Private Shared Function LikeText(ByVal p_Text As String) As String
    ' For example, "50%" becomes "50[%]" and "O'Neil" becomes "O''Neil".
    Return Regex.Replace(p_Text.Replace("'", "''"), "[\[\]*%]", "[$0]")
  End Function

  Public Sub LagerAuskunftResize(ByVal sender As Object, ByVal e As EventArgs)
  End Sub

  Public Sub M_CloseClick(ByVal sender As Object, ByVal e As EventArgs)
    Me.Close()
  End Sub
End Class
End Namespace
