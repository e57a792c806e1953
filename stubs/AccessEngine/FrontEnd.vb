' Stand-in for the Access front end: a plain window that shows the tables of a store, or the
' rows of one report, in place of opening the database in Access.
Public Module FrontEnd

    Public Sub Main(p_Args As String())
    End Sub

    Public Sub Start(p_Path As String, Optional p_Report As String = "")
    End Sub

End Module
