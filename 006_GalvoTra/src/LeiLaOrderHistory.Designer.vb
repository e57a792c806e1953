Namespace GalvoTra
Partial Public Class LeiLaOrderHistory
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.label1 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.m_StartDate = New System.Windows.Forms.DateTimePicker()
        Me.m_EndDate = New System.Windows.Forms.DateTimePicker()
        Me.m_Aktualisieren = New System.Windows.Forms.Button()
        Me.m_Bestellungen = New System.Windows.Forms.DataGridView()
        Me.m_Bestellwert = New System.Windows.Forms.Label()
        Me.m_Lieferanten = New System.Windows.Forms.ComboBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.m_TabControl = New System.Windows.Forms.TabControl()
        Me.tabPage1 = New System.Windows.Forms.TabPage()
        Me.m_MaterialExport = New System.Windows.Forms.Button()
        Me.m_TabPositionen = New System.Windows.Forms.TabPage()
        Me.m_RabattExport = New System.Windows.Forms.Button()
        Me.m_BestellwertRabatte = New System.Windows.Forms.Label()
        Me.m_Rabattgruppen = New System.Windows.Forms.DataGridView()
        CType(Me.m_Bestellungen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.m_TabControl.SuspendLayout()
        Me.tabPage1.SuspendLayout()
        Me.m_TabPositionen.SuspendLayout()
        CType(Me.m_Rabattgruppen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(12, 5)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(75, 23)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Auswahl &von:"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(194, 5)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(31, 23)
        Me.label2.TabIndex = 1
        Me.label2.Text = "&bis:"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_StartDate
        '
        Me.m_StartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.m_StartDate.Location = New System.Drawing.Point(88, 8)
        Me.m_StartDate.Name = "m_StartDate"
        Me.m_StartDate.Size = New System.Drawing.Size(96, 20)
        Me.m_StartDate.TabIndex = 2
        '
        'm_EndDate
        '
        Me.m_EndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.m_EndDate.Location = New System.Drawing.Point(240, 8)
        Me.m_EndDate.Name = "m_EndDate"
        Me.m_EndDate.Size = New System.Drawing.Size(96, 20)
        Me.m_EndDate.TabIndex = 3
        '
        'm_Aktualisieren
        '
        Me.m_Aktualisieren.Location = New System.Drawing.Point(602, 8)
        Me.m_Aktualisieren.Name = "m_Aktualisieren"
        Me.m_Aktualisieren.Size = New System.Drawing.Size(189, 23)
        Me.m_Aktualisieren.TabIndex = 4
        Me.m_Aktualisieren.Text = "&Aktualisieren"
        Me.m_Aktualisieren.UseVisualStyleBackColor = True
        AddHandler Me.m_Aktualisieren.Click, AddressOf Me.M_AktualisierenClick
        '
        'm_Bestellungen
        '
        Me.m_Bestellungen.AllowUserToAddRows = False
        Me.m_Bestellungen.AllowUserToDeleteRows = False
        Me.m_Bestellungen.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.m_Bestellungen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.m_Bestellungen.Location = New System.Drawing.Point(6, 6)
        Me.m_Bestellungen.Name = "m_Bestellungen"
        Me.m_Bestellungen.ReadOnly = True
        Me.m_Bestellungen.RowHeadersWidth = 15
        Me.m_Bestellungen.Size = New System.Drawing.Size(758, 346)
        Me.m_Bestellungen.TabIndex = 5
        '
        'm_Bestellwert
        '
        Me.m_Bestellwert.BackColor = System.Drawing.Color.LightGray
        Me.m_Bestellwert.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.m_Bestellwert.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_Bestellwert.Location = New System.Drawing.Point(466, 355)
        Me.m_Bestellwert.Name = "m_Bestellwert"
        Me.m_Bestellwert.Size = New System.Drawing.Size(298, 23)
        Me.m_Bestellwert.TabIndex = 7
        Me.m_Bestellwert.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'm_Lieferanten
        '
        Me.m_Lieferanten.FormattingEnabled = True
        Me.m_Lieferanten.Location = New System.Drawing.Point(407, 8)
        Me.m_Lieferanten.Name = "m_Lieferanten"
        Me.m_Lieferanten.Size = New System.Drawing.Size(180, 21)
        Me.m_Lieferanten.TabIndex = 8
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(342, 5)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(59, 23)
        Me.label3.TabIndex = 9
        Me.label3.Text = "&Lieferant:"
        Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_TabControl
        '
        Me.m_TabControl.Controls.Add(Me.tabPage1)
        Me.m_TabControl.Controls.Add(Me.m_TabPositionen)
        Me.m_TabControl.Location = New System.Drawing.Point(13, 37)
        Me.m_TabControl.Name = "m_TabControl"
        Me.m_TabControl.SelectedIndex = 0
        Me.m_TabControl.Size = New System.Drawing.Size(778, 407)
        Me.m_TabControl.TabIndex = 10
        AddHandler Me.m_TabControl.Selected, AddressOf Me.ChangeTitle
        '
        'tabPage1
        '
        Me.tabPage1.Controls.Add(Me.m_MaterialExport)
        Me.tabPage1.Controls.Add(Me.m_Bestellungen)
        Me.tabPage1.Controls.Add(Me.m_Bestellwert)
        Me.tabPage1.Location = New System.Drawing.Point(4, 22)
        Me.tabPage1.Name = "tabPage1"
        Me.tabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage1.Size = New System.Drawing.Size(770, 381)
        Me.tabPage1.TabIndex = 0
        Me.tabPage1.Text = "Material"
        Me.tabPage1.UseVisualStyleBackColor = True
        '
        'm_MaterialExport
        '
        Me.m_MaterialExport.Location = New System.Drawing.Point(6, 355)
        Me.m_MaterialExport.Name = "m_MaterialExport"
        Me.m_MaterialExport.Size = New System.Drawing.Size(167, 23)
        Me.m_MaterialExport.TabIndex = 10
        Me.m_MaterialExport.Text = "Als Excel-Datei exportieren"
        Me.m_MaterialExport.UseVisualStyleBackColor = True
        AddHandler Me.m_MaterialExport.Click, AddressOf Me.MaterialExport2Excel
        '
        'm_TabPositionen
        '
        Me.m_TabPositionen.Controls.Add(Me.m_RabattExport)
        Me.m_TabPositionen.Controls.Add(Me.m_BestellwertRabatte)
        Me.m_TabPositionen.Controls.Add(Me.m_Rabattgruppen)
        Me.m_TabPositionen.Location = New System.Drawing.Point(4, 22)
        Me.m_TabPositionen.Name = "m_TabPositionen"
        Me.m_TabPositionen.Padding = New System.Windows.Forms.Padding(3)
        Me.m_TabPositionen.Size = New System.Drawing.Size(770, 381)
        Me.m_TabPositionen.TabIndex = 1
        Me.m_TabPositionen.Text = "Rabattgruppen"
        Me.m_TabPositionen.UseVisualStyleBackColor = True
        '
        'm_RabattExport
        '
        Me.m_RabattExport.Location = New System.Drawing.Point(9, 358)
        Me.m_RabattExport.Name = "m_RabattExport"
        Me.m_RabattExport.Size = New System.Drawing.Size(167, 23)
        Me.m_RabattExport.TabIndex = 9
        Me.m_RabattExport.Text = "Als Excel-Datei exportieren"
        Me.m_RabattExport.UseVisualStyleBackColor = True
        AddHandler Me.m_RabattExport.Click, AddressOf Me.RabatteExport2Excel
        '
        'm_BestellwertRabatte
        '
        Me.m_BestellwertRabatte.BackColor = System.Drawing.Color.LightGray
        Me.m_BestellwertRabatte.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.m_BestellwertRabatte.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_BestellwertRabatte.Location = New System.Drawing.Point(466, 355)
        Me.m_BestellwertRabatte.Name = "m_BestellwertRabatte"
        Me.m_BestellwertRabatte.Size = New System.Drawing.Size(298, 23)
        Me.m_BestellwertRabatte.TabIndex = 8
        Me.m_BestellwertRabatte.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'm_Rabattgruppen
        '
        Me.m_Rabattgruppen.AllowUserToAddRows = False
        Me.m_Rabattgruppen.AllowUserToDeleteRows = False
        Me.m_Rabattgruppen.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.m_Rabattgruppen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.m_Rabattgruppen.Location = New System.Drawing.Point(9, 6)
        Me.m_Rabattgruppen.Name = "m_Rabattgruppen"
        Me.m_Rabattgruppen.ReadOnly = True
        Me.m_Rabattgruppen.RowHeadersWidth = 15
        Me.m_Rabattgruppen.Size = New System.Drawing.Size(758, 346)
        Me.m_Rabattgruppen.TabIndex = 6
        '
        'LeiLaOrderHistory
        '
        Me.AcceptButton = Me.m_Aktualisieren
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(821, 456)
        Me.Controls.Add(Me.m_TabControl)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.m_Lieferanten)
        Me.Controls.Add(Me.m_Aktualisieren)
        Me.Controls.Add(Me.m_EndDate)
        Me.Controls.Add(Me.m_StartDate)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Icon = LaFu.Lagerfuchs
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LeiLaOrderHistory"
        Me.Text = "Einkaufs - Volumen"
        AddHandler Me.Activated, AddressOf Me.LeiLaOrderHistoryActivated
        CType(Me.m_Bestellungen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.m_TabControl.ResumeLayout(False)
        Me.tabPage1.ResumeLayout(False)
        Me.m_TabPositionen.ResumeLayout(False)
        CType(Me.m_Rabattgruppen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private m_RabattExport As System.Windows.Forms.Button
    Private m_MaterialExport As System.Windows.Forms.Button
    Private m_BestellwertRabatte As System.Windows.Forms.Label
    Private m_Rabattgruppen As System.Windows.Forms.DataGridView
    Private m_TabPositionen As System.Windows.Forms.TabPage
    Private tabPage1 As System.Windows.Forms.TabPage
    Private m_TabControl As System.Windows.Forms.TabControl
    Private label3 As System.Windows.Forms.Label
    Private m_Lieferanten As System.Windows.Forms.ComboBox
    Private m_Bestellwert As System.Windows.Forms.Label
    Private m_Bestellungen As System.Windows.Forms.DataGridView
    Private m_Aktualisieren As System.Windows.Forms.Button
    Private m_EndDate As System.Windows.Forms.DateTimePicker
    Private m_StartDate As System.Windows.Forms.DateTimePicker
    Private label2 As System.Windows.Forms.Label
    Private label1 As System.Windows.Forms.Label
End Class
End Namespace
