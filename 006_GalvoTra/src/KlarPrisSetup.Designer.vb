Namespace GalvoTra
Partial Class KlarPrisSetup
    Inherits System.Windows.Forms.Form

    'Overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
      Me.KlarPrisLogo = New System.Windows.Forms.PictureBox()
      Me.label1 = New System.Windows.Forms.Label()
      Me.label2 = New System.Windows.Forms.Label()
      Me.m_Login = New System.Windows.Forms.TextBox()
      Me.m_Password = New System.Windows.Forms.TextBox()
      Me.InfoURL = New System.Windows.Forms.LinkLabel()
      Me.btn_SaveKlarPrisSetup = New System.Windows.Forms.Button()
      Me.btn_CancelKlarPrisSetup = New System.Windows.Forms.Button()
      Me.m_StatusStrip = New System.Windows.Forms.StatusStrip()
      Me.m_ToolStripErrorStatus = New System.Windows.Forms.ToolStripStatusLabel()
      Me.rtb_KlarPrisDescription = New System.Windows.Forms.RichTextBox()
      CType(Me.KlarPrisLogo, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.m_StatusStrip.SuspendLayout()
      Me.SuspendLayout()
      '
      'KlarPrisLogo
      '
      Me.KlarPrisLogo.BackColor = System.Drawing.Color.White
      Me.KlarPrisLogo.BackgroundImage = Global.GalvoTra.GalvoTra.klarpris
      Me.KlarPrisLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
      Me.KlarPrisLogo.InitialImage = Nothing
      Me.KlarPrisLogo.Location = New System.Drawing.Point(12, 11)
      Me.KlarPrisLogo.Name = "KlarPrisLogo"
      Me.KlarPrisLogo.Size = New System.Drawing.Size(311, 60)
      Me.KlarPrisLogo.TabIndex = 0
      Me.KlarPrisLogo.TabStop = False
      '
      'label1
      '
      Me.label1.Location = New System.Drawing.Point(10, 186)
      Me.label1.Name = "label1"
      Me.label1.Size = New System.Drawing.Size(311, 23)
      Me.label1.TabIndex = 1
      Me.label1.Text = "Klarpris-Benutzername (E-Mail);"
      Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'label2
      '
      Me.label2.Location = New System.Drawing.Point(11, 235)
      Me.label2.Name = "label2"
      Me.label2.Size = New System.Drawing.Size(311, 23)
      Me.label2.TabIndex = 3
      Me.label2.Text = "KlarPris-Passwort:"
      Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'm_Login
      '
      Me.m_Login.BackColor = System.Drawing.Color.LightBlue
      Me.m_Login.Location = New System.Drawing.Point(11, 212)
      Me.m_Login.Name = "m_Login"
      Me.m_Login.Size = New System.Drawing.Size(311, 20)
      Me.m_Login.TabIndex = 2
      AddHandler Me.m_Login.Enter, AddressOf Me.LoginFocused
      AddHandler Me.m_Login.Validating, AddressOf Me.ValidateLogin
      '
      'm_Password
      '
      Me.m_Password.BackColor = System.Drawing.Color.LightBlue
      Me.m_Password.Location = New System.Drawing.Point(11, 261)
      Me.m_Password.Name = "m_Password"
      Me.m_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(88)
      Me.m_Password.Size = New System.Drawing.Size(311, 20)
      Me.m_Password.TabIndex = 4
      AddHandler Me.m_Password.Enter, AddressOf Me.PasswordFocus
      AddHandler Me.m_Password.Validating, AddressOf Me.ValidatePassword
      '
      'InfoURL
      '
      Me.InfoURL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.InfoURL.Location = New System.Drawing.Point(10, 160)
      Me.InfoURL.Name = "InfoURL"
      Me.InfoURL.Size = New System.Drawing.Size(311, 23)
      Me.InfoURL.TabIndex = 0
      Me.InfoURL.TabStop = True
      Me.InfoURL.Text = "Noch kein Klarpris-Mitglied? Dann klicken Sie hier..."
      AddHandler Me.InfoURL.LinkClicked, AddressOf Me.InfoURLLinkClicked
      '
      'btn_SaveKlarPrisSetup
      '
      Me.btn_SaveKlarPrisSetup.Enabled = False
      Me.btn_SaveKlarPrisSetup.Location = New System.Drawing.Point(73, 287)
      Me.btn_SaveKlarPrisSetup.Name = "btn_SaveKlarPrisSetup"
      Me.btn_SaveKlarPrisSetup.Size = New System.Drawing.Size(75, 23)
      Me.btn_SaveKlarPrisSetup.TabIndex = 5
      Me.btn_SaveKlarPrisSetup.Text = "Speichern"
      Me.btn_SaveKlarPrisSetup.UseVisualStyleBackColor = True
      AddHandler Me.btn_SaveKlarPrisSetup.Click, AddressOf Me.SaveKlarPrisSetupClick
      '
      'btn_CancelKlarPrisSetup
      '
      Me.btn_CancelKlarPrisSetup.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.btn_CancelKlarPrisSetup.Location = New System.Drawing.Point(184, 287)
      Me.btn_CancelKlarPrisSetup.Name = "btn_CancelKlarPrisSetup"
      Me.btn_CancelKlarPrisSetup.Size = New System.Drawing.Size(75, 23)
      Me.btn_CancelKlarPrisSetup.TabIndex = 6
      Me.btn_CancelKlarPrisSetup.Text = "Abbrechen"
      Me.btn_CancelKlarPrisSetup.UseVisualStyleBackColor = True
      AddHandler Me.btn_CancelKlarPrisSetup.Click, AddressOf Me.CancelKlarPrisSetupClick
      '
      'm_StatusStrip
      '
      Me.m_StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_ToolStripErrorStatus})
      Me.m_StatusStrip.Location = New System.Drawing.Point(0, 323)
      Me.m_StatusStrip.Name = "m_StatusStrip"
      Me.m_StatusStrip.Size = New System.Drawing.Size(333, 22)
      Me.m_StatusStrip.TabIndex = 9
      Me.m_StatusStrip.Text = "statusStrip1"
      '
      'm_ToolStripErrorStatus
      '
      Me.m_ToolStripErrorStatus.BackColor = System.Drawing.SystemColors.Control
      Me.m_ToolStripErrorStatus.Name = "m_ToolStripErrorStatus"
      Me.m_ToolStripErrorStatus.Size = New System.Drawing.Size(197, 17)
      Me.m_ToolStripErrorStatus.Text = "Bitte Anmeldeparameter eingeben..."
      '
      'rtb_KlarPrisDescription
      '
      Me.rtb_KlarPrisDescription.BackColor = System.Drawing.Color.LightBlue
      Me.rtb_KlarPrisDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
      Me.rtb_KlarPrisDescription.BulletIndent = 5
      Me.rtb_KlarPrisDescription.Enabled = False
      Me.rtb_KlarPrisDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.rtb_KlarPrisDescription.ForeColor = System.Drawing.Color.Blue
      Me.rtb_KlarPrisDescription.Location = New System.Drawing.Point(12, 77)
      Me.rtb_KlarPrisDescription.Name = "rtb_KlarPrisDescription"
      Me.rtb_KlarPrisDescription.Size = New System.Drawing.Size(311, 80)
      Me.rtb_KlarPrisDescription.TabIndex = 10
      Me.rtb_KlarPrisDescription.Text = "Das Online-Einkaufssystem, das " & Global.Microsoft.VisualBasic.ChrW(10) & "- Elektro- und " & Global.Microsoft.VisualBasic.ChrW(10) & "- SHK-Betrieben" &
    Global.Microsoft.VisualBasic.ChrW(10) & "einen klaren Preisüberblick bietet!"
      '
      'KlarPrisSetup
      '
      Me.AcceptButton = Me.btn_SaveKlarPrisSetup
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.BackColor = System.Drawing.Color.White
      Me.CancelButton = Me.btn_CancelKlarPrisSetup
      Me.ClientSize = New System.Drawing.Size(333, 345)
      Me.ControlBox = False
      Me.Controls.Add(Me.InfoURL)
      Me.Controls.Add(Me.m_StatusStrip)
      Me.Controls.Add(Me.btn_CancelKlarPrisSetup)
      Me.Controls.Add(Me.btn_SaveKlarPrisSetup)
      Me.Controls.Add(Me.m_Password)
      Me.Controls.Add(Me.m_Login)
      Me.Controls.Add(Me.label2)
      Me.Controls.Add(Me.label1)
      Me.Controls.Add(Me.KlarPrisLogo)
      Me.Controls.Add(Me.rtb_KlarPrisDescription)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "KlarPrisSetup"
      Me.Text = "KlarPris - Setup"
      Me.TopMost = True
      CType(Me.KlarPrisLogo, System.ComponentModel.ISupportInitialize).EndInit()
      Me.m_StatusStrip.ResumeLayout(False)
      Me.m_StatusStrip.PerformLayout()
      Me.ResumeLayout(False)
      Me.PerformLayout

  End Sub
  Private rtb_KlarPrisDescription As System.Windows.Forms.RichTextBox
  Private KlarPrisLogo As System.Windows.Forms.PictureBox
  Private m_ToolStripErrorStatus As System.Windows.Forms.ToolStripStatusLabel
  Private m_StatusStrip As System.Windows.Forms.StatusStrip
  Private m_Login As System.Windows.Forms.TextBox
  Private m_Password As System.Windows.Forms.TextBox
  Private btn_CancelKlarPrisSetup As System.Windows.Forms.Button
  Private btn_SaveKlarPrisSetup As System.Windows.Forms.Button
  Private InfoURL As System.Windows.Forms.LinkLabel
  Private label2 As System.Windows.Forms.Label
  Private label1 As System.Windows.Forms.Label
End Class
End Namespace
