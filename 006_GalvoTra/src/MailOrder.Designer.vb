Namespace GalvoTra
Partial Class MailOrder
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.lbl_SmtpServer = New System.Windows.Forms.Label()
        Me.m_SmtpServer = New System.Windows.Forms.TextBox()
        Me.lbl_Sender = New System.Windows.Forms.Label()
        Me.m_Sender = New System.Windows.Forms.TextBox()
        Me.lbl_Recipient = New System.Windows.Forms.Label()
        Me.m_Recipient = New System.Windows.Forms.TextBox()
        Me.m_OK = New System.Windows.Forms.Button()
        Me.m_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl_SmtpServer
        '
        Me.lbl_SmtpServer.Location = New System.Drawing.Point(12, 15)
        Me.lbl_SmtpServer.Name = "lbl_SmtpServer"
        Me.lbl_SmtpServer.Size = New System.Drawing.Size(150, 20)
        Me.lbl_SmtpServer.Text = "SMTP-Server (Name:Port):"
        '
        'm_SmtpServer
        '
        Me.m_SmtpServer.Location = New System.Drawing.Point(170, 12)
        Me.m_SmtpServer.Name = "m_SmtpServer"
        Me.m_SmtpServer.Size = New System.Drawing.Size(250, 20)
        Me.m_SmtpServer.TabIndex = 0
        '
        'lbl_Sender
        '
        Me.lbl_Sender.Location = New System.Drawing.Point(12, 43)
        Me.lbl_Sender.Name = "lbl_Sender"
        Me.lbl_Sender.Size = New System.Drawing.Size(150, 20)
        Me.lbl_Sender.Text = "Absender:"
        '
        'm_Sender
        '
        Me.m_Sender.Location = New System.Drawing.Point(170, 40)
        Me.m_Sender.Name = "m_Sender"
        Me.m_Sender.Size = New System.Drawing.Size(250, 20)
        Me.m_Sender.TabIndex = 1
        '
        'lbl_Recipient
        '
        Me.lbl_Recipient.Location = New System.Drawing.Point(12, 71)
        Me.lbl_Recipient.Name = "lbl_Recipient"
        Me.lbl_Recipient.Size = New System.Drawing.Size(150, 20)
        Me.lbl_Recipient.Text = "Empfänger:"
        '
        'm_Recipient
        '
        Me.m_Recipient.Location = New System.Drawing.Point(170, 68)
        Me.m_Recipient.Name = "m_Recipient"
        Me.m_Recipient.Size = New System.Drawing.Size(250, 20)
        Me.m_Recipient.TabIndex = 2
        '
        'm_OK
        '
        Me.m_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.m_OK.Location = New System.Drawing.Point(264, 104)
        Me.m_OK.Name = "m_OK"
        Me.m_OK.Size = New System.Drawing.Size(75, 23)
        Me.m_OK.TabIndex = 3
        Me.m_OK.Text = "&OK"
        AddHandler Me.m_OK.Click, AddressOf Me.M_OKClick
        '
        'm_Cancel
        '
        Me.m_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.m_Cancel.Location = New System.Drawing.Point(345, 104)
        Me.m_Cancel.Name = "m_Cancel"
        Me.m_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.m_Cancel.TabIndex = 4
        Me.m_Cancel.Text = "&Abbrechen"
        '
        'MailOrder
        '
        Me.AcceptButton = Me.m_OK
        Me.CancelButton = Me.m_Cancel
        Me.ClientSize = New System.Drawing.Size(434, 138)
        Me.Controls.Add(Me.lbl_SmtpServer)
        Me.Controls.Add(Me.m_SmtpServer)
        Me.Controls.Add(Me.lbl_Sender)
        Me.Controls.Add(Me.m_Sender)
        Me.Controls.Add(Me.lbl_Recipient)
        Me.Controls.Add(Me.m_Recipient)
        Me.Controls.Add(Me.m_OK)
        Me.Controls.Add(Me.m_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = LaFu.Lagerfuchs
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MailOrder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MITETOR-Lagerfuchs - Bestellung per E-Mail"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private lbl_SmtpServer As System.Windows.Forms.Label
    Private m_SmtpServer As System.Windows.Forms.TextBox
    Private lbl_Sender As System.Windows.Forms.Label
    Private m_Sender As System.Windows.Forms.TextBox
    Private lbl_Recipient As System.Windows.Forms.Label
    Private m_Recipient As System.Windows.Forms.TextBox
    Private m_OK As System.Windows.Forms.Button
    Private m_Cancel As System.Windows.Forms.Button
End Class
End Namespace
