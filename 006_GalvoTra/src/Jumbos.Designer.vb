Namespace GalvoTra
Partial Class Jumbos
    Inherits System.Windows.Forms.Form
	
	Private components As System.ComponentModel.IContainer
	
	''' <summary>
	''' Clean up any resources being used.
	''' </summary>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
          	components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
	
	
	Private dispName As System.Windows.Forms.Label
	Private dispPositionen As System.Windows.Forms.Label
	Private m_Components As System.Windows.Forms.DataGridView
	Private dispNr As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dispAmount As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dispEK As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dispFaktor As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dispVK As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dispText As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dispGH As System.Windows.Forms.DataGridViewTextBoxColumn
	Private JumboMenuStrip As System.Windows.Forms.MenuStrip
	Private dateiiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private neuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private FileOpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private speichernToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private speichernunterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
	Private beendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private bearbeitenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private preiseBerechnenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private datanormErzeugenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private neuNummerierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
	Private SuchenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private m_Jumbo As System.Windows.Forms.DataGridView
	Private m_JumbosProgressBar As System.Windows.Forms.ProgressBar
	Private m_ComponentsProgressBar As System.Windows.Forms.ProgressBar
	Private dispANR As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dispDescr As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dispComponents As System.Windows.Forms.DataGridViewTextBoxColumn
	Private EK As System.Windows.Forms.DataGridViewTextBoxColumn
	Private VK As System.Windows.Forms.DataGridViewTextBoxColumn
	Private labelVK As System.Windows.Forms.Label
	Private m_VK As System.Windows.Forms.TextBox
	Private labelEK As System.Windows.Forms.Label
	Private m_EK As System.Windows.Forms.TextBox
	
		
	Private Sub InitializeComponent()
		Dim dataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim dataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim dataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim dataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim dataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim dataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Me.dispName = New System.Windows.Forms.Label
		Me.dispPositionen = New System.Windows.Forms.Label
		Me.m_Components = New System.Windows.Forms.DataGridView
		Me.dispNr = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.dispAmount = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.dispEK = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.dispFaktor = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.dispVK = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.dispText = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.dispGH = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.JumboMenuStrip = New System.Windows.Forms.MenuStrip
		Me.dateiiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.neuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.FileOpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.speichernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.speichernunterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
		Me.beendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.bearbeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.preiseBerechnenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.datanormErzeugenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.neuNummerierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
		Me.SuchenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.m_Jumbo = New System.Windows.Forms.DataGridView
		Me.m_EK = New System.Windows.Forms.TextBox
		Me.labelEK = New System.Windows.Forms.Label
		Me.m_VK = New System.Windows.Forms.TextBox
		Me.labelVK = New System.Windows.Forms.Label
		Me.m_ComponentsProgressBar = New System.Windows.Forms.ProgressBar
		Me.m_JumbosProgressBar = New System.Windows.Forms.ProgressBar
		Me.dispANR = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.dispDescr = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.dispComponents = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.EK = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.VK = New System.Windows.Forms.DataGridViewTextBoxColumn
		CType(Me.m_Components, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.JumboMenuStrip.SuspendLayout()
		CType(Me.m_Jumbo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'dispName
		'
		Me.dispName.Location = New System.Drawing.Point(12, 24)
		Me.dispName.Name = "dispName"
		Me.dispName.Size = New System.Drawing.Size(100, 14)
		Me.dispName.TabIndex = 1
		Me.dispName.Text = "&Name:"
		'
		'dispPositionen
		'
		Me.dispPositionen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.dispPositionen.Location = New System.Drawing.Point(11, 197)
		Me.dispPositionen.Name = "dispPositionen"
		Me.dispPositionen.Size = New System.Drawing.Size(100, 14)
		Me.dispPositionen.TabIndex = 3
		Me.dispPositionen.Text = "&Positionen:"
		'
		'm_Components
		'
		Me.m_Components.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.m_Components.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.m_Components.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dispNr, Me.dispAmount, Me.dispEK, Me.dispFaktor, Me.dispVK, Me.dispText, Me.dispGH})
		Me.m_Components.Enabled = false
		Me.m_Components.Location = New System.Drawing.Point(12, 214)
		Me.m_Components.Name = "m_Components"
		Me.m_Components.Size = New System.Drawing.Size(632, 174)
		Me.m_Components.TabIndex = 4
		AddHandler Me.m_Components.CellBeginEdit, AddressOf Me.ComponentsCellBeginEdit
		AddHandler Me.m_Components.CellValueChanged, AddressOf Me.ComponentsCellValueChanged
		AddHandler Me.m_Components.RowsRemoved, AddressOf Me.ComponentsRowsRemoved
		AddHandler Me.m_Components.RowValidated, AddressOf Me.ComponentsRowValidated
		AddHandler Me.m_Components.UserAddedRow, AddressOf Me.ComponentsUserAddedRow
		'
		'dispNr
		'
		Me.dispNr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
		Me.dispNr.HeaderText = "Nr"
		Me.dispNr.Name = "dispNr"
		Me.dispNr.Width = 43
		'
		'dispAmount
		'
		Me.dispAmount.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
		dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
		Me.dispAmount.DefaultCellStyle = dataGridViewCellStyle1
		Me.dispAmount.HeaderText = "Menge"
		Me.dispAmount.Name = "dispAmount"
		Me.dispAmount.Width = 65
		'
		'dispEK
		'
		Me.dispEK.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
		dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
		Me.dispEK.DefaultCellStyle = dataGridViewCellStyle2
		Me.dispEK.HeaderText = "EK"
		Me.dispEK.Name = "dispEK"
		Me.dispEK.Width = 46
		'
		'dispFaktor
		'
		Me.dispFaktor.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
		dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
		Me.dispFaktor.DefaultCellStyle = dataGridViewCellStyle3
		Me.dispFaktor.HeaderText = "Faktor"
		Me.dispFaktor.Name = "dispFaktor"
		Me.dispFaktor.Width = 62
		'
		'dispVK
		'
		Me.dispVK.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
		dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
		Me.dispVK.DefaultCellStyle = dataGridViewCellStyle4
		Me.dispVK.HeaderText = "VK"
		Me.dispVK.Name = "dispVK"
		Me.dispVK.Width = 46
		'
		'dispText
		'
		Me.dispText.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.dispText.HeaderText = "Bezeichnung"
		Me.dispText.Name = "dispText"
		'
		'dispGH
		'
		Me.dispGH.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
		Me.dispGH.HeaderText = "GH"
		Me.dispGH.Name = "dispGH"
		Me.dispGH.Width = 48
		'
		'JumboMenuStrip
		'
		Me.JumboMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.dateiiToolStripMenuItem, Me.bearbeitenToolStripMenuItem})
		Me.JumboMenuStrip.Location = New System.Drawing.Point(0, 0)
		Me.JumboMenuStrip.Name = "JumboMenuStrip"
		Me.JumboMenuStrip.Size = New System.Drawing.Size(662, 24)
		Me.JumboMenuStrip.TabIndex = 5
		Me.JumboMenuStrip.Text = "menuStrip1"
		'
		'dateiiToolStripMenuItem
		'
		Me.dateiiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.neuToolStripMenuItem, Me.FileOpenToolStripMenuItem, Me.speichernToolStripMenuItem, Me.speichernunterToolStripMenuItem, Me.toolStripSeparator1, Me.beendenToolStripMenuItem})
		Me.dateiiToolStripMenuItem.Name = "dateiiToolStripMenuItem"
		Me.dateiiToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
		Me.dateiiToolStripMenuItem.Text = "&Datei"
		'
		'neuToolStripMenuItem
		'
		Me.neuToolStripMenuItem.Name = "neuToolStripMenuItem"
		Me.neuToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
		Me.neuToolStripMenuItem.Text = "&Neu"
		AddHandler Me.neuToolStripMenuItem.Click, AddressOf Me.NeuToolStripMenuItemClick
		'
		'FileOpenToolStripMenuItem
		'
		Me.FileOpenToolStripMenuItem.Name = "FileOpenToolStripMenuItem"
		Me.FileOpenToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
		Me.FileOpenToolStripMenuItem.Text = "Ö&ffnen"
		AddHandler Me.FileOpenToolStripMenuItem.Click, AddressOf Me.FileOpenToolStripMenuItemClick
		'
		'speichernToolStripMenuItem
		'
		Me.speichernToolStripMenuItem.Name = "speichernToolStripMenuItem"
		Me.speichernToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
		Me.speichernToolStripMenuItem.Text = "&Speichern"
		AddHandler Me.speichernToolStripMenuItem.Click, AddressOf Me.SpeichernToolStripMenuItemClick
		'
		'speichernunterToolStripMenuItem
		'
		Me.speichernunterToolStripMenuItem.Name = "speichernunterToolStripMenuItem"
		Me.speichernunterToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
		Me.speichernunterToolStripMenuItem.Text = "&Speichern &unter"
		AddHandler Me.speichernunterToolStripMenuItem.Click, AddressOf Me.SpeichernUnterToolStripMenuItemClick
		'
		'toolStripSeparator1
		'
		Me.toolStripSeparator1.Name = "toolStripSeparator1"
		Me.toolStripSeparator1.Size = New System.Drawing.Size(154, 6)
		'
		'beendenToolStripMenuItem
		'
		Me.beendenToolStripMenuItem.Name = "beendenToolStripMenuItem"
		Me.beendenToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
		Me.beendenToolStripMenuItem.Text = "&Beenden"
		'
		'bearbeitenToolStripMenuItem
		'
		Me.bearbeitenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.preiseBerechnenToolStripMenuItem, Me.datanormErzeugenToolStripMenuItem, Me.neuNummerierenToolStripMenuItem, Me.toolStripSeparator2, Me.SuchenToolStripMenuItem})
		Me.bearbeitenToolStripMenuItem.Name = "bearbeitenToolStripMenuItem"
		Me.bearbeitenToolStripMenuItem.Size = New System.Drawing.Size(75, 20)
		Me.bearbeitenToolStripMenuItem.Text = "&Bearbeiten"
		'
		'preiseBerechnenToolStripMenuItem
		'
		Me.preiseBerechnenToolStripMenuItem.Name = "preiseBerechnenToolStripMenuItem"
		Me.preiseBerechnenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
		Me.preiseBerechnenToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
		Me.preiseBerechnenToolStripMenuItem.Text = "&Preise berechnen"
		AddHandler Me.preiseBerechnenToolStripMenuItem.Click, AddressOf Me.PreiseBerechnenToolStripMenuItemClick
		'
		'datanormErzeugenToolStripMenuItem
		'
		Me.datanormErzeugenToolStripMenuItem.Name = "datanormErzeugenToolStripMenuItem"
		Me.datanormErzeugenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
		Me.datanormErzeugenToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
		Me.datanormErzeugenToolStripMenuItem.Text = "&Datanorm erzeugen"
		AddHandler Me.datanormErzeugenToolStripMenuItem.Click, AddressOf Me.DatanormErzeugenToolStripMenuItemClick
		'
		'neuNummerierenToolStripMenuItem
		'
		Me.neuNummerierenToolStripMenuItem.Name = "neuNummerierenToolStripMenuItem"
		Me.neuNummerierenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
		Me.neuNummerierenToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
		Me.neuNummerierenToolStripMenuItem.Text = "Neu nummerieren"
		AddHandler Me.neuNummerierenToolStripMenuItem.Click, AddressOf Me.NeuNummerierenToolStripMenuItemClick
		'
		'toolStripSeparator2
		'
		Me.toolStripSeparator2.Name = "toolStripSeparator2"
		Me.toolStripSeparator2.Size = New System.Drawing.Size(217, 6)
		'
		'SuchenToolStripMenuItem
		'
		Me.SuchenToolStripMenuItem.Name = "SuchenToolStripMenuItem"
		Me.SuchenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
		Me.SuchenToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
		Me.SuchenToolStripMenuItem.Text = "&Suchen"
		AddHandler Me.SuchenToolStripMenuItem.Click, AddressOf Me.SuchenToolStripMenuItemClick
		'
		'm_Jumbo
		'
		Me.m_Jumbo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.m_Jumbo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.m_Jumbo.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dispANR, Me.dispDescr, Me.dispComponents, Me.EK, Me.VK})
		Me.m_Jumbo.Location = New System.Drawing.Point(12, 41)
		Me.m_Jumbo.MultiSelect = false
		Me.m_Jumbo.Name = "m_Jumbo"
		Me.m_Jumbo.Size = New System.Drawing.Size(632, 142)
		Me.m_Jumbo.TabIndex = 6
		AddHandler Me.m_Jumbo.CellBeginEdit, AddressOf Me.JumboCellBeginEdit
		AddHandler Me.m_Jumbo.RowValidated, AddressOf Me.JumboRowValidated
		' Mono raises RowLeave but no RowValidated when a row is left.
		AddHandler Me.m_Jumbo.RowLeave, AddressOf Me.JumboRowValidated
		AddHandler Me.m_Jumbo.SelectionChanged, AddressOf Me.LoadComponents
		AddHandler Me.m_Jumbo.UserAddedRow, AddressOf Me.JumboUserAddedRow
		AddHandler Me.m_Jumbo.UserDeletingRow, AddressOf Me.JumboUserDeletingRow
		AddHandler Me.m_Jumbo.RowsRemoved, AddressOf Me.JumboRowsRemoved
		AddHandler Me.m_Jumbo.Leave, AddressOf Me.JumboLeave
		'
		'm_EK
		'
		Me.m_EK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.m_EK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.m_EK.Location = New System.Drawing.Point(53, 406)
		Me.m_EK.Name = "m_EK"
		Me.m_EK.ReadOnly = true
		Me.m_EK.Size = New System.Drawing.Size(100, 20)
		Me.m_EK.TabIndex = 7
		Me.m_EK.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'labelEK
		'
		Me.labelEK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.labelEK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.labelEK.Location = New System.Drawing.Point(11, 403)
		Me.labelEK.Name = "labelEK"
		Me.labelEK.Size = New System.Drawing.Size(36, 23)
		Me.labelEK.TabIndex = 8
		Me.labelEK.Text = "EK:"
		Me.labelEK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'm_VK
		'
		Me.m_VK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.m_VK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.m_VK.Location = New System.Drawing.Point(543, 405)
		Me.m_VK.Name = "m_VK"
		Me.m_VK.ReadOnly = true
		Me.m_VK.Size = New System.Drawing.Size(100, 20)
		Me.m_VK.TabIndex = 9
		Me.m_VK.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'labelVK
		'
		Me.labelVK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.labelVK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.labelVK.Location = New System.Drawing.Point(501, 403)
		Me.labelVK.Name = "labelVK"
		Me.labelVK.Size = New System.Drawing.Size(36, 23)
		Me.labelVK.TabIndex = 10
		Me.labelVK.Text = "VK:"
		Me.labelVK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'm_ComponentsProgressBar
		'
		Me.m_ComponentsProgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.m_ComponentsProgressBar.ForeColor = System.Drawing.Color.Blue
		Me.m_ComponentsProgressBar.Location = New System.Drawing.Point(12, 394)
		Me.m_ComponentsProgressBar.Name = "m_ComponentsProgressBar"
		Me.m_ComponentsProgressBar.Size = New System.Drawing.Size(632, 5)
		Me.m_ComponentsProgressBar.TabIndex = 11
		Me.m_ComponentsProgressBar.Visible = false
		'
		'm_JumbosProgressBar
		'
		Me.m_JumbosProgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.m_JumbosProgressBar.Location = New System.Drawing.Point(12, 189)
		Me.m_JumbosProgressBar.Name = "m_JumbosProgressBar"
		Me.m_JumbosProgressBar.Size = New System.Drawing.Size(632, 5)
		Me.m_JumbosProgressBar.TabIndex = 12
		Me.m_JumbosProgressBar.Visible = false
		'
		'dispANR
		'
		Me.dispANR.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
		Me.dispANR.HeaderText = "Nr"
		Me.dispANR.Name = "dispANR"
		Me.dispANR.Width = 43
		'
		'dispDescr
		'
		Me.dispDescr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.dispDescr.HeaderText = "Bezeichnung"
		Me.dispDescr.Name = "dispDescr"
		'
		'dispComponents
		'
		Me.dispComponents.HeaderText = "Positionen"
		Me.dispComponents.Name = "dispComponents"
		'
		'EK
		'
		Me.EK.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
		dataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
		Me.EK.DefaultCellStyle = dataGridViewCellStyle5
		Me.EK.HeaderText = "EK"
		Me.EK.Name = "EK"
		Me.EK.ReadOnly = true
		Me.EK.Width = 46
		'
		'VK
		'
		Me.VK.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
		dataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
		Me.VK.DefaultCellStyle = dataGridViewCellStyle6
		Me.VK.HeaderText = "VK"
		Me.VK.Name = "VK"
		Me.VK.ReadOnly = true
		Me.VK.Width = 46
		'
		'Jumbos
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(662, 426)
		Me.Controls.Add(Me.m_JumbosProgressBar)
		Me.Controls.Add(Me.m_ComponentsProgressBar)
		Me.Controls.Add(Me.labelVK)
		Me.Controls.Add(Me.m_VK)
		Me.Controls.Add(Me.labelEK)
		Me.Controls.Add(Me.m_EK)
		Me.Controls.Add(Me.m_Jumbo)
		Me.Controls.Add(Me.m_Components)
		Me.Controls.Add(Me.dispPositionen)
		Me.Controls.Add(Me.dispName)
		Me.Controls.Add(Me.JumboMenuStrip)
		Me.Icon = LaFu.Lagerfuchs
		Me.MainMenuStrip = Me.JumboMenuStrip
		Me.Name = "Jumbos"
		Me.Text = "Jumbos"
		CType(Me.m_Components, System.ComponentModel.ISupportInitialize).EndInit
		Me.JumboMenuStrip.ResumeLayout(false)
		Me.JumboMenuStrip.PerformLayout
		CType(Me.m_Jumbo, System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
End Class
End Namespace
