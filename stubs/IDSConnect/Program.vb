' Stand-in für die IDS-Connect-Verzeichnis-Server (SOAP): Startprogramm.
' Aufruf: IDSConnect.exe [-port 8766] [-register]
' -register trägt die beiden Verzeichnisse des Stand-ins als Einstellungen des Programms ein
' (HKCU\SOFTWARE\BelreRio\GalvoTra\System\IDS-Connect, Werte Verzeichnis1 und Verzeichnis2).
Imports Microsoft.Win32

Public Module Program
    Public Sub Main(ByVal p_Args As String())
        Dim l_Port As Integer = 8766
        Dim l_Register As Boolean = False
        For l_Index As Integer = 0 To p_Args.Length - 1
            Select Case p_Args(l_Index).ToLower
                Case "-port"
                    l_Port = CInt(p_Args(l_Index + 1))
                Case "-register"
                    l_Register = True
            End Select
        Next

        Dim l_Server As New DirectoryServer(l_Port, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "verzeichnis.txt"))
        l_Server.Start()
        If l_Register Then
            Dim l_Key As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\BelreRio\GalvoTra\System\IDS-Connect")
            l_Key.SetValue("Verzeichnis1", l_Server.BaseURL & "1/services")
            l_Key.SetValue("Verzeichnis2", l_Server.BaseURL & "2/services")
            l_Key.Close()
        End If
        Console.WriteLine("IDS-Connect-Verzeichnis-Stand-in läuft auf " & l_Server.BaseURL)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
