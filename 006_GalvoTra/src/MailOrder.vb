Namespace GalvoTra
''' <summary>
''' Einstellungen für Bestellungen per E-Mail (NEXMART): SMTP-Server, Absender und Empfänger,
''' gespeichert unter "System\Mail". Leere Vorgaben zeigen die gespeicherten Werte.
''' </summary>
Public Partial Class MailOrder

    Public Sub New(p_SmtpServer As String, p_Sender As String, p_Recipient As String)
        InitializeComponent()
        m_SmtpServer.Text = IIf(p_SmtpServer.Length = 0, GetRegKeyValue("System\Mail", "SmtpServer", "localhost:25"), p_SmtpServer)
        m_Sender.Text = IIf(p_Sender.Length = 0, GetRegKeyValue("System\Mail", "Absender", ""), p_Sender)
        m_Recipient.Text = IIf(p_Recipient.Length = 0, GetRegKeyValue("System\Mail", "Empfaenger", ""), p_Recipient)
    End Sub

    Public Sub M_OKClick(sender As Object, e As EventArgs)
        SetRegKeyValue("System\Mail", "SmtpServer", m_SmtpServer.Text)
        SetRegKeyValue("System\Mail", "Absender", m_Sender.Text)
        SetRegKeyValue("System\Mail", "Empfaenger", m_Recipient.Text)
        Me.Close()
    End Sub
End Class
End Namespace
