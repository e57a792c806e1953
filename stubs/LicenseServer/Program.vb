' Stand-in für den Lizenz- und Service-Server der Lizenz-Bibliothek (002): Startprogramm.
' Aufruf: LicenseServer.exe [-port 8765] [-register]
' -register trägt die Adresse des Stand-ins als Server-Adresse der Bibliothek ein
' (HKCU\SOFTWARE\BelreRio\LicenseManager\System, Wert ServerURL).

Public Module Program
    Public Sub Main(ByVal p_Args As String())
        Dim l_Server As New LicenseServer(GetPort(p_Args, 8765))
        l_Server.Start()
        Register(p_Args, "SOFTWARE\BelreRio\LicenseManager\System", "ServerURL", l_Server.BaseURL)
        Wait("Lizenz-Server-Stand-in läuft auf " & l_Server.BaseURL)
    End Sub
End Module
