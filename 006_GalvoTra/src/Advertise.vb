Namespace GalvoTra
''' <summary>
''' Zeigt eine Web-Seite (Hilfe, Versionshinweis, Artikeldetails) mit einem Titel an.
''' </summary>
Public Partial Class Advertise

    Public Sub New(p_URL As String, p_Title As String)
        InitializeComponent()
        Me.Text = p_Title
        m_Address.Text = p_URL
        If p_URL.Length > 0 Then m_WebBrowser.Navigate(p_URL)
    End Sub

    Public Sub AddressLinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        LaunchFile(m_Address.Text)
    End Sub
End Class
End Namespace
