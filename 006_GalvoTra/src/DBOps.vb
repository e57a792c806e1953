' Reads the Lieferanten table of an SQLite file into a DataTable and writes its edits back;
' SaveGEDb3 does nothing until ImportGEDb3 has run.
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Data.OleDb


Namespace GalvoTra
Public Class DBOps

    Private daImport As SQLiteDataAdapter


    Public Function ImportGEDb3(Filepath As String) As DataTable
        Dim dt As New DataTable("Lieferanten")
        daImport = New SQLiteDataAdapter("Select * from Lieferanten;", String.Format("Data Source='{0}'", Filepath))
        daImport.Fill(dt)

        ' The builder generates the update commands the adapter needs.
        Dim cb As New SQLiteCommandBuilder(daImport)

        Return dt
    End Function

    Public Sub SaveGEDb3(dt As DataTable)
        If Not daImport Is Nothing Then
            daImport.Update(dt)
        End If
    End Sub

End Class
End Namespace
