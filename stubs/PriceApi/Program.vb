' Stand-in für die Preis-API (REST) von KlarPris: Startprogramm.
' Aufruf: PriceApi.exe [-port 8767] [-register]
' -register trägt die Adresse des Stand-ins als Adresse der Preis-API ein
' (HKCU\SOFTWARE\BelreRio\GalvoTra\System\KlarPris, Wert ApiRoot).
Imports Microsoft.Win32

Public Module Program
    Public Sub Main(ByVal p_Args As String())
        Dim l_Port As Integer = 8767
        Dim l_Register As Boolean = False
        For l_Index As Integer = 0 To p_Args.Length - 1
            Select Case p_Args(l_Index).ToLower
                Case "-port"
                    l_Port = CInt(p_Args(l_Index + 1))
                Case "-register"
                    l_Register = True
            End Select
        Next

        Dim l_Server As New PriceServer(l_Port)
        l_Server.Start()
        If l_Register Then
            Dim l_Key As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\BelreRio\GalvoTra\System\KlarPris")
            l_Key.SetValue("ApiRoot", l_Server.BaseURL)
            l_Key.Close()
        End If
        Console.WriteLine("Preis-API-Stand-in läuft auf " & l_Server.BaseURL)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
