' Compares article prices across wholesalers by filling one DataTable row per searched article,
' with data from a local price database queried through LoLa, from a web price service that
' answers in JSON, or from both. GetWholesalers must run first, and the constructor calls it: it
' adds four columns per wholesaler to the cache in the order {id}_NetPrice, name, {id}_Nr,
' {id}_ListPrice, and GetDetails and KlarPrisValues rely on that order. SearchProducts then
' appends rows, GetArticleDetails and GetDetails read per-wholesaler data back, and the edit
' methods change rows by their Pos key. ApiUsage selects the source, and the combined mode runs
' each source in turn by switching ApiUsage to a single mode and recursing. Service requests need
' the token from GetToken; an empty token turns IsActive off, so the service paths are skipped.
Imports System
Imports System.IO
Imports System.Text
Imports System.Runtime.Serialization.Json
Imports System.Windows.Forms
Imports System.Data

Namespace GalvoTra
''' <summary>
''' Holds the result cache and the wholesaler list as shared state; every search and detail method
''' reads or extends these two tables.
''' </summary>
Public Class KlarPrisApi

  ''' <summary>
  ''' Token returned by GetToken; it is sent with every search request and masked as *** in logged
  ''' URLs.
  ''' </summary>
  Private m_ApiToken As String
  Private m_ApiIsActive As String
  Private m_ApiKey As String
  Private m_ApiRootUrl As String
  ''' <summary>
  ''' One row per searched article: the seven base columns from DataCache, followed by four columns
  ''' per wholesaler added by GetWholesalers.
  ''' </summary>
  Private m_DataCache As KlarPrisApi.DataCache
  ''' <summary>
  ''' Wholesaler id (primary key), display name and IsMember flag; the name is also the name of that
  ''' wholesaler's total-price column in m_DataCache.
  ''' </summary>
  Private m_Wholesalers As DataTable
  ''' <summary>
  ''' Created by the constructor only in modes that read the local database; it stays Nothing
  ''' otherwise.
  ''' </summary>
  Private m_LoLa As LoLa
  Private m_ForeignBindings As ReferenzArtikel
  ''' <summary>
  ''' Selects the data source for SearchProducts, GetArticleDetails and GetWholesalers;
  ''' LoLaAndKlarPris runs both by switching temporarily to each single mode.
  ''' </summary>
  Public Enum UsageState
    None
    LoLa
    KlarPris
    LoLaAndKlarPris
  End Enum
  Private m_ApiUsage As UsageState

  '
  ' C L A S S   A P I   M E T H O D S :
  '


  Public Property IsActive As Boolean
    Get
      Return m_ApiIsActive
    End Get
    Set(value As Boolean)
      m_ApiIsActive = value
    End Set
  End Property

  Public Property ApiKey As String
    Get
      Return m_ApiKey
    End Get
    Set(value As String)
      m_ApiKey = value
    End Set
  End Property

  Public Property ApiRootUrl As String
    Get
      Return m_ApiRootUrl
    End Get
    Set(value As String)
      m_ApiRootUrl = value
    End Set
  End Property

  Public ReadOnly Property ApiToken As String
    Get
      Return m_ApiToken
    End Get
  End Property

  Public Property ApiUsage As UsageState
    Get
      Return m_ApiUsage
    End Get
    Set(value As UsageState)
      m_ApiUsage = value
    End Set
  End Property

  ''' <summary>
  ''' Looks up m_Wholesalers by primary key and returns the name, or an empty string for an unknown
  ''' id; callers test .Length to ask whether an id is already registered. Because this is the
  ''' Default property, the instance can be indexed directly with an id.
  ''' </summary>
  Default Public ReadOnly Property GetWholesalerName(p_Id As Integer) As String
    Get
      Dim l_Row As DataRow
      l_Row = m_Wholesalers.Rows.Find(p_Id)
      If IsNothing(l_Row) Then
        Return ""
      End If
      Return l_Row("Name")
    End Get
  End Property

  ''' <summary>
  ''' The getter reports False for an id not in m_Wholesalers; the search methods set it for each
  ''' wholesaler that delivered a price.
  ''' </summary>
  Public Property IsMember(p_Id As Integer) As Boolean
    Get
      Dim l_Row As DataRow
      l_Row = m_Wholesalers.Rows.Find(p_Id)
      If IsNothing(l_Row) Then
        Return False
      End If
      Return l_Row("IsMember")
    End Get
    Set(p_Value As Boolean)
      Dim l_Row As DataRow
      l_Row = m_Wholesalers.Rows.Find(p_Id)
      l_Row("IsMember") = True
    End Set
  End Property

  ''' <summary>
  ''' Ordinal of the named cache column, or -1 when no such column exists.
  ''' </summary>
  Public ReadOnly Property GetIndexOf(p_ColumnName As String) As Integer
    Get
      Return m_DataCache.Columns.IndexOf(p_ColumnName)
    End Get
  End Property

  ''' <summary>
  ''' Prepares the cache for display and returns it. With no rows, only the base columns up to Wnr
  ''' stay visible; otherwise rows are renumbered and each wholesaler column is shown or hidden by
  ''' its content.
  ''' </summary>
  Public ReadOnly Property KlarPrisValues() As DataTable
    Get
      Dim l_Sum As Double

      If m_DataCache.Rows.Count = 0 Then
        For Each l_DataColumn As DataColumn In m_DataCache.Columns
          If (l_DataColumn.Ordinal > 5) Then
            l_DataColumn.ColumnMapping = MappingType.Hidden
          End If
        Next
        Return m_DataCache
      End If

      ' Renumbers Pos as 10, 20, 30 and so on in current row order, closing gaps left by deleted
      ' rows.
      For row As Integer = 0 To m_DataCache.Rows.Count - 1
        m_DataCache.Rows(row)("Pos") = (row + 1) * 10
      Next

      l_Sum = 0
      ' For columns after Kurztext, a price column is hidden when its largest value is 0. A column
      ' whose name contains NR, in any case, computes nothing and reuses l_Sum from the column
      ' before it, which in GetWholesalers' order is the wholesaler's total column; so 104_Nr is
      ' hidden when the total column of 104 has a maximum of 0.
      For Each l_DataColumn As DataColumn In m_DataCache.Columns
        If (l_DataColumn.Ordinal > 6) Then
          l_DataColumn.ColumnMapping = MappingType.Element
          Dim expression As String = String.Format("MAX([{0}])", l_DataColumn.ColumnName)

          If InStr(l_DataColumn.ColumnName.ToUpper, "NR") Then
            If l_Sum = 0 Then
              l_DataColumn.ColumnMapping = MappingType.Hidden
            End If
            Continue For
          End If

          ' MAX runs over the whole column: for example, totals of 0, 0 and 12.5 give 12.5, so the
          ' column stays visible.
          l_Sum = Convert.ToDouble(m_DataCache.Compute(expression, String.Empty))
          If l_Sum = 0 Then
            l_DataColumn.ColumnMapping = MappingType.Hidden
          End If
        End If
      Next
      Return m_DataCache
    End Get
  End Property

  ''' <summary>
  ''' Requests a token with the API key and the escaped credentials and keeps the first line of the
  ''' reply. It does nothing while IsActive is False; an empty reply sets IsActive to False, which
  ''' stops every later service request.
  ''' </summary>
  Public Sub GetToken(p_UserId As String, p_Password As String)
    Dim l_sUrl As String
    Dim l_ApiToken As StreamReader

    If Not Me.IsActive Then
      Return
    End If

    l_sUrl = String.Format("{0}GetToken?apikey={1}&username={2}&password={3}", Me.ApiRootUrl, Me.ApiKey, Uri.EscapeDataString(If(p_UserId, "")), Uri.EscapeDataString(If(p_Password, "")))
    l_ApiToken = New StreamReader(Common.mitetorHttpWebRequest(l_sUrl))
    m_ApiToken = l_ApiToken.ReadLine()
    l_ApiToken.Close()
    If String.IsNullOrEmpty(m_ApiToken) Then
      Me.IsActive = False
    End If
  End Sub

  ''' <summary>
  ''' Looks up one article in the source selected by ApiUsage, appends at most one row to the cache
  ''' and returns whether anything was found. Unless p_IgnoreItemsNotFound is True, an article that
  ''' is not found still gets a placeholder row. p_ExactMatch affects only the service query.
  ''' </summary>
  Public Function SearchProducts(p_SearchString As String, p_Amount As Double, Optional p_IgnoreItemsNotFound As Boolean = False, Optional p_ExactMatch As Boolean = True) As Boolean
    Dim l_DataRow As DataRow
    Dim l_Found As Boolean

    l_DataRow = m_DataCache.NewRow
    l_Found = False

    ' l_WholesalerRow(1) is the Name column, which names that wholesaler's total column in the
    ' cache.
    For Each l_WholesalerRow As DataRow In m_Wholesalers.Rows
      l_DataRow(l_WholesalerRow(1).ToString) = 0
    Next

    Select Case Me.ApiUsage
      Case UsageState.LoLa
        Dim l_LoLaDataTable As DataTable
        Dim l_SqlString As String
        Dim l_IsFirst As Boolean
        l_LoLaDataTable = New DataTable
        ' Matches the article number as given or upper-cased; quotes are doubled so the value
        ' stays inside the SQL literal.
        l_SqlString = String.Format("Select * from Pricelist where anr = '{0}' or anr= UPPER('{0}');", Replace(p_SearchString, "'", "''"))
        l_LoLaDataTable = m_LoLa.ExecuteQuery(l_SqlString)
        If l_LoLaDataTable.Rows.Count = 0 Then
          Dim l_Regex As Text.RegularExpressions.Regex
          Dim l_RegexMatch As Text.RegularExpressions.Match

          ' A search text of exactly ten digits that finds nothing is retried with its first seven
          ' digits, so 1234567890 becomes 1234567. p_SearchString itself is shortened, so a later
          ' placeholder row shows the shorter number.
          l_Regex = New Text.RegularExpressions.Regex("^\d{10,10}$")
          l_RegexMatch = l_Regex.Match(p_SearchString)

          If l_RegexMatch.Success Then
            p_SearchString = Mid(p_SearchString, 1, 7)
            l_SqlString = String.Format("Select * from Pricelist where anr = '{0}' ;", p_SearchString)
            l_LoLaDataTable = m_LoLa.ExecuteQuery(l_SqlString)
          End If
        End If

        ' When the first hit has an EAN, the result is replaced by every price-list row with that
        ' EAN. Each supplier listing the same product then contributes its price, even under a
        ' different article number.
        If (l_LoLaDataTable.Rows.Count > 0) Then
          If Not DBNull.Value.Equals(l_LoLaDataTable.Rows(0)("ean")) Then
            Dim l_LoLaDataTableEAN As DataTable
            l_LoLaDataTableEAN = New DataTable

            l_SqlString = String.Format("Select * from Pricelist WHERE ean='{0}';", Replace(l_LoLaDataTable.Rows(0)("ean").ToString, "'", "''"))
            l_LoLaDataTable = m_LoLa.ExecuteQuery(l_SqlString)
          End If
        End If

        ' If there is still no hit, the search text itself is tried as an EAN.
        If l_LoLaDataTable.Rows.Count = 0 Then
          Dim l_LoLaDataTableEAN As DataTable
          l_LoLaDataTableEAN = New DataTable

          l_SqlString = String.Format("Select * from Pricelist WHERE ean='{0}';", Replace(p_SearchString, "'", "''"))
          l_LoLaDataTable = m_LoLa.ExecuteQuery(l_SqlString)
        End If

        ' Article fields come from the first row only; each row then fills its own supplier's
        ' columns. The total is Netto times the amount, with an amount of 0 counted as 1, so Netto
        ' 12.5 and amount 4 give 50. A row that fails, for example a supplier without columns, is
        ' logged and skipped, and the article row is still added.
        If l_LoLaDataTable.Rows.Count > 0 Then
          l_IsFirst = True
          For Each l_LoLaDataRow As DataRow In l_LoLaDataTable.Rows
            Try
              If l_IsFirst Then
                l_DataRow("Nr") = l_LoLaDataRow("anr")
                l_DataRow("Menge") = p_Amount
                l_DataRow("Kurztext") = l_LoLaDataRow("Kurztext")
                l_DataRow("EAN") = l_LoLaDataRow("ean")
                l_DataRow("Wnr") = l_LoLaDataRow("wnr")
                IsMember(l_LoLaDataRow("id")) = True
                l_Found = True
                l_IsFirst = False
              End If

              l_DataRow(String.Format("{0}_Nr", l_LoLaDataRow("id"))) = l_LoLaDataRow("anr")
              l_DataRow(String.Format("{0}_ListPrice", l_LoLaDataRow("id"))) = l_LoLaDataRow("Brutto")
              l_DataRow(l_LoLaDataRow("Name")) = l_LoLaDataRow("Netto") * IIf(p_Amount = 0, 1, p_Amount)
              l_DataRow(String.Format("{0}_NetPrice", l_LoLaDataRow("id"))) = l_LoLaDataRow("Netto")
              IsMember(l_LoLaDataRow("id")) = True
            Catch ex As Exception
              Common.LogMessage(String.Format("KlarPrisApi/SearchProducts: *** Datenübernahmefehler (LeiLa): *** {0}{1}", vbCrLf, ex.Message))
            End Try
          Next
          m_DataCache.Rows.Add(l_DataRow)
        End If


      Case UsageState.KlarPris
        If Me.IsActive Then
          Dim l_sUrl As String
          Dim l_ApiArticleResponse As KlarPrisApi.ApiArticleResponse
          Dim l_ApiResult As StreamReader
          Dim l_JsonRaw As String
          Dim l_JsonSerializer As DataContractJsonSerializer
          Dim l_JsonMemoryStream As MemoryStream

          ' Exact matching wraps the escaped search text in double quotes; otherwise the text is
          ' sent bare.
          l_sUrl = IIf(p_ExactMatch,
                       String.Format("{0}SearchProducts?apikey={1}&token={2}&searchText=""{3}""", Me.ApiRootUrl, Me.ApiKey, m_ApiToken, Uri.EscapeDataString(If(p_SearchString, ""))),
                       String.Format("{0}SearchProducts?apikey={1}&token={2}&searchText={3}", Me.ApiRootUrl, Me.ApiKey, m_ApiToken, Uri.EscapeDataString(If(p_SearchString, ""))))
          ' The token and key are replaced by *** before the URL is logged.
          Common.LogMessage(String.Format("KlarPrisApi/SearchProducts: URL: {0}", Replace(Replace(l_sUrl, m_ApiToken, "***"), Me.ApiKey, "***")))
          l_ApiResult = New StreamReader(Common.mitetorHttpWebRequest(l_sUrl))

          l_JsonSerializer = New DataContractJsonSerializer(GetType(KlarPrisApi.ApiArticleResponse))
          l_JsonRaw = l_ApiResult.ReadToEnd()
          l_ApiResult.Close()
          Common.LogMessage(String.Format("KlarPrisApi/SearchProducts: ApiArticleResponse: {0}", l_JsonRaw))
          ' The reply is read as text first so it can be logged, then parsed again from a UTF-8
          ' memory stream.
          l_JsonMemoryStream = New MemoryStream(Encoding.UTF8.GetBytes(l_JsonRaw))
          l_ApiArticleResponse = l_JsonSerializer.ReadObject(l_JsonMemoryStream)

          Try
            ' A successful but empty reply for a ten-digit number is retried with its first seven
            ' digits, always as a quoted exact search.
            If l_ApiArticleResponse.Success And l_ApiArticleResponse.Result.Count = 0 Then
              Dim l_Regex As Text.RegularExpressions.Regex
              Dim l_RegexMatch As Text.RegularExpressions.Match

              l_Regex = New Text.RegularExpressions.Regex("^\d{10,10}$")
              l_RegexMatch = l_Regex.Match(p_SearchString)

              If l_RegexMatch.Success Then
                p_SearchString = Mid(p_SearchString, 1, 7)
                l_sUrl = String.Format("{0}SearchProducts?apikey={1}&token={2}&searchText=""{3}""", Me.ApiRootUrl, Me.ApiKey, m_ApiToken, Uri.EscapeDataString(If(p_SearchString, "")))
                Common.LogMessage(String.Format("KlarPrisApi/SearchProducts 4 Viessmann: URL: {0}", Replace(Replace(l_sUrl, m_ApiToken, "***"), Me.ApiKey, "***")))
                l_ApiResult = New StreamReader(Common.mitetorHttpWebRequest(l_sUrl))
                l_JsonSerializer = New DataContractJsonSerializer(GetType(KlarPrisApi.ApiArticleResponse))
                l_ApiArticleResponse = l_JsonSerializer.ReadObject(l_ApiResult.BaseStream)
                l_ApiResult.Close()
              End If
            End If


            ' Only the first article of the result is used, because of the Exit For, and its Nr is
            ' the search text, which is the shortened one after a retry. A null Ean or
            ' ManufacturerNumber becomes an empty string before it is copied.
            If l_ApiArticleResponse.Success And l_ApiArticleResponse.Result.Count > 0 Then
              For Each l_ApiArticle As KlarPrisApi.ApiArticle In l_ApiArticleResponse.Result
                l_Found = True
                With l_ApiArticle
                  If IsNothing(.Ean) Then .Ean = ""
                  If IsNothing(.ManufacturerNumber) Then .ManufacturerNumber = ""
                End With
                l_DataRow("Nr") = p_SearchString
                l_DataRow("Menge") = p_Amount
                l_DataRow("Kurztext") = l_ApiArticle.Description
                l_DataRow("EAN") = l_ApiArticle.Ean
                l_DataRow("Wnr") = l_ApiArticle.ManufacturerNumber

                For Each l_ApiWholesaler As KlarPrisApi.ApiArticleDetails In l_ApiArticle.Wholesalers
                  Try
                    With l_ApiWholesaler
                      ' A wholesaler without its own number gets the article number in its _Nr
                      ' column.
                      If IsNothing(.AlternativeNumber) Then .AlternativeNumber = l_ApiArticle.Number
                      l_DataRow(String.Format("{0}_Nr", l_ApiWholesaler.WholesalerId.ToString)) = .AlternativeNumber
                      l_DataRow(String.Format("{0}_ListPrice", .WholesalerId.ToString)) = .ListPrice
                      l_DataRow(Me.GetWholesalerName(.WholesalerId.ToString)) = .NetPrice *
                                                                                               IIf(p_Amount = 0, 1, p_Amount)
                      l_DataRow(String.Format("{0}_NetPrice", .WholesalerId.ToString)) = .NetPrice
                      Me.IsMember(.WholesalerId.ToString) = True
                    End With
                  Catch ex As Exception
                    Common.LogMessage(String.Format("KlarPrisApi/SearchProducts: *** Datenübernahmefehler (KlarPris): *** {0}{1}", vbCrLf, ex.Message))
                  End Try
                Next
                Exit For
              Next

              m_DataCache.Rows.Add(l_DataRow)
            End If
          Catch ex As Exception
            ' A failure while reading the reply's contents, such as a Result of Nothing, reports
            ' not found, so the placeholder row may follow.
            Common.LogMessage(String.Format("KlarPrisApi/SearchProducts: *** KlarPrisApi - Exception *** {0}{1}", vbCrLf, ex.Message))
            l_Found = False
          End Try
        End If


      Case UsageState.LoLaAndKlarPris
        Dim l_FoundKlarPris As Boolean
        Dim l_FoundLoLa As Boolean

        Me.ApiUsage = UsageState.KlarPris
        ' p_IgnoreItemsNotFound is True for both calls, so neither adds its own not-found row;
        ' only the outer call can add one. ApiUsage is switched because the recursive call
        ' dispatches on it, and it is restored also when a call throws.
        Try
        l_FoundKlarPris = Me.SearchProducts(p_SearchString, p_Amount, True, p_ExactMatch)
        Me.ApiUsage = UsageState.LoLa
        l_FoundLoLa = Me.SearchProducts(p_SearchString, p_Amount, True, p_ExactMatch)
        Finally
          Me.ApiUsage = UsageState.LoLaAndKlarPris
        End Try

        ' Each recursive call adds a row exactly when it reports found, so with both found the
        ' last two rows are the service row and then the database row. The service row keeps its
        ' values and takes the database value wherever it holds 0 as a Double or an empty string;
        ' DBNull cells are not replaced. The database row is then removed, leaving one merged row.
        If l_FoundKlarPris And l_FoundLoLa Then
          Dim l_LastRow As Integer
          Dim l_ValueKlarPris As Object
          Dim l_ValueLoLa As Object

          l_LastRow = m_DataCache.Rows.Count - 1
          For Each l_Column As DataColumn In m_DataCache.Columns
            l_ValueKlarPris = m_DataCache.Rows(l_LastRow - 1)(l_Column.ColumnName)
            l_ValueLoLa = m_DataCache.Rows(l_LastRow)(l_Column.ColumnName)
            If l_ValueKlarPris.GetType.ToString = "System.Double" Then
              If (l_ValueKlarPris = 0) Then
                m_DataCache.Rows(l_LastRow - 1)(l_Column.ColumnName) = l_ValueLoLa
              End If
            End If
            If l_ValueKlarPris.GetType.ToString = "System.String" Then
              If l_ValueKlarPris.ToString.Length = 0 Then
                m_DataCache.Rows(l_LastRow - 1)(l_Column.ColumnName) = l_ValueLoLa
              End If
            End If
          Next
          m_DataCache.Rows.RemoveAt(l_LastRow)
        End If

        l_Found = l_FoundKlarPris Or l_FoundLoLa

      Case UsageState.None

    End Select

    ' The placeholder row is charged to wholesaler 999999, which GetWholesalers creates. Its
    ' prices of 0.000001 are above 0, so KlarPrisValues keeps those columns visible, while
    ' GetDetails skips this id.
    If Not l_Found And Not p_IgnoreItemsNotFound Then
      Common.LogMessage(String.Format("KlarPrisApi/SearchProducts: *** unbekannten *** Artikel übernehmen"))
      Dim l_unknownWholesalerID As String
      l_unknownWholesalerID = "999999"
      l_DataRow("Nr") = p_SearchString
      l_DataRow("Menge") = p_Amount
      l_DataRow("Kurztext") = "*** Artikel nicht gefunden ***"
      l_DataRow("EAN") = ""
      l_DataRow("Wnr") = ""
      l_DataRow(String.Format("{0}_Nr", l_unknownWholesalerID)) = p_SearchString
      l_DataRow(String.Format("{0}_ListPrice", l_unknownWholesalerID)) = 0.000001
      l_DataRow(Me.GetWholesalerName(l_unknownWholesalerID)) = 0.000001
      l_DataRow(String.Format("{0}_NetPrice", l_unknownWholesalerID)) = 0.000001
      IsMember(l_unknownWholesalerID) = True
      Common.LogMessage(String.Format("KlarPrisApi/SearchProducts: Ergebnis zurückgeben."))
      m_DataCache.Rows.Add(l_DataRow)
    End If
    Return l_Found
  End Function


  ''' <summary>
  ''' Returns a detached row from NewRow, never added to the cache, that describes article p_Nr at
  ''' wholesaler p_ID. When nothing matches, it carries p_Nr and the not-found text, with the other
  ''' fields at their defaults.
  ''' </summary>
  Public Function GetArticleDetails(p_ID As Integer, p_Nr As String, Optional p_ExactMatch As Boolean = True) As DataRow
    Dim l_DataRow As DataRow

    l_DataRow = m_DataCache.NewRow
    l_DataRow("Nr") = p_Nr
    l_DataRow("Kurztext") = "*** Artikel nicht gefunden ***"

    Select Case Me.ApiUsage
      Case UsageState.LoLa
        Dim l_SqlString As String
        Dim l_LoLaDataTable As DataTable

        ' The query is limited to one supplier id; if several rows match, the last one read wins
        ' because each overwrites the row.
        l_SqlString = String.Format("Select * from Pricelist where (id = {0} AND (anr = '{1}' or anr= UPPER('{1}')));", p_ID, Replace(p_Nr, "'", "''"))
        l_LoLaDataTable = New DataTable

        l_LoLaDataTable = m_LoLa.ExecuteQuery(l_SqlString)
        If l_LoLaDataTable.Rows.Count = 0 Then
        End If

        For Each l_LoLaDataRow As DataRow In l_LoLaDataTable.Rows
          l_DataRow("Nr") = l_LoLaDataRow("anr")
          l_DataRow("Menge") = 0
          l_DataRow("Kurztext") = l_LoLaDataRow("Kurztext")
          l_DataRow("EAN") = l_LoLaDataRow("ean")
          l_DataRow("Wnr") = l_LoLaDataRow("wnr")

          l_DataRow(String.Format("{0}_Nr", l_LoLaDataRow("id"))) = l_LoLaDataRow("anr")
          l_DataRow(String.Format("{0}_ListPrice", l_LoLaDataRow("id"))) = l_LoLaDataRow("Brutto")
          l_DataRow(String.Format("{0}_NetPrice", l_LoLaDataRow("id"))) = l_LoLaDataRow("Netto")
        Next

      Case UsageState.KlarPris
        If Not Me.IsActive Then
          Return l_DataRow
        End If
        Try
          Dim l_sUrl As String
          Dim l_ApiArticleResponse As KlarPrisApi.ApiArticleResponse
          Dim l_ApiResult As StreamReader
          Dim l_JsonSerializer As DataContractJsonSerializer

          ' The wholesalers parameter limits the service search to p_ID, and the number is always
          ' sent quoted.
          l_sUrl = String.Format("{0}SearchProducts?apikey={1}&token={2}&searchText=""{3}""&wholesalers={4}", Me.ApiRootUrl, Me.ApiKey, m_ApiToken, Uri.EscapeDataString(If(p_Nr, "")), p_ID.ToString)
          l_ApiResult = New StreamReader(Common.mitetorHttpWebRequest(l_sUrl))

          l_JsonSerializer = New DataContractJsonSerializer(GetType(KlarPrisApi.ApiArticleResponse))
          l_ApiArticleResponse = l_JsonSerializer.ReadObject(l_ApiResult.BaseStream)
          l_ApiResult.Close()

          Dim l_ResultRow As DataRow

          l_ResultRow = m_DataCache.NewRow

          If l_ApiArticleResponse.Result.Count = 0 Then
          End If

          For Each l_ApiArticle As KlarPrisApi.ApiArticle In l_ApiArticleResponse.Result
            ' An article is taken only when p_ExactMatch is set, and only the first one whose
            ' Number equals p_Nr ignoring case; with p_ExactMatch False the defaults are returned.
            If p_ExactMatch AndAlso p_Nr.ToUpper = l_ApiArticle.Number.ToUpper Then
              l_DataRow("Nr") = l_ApiArticle.Number
              l_DataRow("Menge") = 0
              l_DataRow("Kurztext") = l_ApiArticle.Description
              l_DataRow("EAN") = l_ApiArticle.Ean
              l_DataRow("Wnr") = l_ApiArticle.ManufacturerNumber

              For Each l_ApiWholesaler As KlarPrisApi.ApiArticleDetails In l_ApiArticle.Wholesalers
                l_ResultRow(String.Format("{0}_Nr", l_ApiWholesaler.WholesalerId.ToString)) = l_ApiWholesaler.AlternativeNumber
                l_ResultRow(String.Format("{0}_ListPrice", l_ApiWholesaler.WholesalerId.ToString)) = l_ApiWholesaler.ListPrice
                l_ResultRow(String.Format("{0}_NetPrice", l_ApiWholesaler.WholesalerId.ToString)) = l_ApiWholesaler.NetPrice
              Next
              Exit For
            End If
          Next
        Catch ex As Exception
          ' Any failure, such as a null Result or Number, restores the default number and text.
          Common.LogMessage(String.Format("KlarPrisApi/GetArticleDetails: Exception {0}", ex.Message))
          l_DataRow("Nr") = p_Nr
          l_DataRow("Kurztext") = "*** Artikel nicht gefunden ***"
        End Try
      Case UsageState.LoLaAndKlarPris

        ' Ids strictly between 100000 and 900000 are read from the database and all others from
        ' the service, so 200001 goes to LoLa and 104 to KlarPris. ApiUsage is restored once the
        ' recursive call returns.
        Me.ApiUsage = IIf(p_ID > 100000 And p_ID < 900000, UsageState.LoLa, UsageState.KlarPris)
        l_DataRow = Me.GetArticleDetails(p_ID, p_Nr, p_ExactMatch)
        Me.ApiUsage = UsageState.LoLaAndKlarPris

      Case UsageState.None
    End Select

    Return l_DataRow
  End Function


  ''' <summary>
  ''' Registers each wholesaler once, as a row in m_Wholesalers plus four cache columns in the fixed
  ''' order that GetDetails and KlarPrisValues depend on. Ids already registered are skipped, so the
  ''' method can run again without adding a column twice, which Columns.Add would reject.
  ''' </summary>
  Public Sub GetWholesalers()
    Dim l_FieldName As String
    Dim l_unknownWholesalerID As String

    l_unknownWholesalerID = "999999"

    ' Placeholder wholesaler 999999, named unbekannt, receives the articles that were not found.
    If Me.GetWholesalerName(CInt(l_unknownWholesalerID)).Length = 0 Then
      l_FieldName = String.Format("{0}_NetPrice", l_unknownWholesalerID)
      m_DataCache.Columns.Add(l_FieldName, GetType(Double))
      m_DataCache.Columns(l_FieldName).DefaultValue = 0

      l_FieldName = "unbekannt"
      m_DataCache.Columns.Add(l_FieldName, GetType(Double))
      m_DataCache.Columns(l_FieldName).DefaultValue = 0

      l_FieldName = String.Format("{0}_Nr", l_unknownWholesalerID)
      m_DataCache.Columns.Add(l_FieldName, GetType(String))
      m_DataCache.Columns(l_FieldName).DefaultValue = ""

      l_FieldName = String.Format("{0}_ListPrice", l_unknownWholesalerID)
      m_DataCache.Columns.Add(l_FieldName, GetType(Double))
      m_DataCache.Columns(l_FieldName).DefaultValue = 0

      Dim l_RowWholesaler As DataRow = m_Wholesalers.NewRow
      l_RowWholesaler("ID") = l_unknownWholesalerID
      l_RowWholesaler("Name") = "unbekannt"
      l_RowWholesaler("IsMember") = False
      m_Wholesalers.Rows.Add(l_RowWholesaler)
    End If


    Select Case Me.ApiUsage
      Case UsageState.LoLa
        Dim l_SqlString As String
        Dim l_LoLaDataTable As DataTable
        l_SqlString = "SELECT * FROM Lieferanten WHERE Typ='Lieferant';"
        l_LoLaDataTable = New DataTable
        l_LoLaDataTable = m_LoLa.ExecuteQuery(l_SqlString)
        For Each l_Row As DataRow In l_LoLaDataTable.Rows
          Try
            ' A name that has a column already (a wholesaler of the service in combined mode)
            ' keeps that column, as an id known to both does.
            If Me.GetWholesalerName(l_Row("id")).Length OrElse m_DataCache.Columns.Contains(l_Row("Name")) Then
              Continue For
            End If
            l_FieldName = String.Format("{0}_NetPrice", l_Row("id"))
            m_DataCache.Columns.Add(l_FieldName, GetType(Double))
            m_DataCache.Columns(l_FieldName).DefaultValue = 0

            l_FieldName = l_Row("Name")
            m_DataCache.Columns.Add(l_FieldName, GetType(Double))
            m_DataCache.Columns(l_FieldName).DefaultValue = 0

            l_FieldName = String.Format("{0}_Nr", l_Row("id"))
            m_DataCache.Columns.Add(l_FieldName, GetType(String))
            m_DataCache.Columns(l_FieldName).DefaultValue = ""

            l_FieldName = String.Format("{0}_ListPrice", l_Row("id"))
            m_DataCache.Columns.Add(l_FieldName, GetType(Double))
            m_DataCache.Columns(l_FieldName).DefaultValue = 0

            Dim l_RowWholesaler As DataRow = m_Wholesalers.NewRow
            l_RowWholesaler("ID") = l_Row("id")
            l_RowWholesaler("Name") = l_Row("Name")
            l_RowWholesaler("IsMember") = False
            m_Wholesalers.Rows.Add(l_RowWholesaler)
          Catch ex As Exception
            ' A failure, for example a duplicate column name, is logged and the next supplier is
            ' processed; columns added before the failure stay in the cache.
            Common.LogMessage(String.Format("KlarPrisApi/GetWholesalers: {0}", ex.Message))
          End Try
        Next

      Case UsageState.KlarPris
        If Not Me.IsActive Then
          Return
        End If
        Dim l_sUrl As String
        Dim l_ApiResult As StreamReader
        Dim l_ApiWholesalerResponse As KlarPrisApi.ApiWholesalerResponse
        Dim l_JsonSerializer As DataContractJsonSerializer

        ' The wholesaler list is requested with the API key only, without a token.
        l_sUrl = String.Format("{0}GetWholesalers?apikey={1}", Me.ApiRootUrl, Me.ApiKey)
        l_ApiResult = New StreamReader(Common.mitetorHttpWebRequest(l_sUrl))

        l_JsonSerializer = New DataContractJsonSerializer(GetType(KlarPrisApi.ApiWholesalerResponse))
        l_ApiWholesalerResponse = l_JsonSerializer.ReadObject(l_ApiResult.BaseStream)
        l_ApiResult.Close()

        ' Four fixed ids and names are appended to the service's list, so they get columns like
        ' any listed wholesaler.
        Dim l_IdWholesaler As Integer() = New Integer() {104, 105, 106, 107}
        Dim l_NameWholesaler As String() = New String() {"1.GC-Variante", "2.GC-Variante", "1.GUT-Variante", "2.GUT-Variante"}
        For l_iC = 0 To l_IdWholesaler.GetUpperBound(0)
          Dim l_Lieferant As KlarPrisApi.ApiWholesaler

          l_Lieferant = New KlarPrisApi.ApiWholesaler
          With l_Lieferant
            .Id = l_IdWholesaler(l_iC)
            .Name = l_NameWholesaler(l_iC)
          End With
          l_ApiWholesalerResponse.Result.Add(l_Lieferant)
        Next

        For Each l_Lieferant As ApiWholesaler In l_ApiWholesalerResponse.Result
          ' Ids that are already registered keep their existing columns.
          If Me.GetWholesalerName(l_Lieferant.Id).Length Then
            Continue For
          End If
          l_FieldName = String.Format("{0}_NetPrice", l_Lieferant.Id)
          m_DataCache.Columns.Add(l_FieldName, GetType(Double))
          m_DataCache.Columns(l_FieldName).DefaultValue = 0

          l_FieldName = l_Lieferant.Name
          m_DataCache.Columns.Add(l_FieldName, GetType(Double))
          m_DataCache.Columns(l_FieldName).DefaultValue = 0

          l_FieldName = String.Format("{0}_Nr", l_Lieferant.Id)
          m_DataCache.Columns.Add(l_FieldName, GetType(String))
          m_DataCache.Columns(l_FieldName).DefaultValue = ""

          l_FieldName = String.Format("{0}_ListPrice", l_Lieferant.Id)
          m_DataCache.Columns.Add(l_FieldName, GetType(Double))
          m_DataCache.Columns(l_FieldName).DefaultValue = 0

          Dim l_RowWholesaler As DataRow = m_Wholesalers.NewRow
          l_RowWholesaler("ID") = l_Lieferant.Id
          l_RowWholesaler("Name") = l_Lieferant.Name
          l_RowWholesaler("IsMember") = False
          m_Wholesalers.Rows.Add(l_RowWholesaler)
        Next

      Case UsageState.LoLaAndKlarPris
        ' The service runs first, so the database branch afterwards skips names the service has
        ' already registered.
        Me.ApiUsage = UsageState.KlarPris
        Me.GetWholesalers()
        Me.ApiUsage = UsageState.LoLa
        Me.GetWholesalers()
        Me.ApiUsage = UsageState.LoLaAndKlarPris

      Case UsageState.None

    End Select
  End Sub


  ''' <summary>
  ''' Builds one detail row per wholesaler that has a price for the cached article with Pos
  ''' p_PosKey, which must exist in the cache; descriptive fields come from GetArticleDetails, and
  ''' placeholder wholesaler 999999 is left out.
  ''' </summary>
  Public Function GetDetails(p_PosKey As Integer) As DataTable
    Dim l_details As DataTable
    Dim l_DataRow As DataRow
    Dim l_SplittedByUnderscores As String()
    Dim l_WholesalerPriceColumnName As String
    Dim l_DataRowDetails As DataRow


    l_details = New DataTable("Details")
    l_details.Columns.Add("ID", GetType(Integer))
    l_details.Columns.Add("Lieferant", GetType(String))
    l_details.Columns.Add("Artikel-Nr", GetType(String))
    l_details.Columns.Add("Kurztext", GetType(String))
    l_details.Columns.Add("EAN/GTIN", GetType(String))
    l_details.Columns.Add("Hersteller-Nr", GetType(String))
    l_details.Columns.Add("Netto", GetType(Double))
    l_details.Columns.Add("Brutto", GetType(Double))

    l_DataRow = m_DataCache.Rows.Find(p_PosKey)

    For Each l_Column As DataColumn In m_DataCache.Columns
      ' Only names with exactly one underscore in the form {prefix}_NetPrice are used. For
      ' example, 104_NetPrice splits into 104 and NetPrice, while 104_Nr or a wholesaler name
      ' without an underscore is skipped.
      l_SplittedByUnderscores = Split(l_Column.ColumnName, "_")

      If l_SplittedByUnderscores.GetUpperBound(0) <> 1 Then
        Continue For
      End If

      l_DataRowDetails = l_details.NewRow
      l_WholesalerPriceColumnName = String.Format("{0}_NetPrice", l_SplittedByUnderscores(0))
      If l_Column.ColumnName <> l_WholesalerPriceColumnName Then
        Continue For
      End If
      Dim l_WholesalerId As Integer = CLng(l_SplittedByUnderscores(0))

      If l_WholesalerId <> 999999 Then

        Dim i_Index As Integer
        ' Reads the wholesaler's other columns by offset from its NetPrice column, relying on
        ' GetWholesalers' order: +1 is the name (total) column, +2 is _Nr and +3 is _ListPrice.
        ' The total at +1 is not read.
        i_Index = l_Column.Ordinal
        l_DataRowDetails("Netto") = l_DataRow(i_Index)

        i_Index += 1
        l_DataRowDetails("ID") = l_WholesalerId
        l_DataRowDetails("Lieferant") = GetWholesalerName(l_WholesalerId)

        i_Index += 1
        ' An empty supplier number falls back to the row's own article number.
        l_DataRowDetails("Artikel-Nr") = IIf(l_DataRow(i_Index).ToString.Length > 0, l_DataRow(i_Index), l_DataRow("Nr"))

        i_Index += 1
        l_DataRowDetails("Brutto") = l_DataRow(i_Index)
        i_Index += 1

        ' Wholesalers with neither a net nor a list price are left out. Each one kept costs a
        ' GetArticleDetails lookup, which may be a database query or a service request.
        If (l_DataRowDetails("Netto") + l_DataRowDetails("Brutto")) > 0 Then
          Dim l_DataRowArticleDetails As DataRow = Me.GetArticleDetails(l_WholesalerId, l_DataRowDetails("Artikel-Nr"), True)
          l_DataRowDetails("Artikel-Nr") = l_DataRowArticleDetails("Nr")
          l_DataRowDetails("Kurztext") = l_DataRowArticleDetails("Kurztext")
          l_DataRowDetails("EAN/GTIN") = l_DataRowArticleDetails("EAN")
          l_DataRowDetails("Hersteller-Nr") = l_DataRowArticleDetails("Wnr")
          l_details.Rows.Add(l_DataRowDetails)
        End If
      End If
    Next
    Return l_details
  End Function


  ''' <summary>
  ''' Sets the key, root URL and mode, creates both tables, then settles the final mode:
  ''' service-only mode without a user id falls back to the database or to None, depending on
  ''' Options.UseLoLa. An empty software id leaves IsActive False, so no service request is made.
  ''' GetWholesalers runs after the mode is fixed so the columns match it, and the grid is bound to
  ''' the cache last.
  ''' </summary>
  Public Sub New(p_ApiUsage As UsageState, Optional p_UserId As String = "", Optional p_Password As String = "", Optional p_SoftwareId As String = "YOUR-SOFTWARE-ID", Optional p_ApiRootUrl As String = "https://api.suprice.de/api/")
    InitializeComponent()
    Me.IsActive = IIf(p_SoftwareId.Length > 0, True, False)
    Me.ApiRootUrl = p_ApiRootUrl
    Me.ApiKey = p_SoftwareId
    Me.ApiUsage = p_ApiUsage

    m_Wholesalers = New DataTable("Lieferanten")
    m_Wholesalers.Columns.Add("ID", GetType(Integer))
    m_Wholesalers.PrimaryKey = New DataColumn() {m_Wholesalers.Columns("ID")}
    m_Wholesalers.Columns.Add("Name", GetType(String))
    m_Wholesalers.Columns.Add("IsMember", GetType(Boolean))
    m_Wholesalers.Columns("IsMember").DefaultValue = False

    m_DataCache = New DataCache("KlarPris")

    Select Case Me.ApiUsage
      Case UsageState.LoLa
        m_LoLa = New LoLa(LoLa.LoLaView.Invisible)

      Case UsageState.LoLaAndKlarPris
        m_LoLa = New LoLa(LoLa.LoLaView.Invisible)
        Me.GetToken(p_UserId, p_Password)

      Case UsageState.KlarPris
        If p_UserId.Length Then
          Me.GetToken(p_UserId, p_Password)
        Else
          Dim l_Options As New Options()
          If l_Options.UseLoLa Then
            m_LoLa = New LoLa(LoLa.LoLaView.Invisible)
            Me.ApiUsage = UsageState.LoLa
          Else
            Me.ApiUsage = UsageState.None
          End If
        End If

      Case Else
        Me.ApiUsage = UsageState.None
    End Select

    Me.GetWholesalers()

    m_ResultDataGridView.DataSource = m_DataCache
  End Sub
  ''' <summary>
  ''' Same as the first constructor, with the user id and password placed first.
  ''' </summary>
  Public Sub New(p_UserId As String, p_Password As String, p_ApiUsage As UsageState, Optional p_SoftwareId As String = "YOUR-SOFTWARE-ID", Optional p_ApiRootUrl As String = "https://api.suprice.de/api/")
    Me.New(p_ApiUsage, p_UserId, p_Password, p_SoftwareId, p_ApiRootUrl)
  End Sub

  ''' <summary>
  ''' Finds the row by article number and its old amount, formatted with the invariant culture so
  ''' 2.5 stays 2.5. It stores the new amount in the first match and rescales that row's totals,
  ''' with an amount of 0 counted as 1 as in SearchProducts. For example, a total of 50 at amount 4
  ''' changed to 2 becomes 50 / 4 * 2 = 25. No match or any failure returns False; the amount is
  ''' written before the totals, so a failure while rescaling leaves it changed.
  ''' </summary>
  Public Function UpdateAmount(p_Key As String, p_NewValue As Double, p_OldValue As Double) As Boolean
    Dim l_whereClause As String
    Dim l_foundItems As DataRow()
    Dim l_foundItem As DataRow()
    Dim l_Value As Double

    l_whereClause = String.Format(Globalization.CultureInfo.InvariantCulture, "Nr='{0}' AND Menge={1}", Replace(p_Key, "'", "''"), p_OldValue)
    Try
      l_foundItem = m_DataCache.Select(l_whereClause)

      l_foundItem(0)("Menge") = p_NewValue
      l_foundItems = m_DataCache.Select(l_whereClause)

      If p_NewValue = 0 Then
        p_NewValue = 1
      End If

      If p_OldValue = 0 Then
        p_OldValue = 1
      End If

      ' Only the totals follow the amount, in the columns named after the wholesalers; unit prices
      ' and numbers stay.
      For Each l_Wholesaler As DataRow In m_Wholesalers.Rows
        l_Value = CDbl(l_foundItem(0).Item(l_Wholesaler("Name")))
        l_foundItem(0).Item(l_Wholesaler("Name")) = l_Value / p_OldValue * p_NewValue
      Next

      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Removes the cache row whose Pos key matches and returns False when there is none; Pos values
  ''' are not renumbered here, KlarPrisValues does that.
  ''' </summary>
  Public Function DeleteItem(p_PosNoKey As Integer) As Boolean
    Dim l_CacheRow As DataRow
    Dim l_CacheRowIndex As Integer

    l_CacheRow = m_DataCache.Rows.Find(p_PosNoKey)
    If IsNothing(l_CacheRow) Then
      Return False
    End If

    l_CacheRowIndex = m_DataCache.Rows.IndexOf(l_CacheRow)
    If l_CacheRowIndex = -1 Then
      Return False
    End If

    m_DataCache.Rows.RemoveAt(l_CacheRowIndex)

    Return True
  End Function

  ''' <summary>
  ''' Writes any value into any field of the row with Pos p_PosKey. Only a missing row returns
  ''' False; an unknown field or an unsuitable value throws from DataRow.
  ''' </summary>
  Public Function UpdateItem(p_PosKey As Integer, p_Field As String, p_NewValue As Object) As Boolean
    Dim l_CacheRow As DataRow

    l_CacheRow = m_DataCache.Rows.Find(p_PosKey)
    If IsNothing(l_CacheRow) Then
      Return False
    End If

    l_CacheRow(p_Field) = p_NewValue

    Return True
  End Function

  ''' <summary>
  ''' Looks up the row whose Pos key matches and removes it, as DeleteItem does; returns False when
  ''' no row has that key.
  ''' </summary>
  Public Function InsertItem(l_PosNoToDelete As Integer) As Boolean
    Dim l_CacheRow As DataRow
    Dim l_CacheRowIndex As Integer

    l_CacheRow = m_DataCache.Rows.Find(l_PosNoToDelete)
    If IsNothing(l_CacheRow) Then
      Return False
    End If

    l_CacheRowIndex = m_DataCache.Rows.IndexOf(l_CacheRow)
    If l_CacheRowIndex = -1 Then
      Return False
    End If

    m_DataCache.Rows.RemoveAt(l_CacheRowIndex)

    Return True
  End Function

  ''' <summary>
  ''' Returns a format string for each cache column by ordinal: @ by default, and #0,00 for names
  ''' containing PRICE, such as 104_NetPrice, or ---. The array has one slot more than there are
  ''' columns, and the last slot stays Nothing.
  ''' </summary>
  Public Function DataCacheColumnsFormat() As String()
    Dim l_Format As String()
    Dim l_Index As Integer

    l_Format = New String(3) {}
    l_Format = New String(m_DataCache.Columns.Count) {}

    For Each l_column As DataColumn In m_DataCache.Columns
      l_Index = l_column.Ordinal
      l_Format(l_Index) = "@"

      If InStr(l_column.ColumnName.ToUpper, "price".ToUpper, CompareMethod.Text) Then
        l_Format(l_Index) = "#0,00"
      End If

      If InStr(l_column.ColumnName.ToUpper, "---".ToUpper, CompareMethod.Text) Then
        l_Format(l_Index) = "#0,00"
      End If
    Next
    Return l_Format
  End Function

  ''' <summary>
  ''' Scans every cell of every row and takes the first whose text equals p_ArticleNo in a column
  ''' named with exactly one underscore. The part before the underscore is the wholesaler id, whose
  ''' name is returned with spaces turned into hyphens; a match in 104_Nr for a wholesaler named Foo
  ''' Bar gives Foo-Bar. Returns ?? when nothing matches.
  ''' </summary>
  Public Function GetArticleWholesaler(p_ArticleNo As Object) As String
    Dim l_Details As String()
    Dim l_WholesalerName As String
    Dim l_WholesalerIdFound As Boolean

    l_WholesalerName = "??"
    l_WholesalerIdFound = False

    For Each l_CacheRow As DataRow In m_DataCache.Rows
      For Each l_CacheColumn As DataColumn In m_DataCache.Columns
        If l_CacheRow(l_CacheColumn).ToString = p_ArticleNo Then
          l_Details = Split(l_CacheColumn.ColumnName, "_")
          If l_Details.GetUpperBound(0) = 1 Then
            l_WholesalerIdFound = True
            l_WholesalerName = Me.GetWholesalerName(CInt(l_Details(0)))
            l_WholesalerName = Replace(l_WholesalerName, " ", "-")
            Exit For
          End If
        End If
      Next
      If l_WholesalerIdFound Then
        Exit For
      End If
    Next

    Return l_WholesalerName
  End Function

  ''' <summary>
  ''' Reads all records of p_UgsFile, skipping the one at index 0, and lists each article with its
  ''' amount and the wholesaler from GetArticleWholesaler as a checked ListView item. The list is
  ''' then handed to p_UgsFile.Split.
  ''' </summary>
  Public Function SplitOrder(p_UgsFile As UGSFile)
    Dim p_FileRecords As List(Of String)
    Dim l_ArticleNo As String
    Dim l_ArticleAmount As Double
    Dim l_WholesalerName As String
    Dim l_ListView As ListView
    Dim l_ListViewItem As ListViewItem

    p_FileRecords = p_UgsFile.Read

    l_ListView = New ListView
    l_WholesalerName = "??"
    For l_iC = 1 To p_FileRecords.Count - 1
      l_ArticleNo = p_UgsFile.GetArtikelNr(p_FileRecords(l_iC))
      l_ArticleAmount = p_UgsFile.GetMenge(p_FileRecords(l_iC))
      l_WholesalerName = Me.GetArticleWholesaler(l_ArticleNo)
      l_ListViewItem = New ListViewItem({l_ArticleNo, l_ArticleAmount.ToString, l_WholesalerName, "", "0", "0"}, 0)
      l_ListViewItem.Checked = True
      l_ListView.Items.Add(l_ListViewItem)
    Next
    p_UgsFile.Split(l_ListView)
  End Function

  ''' <summary>
  ''' Shapes of the service's JSON replies. DataContractJsonSerializer maps JSON members to these
  ''' public properties by name, so the property names must match the reply's member names.
  ''' </summary>
  Public Class ApiArticleDetails
    Property WholesalerId As Integer
    Property ListPrice As Double
    Property NetPrice As Double
    Property AlternativeNumber As String
  End Class

  Public Class ApiArticle
    Property Number As String
    Property Description As String
    Property Ean As String
    Property ManufacturerNumber As String
    Property Wholesalers As List(Of KlarPrisApi.ApiArticleDetails)
    Property ImageUrl As String
    Property Unit As String
  End Class

  Public Class ApiArticleResponse
    Property Success As Boolean
    Property Result As List(Of KlarPrisApi.ApiArticle)
  End Class

  Public Class ApiWholesalerResponse
    Property Success As Boolean
    Property Result As List(Of KlarPrisApi.ApiWholesaler)
  End Class

  Public Class ApiWholesaler
    Property Id As Integer
    Property Name As String
  End Class

  ''' <summary>
  ''' Result table whose base columns GH, Pos, Menge, Nr, EAN, Wnr and Kurztext sit at ordinals 0 to
  ''' 6; KlarPrisValues' thresholds and the columns GetWholesalers appends assume this layout.
  ''' </summary>
  Private Class DataCache
    Inherits DataTable

    Public Sub New(p_Tablename As String)
      Me.TableName = p_Tablename
      Me.Columns.Add("GH", GetType(String))
      Me.Columns("GH").DefaultValue = ""
      Me.Columns.Add("Pos", GetType(Double))
      ' Pos is the primary key and counts 10, 20, 30 and so on as rows are added; Find and the
      ' edit methods address rows by it.
      Me.Columns("Pos").AutoIncrement = True
      Me.Columns("Pos").AutoIncrementSeed = 10
      Me.Columns("Pos").AutoIncrementStep = 10
      Me.Columns.Add("Menge", GetType(Double))
      Me.Columns("Menge").DefaultValue = 0
      Me.Columns.Add("Nr", GetType(String))
      Me.Columns.Add("EAN", GetType(String))
      Me.Columns.Add("Wnr", GetType(String))
      Me.Columns.Add("Kurztext", GetType(String))
      Me.PrimaryKey = New DataColumn() {Me.Columns("Pos")}
    End Sub

    Public ReadOnly Property AsDataTable As DataTable
      Get
        Return Me
      End Get
    End Property

    ''' <summary>
    ''' Removes the row whose Pos key matches p_OrderFullFilename and returns False when there is
    ''' none.
    ''' </summary>
    Public Function Delete(p_OrderFullFilename As String) As Boolean
      Dim l_Row As DataRow
      Dim l_RowIndex As Integer

      l_Row = Me.Rows.Find(p_OrderFullFilename)
      If IsNothing(l_Row) Then
        Return False
      End If

      l_RowIndex = Me.Rows.IndexOf(l_Row)
      If l_RowIndex = -1 Then
        Return False
      End If

      Me.Rows.RemoveAt(l_RowIndex)

      Return True
    End Function
  End Class

End Class
End Namespace
