' Stand-in für die Preis-API (REST) von KlarPris: Startprogramm.
' Aufruf: PriceApi.exe [-port 8767] [-register]
' -register trägt die Adresse des Stand-ins als Adresse der Preis-API ein
' (HKCU\SOFTWARE\BelreRio\GalvoTra\System\KlarPris, Wert ApiRoot).

Public Module Program
    Public Sub Main(ByVal p_Args As String())
        Dim l_Server As New PriceServer(GetPort(p_Args, 8767))
        l_Server.Start()
        Register(p_Args, "SOFTWARE\BelreRio\GalvoTra\System\KlarPris", "ApiRoot", l_Server.BaseURL)
        Wait("Preis-API-Stand-in läuft auf " & l_Server.BaseURL)
    End Sub
End Module
