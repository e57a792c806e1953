Imports System.Net
Imports System.Net.Sockets
Imports Microsoft.Win32
Imports Xunit
Imports BraroLor.MyLicenseDLL

'--- Die Bibliothek gegen den Lizenz-Server-Stand-in. Die Tests nutzen ein eigenes Produkt und
'--- stellen die Einstellungen unter LicenseManager\System danach wieder her.
Public Class LicenseTests
    Implements IDisposable

    ''' <summary>
    ''' Key under HKEY_CURRENT_USER holding the System settings and the LicenseTests subkey of the
    ''' test product.
    ''' </summary>
    Private Const c_LicenseManager As String = "SOFTWARE\BelreRio\LicenseManager"
    Private m_Server As LicenseServer.LicenseServer
    Private m_HadLicenseManager As Boolean
    Private m_SavedSystem As New Dictionary(Of String, Object)

    Public Sub New()
        ' Remembers whether the key existed and copies the System values, so Dispose can restore
        ' them.
        m_HadLicenseManager = Registry.CurrentUser.OpenSubKey(c_LicenseManager) IsNot Nothing
        Dim l_System As RegistryKey = Registry.CurrentUser.OpenSubKey(c_LicenseManager & "\System")
        If l_System IsNot Nothing Then
            For Each l_Name As String In l_System.GetValueNames
                m_SavedSystem(l_Name) = l_System.GetValue(l_Name)
            Next
            l_System.Close()
        End If
        ' Each test starts with no stored serial or expiry for the test product.
        Registry.CurrentUser.DeleteSubKeyTree(c_LicenseManager & "\LicenseTests", False)

        ' The server listens on a port just found free, and ServerURL points the library at it.
        m_Server = New LicenseServer.LicenseServer(FreePort())
        m_Server.Start()
        SetValue("System", "ServerURL", m_Server.BaseURL)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Server.Stop()
        ' When the key did not exist before, the whole tree the tests created is removed.
        If Not m_HadLicenseManager Then
            Registry.CurrentUser.DeleteSubKeyTree(c_LicenseManager, False)
            Return
        End If
        Registry.CurrentUser.DeleteSubKeyTree(c_LicenseManager & "\LicenseTests", False)
        ' System is deleted and rebuilt from the saved values, which drops the ServerURL set in
        ' the constructor.
        Registry.CurrentUser.DeleteSubKeyTree(c_LicenseManager & "\System", False)
        For Each l_Saved As KeyValuePair(Of String, Object) In m_SavedSystem
            SetValue("System", l_Saved.Key, l_Saved.Value)
        Next
    End Sub

    ''' <summary>
    ''' Port 0 has the system pick an unused port; stopping the listener frees it for the caller,
    ''' and in UnreachableServerGivesStatus3 nothing listens there.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim l_Listener As New TcpListener(IPAddress.Loopback, 0)
        l_Listener.Start()
        FreePort = CType(l_Listener.LocalEndpoint, IPEndPoint).Port
        l_Listener.Stop()
    End Function

    Private Shared Sub SetValue(ByVal p_Key As String, ByVal p_Name As String, ByVal p_Value As Object)
        ' CreateSubKey opens the key or creates it when missing.
        Dim l_Key As RegistryKey = Registry.CurrentUser.CreateSubKey(c_LicenseManager & "\" & p_Key)
        l_Key.SetValue(p_Name, p_Value)
        l_Key.Close()
    End Sub

    <Fact>
    Public Sub LicenceCheckIsRefusedByTheServer()
        Dim l_License As New MyLicenseDLL("LicenseTests", Nothing)
        l_License.checkLicense("LicenseTests")
        Assert.True(l_License.IsOnline())
        ' A refusal from the server gives status 2 and its message while IsOnline stays true.
        Assert.Equal(2, l_License.GetStatusCode())
        Assert.Equal("Lizenz ungültig", l_License.GetStatusMsg())
    End Sub

    <Fact>
    Public Sub UnreachableServerGivesStatus3()
        ' A freed port with no listener leaves the server unreachable: status 3, offline, and no
        ' help URL.
        SetValue("System", "ServerURL", "http://127.0.0.1:" & FreePort())
        Dim l_License As New MyLicenseDLL("LicenseTests", Nothing)
        l_License.checkLicense("LicenseTests")
        Assert.False(l_License.IsOnline())
        Assert.Equal(3, l_License.GetStatusCode())
        Assert.Equal("", l_License.OnlineHelp("LeiLa-Online"))
    End Sub

    <Fact>
    Public Sub DemoCountsDownFromTheStoredExpiry()
        Dim l_First As New MyLicenseDLL("LicenseTests", Nothing)
        ' A product with no stored data starts as demo, status 4, with 30 days left and an expiry
        ' of today plus 30.
        Assert.Equal(4, l_First.GetStatusCode())
        Assert.Equal("30 Tag(e) verbleiben zum Testen!", l_First.GetStatusMsg())
        Assert.Equal(Today.AddDays(30).ToShortDateString, l_First.GetExpirationDate())

        ' The days left are counted from the stored Expires value: 5 days ahead gives 5.
        SetValue("LicenseTests", "Expires", Today.AddDays(5).ToShortDateString)
        Assert.Equal("5 Tag(e) verbleiben zum Testen!", New MyLicenseDLL("LicenseTests", Nothing).GetStatusMsg())
    End Sub

    <Fact>
    Public Sub AutoRegisterGetsNoLicence()
        ' The serial AutoRegister is answered with "Demo" and status 2.
        SetValue("LicenseTests", "SerNo", "AutoRegister")
        Dim l_License As New MyLicenseDLL("LicenseTests", Nothing)
        l_License.checkLicense("LicenseTests")
        Assert.Equal("Demo", l_License.GetSerNo())
        Assert.Equal(2, l_License.GetStatusCode())
    End Sub

    <Fact>
    Public Sub OnlineHelpAndUpdateComeFromTheServersData()
        Dim l_License As New MyLicenseDLL("LicenseTests", Nothing)
        ' Help URLs are built on the server's base URL; an unknown topic gives an empty string.
        Assert.Equal(m_Server.BaseURL & "/hilfe/artikelsuche.php", l_License.OnlineHelp("LeiLa-Online"))
        Assert.Equal("", l_License.OnlineHelp("Unbekannt"))

        ' The array holds the newest version, download URL, notes URL, "Nein" and Nothing; when
        ' 3.2.0 is already installed both URLs are empty.
        Assert.Equal(New String() {"3.2.0", m_Server.BaseURL & "/download/GalvoTra-3.2.0.zip", m_Server.BaseURL & "/versionen/galvotra-3.2.0.html", "Nein", Nothing},
                     l_License.mitetorUpdate("GalvoTra", "3.1.4"))
        Assert.Equal(New String() {"3.2.0", "", "", "Nein", Nothing}, l_License.mitetorUpdate("GalvoTra", "3.2.0"))
    End Sub
End Class
