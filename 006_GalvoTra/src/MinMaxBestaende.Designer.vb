Namespace GalvoTra
Partial Class MinMaxBestaende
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
	    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MinMaxBestaende))
	    Me.rtp_DialogDescription = New System.Windows.Forms.RichTextBox()
	    Me.btn_Import = New System.Windows.Forms.Button()
	    Me.lbl_Filename = New System.Windows.Forms.Label()
	    Me.m_ImportFilename = New System.Windows.Forms.TextBox()
	    Me.btn_SelectFile = New System.Windows.Forms.Button()
	    Me.btn_Reset = New System.Windows.Forms.Button()
	    Me.btn_Close = New System.Windows.Forms.Button()
	    Me.cb_Lieferanten = New System.Windows.Forms.ComboBox()
	    Me.lbl_Lieferant = New System.Windows.Forms.Label()
	    Me.lbl_Lager = New System.Windows.Forms.Label()
	    Me.cb_Lagerorte = New System.Windows.Forms.ComboBox()
	    Me.SuspendLayout()
	    '
	    'rtp_DialogDescription
	    '
	    Me.rtp_DialogDescription.BackColor = System.Drawing.SystemColors.ControlLightLight
	    Me.rtp_DialogDescription.Location = New System.Drawing.Point(12, 12)
	    Me.rtp_DialogDescription.Name = "rtp_DialogDescription"
	    Me.rtp_DialogDescription.ReadOnly = true
	    Me.rtp_DialogDescription.Size = New System.Drawing.Size(448, 176)
	    Me.rtp_DialogDescription.TabIndex = 0
	    Me.rtp_DialogDescription.Text = resources.GetString("rtp_DialogDescription.Text")
	    '
	    'btn_Import
	    '
	    Me.btn_Import.Location = New System.Drawing.Point(94, 413)
	    Me.btn_Import.Name = "btn_Import"
	    Me.btn_Import.Size = New System.Drawing.Size(85, 23)
	    Me.btn_Import.TabIndex = 4
	    Me.btn_Import.Text = "Starten"
	    Me.btn_Import.UseVisualStyleBackColor = true
	    AddHandler Me.btn_Import.Click, AddressOf Me.Btn_ImportClick
	    '
	    'lbl_Filename
	    '
	    Me.lbl_Filename.Location = New System.Drawing.Point(13, 195)
	    Me.lbl_Filename.Name = "lbl_Filename"
	    Me.lbl_Filename.Size = New System.Drawing.Size(100, 23)
	    Me.lbl_Filename.TabIndex = 1
	    Me.lbl_Filename.Text = "Dateiname:"
	    Me.lbl_Filename.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
	    '
	    'm_ImportFilename
	    '
	    Me.m_ImportFilename.BackColor = System.Drawing.SystemColors.HighlightText
	    Me.m_ImportFilename.Enabled = false
	    Me.m_ImportFilename.Location = New System.Drawing.Point(12, 224)
	    Me.m_ImportFilename.Name = "m_ImportFilename"
	    Me.m_ImportFilename.Size = New System.Drawing.Size(404, 20)
	    Me.m_ImportFilename.TabIndex = 2
	    '
	    'btn_SelectFile
	    '
	    Me.btn_SelectFile.Location = New System.Drawing.Point(422, 224)
	    Me.btn_SelectFile.Name = "btn_SelectFile"
	    Me.btn_SelectFile.Size = New System.Drawing.Size(37, 20)
	    Me.btn_SelectFile.TabIndex = 3
	    Me.btn_SelectFile.Text = "..."
	    Me.btn_SelectFile.UseVisualStyleBackColor = true
	    AddHandler Me.btn_SelectFile.Click, AddressOf Me.Btn_SelectFileClick
	    '
	    'btn_Reset
	    '
	    Me.btn_Reset.Location = New System.Drawing.Point(194, 413)
	    Me.btn_Reset.Name = "btn_Reset"
	    Me.btn_Reset.Size = New System.Drawing.Size(85, 23)
	    Me.btn_Reset.TabIndex = 5
	    Me.btn_Reset.Text = "Zurücksetzen"
	    Me.btn_Reset.UseVisualStyleBackColor = true
	    AddHandler Me.btn_Reset.Click, AddressOf Me.Btn_ResetClick
	    '
	    'btn_Close
	    '
	    Me.btn_Close.Location = New System.Drawing.Point(294, 413)
	    Me.btn_Close.Name = "btn_Close"
	    Me.btn_Close.Size = New System.Drawing.Size(85, 23)
	    Me.btn_Close.TabIndex = 6
	    Me.btn_Close.Text = "Beenden"
	    Me.btn_Close.UseVisualStyleBackColor = true
	    AddHandler Me.btn_Close.Click, AddressOf Me.Btn_CloseClick
	    '
	    'cb_Lieferanten
	    '
	    Me.cb_Lieferanten.FormattingEnabled = true
	    Me.cb_Lieferanten.Location = New System.Drawing.Point(12, 279)
	    Me.cb_Lieferanten.Name = "cb_Lieferanten"
	    Me.cb_Lieferanten.Size = New System.Drawing.Size(397, 21)
	    Me.cb_Lieferanten.TabIndex = 7
	    '
	    'lbl_Lieferant
	    '
	    Me.lbl_Lieferant.Location = New System.Drawing.Point(13, 250)
	    Me.lbl_Lieferant.Name = "lbl_Lieferant"
	    Me.lbl_Lieferant.Size = New System.Drawing.Size(100, 23)
	    Me.lbl_Lieferant.TabIndex = 8
	    Me.lbl_Lieferant.Text = "Lieferant:"
	    Me.lbl_Lieferant.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
	    '
	    'lbl_Lager
	    '
	    Me.lbl_Lager.Location = New System.Drawing.Point(13, 313)
	    Me.lbl_Lager.Name = "lbl_Lager"
	    Me.lbl_Lager.Size = New System.Drawing.Size(396, 23)
	    Me.lbl_Lager.TabIndex = 10
	    Me.lbl_Lager.Text = "Datenübernahme gitl für folgende(n) Lagerort(e):"
	    Me.lbl_Lager.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
	    '
	    'cb_Lagerorte
	    '
	    Me.cb_Lagerorte.FormattingEnabled = true
	    Me.cb_Lagerorte.Location = New System.Drawing.Point(12, 342)
	    Me.cb_Lagerorte.Name = "cb_Lagerorte"
	    Me.cb_Lagerorte.Size = New System.Drawing.Size(397, 21)
	    Me.cb_Lagerorte.TabIndex = 9
	    '
	    'MinMaxBestaende
	    '
	    Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
	    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
	    Me.ClientSize = New System.Drawing.Size(473, 464)
	    Me.Controls.Add(Me.lbl_Lager)
	    Me.Controls.Add(Me.cb_Lagerorte)
	    Me.Controls.Add(Me.lbl_Lieferant)
	    Me.Controls.Add(Me.cb_Lieferanten)
	    Me.Controls.Add(Me.btn_Close)
	    Me.Controls.Add(Me.btn_Reset)
	    Me.Controls.Add(Me.btn_SelectFile)
	    Me.Controls.Add(Me.m_ImportFilename)
	    Me.Controls.Add(Me.lbl_Filename)
	    Me.Controls.Add(Me.btn_Import)
	    Me.Controls.Add(Me.rtp_DialogDescription)
	    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
	    Me.Icon = LaFu.Lagerfuchs
	    Me.MaximizeBox = false
	    Me.MinimizeBox = false
	    Me.Name = "MinMaxBestaende"
	    Me.Text = "Übernahme Min-/Max-Bestände"
	    AddHandler Load, AddressOf Me.MinMaxBestaendeLoad
	    Me.ResumeLayout(false)
	    Me.PerformLayout
	End Sub
	Private rtp_DialogDescription As RichTextBox
	Private btn_Import As Button
	Private lbl_Filename As Label
	Private m_ImportFilename As TextBox
	Private btn_SelectFile As Button
	Private btn_Reset As Button
	Private btn_Close As Button
	Private cb_Lieferanten As ComboBox
	Private lbl_Lieferant As Label
	Private lbl_Lager As Label
	Private cb_Lagerorte As ComboBox
End Class
End Namespace
