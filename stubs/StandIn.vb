' Gemeinsamer Teil der HTTP-Stand-ins in stubs/ (Lizenz- und Service-Server, Preis-API,
' IDS-Connect-Verzeichnis): der Listener auf 127.0.0.1 und ihr Startprogramm
' ([-port N] [-register]). Jedes dieser Projekte bindet diese Datei ein.
Imports System.IO
Imports System.Net
Imports Microsoft.Win32

''' <summary>
''' Nimmt Anfragen auf http://127.0.0.1:Port/ an und lässt sie von Answer beantworten; die
''' Datendateien liegen im Ordner data neben dem Programm.
''' </summary>
Public MustInherit Class StandInServer
    Private m_Listener As New HttpListener
    Protected m_BaseURL As String
    Protected m_DataFolder As String

    Protected Sub New(ByVal p_Port As Integer, ByVal p_DataFolder As String)
        If p_DataFolder.Length = 0 Then p_DataFolder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")
        m_DataFolder = p_DataFolder
        m_BaseURL = "http://127.0.0.1:" & p_Port
        m_Listener.Prefixes.Add(m_BaseURL & "/")
    End Sub

    Public ReadOnly Property BaseURL As String
        Get
            Return m_BaseURL
        End Get
    End Property

    Public Sub Start()
        m_Listener.Start()
        m_Listener.BeginGetContext(AddressOf OnRequest, Nothing)
    End Sub

    Public Sub [Stop]()
        m_Listener.Close()
    End Sub

    Private Sub OnRequest(ByVal p_Result As IAsyncResult)
        Dim l_Context As HttpListenerContext
        Try
            l_Context = m_Listener.EndGetContext(p_Result)
            m_Listener.BeginGetContext(AddressOf OnRequest, Nothing)
        Catch ex As Exception
            Return '--- Server wurde beendet
        End Try

        Try
            Answer(l_Context)
        Catch ex As Exception
            l_Context.Response.StatusCode = HttpStatusCode.InternalServerError
        End Try
        l_Context.Response.Close()
    End Sub

    Protected MustOverride Sub Answer(ByVal p_Context As HttpListenerContext)
End Class

''' <summary>
''' Das Startprogramm eines Stand-ins: Port aus "-port N", "-register" trägt seine Adresse in die
''' Einstellungen ein, die das Programm auf ihn zeigen lassen.
''' </summary>
Public Module StandInProgram
    Public Function GetPort(ByVal p_Args As String(), ByVal p_Default As Integer) As Integer
        Dim l_Index As Integer = Array.FindIndex(p_Args, Function(a) a.ToLower = "-port")
        Return If(l_Index >= 0 AndAlso l_Index < p_Args.Length - 1, CInt(p_Args(l_Index + 1)), p_Default)
    End Function

    ''' <summary>
    ''' Mit "-register": schreibt unter HKCU\p_Key die Werte p_NamesAndValues (Name, Wert, Name, ...).
    ''' </summary>
    Public Sub Register(ByVal p_Args As String(), ByVal p_Key As String, ByVal ParamArray p_NamesAndValues As String())
        If Array.FindIndex(p_Args, Function(a) a.ToLower = "-register") < 0 Then Exit Sub
        Using l_Key As RegistryKey = Registry.CurrentUser.CreateSubKey(p_Key)
            For l_Index As Integer = 0 To p_NamesAndValues.Length - 2 Step 2
                l_Key.SetValue(p_NamesAndValues(l_Index), p_NamesAndValues(l_Index + 1))
            Next
        End Using
    End Sub

    Public Sub Wait(ByVal p_Message As String)
        Console.WriteLine(p_Message)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
