Namespace GalvoTra
Partial Class IDS_Connect
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose(disposing As Boolean)
		If disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	''' <summary>
	''' This method is required for Windows Forms designer support.
	''' Do not change the method contents inside the source code editor. The Forms designer might
	''' not be able to load this method if it was changed manually.
	''' </summary>
	Private Sub InitializeComponent()
		Dim label6 As System.Windows.Forms.Label
		Dim label5 As System.Windows.Forms.Label
		Dim label3 As System.Windows.Forms.Label
		Dim label4 As System.Windows.Forms.Label
		Me.OK = New System.Windows.Forms.Button()
		Me.Cancel = New System.Windows.Forms.Button()
		Me.Lieferanten = New System.Windows.Forms.ComboBox()
		Me.label1 = New System.Windows.Forms.Label()
		Me.m_UserName = New System.Windows.Forms.TextBox()
		Me.m_Password = New System.Windows.Forms.TextBox()
		Me.m_UserID = New System.Windows.Forms.TextBox()
		Me.m_URL = New System.Windows.Forms.TextBox()
		Me.Verify = New System.Windows.Forms.Button()
		label6 = New System.Windows.Forms.Label()
		label5 = New System.Windows.Forms.Label()
		label3 = New System.Windows.Forms.Label()
		label4 = New System.Windows.Forms.Label()
		Me.SuspendLayout
		'
		'label6
		'
		label6.Location = New System.Drawing.Point(12, 176)
		label6.Name = "label6"
		label6.Size = New System.Drawing.Size(36, 23)
		label6.TabIndex = 8
		label6.Text = "&URL"
		label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'label5
		'
		label5.Location = New System.Drawing.Point(12, 106)
		label5.Name = "label5"
		label5.Size = New System.Drawing.Size(165, 23)
		label5.TabIndex = 4
		label5.Text = "Benutzername/-&zusatz (optional):"
		'
		'label3
		'
		label3.Location = New System.Drawing.Point(12, 143)
		label3.Name = "label3"
		label3.Size = New System.Drawing.Size(66, 23)
		label3.TabIndex = 6
		label3.Text = "&Passwort:"
		'
		'label4
		'
		label4.Location = New System.Drawing.Point(12, 73)
		label4.Name = "label4"
		label4.Size = New System.Drawing.Size(100, 23)
		label4.TabIndex = 2
		label4.Text = "&Benutzerkennung:"
		'
		'OK
		'
		Me.OK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.OK.Enabled = false
		Me.OK.Location = New System.Drawing.Point(12, 278)
		Me.OK.Name = "OK"
		Me.OK.Size = New System.Drawing.Size(75, 23)
		Me.OK.TabIndex = 11
		Me.OK.Text = "&OK"
		Me.OK.UseVisualStyleBackColor = true
		'
		'Cancel
		'
		Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Cancel.Location = New System.Drawing.Point(253, 278)
		Me.Cancel.Name = "Cancel"
		Me.Cancel.Size = New System.Drawing.Size(75, 23)
		Me.Cancel.TabIndex = 12
		Me.Cancel.Text = "&Abbrechen"
		Me.Cancel.UseVisualStyleBackColor = true
		'
		'Lieferanten
		'
		Me.Lieferanten.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
		Me.Lieferanten.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
		Me.Lieferanten.FormattingEnabled = true
		Me.Lieferanten.Location = New System.Drawing.Point(12, 35)
		Me.Lieferanten.Name = "Lieferanten"
		Me.Lieferanten.Size = New System.Drawing.Size(316, 21)
		Me.Lieferanten.Sorted = true
		Me.Lieferanten.TabIndex = 1
		AddHandler Me.Lieferanten.Leave, AddressOf Me.LieferantenLeave
		'
		'label1
		'
		Me.label1.Location = New System.Drawing.Point(12, 9)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(100, 23)
		Me.label1.TabIndex = 0
		Me.label1.Text = "&Lieferant wählen:"
		'
		'm_UserName
		'
		Me.m_UserName.Location = New System.Drawing.Point(228, 103)
		Me.m_UserName.Name = "m_UserName"
		Me.m_UserName.Size = New System.Drawing.Size(100, 20)
		Me.m_UserName.TabIndex = 5
		'
		'm_Password
		'
		Me.m_Password.Location = New System.Drawing.Point(228, 140)
		Me.m_Password.Name = "m_Password"
		Me.m_Password.Size = New System.Drawing.Size(100, 20)
		Me.m_Password.TabIndex = 7
		'
		'm_UserID
		'
		Me.m_UserID.Location = New System.Drawing.Point(228, 70)
		Me.m_UserID.Name = "m_UserID"
		Me.m_UserID.Size = New System.Drawing.Size(100, 20)
		Me.m_UserID.TabIndex = 3
		'
		'm_URL
		'
		Me.m_URL.Enabled = false
		Me.m_URL.Location = New System.Drawing.Point(12, 202)
		Me.m_URL.Name = "m_URL"
		Me.m_URL.Size = New System.Drawing.Size(316, 20)
		Me.m_URL.TabIndex = 9
		'
		'Verify
		'
		Me.Verify.Location = New System.Drawing.Point(89, 238)
		Me.Verify.Name = "Verify"
		Me.Verify.Size = New System.Drawing.Size(167, 23)
		Me.Verify.TabIndex = 10
		Me.Verify.Text = "&Prüfen"
		Me.Verify.UseVisualStyleBackColor = true
		AddHandler Me.Verify.Click, AddressOf Me.VerifyClick
		'
		'IDS_Connect
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(349, 325)
		Me.Controls.Add(Me.Verify)
		Me.Controls.Add(Me.m_URL)
		Me.Controls.Add(label6)
		Me.Controls.Add(Me.m_UserName)
		Me.Controls.Add(label5)
		Me.Controls.Add(Me.m_Password)
		Me.Controls.Add(label3)
		Me.Controls.Add(Me.m_UserID)
		Me.Controls.Add(label4)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.Lieferanten)
		Me.Controls.Add(Me.Cancel)
		Me.Controls.Add(Me.OK)
		Me.Icon = LaFu.Lagerfuchs
		Me.Name = "IDS_Connect"
		Me.Text = "IDS_Connect"
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private components As System.ComponentModel.IContainer
	Private OK As System.Windows.Forms.Button
	Private Cancel As System.Windows.Forms.Button
	Private Lieferanten As System.Windows.Forms.ComboBox
	Private label1 As System.Windows.Forms.Label
	Private m_UserName As System.Windows.Forms.TextBox
	Private m_Password As System.Windows.Forms.TextBox
	Private m_UserID As System.Windows.Forms.TextBox
	Private m_URL As System.Windows.Forms.TextBox
	Private Verify As System.Windows.Forms.Button
	
End Class
End Namespace
