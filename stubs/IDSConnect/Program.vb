' Stand-in für die IDS-Connect-Verzeichnis-Server (SOAP): Startprogramm.
' Aufruf: IDSConnect.exe [-port 8766] [-register]
' -register trägt die beiden Verzeichnisse des Stand-ins als Einstellungen des Programms ein
' (HKCU\SOFTWARE\BelreRio\GalvoTra\System\IDS-Connect, Werte Verzeichnis1 und Verzeichnis2).

Public Module Program
    Public Sub Main(ByVal p_Args As String())
        Dim l_Server As New DirectoryServer(GetPort(p_Args, 8766), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "verzeichnis.txt"))
        l_Server.Start()
        Register(p_Args, "SOFTWARE\BelreRio\GalvoTra\System\IDS-Connect", "Verzeichnis1", l_Server.BaseURL & "1/services", "Verzeichnis2", l_Server.BaseURL & "2/services")
        Wait("IDS-Connect-Verzeichnis-Stand-in läuft auf " & l_Server.BaseURL)
    End Sub
End Module
