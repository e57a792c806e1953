' Stand-in for the Access front end: a plain window that shows the tables of a store, or the
' rows of one report (its query stands in the store's table Berichte, column Abfrage), in place
' of opening the database or printing the report in Access.
Imports System.Diagnostics
Imports System.Drawing
Imports System.IO

Public Module FrontEnd

    ''' <summary>
    ''' AccessEngine.exe store [report]
    ''' </summary>
    Public Sub Main(p_Args As String())
        If p_Args.Length = 0 Then
            MessageBox.Show("Aufruf: AccessEngine.exe <Datenbank> [Bericht]", "AccessEngine")
            Return
        End If
        Application.EnableVisualStyles()
        Application.Run(CreateWindow(p_Args(0), If(p_Args.Length > 1, p_Args(1), "")))
    End Sub

    ''' <summary>
    ''' Starts the front end as its own program, as Access would be started.
    ''' </summary>
    Public Function Start(p_Path As String, Optional p_Report As String = "") As Process
        Dim l_Program As String = GetType(FrontEnd).Assembly.Location
        Dim l_Arguments As String = Quote(p_Path) & If(p_Report.Length > 0, " " & Quote(p_Report), "")
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            l_Arguments = Quote(l_Program) & " " & l_Arguments
            l_Program = Process.GetCurrentProcess().MainModule.FileName
        End If
        Return Process.Start(New ProcessStartInfo(l_Program, l_Arguments) With {.UseShellExecute = False})
    End Function

    Private Function Quote(p_Text As String) As String
        Return """" & p_Text.Replace("""", "\""") & """"
    End Function

    Public Function CreateWindow(p_Path As String, p_Report As String) As Form
        Dim l_Form As New Form With {.Size = New Size(900, 600), .StartPosition = FormStartPosition.CenterScreen}
        Dim l_Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .Name = "m_Rows"}
        l_Form.Controls.Add(l_Grid)
        If Not File.Exists(p_Path) Then
            l_Form.Text = "Datenbank nicht gefunden: " & p_Path
            Return l_Form
        End If
        If p_Report.Length > 0 Then
            l_Form.Text = "Bericht " & p_Report & " - " & Path.GetFileName(p_Path)
            Using l_Database As New JetDatabase(p_Path)
                Dim l_Definition As DataTable = l_Database.Fill("SELECT Abfrage FROM Berichte WHERE Bericht = ?;", p_Report)
                If l_Definition.Rows.Count = 0 Then
                    l_Form.Text = "Bericht nicht gefunden: " & p_Report
                Else
                    l_Grid.DataSource = l_Database.Fill(l_Definition.Rows(0)(0).ToString())
                End If
            End Using
        Else
            l_Form.Text = Path.GetFileName(p_Path)
            Dim l_Tables As New ListBox With {.Dock = DockStyle.Left, .Width = 200, .Name = "m_Tables"}
            l_Form.Controls.Add(l_Tables)
            AddHandler l_Tables.SelectedIndexChanged,
                Sub()
                    Using l_Database As New JetDatabase(p_Path)
                        l_Grid.DataSource = l_Database.Fill("SELECT * FROM [" & l_Tables.SelectedItem.ToString() & "];")
                    End Using
                End Sub
            Using l_Database As New JetDatabase(p_Path)
                l_Tables.DataSource = l_Database.GetTableNames()
            End Using
        End If
        Return l_Form
    End Function

End Module
