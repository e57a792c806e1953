Namespace GalvoTra
Partial Class FtpServer
	Inherits System.Windows.Forms.Form
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Clean up resources being used.
	''' </summary>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private btn_SelectSrcFolder As System.Windows.Forms.Button
	Private btn_SelectDestFolder As System.Windows.Forms.Button
	Private grp_ServerCredentials As System.Windows.Forms.GroupBox
	Private m_LocalCopy As System.Windows.Forms.RadioButton
	Private btn_Download As System.Windows.Forms.Button
	Private m_FTP As System.Windows.Forms.RadioButton
	Private m_TransferMode As System.Windows.Forms.GroupBox
	Private m_DestDirectory As System.Windows.Forms.TextBox
	Private m_Password As System.Windows.Forms.TextBox
	Private m_UserId As System.Windows.Forms.TextBox
	Private m_Server As System.Windows.Forms.TextBox
	Private lbl_DownloadDirectory As System.Windows.Forms.Label
	Private lbl_Password As System.Windows.Forms.Label
	Private lbl_UserId As System.Windows.Forms.Label
	Private lbl_Server As System.Windows.Forms.Label
    Private btn_Cancel As System.Windows.Forms.Button
    Private btn_Ok As System.Windows.Forms.Button
    Private Sub InitializeComponent()
		Me.btn_Ok = New System.Windows.Forms.Button()
		Me.btn_Cancel = New System.Windows.Forms.Button()
		Me.lbl_Server = New System.Windows.Forms.Label()
		Me.lbl_UserId = New System.Windows.Forms.Label()
		Me.lbl_Password = New System.Windows.Forms.Label()
		Me.lbl_DownloadDirectory = New System.Windows.Forms.Label()
		Me.m_Server = New System.Windows.Forms.TextBox()
		Me.m_UserId = New System.Windows.Forms.TextBox()
		Me.m_Password = New System.Windows.Forms.TextBox()
		Me.m_DestDirectory = New System.Windows.Forms.TextBox()
		Me.m_TransferMode = New System.Windows.Forms.GroupBox()
		Me.m_LocalCopy = New System.Windows.Forms.RadioButton()
		Me.m_FTP = New System.Windows.Forms.RadioButton()
		Me.btn_SelectDestFolder = New System.Windows.Forms.Button()
		Me.btn_Download = New System.Windows.Forms.Button()
		Me.grp_ServerCredentials = New System.Windows.Forms.GroupBox()
		Me.btn_SelectSrcFolder = New System.Windows.Forms.Button()
		Me.m_TransferMode.SuspendLayout
		Me.grp_ServerCredentials.SuspendLayout
		Me.SuspendLayout
		'
		'btn_Ok
		'
		Me.btn_Ok.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.btn_Ok.Location = New System.Drawing.Point(126, 239)
		Me.btn_Ok.Name = "btn_Ok"
		Me.btn_Ok.Size = New System.Drawing.Size(75, 23)
		Me.btn_Ok.TabIndex = 11
		Me.btn_Ok.Text = "OK"
		Me.btn_Ok.UseVisualStyleBackColor = true
		AddHandler Me.btn_Ok.Click, AddressOf Me.Btn_OkClick
		'
		'btn_Cancel
		'
		Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btn_Cancel.Location = New System.Drawing.Point(289, 239)
		Me.btn_Cancel.Name = "btn_Cancel"
		Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
		Me.btn_Cancel.TabIndex = 12
		Me.btn_Cancel.Text = "Abbrechen"
		Me.btn_Cancel.UseVisualStyleBackColor = true
		'
		'lbl_Server
		'
		Me.lbl_Server.Location = New System.Drawing.Point(12, 32)
		Me.lbl_Server.Name = "lbl_Server"
		Me.lbl_Server.Size = New System.Drawing.Size(100, 23)
		Me.lbl_Server.TabIndex = 1
		Me.lbl_Server.Text = "Quell-Verzeichnis:"
		Me.lbl_Server.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lbl_UserId
		'
		Me.lbl_UserId.Location = New System.Drawing.Point(8, 17)
		Me.lbl_UserId.Name = "lbl_UserId"
		Me.lbl_UserId.Size = New System.Drawing.Size(60, 23)
		Me.lbl_UserId.TabIndex = 4
		Me.lbl_UserId.Text = "Benutzer:"
		Me.lbl_UserId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lbl_Password
		'
		Me.lbl_Password.Location = New System.Drawing.Point(160, 18)
		Me.lbl_Password.Name = "lbl_Password"
		Me.lbl_Password.Size = New System.Drawing.Size(60, 23)
		Me.lbl_Password.TabIndex = 6
		Me.lbl_Password.Text = "Passwort:"
		Me.lbl_Password.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lbl_DownloadDirectory
		'
		Me.lbl_DownloadDirectory.Location = New System.Drawing.Point(12, 161)
		Me.lbl_DownloadDirectory.Name = "lbl_DownloadDirectory"
		Me.lbl_DownloadDirectory.Size = New System.Drawing.Size(100, 23)
		Me.lbl_DownloadDirectory.TabIndex = 8
		Me.lbl_DownloadDirectory.Text = "Ziel-Verzeichnis:"
		Me.lbl_DownloadDirectory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'm_Server
		'
		Me.m_Server.Location = New System.Drawing.Point(118, 35)
		Me.m_Server.Name = "m_Server"
		Me.m_Server.Size = New System.Drawing.Size(325, 20)
		Me.m_Server.TabIndex = 2
		'
		'm_UserId
		'
		Me.m_UserId.Location = New System.Drawing.Point(74, 20)
		Me.m_UserId.Name = "m_UserId"
		Me.m_UserId.Size = New System.Drawing.Size(80, 20)
		Me.m_UserId.TabIndex = 5
		'
		'm_Password
		'
		Me.m_Password.Location = New System.Drawing.Point(226, 21)
		Me.m_Password.Name = "m_Password"
		Me.m_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.m_Password.Size = New System.Drawing.Size(80, 20)
		Me.m_Password.TabIndex = 7
		'
		'm_DestDirectory
		'
		Me.m_DestDirectory.Location = New System.Drawing.Point(118, 166)
		Me.m_DestDirectory.Name = "m_DestDirectory"
		Me.m_DestDirectory.Size = New System.Drawing.Size(325, 20)
		Me.m_DestDirectory.TabIndex = 9
		'
		'm_TransferMode
		'
		Me.m_TransferMode.Controls.Add(Me.m_LocalCopy)
		Me.m_TransferMode.Controls.Add(Me.m_FTP)
		Me.m_TransferMode.Location = New System.Drawing.Point(118, 61)
		Me.m_TransferMode.Name = "m_TransferMode"
		Me.m_TransferMode.Size = New System.Drawing.Size(355, 41)
		Me.m_TransferMode.TabIndex = 3
		Me.m_TransferMode.TabStop = false
		Me.m_TransferMode.Text = "Übertragungsverfahren:"
		'
		'm_LocalCopy
		'
		Me.m_LocalCopy.Location = New System.Drawing.Point(178, 11)
		Me.m_LocalCopy.Name = "m_LocalCopy"
		Me.m_LocalCopy.Size = New System.Drawing.Size(88, 24)
		Me.m_LocalCopy.TabIndex = 1
		Me.m_LocalCopy.TabStop = true
		Me.m_LocalCopy.Text = "Lokale Kopie"
		Me.m_LocalCopy.UseVisualStyleBackColor = true
		AddHandler Me.m_LocalCopy.CheckedChanged, AddressOf Me.SetTransferMode
		'
		'm_FTP
		'
		Me.m_FTP.Location = New System.Drawing.Point(86, 11)
		Me.m_FTP.Name = "m_FTP"
		Me.m_FTP.Size = New System.Drawing.Size(71, 24)
		Me.m_FTP.TabIndex = 0
		Me.m_FTP.TabStop = true
		Me.m_FTP.Text = "FTP"
		Me.m_FTP.UseVisualStyleBackColor = true
		AddHandler Me.m_FTP.CheckedChanged, AddressOf Me.SetTransferMode
		'
		'btn_SelectDestFolder
		'
		Me.btn_SelectDestFolder.Location = New System.Drawing.Point(449, 166)
		Me.btn_SelectDestFolder.Name = "btn_SelectDestFolder"
		Me.btn_SelectDestFolder.Size = New System.Drawing.Size(24, 20)
		Me.btn_SelectDestFolder.TabIndex = 10
		Me.btn_SelectDestFolder.Text = "..."
		Me.btn_SelectDestFolder.UseVisualStyleBackColor = true
		AddHandler Me.btn_SelectDestFolder.Click, AddressOf Me.Btn_SelectDestFolderClick
		'
		'btn_Download
		'
		Me.btn_Download.Location = New System.Drawing.Point(200, 195)
		Me.btn_Download.Name = "btn_Download"
		Me.btn_Download.Size = New System.Drawing.Size(93, 23)
		Me.btn_Download.TabIndex = 13
		Me.btn_Download.Text = "Download-Test"
		Me.btn_Download.UseVisualStyleBackColor = true
		AddHandler Me.btn_Download.Click, AddressOf Me.DownloadClick
		'
		'grp_ServerCredentials
		'
		Me.grp_ServerCredentials.Controls.Add(Me.lbl_UserId)
		Me.grp_ServerCredentials.Controls.Add(Me.m_UserId)
		Me.grp_ServerCredentials.Controls.Add(Me.lbl_Password)
		Me.grp_ServerCredentials.Controls.Add(Me.m_Password)
		Me.grp_ServerCredentials.Location = New System.Drawing.Point(118, 108)
		Me.grp_ServerCredentials.Name = "grp_ServerCredentials"
		Me.grp_ServerCredentials.Size = New System.Drawing.Size(355, 47)
		Me.grp_ServerCredentials.TabIndex = 14
		Me.grp_ServerCredentials.TabStop = false
		Me.grp_ServerCredentials.Text = "Server-Login"
		'
		'btn_SelectSrcFolder
		'
		Me.btn_SelectSrcFolder.Location = New System.Drawing.Point(449, 35)
		Me.btn_SelectSrcFolder.Name = "btn_SelectSrcFolder"
		Me.btn_SelectSrcFolder.Size = New System.Drawing.Size(24, 20)
		Me.btn_SelectSrcFolder.TabIndex = 15
		Me.btn_SelectSrcFolder.Text = "..."
		Me.btn_SelectSrcFolder.UseVisualStyleBackColor = true
		AddHandler Me.btn_SelectSrcFolder.Click, AddressOf Me.Btn_SelectSrcFolderClick
		'
		'FtpServer
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoSize = true
		Me.ClientSize = New System.Drawing.Size(493, 289)
		Me.Controls.Add(Me.btn_SelectSrcFolder)
		Me.Controls.Add(Me.grp_ServerCredentials)
		Me.Controls.Add(Me.btn_Download)
		Me.Controls.Add(Me.btn_SelectDestFolder)
		Me.Controls.Add(Me.m_TransferMode)
		Me.Controls.Add(Me.m_DestDirectory)
		Me.Controls.Add(Me.m_Server)
		Me.Controls.Add(Me.lbl_DownloadDirectory)
		Me.Controls.Add(Me.lbl_Server)
		Me.Controls.Add(Me.btn_Cancel)
		Me.Controls.Add(Me.btn_Ok)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "FtpServer"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "FTP- Server Einstellungen"
		Me.m_TransferMode.ResumeLayout(false)
		Me.grp_ServerCredentials.ResumeLayout(false)
		Me.grp_ServerCredentials.PerformLayout
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub

End Class
End Namespace
