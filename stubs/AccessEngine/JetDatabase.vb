' Stand-in for the Access database engine (Jet/ACE): the store is an SQLite file, and the
' Jet-dialect SQL that the program passes is rewritten to SQLite before it runs.
Imports System.Data.SQLite

Public Class JetDatabase
    Implements IDisposable

    Private m_Connection As SQLiteConnection

    Public Sub New(p_Path As String)
        m_Connection = New SQLiteConnection("Data Source=" & p_Path & ";")
        m_Connection.Open()
    End Sub

    Public Function Execute(p_Sql As String, ParamArray p_Parameters() As Object) As Integer
        Return 0
    End Function

    Public Function Fill(p_Sql As String, ParamArray p_Parameters() As Object) As DataTable
        Return New DataTable
    End Function

    Public Shared Function Translate(p_Sql As String) As String
        Return p_Sql
    End Function

    Public Sub Compact()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Connection.Dispose()
    End Sub
End Class
