' Stand-in for the Access database engine (Jet/ACE): the store is an SQLite file, and the
' Jet-dialect SQL that the program passes is rewritten to SQLite before it runs.
Imports System.Data.Common
Imports System.Data.SQLite
Imports System.Globalization
Imports System.Text.RegularExpressions

Public Class JetDatabase
    Implements IDisposable

    Private m_Connection As SQLiteConnection

    ''' <summary>
    ''' Opens the store; a missing file is an error unless p_Create asks for a new, empty one.
    ''' </summary>
    Public Sub New(p_Path As String, Optional p_Create As Boolean = False)
        m_Connection = New SQLiteConnection("Data Source=" & p_Path & ";FailIfMissing=" & (Not p_Create).ToString() & ";")
        m_Connection.Open()
        m_Connection.BindFunction(New SQLiteFunctionAttribute("JetIsNull", 1, FunctionType.Scalar), New IsNullFunction())
        m_Connection.BindFunction(New SQLiteFunctionAttribute("DateValue", 1, FunctionType.Scalar), New DateValueFunction())
    End Sub

    ''' <summary>
    ''' Runs a statement; returns the rows it changed, or -1 for a statement that changes no rows
    ''' by nature (CREATE, ALTER, ...). Parameters are positional (?), as with OleDb.
    ''' </summary>
    Public Function Execute(p_Sql As String, ParamArray p_Parameters() As Object) As Integer
        Dim l_Sql As String = Translate(p_Sql)
        Dim l_Changes As Integer
        Using l_Command As SQLiteCommand = CreateCommand(l_Sql, p_Parameters)
            l_Changes = l_Command.ExecuteNonQuery()
        End Using
        If Not Regex.IsMatch(l_Sql, "^\s*(INSERT|UPDATE|DELETE|REPLACE)\b", RegexOptions.IgnoreCase) Then Return -1
        Return l_Changes
    End Function

    Public Function Fill(p_Sql As String, ParamArray p_Parameters() As Object) As DataTable
        Dim l_Table As New DataTable
        Using l_Command As SQLiteCommand = CreateCommand(Translate(p_Sql), p_Parameters)
            Using l_Adapter As New SQLiteDataAdapter(l_Command)
                l_Adapter.Fill(l_Table)
            End Using
        End Using
        Return l_Table
    End Function

    Public Function GetTableNames() As List(Of String)
        Dim l_Names As New List(Of String)
        For Each l_Row As DataRow In Fill("SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite_%' ORDER BY name;").Rows
            l_Names.Add(l_Row(0).ToString())
        Next
        Return l_Names
    End Function

    Public Function BeginTransaction() As DbTransaction
        Return m_Connection.BeginTransaction()
    End Function

    ''' <summary>
    ''' Compact and repair: rebuilds the file without its free pages.
    ''' </summary>
    Public Sub Compact()
        Using l_Command As New SQLiteCommand("VACUUM;", m_Connection)
            l_Command.ExecuteNonQuery()
        End Using
    End Sub

    Private Function CreateCommand(p_Sql As String, p_Parameters() As Object) As SQLiteCommand
        Dim l_Command As New SQLiteCommand(p_Sql, m_Connection)
        For Each l_Value As Object In p_Parameters
            l_Command.Parameters.Add(New SQLiteParameter() With {.Value = If(l_Value, DBNull.Value)})
        Next
        Return l_Command
    End Function

    ''' <summary>
    ''' Rewrites one Jet statement to SQLite: DELETE *, #dates#, UPDATE with JOIN and qualified
    ''' SET columns, SELECT ... INTO, ALTER TABLE ... ADD PRIMARY KEY, select-list aliases used in
    ''' later columns, IsNull(). String literals are left as they are.
    ''' </summary>
    Public Shared Function Translate(p_Sql As String) As String
        Dim l_Literals As New List(Of String)
        ' Mask string literals so that nothing inside them is rewritten
        Dim l_Sql As String = Regex.Replace(p_Sql, "'(?:[^']|'')*'", Function(m) Mask(l_Literals, m.Value))
        l_Sql = Regex.Replace(l_Sql, "#([^#]+)#", Function(m) Mask(l_Literals, JetDate(m.Groups(1).Value)))
        l_Sql = Regex.Replace(l_Sql, "^\s*DELETE\s+\*\s+FROM\b", "DELETE FROM", RegexOptions.IgnoreCase)
        l_Sql = Regex.Replace(l_Sql, "^\s*SELECT\s+(?<cols>.+?)\s+INTO\s+(?<table>\[[^\]]+\]|\w+)(?<rest>\s+FROM\b.*|\s*;?\s*)$",
                              "CREATE TABLE ${table} AS SELECT ${cols}${rest}", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        l_Sql = Regex.Replace(l_Sql, "^\s*ALTER\s+TABLE\s+(?<table>\w+)\s+ADD\s+PRIMARY\s+KEY\s*(?<cols>\(.*\))",
                              "CREATE UNIQUE INDEX [PK_${table}] ON ${table} ${cols}", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        l_Sql = TranslateUpdate(l_Sql)
        l_Sql = InlineAliases(l_Sql)
        l_Sql = Regex.Replace(l_Sql, "\bIsNull\s*\(", "JetIsNull(", RegexOptions.IgnoreCase)
        ' Unmask
        Return Regex.Replace(l_Sql, ChrW(1) & "(\d+)" & ChrW(1), Function(m) l_Literals(CInt(m.Groups(1).Value)))
    End Function

    Private Shared Function Mask(p_Literals As List(Of String), p_Literal As String) As String
        p_Literals.Add(p_Literal)
        Return ChrW(1) & (p_Literals.Count - 1).ToString() & ChrW(1)
    End Function

    ' #month/day/year [time]# becomes 'yyyy-MM-dd[ HH:mm:ss]'
    Private Shared Function JetDate(p_Text As String) As String
        Dim l_Date As Date = Date.Parse(p_Text.Trim(), CultureInfo.InvariantCulture)
        Return "'" & l_Date.ToString(If(l_Date.TimeOfDay.Ticks = 0, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss"), CultureInfo.InvariantCulture) & "'"
    End Function

    ' UPDATE a INNER JOIN b ON c SET t.x = v WHERE w  ->  UPDATE t SET x = v FROM other WHERE (c) AND (w)
    Private Shared Function TranslateUpdate(p_Sql As String) As String
        Dim l_Match As Match = Regex.Match(p_Sql, "^\s*UPDATE\s+(?<tables>.+?)\s+SET\s+(?<set>.+?)(?:\s+WHERE\s+(?<where>.+?))?\s*;?\s*$",
                                           RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If Not l_Match.Success Then Return p_Sql
        Dim l_Assignments As List(Of String) = SplitTopLevel(l_Match.Groups("set").Value)
        Dim l_Qualified As Match = Regex.Match(l_Assignments(0), "^\s*(?<table>\[[^\]]+\]|\w+)\.")
        Dim l_Pattern As String = "^\s*(?:\[[^\]]+\]|\w+)\.(?<col>\[[^\]]+\]|\w+)\s*="
        For i As Integer = 0 To l_Assignments.Count - 1
            l_Assignments(i) = Regex.Replace(l_Assignments(i), l_Pattern, "${col} =")
        Next
        Dim l_Target As String = l_Match.Groups("tables").Value
        Dim l_From As String = ""
        Dim l_Where As String = l_Match.Groups("where").Value
        Dim l_Join As Match = Regex.Match(l_Target, "^(?<a>\[[^\]]+\]|\w+)\s+(?:INNER\s+|LEFT\s+|RIGHT\s+)?JOIN\s+(?<b>\[[^\]]+\]|\w+)\s+ON\s+(?<on>.+)$",
                                          RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If l_Join.Success Then
            l_Target = l_Join.Groups("a").Value
            l_From = l_Join.Groups("b").Value
            If l_Qualified.Success AndAlso String.Equals(l_Qualified.Groups("table").Value, l_From, StringComparison.OrdinalIgnoreCase) Then
                l_From = l_Target
                l_Target = l_Join.Groups("b").Value
            End If
            l_Where = "(" & l_Join.Groups("on").Value & ")" & If(l_Where.Length > 0, " AND (" & l_Where & ")", "")
            l_From = " FROM " & l_From
        End If
        Return "UPDATE " & l_Target & " SET " & String.Join(",", l_Assignments) & l_From & If(l_Where.Length > 0, " WHERE " & l_Where, "") & ";"
    End Function

    Private Shared ReadOnly s_From As New Regex("\G\sFROM\b", RegexOptions.IgnoreCase)

    ' Jet lets a column use the alias of an earlier column ([Netto] after "... AS Netto");
    ' SQLite does not, so the aliased expression is put in its place.
    Private Shared Function InlineAliases(p_Sql As String) As String
        Dim l_Selects As MatchCollection = Regex.Matches(p_Sql, "\bSELECT\b", RegexOptions.IgnoreCase)
        For l_Index As Integer = l_Selects.Count - 1 To 0 Step -1
            Dim l_Start As Integer = l_Selects(l_Index).Index + 6
            Dim l_End As Integer = l_Start
            Dim l_Depth As Integer = 0
            Do While l_End < p_Sql.Length
                Dim l_Char As Char = p_Sql(l_End)
                If l_Char = "("c Then l_Depth += 1
                If l_Char = ")"c Then l_Depth -= 1
                If l_Depth < 0 OrElse (l_Depth = 0 AndAlso s_From.Match(p_Sql, l_End).Success) Then Exit Do
                l_End += 1
            Loop
            Dim l_Columns As List(Of String) = SplitTopLevel(p_Sql.Substring(l_Start, l_End - l_Start))
            Dim l_Aliases As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For i As Integer = 0 To l_Columns.Count - 1
                For Each l_Alias As KeyValuePair(Of String, String) In l_Aliases
                    l_Columns(i) = Regex.Replace(l_Columns(i), "\[" & Regex.Escape(l_Alias.Key) & "\]", "(" & l_Alias.Value & ")", RegexOptions.IgnoreCase)
                Next
                Dim l_Aliased As Match = Regex.Match(l_Columns(i), "^(?<expr>.+?)\s+AS\s+\[?(?<alias>\w+)\]?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If l_Aliased.Success Then l_Aliases(l_Aliased.Groups("alias").Value) = l_Aliased.Groups("expr").Value
            Next
            p_Sql = p_Sql.Substring(0, l_Start) & String.Join(",", l_Columns) & p_Sql.Substring(l_End)
        Next
        Return p_Sql
    End Function

    Private Shared Function SplitTopLevel(p_Text As String) As List(Of String)
        Dim l_Parts As New List(Of String)
        Dim l_Depth As Integer = 0
        Dim l_Begin As Integer = 0
        For i As Integer = 0 To p_Text.Length - 1
            If p_Text(i) = "("c Then l_Depth += 1
            If p_Text(i) = ")"c Then l_Depth -= 1
            If p_Text(i) = ","c AndAlso l_Depth = 0 Then
                l_Parts.Add(p_Text.Substring(l_Begin, i - l_Begin))
                l_Begin = i + 1
            End If
        Next
        l_Parts.Add(p_Text.Substring(l_Begin))
        Return l_Parts
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Connection.Dispose()
    End Sub

    ' IsNull(x): True when x is Null
    Private Class IsNullFunction
        Inherits SQLiteFunction
        Public Overrides Function Invoke(p_Args() As Object) As Object
            Return If(p_Args(0) Is Nothing OrElse IsDBNull(p_Args(0)), 1, 0)
        End Function
    End Class

    ' DateValue(x): the date part of x, as 'yyyy-MM-dd'
    Private Class DateValueFunction
        Inherits SQLiteFunction
        Public Overrides Function Invoke(p_Args() As Object) As Object
            If p_Args(0) Is Nothing OrElse IsDBNull(p_Args(0)) Then Return DBNull.Value
            Dim l_Date As Date
            If Not Date.TryParse(p_Args(0).ToString(), CultureInfo.InvariantCulture, DateTimeStyles.None, l_Date) Then
                l_Date = Date.Parse(p_Args(0).ToString(), CultureInfo.CurrentCulture)
            End If
            Return l_Date.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
        End Function
    End Class
End Class
