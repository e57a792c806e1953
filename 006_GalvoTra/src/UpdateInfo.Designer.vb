Namespace GalvoTra
Partial Class UpdateInfo
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	
	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UpdateInfo))
		Me.Description = New System.Windows.Forms.Label()
		Me.InfoURL = New System.Windows.Forms.LinkLabel()
		Me.UpdateURL = New System.Windows.Forms.LinkLabel()
		Me.OK = New System.Windows.Forms.Button()
		Me.CompanyLogo = New System.Windows.Forms.PictureBox()
		Me.statusBar = New System.Windows.Forms.ProgressBar()
		CType(Me.CompanyLogo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout
		'
		'Description
		'
		Me.Description.Location = New System.Drawing.Point(13, 81)
		Me.Description.Name = "Description"
		Me.Description.Size = New System.Drawing.Size(288, 161)
		Me.Description.TabIndex = 1
		Me.Description.Text = "Beschreibung"
		Me.Description.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'InfoURL
		'
		Me.InfoURL.Location = New System.Drawing.Point(12, 252)
		Me.InfoURL.Name = "InfoURL"
		Me.InfoURL.Size = New System.Drawing.Size(259, 23)
		Me.InfoURL.TabIndex = 3
		Me.InfoURL.TabStop = true
		Me.InfoURL.Text = "Informationen über das Update"
		AddHandler Me.InfoURL.LinkClicked, AddressOf Me.InfoURLLinkClicked
		'
		'UpdateURL
		'
		Me.UpdateURL.Location = New System.Drawing.Point(12, 275)
		Me.UpdateURL.Name = "UpdateURL"
		Me.UpdateURL.Size = New System.Drawing.Size(259, 23)
		Me.UpdateURL.TabIndex = 4
		Me.UpdateURL.TabStop = true
		Me.UpdateURL.Text = "Update Installieren"
		AddHandler Me.UpdateURL.LinkClicked, AddressOf Me.UpdateURLLinkClicked
		'
		'OK
		'
		Me.OK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.OK.Location = New System.Drawing.Point(108, 331)
		Me.OK.Name = "OK"
		Me.OK.Size = New System.Drawing.Size(96, 23)
		Me.OK.TabIndex = 5
		Me.OK.Text = "&OK"
		Me.OK.UseVisualStyleBackColor = true
		AddHandler Me.OK.Click, AddressOf Me.OKClick
		'
		'CompanyLogo
		'
		Me.CompanyLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.CompanyLogo.Enabled = false
		Me.CompanyLogo.Image = CType(resources.GetObject("CompanyLogo.Image"),System.Drawing.Image)
		Me.CompanyLogo.Location = New System.Drawing.Point(12, 12)
		Me.CompanyLogo.Name = "CompanyLogo"
		Me.CompanyLogo.Size = New System.Drawing.Size(289, 56)
		Me.CompanyLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.CompanyLogo.TabIndex = 6
		Me.CompanyLogo.TabStop = false
		'
		'statusBar
		'
		Me.statusBar.Location = New System.Drawing.Point(12, 302)
		Me.statusBar.Name = "statusBar"
		Me.statusBar.Size = New System.Drawing.Size(288, 15)
		Me.statusBar.TabIndex = 7
		Me.statusBar.Visible = false
		'
		'UpdateInfo
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(313, 363)
		Me.Controls.Add(Me.statusBar)
		Me.Controls.Add(Me.CompanyLogo)
		Me.Controls.Add(Me.OK)
		Me.Controls.Add(Me.UpdateURL)
		Me.Controls.Add(Me.InfoURL)
		Me.Controls.Add(Me.Description)
		Me.Icon = LaFu.Lagerfuchs
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "UpdateInfo"
		Me.Text = "Update Information"
		Me.TopMost = true
		CType(Me.CompanyLogo,System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private OK As System.Windows.Forms.Button
	Private UpdateURL As System.Windows.Forms.LinkLabel
	Private InfoURL As System.Windows.Forms.LinkLabel
	Private Description As System.Windows.Forms.Label
	Private CompanyLogo As System.Windows.Forms.PictureBox
	Private statusBar As System.Windows.Forms.ProgressBar
End Class
End Namespace
