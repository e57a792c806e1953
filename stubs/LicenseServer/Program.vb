' Stand-in für den Lizenz- und Service-Server der Lizenz-Bibliothek (002): Startprogramm.
' Aufruf: LicenseServer.exe [-port 8765] [-register]
' -register trägt die Adresse des Stand-ins als Server-Adresse der Bibliothek ein
' (HKCU\SOFTWARE\BelreRio\LicenseManager\System, Wert ServerURL).
Imports Microsoft.Win32

Public Module Program
    Public Sub Main(ByVal p_Args As String())
        Dim l_Port As Integer = 8765
        Dim l_Register As Boolean = False
        For l_Index As Integer = 0 To p_Args.Length - 1
            Select Case p_Args(l_Index).ToLower
                Case "-port"
                    l_Port = CInt(p_Args(l_Index + 1))
                Case "-register"
                    l_Register = True
            End Select
        Next

        Dim l_Server As New LicenseServer(l_Port)
        l_Server.Start()
        If l_Register Then
            Dim l_Key As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\BelreRio\LicenseManager\System")
            l_Key.SetValue("ServerURL", l_Server.BaseURL)
            l_Key.Close()
        End If
        Console.WriteLine("Lizenz-Server-Stand-in läuft auf " & l_Server.BaseURL)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
