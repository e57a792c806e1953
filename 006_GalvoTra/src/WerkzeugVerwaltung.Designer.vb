Namespace GalvoTra
    Partial Class WerkzeugVerwaltung
        Inherits System.Windows.Forms.Form

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Me.m_Werkzeuge = New System.Windows.Forms.DataGridView()
            Me.m_CommitBooking = New System.Windows.Forms.Button()
            Me.m_ToolAdd = New System.Windows.Forms.Button()
            Me.dispSearch = New System.Windows.Forms.Label()
            Me.m_SearchFilter = New System.Windows.Forms.TextBox()
            Me.dispWerkzeugBestand = New System.Windows.Forms.Label()
            Me.m_Buchungen = New System.Windows.Forms.DataGridView()
            Me.disp_BookingStatus = New System.Windows.Forms.Label()
            Me.m_Timer = New System.Windows.Forms.Timer(Me.components)
            Me.m_Menu = New System.Windows.Forms.MenuStrip()
            Me.druckenInventarlisteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.ImportierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.ExportierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
            Me.beendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.einstellungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.ToolEditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
            Me.optionenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.ViewToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.ViewConsumeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.ViewOrdersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.druckenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.inventarlisteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.werkzeugeBarcodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.werkzeugeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.etikettenZweckformNr3659ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.standorteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.verbrauchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.BedarfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.helpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.m_Close = New System.Windows.Forms.Button()
            Me.EtikettenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            CType(Me.m_Werkzeuge, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.m_Buchungen, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.m_Menu.SuspendLayout()
            Me.SuspendLayout()
            '
            'm_Werkzeuge
            '
            Me.m_Werkzeuge.AllowUserToAddRows = False
            Me.m_Werkzeuge.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
            Me.m_Werkzeuge.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
            Me.m_Werkzeuge.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
            Me.m_Werkzeuge.Location = New System.Drawing.Point(12, 87)
            Me.m_Werkzeuge.Name = "m_Werkzeuge"
            Me.m_Werkzeuge.Size = New System.Drawing.Size(585, 242)
            Me.m_Werkzeuge.TabIndex = 0
            AddHandler Me.m_Werkzeuge.CellValidating, AddressOf Me.WerkzeugeCellValidating
            AddHandler Me.m_Werkzeuge.DataError, AddressOf Me.WerkzeugeDataError
            AddHandler Me.m_Werkzeuge.UserDeletingRow, AddressOf Me.WerkzeugeUserDeletingRow
            '
            'm_CommitBooking
            '
            Me.m_CommitBooking.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
            Me.m_CommitBooking.Location = New System.Drawing.Point(127, 475)
            Me.m_CommitBooking.Name = "m_CommitBooking"
            Me.m_CommitBooking.Size = New System.Drawing.Size(95, 23)
            Me.m_CommitBooking.TabIndex = 1
            Me.m_CommitBooking.Text = "Ü&bernehmen"
            Me.m_CommitBooking.UseVisualStyleBackColor = True
            AddHandler Me.m_CommitBooking.Click, AddressOf Me.CommitBookingClick
            '
            'm_ToolAdd
            '
            Me.m_ToolAdd.Location = New System.Drawing.Point(469, 56)
            Me.m_ToolAdd.Name = "m_ToolAdd"
            Me.m_ToolAdd.Size = New System.Drawing.Size(128, 23)
            Me.m_ToolAdd.TabIndex = 3
            Me.m_ToolAdd.Text = "&Werkzeug anlegen"
            Me.m_ToolAdd.UseVisualStyleBackColor = True
            AddHandler Me.m_ToolAdd.Click, AddressOf Me.AddTool
            '
            'dispSearch
            '
            Me.dispSearch.Location = New System.Drawing.Point(12, 33)
            Me.dispSearch.Name = "dispSearch"
            Me.dispSearch.Size = New System.Drawing.Size(52, 23)
            Me.dispSearch.TabIndex = 4
            Me.dispSearch.Text = "&Suchen:"
            '
            'm_SearchFilter
            '
            Me.m_SearchFilter.Location = New System.Drawing.Point(70, 30)
            Me.m_SearchFilter.Name = "m_SearchFilter"
            Me.m_SearchFilter.Size = New System.Drawing.Size(527, 20)
            Me.m_SearchFilter.TabIndex = 5
            AddHandler Me.m_SearchFilter.TextChanged, AddressOf Me.SearchFilterTextChanged
            '
            'dispWerkzeugBestand
            '
            Me.dispWerkzeugBestand.Location = New System.Drawing.Point(12, 65)
            Me.dispWerkzeugBestand.Name = "dispWerkzeugBestand"
            Me.dispWerkzeugBestand.Size = New System.Drawing.Size(118, 19)
            Me.dispWerkzeugBestand.TabIndex = 6
            Me.dispWerkzeugBestand.Text = "&Inventar (Werkzeuge):"
            '
            'm_Buchungen
            '
            Me.m_Buchungen.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
            Me.m_Buchungen.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
            Me.m_Buchungen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
            Me.m_Buchungen.Location = New System.Drawing.Point(12, 335)
            Me.m_Buchungen.Name = "m_Buchungen"
            Me.m_Buchungen.Size = New System.Drawing.Size(585, 127)
            Me.m_Buchungen.TabIndex = 7
            AddHandler Me.m_Buchungen.CellValidated, AddressOf Me.BookingCellValidated
            AddHandler Me.m_Buchungen.CellValidating, AddressOf Me.BookingCellValidating
            AddHandler Me.m_Buchungen.DoubleClick, AddressOf Me.ShowBookingDetails
            '
            'disp_BookingStatus
            '
            Me.disp_BookingStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
            Me.disp_BookingStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.disp_BookingStatus.Location = New System.Drawing.Point(12, 382)
            Me.disp_BookingStatus.Name = "disp_BookingStatus"
            Me.disp_BookingStatus.Size = New System.Drawing.Size(585, 23)
            Me.disp_BookingStatus.TabIndex = 8
            Me.disp_BookingStatus.Text = "Keine Scanner-Daten zum verbuchen!"
            Me.disp_BookingStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.disp_BookingStatus.Visible = False
            '
            'm_Timer
            '
            AddHandler Me.m_Timer.Tick, AddressOf Me.OnTimer
            '
            'm_Menu
            '
            Me.m_Menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.druckenInventarlisteToolStripMenuItem, Me.einstellungenToolStripMenuItem, Me.ViewToolStripMenuItem, Me.druckenToolStripMenuItem, Me.helpToolStripMenuItem})
            Me.m_Menu.Location = New System.Drawing.Point(0, 0)
            Me.m_Menu.Name = "m_Menu"
            Me.m_Menu.Size = New System.Drawing.Size(609, 24)
            Me.m_Menu.TabIndex = 9
            Me.m_Menu.Text = "menuStrip1"
            '
            'druckenInventarlisteToolStripMenuItem
            '
            Me.druckenInventarlisteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportierenToolStripMenuItem, Me.ExportierenToolStripMenuItem, Me.toolStripSeparator1, Me.beendenToolStripMenuItem})
            Me.druckenInventarlisteToolStripMenuItem.Name = "druckenInventarlisteToolStripMenuItem"
            Me.druckenInventarlisteToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
            Me.druckenInventarlisteToolStripMenuItem.Text = "&Datei"
            '
            'ImportierenToolStripMenuItem
            '
            Me.ImportierenToolStripMenuItem.Name = "ImportierenToolStripMenuItem"
            Me.ImportierenToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
            Me.ImportierenToolStripMenuItem.Text = "&Importieren"
            AddHandler Me.ImportierenToolStripMenuItem.Click, AddressOf Me.ImportierenToolStripMenuItemClick
            '
            'ExportierenToolStripMenuItem
            '
            Me.ExportierenToolStripMenuItem.Name = "ExportierenToolStripMenuItem"
            Me.ExportierenToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
            Me.ExportierenToolStripMenuItem.Text = "&Exportieren"
            AddHandler Me.ExportierenToolStripMenuItem.Click, AddressOf Me.ExportierenToolStripMenuItemClick
            '
            'toolStripSeparator1
            '
            Me.toolStripSeparator1.Name = "toolStripSeparator1"
            Me.toolStripSeparator1.Size = New System.Drawing.Size(133, 6)
            '
            'beendenToolStripMenuItem
            '
            Me.beendenToolStripMenuItem.Name = "beendenToolStripMenuItem"
            Me.beendenToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
            Me.beendenToolStripMenuItem.Text = "&Beenden"
            AddHandler Me.beendenToolStripMenuItem.Click, AddressOf Me.BeendenToolStripMenuItemClick
            '
            'einstellungenToolStripMenuItem
            '
            Me.einstellungenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolEditToolStripMenuItem, Me.toolStripSeparator2, Me.optionenToolStripMenuItem})
            Me.einstellungenToolStripMenuItem.Name = "einstellungenToolStripMenuItem"
            Me.einstellungenToolStripMenuItem.Size = New System.Drawing.Size(75, 20)
            Me.einstellungenToolStripMenuItem.Text = "&Bearbeiten"
            '
            'ToolEditToolStripMenuItem
            '
            Me.ToolEditToolStripMenuItem.Name = "ToolEditToolStripMenuItem"
            Me.ToolEditToolStripMenuItem.Size = New System.Drawing.Size(126, 22)
            Me.ToolEditToolStripMenuItem.Text = "&Werkzeug"
            AddHandler Me.ToolEditToolStripMenuItem.Click, AddressOf Me.ModifyTool
            '
            'toolStripSeparator2
            '
            Me.toolStripSeparator2.Name = "toolStripSeparator2"
            Me.toolStripSeparator2.Size = New System.Drawing.Size(123, 6)
            '
            'optionenToolStripMenuItem
            '
            Me.optionenToolStripMenuItem.Name = "optionenToolStripMenuItem"
            Me.optionenToolStripMenuItem.Size = New System.Drawing.Size(126, 22)
            Me.optionenToolStripMenuItem.Text = "&Optionen"
            AddHandler Me.optionenToolStripMenuItem.Click, AddressOf Me.OptionenToolStripMenuItemClick
            '
            'ViewToolStripMenuItem
            '
            Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewToolsToolStripMenuItem, Me.ViewConsumeToolStripMenuItem, Me.ViewOrdersToolStripMenuItem})
            Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
            Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
            Me.ViewToolStripMenuItem.Text = "&Ansicht"
            '
            'ViewToolsToolStripMenuItem
            '
            Me.ViewToolsToolStripMenuItem.Name = "ViewToolsToolStripMenuItem"
            Me.ViewToolsToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
            Me.ViewToolsToolStripMenuItem.Text = "Werkzeuge"
            AddHandler Me.ViewToolsToolStripMenuItem.Click, AddressOf Me.SetView
            '
            'ViewConsumeToolStripMenuItem
            '
            Me.ViewConsumeToolStripMenuItem.Name = "ViewConsumeToolStripMenuItem"
            Me.ViewConsumeToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
            Me.ViewConsumeToolStripMenuItem.Text = "Verbrauchsmaterial"
            AddHandler Me.ViewConsumeToolStripMenuItem.Click, AddressOf Me.SetView
            '
            'ViewOrdersToolStripMenuItem
            '
            Me.ViewOrdersToolStripMenuItem.Name = "ViewOrdersToolStripMenuItem"
            Me.ViewOrdersToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
            Me.ViewOrdersToolStripMenuItem.Text = "Bedarf"
            AddHandler Me.ViewOrdersToolStripMenuItem.Click, AddressOf Me.SetView
            '
            'druckenToolStripMenuItem
            '
            Me.druckenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.inventarlisteToolStripMenuItem, Me.werkzeugeBarcodeToolStripMenuItem, Me.verbrauchToolStripMenuItem, Me.BedarfToolStripMenuItem})
            Me.druckenToolStripMenuItem.Name = "druckenToolStripMenuItem"
            Me.druckenToolStripMenuItem.Size = New System.Drawing.Size(63, 20)
            Me.druckenToolStripMenuItem.Text = "Dr&ucken"
            '
            'inventarlisteToolStripMenuItem
            '
            Me.inventarlisteToolStripMenuItem.Name = "inventarlisteToolStripMenuItem"
            Me.inventarlisteToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
            Me.inventarlisteToolStripMenuItem.Text = "&Inventarliste"
            AddHandler Me.inventarlisteToolStripMenuItem.Click, AddressOf Me.InventarlisteToolStripMenuItemClick
            '
            'werkzeugeBarcodeToolStripMenuItem
            '
            Me.werkzeugeBarcodeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.werkzeugeToolStripMenuItem, Me.etikettenZweckformNr3659ToolStripMenuItem, Me.standorteToolStripMenuItem, Me.EtikettenToolStripMenuItem})
            Me.werkzeugeBarcodeToolStripMenuItem.Name = "werkzeugeBarcodeToolStripMenuItem"
            Me.werkzeugeBarcodeToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
            Me.werkzeugeBarcodeToolStripMenuItem.Text = "&Barcodes"
            '
            'werkzeugeToolStripMenuItem
            '
            Me.werkzeugeToolStripMenuItem.Name = "werkzeugeToolStripMenuItem"
            Me.werkzeugeToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
            Me.werkzeugeToolStripMenuItem.Text = "&Werkzeuge (Liste)"
            AddHandler Me.werkzeugeToolStripMenuItem.Click, AddressOf Me.WerkzeugeToolStripMenuItemClick
            '
            'etikettenZweckformNr3659ToolStripMenuItem
            '
            Me.etikettenZweckformNr3659ToolStripMenuItem.Name = "etikettenZweckformNr3659ToolStripMenuItem"
            Me.etikettenZweckformNr3659ToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
            Me.etikettenZweckformNr3659ToolStripMenuItem.Text = "Werkzeuge (&Zweckform Nr. 3659)"
            AddHandler Me.etikettenZweckformNr3659ToolStripMenuItem.Click, AddressOf Me.EtikettenZweckformNr3659ToolStripMenuItemClick
            '
            'standorteToolStripMenuItem
            '
            Me.standorteToolStripMenuItem.Name = "standorteToolStripMenuItem"
            Me.standorteToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
            Me.standorteToolStripMenuItem.Text = "&Standorte (Liste)"
            AddHandler Me.standorteToolStripMenuItem.Click, AddressOf Me.StandorteToolStripMenuItemClick
            '
            'verbrauchToolStripMenuItem
            '
            Me.verbrauchToolStripMenuItem.Name = "verbrauchToolStripMenuItem"
            Me.verbrauchToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
            Me.verbrauchToolStripMenuItem.Text = "Verbrauch"
            AddHandler Me.verbrauchToolStripMenuItem.Click, AddressOf Me.VerbrauchToolStripMenuItemClick
            '
            'BedarfToolStripMenuItem
            '
            Me.BedarfToolStripMenuItem.Name = "BedarfToolStripMenuItem"
            Me.BedarfToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
            Me.BedarfToolStripMenuItem.Text = "&Nachbestellungen"
            AddHandler Me.BedarfToolStripMenuItem.Click, AddressOf Me.BedarfToolStripMenuItemClick
            '
            'helpToolStripMenuItem
            '
            Me.helpToolStripMenuItem.Name = "helpToolStripMenuItem"
            Me.helpToolStripMenuItem.Size = New System.Drawing.Size(24, 20)
            Me.helpToolStripMenuItem.Text = "&?"
            AddHandler Me.helpToolStripMenuItem.Click, AddressOf Me.ToolStripMenuItem1Click
            '
            'm_Close
            '
            Me.m_Close.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
            Me.m_Close.Location = New System.Drawing.Point(405, 475)
            Me.m_Close.Name = "m_Close"
            Me.m_Close.Size = New System.Drawing.Size(95, 23)
            Me.m_Close.TabIndex = 10
            Me.m_Close.Text = "&Beenden"
            Me.m_Close.UseVisualStyleBackColor = True
            AddHandler Me.m_Close.Click, AddressOf Me.CloseClick
            '
            'EtikettenToolStripMenuItem
            '
            Me.EtikettenToolStripMenuItem.Name = "EtikettenToolStripMenuItem"
            Me.EtikettenToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
            Me.EtikettenToolStripMenuItem.Text = "Etiketten"
            AddHandler Me.EtikettenToolStripMenuItem.Click, AddressOf Me.EtikettenToolStripMenuItemClick
            '
            'WerkzeugVerwaltung
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(609, 510)
            Me.Controls.Add(Me.m_Close)
            Me.Controls.Add(Me.disp_BookingStatus)
            Me.Controls.Add(Me.m_Buchungen)
            Me.Controls.Add(Me.dispWerkzeugBestand)
            Me.Controls.Add(Me.m_SearchFilter)
            Me.Controls.Add(Me.dispSearch)
            Me.Controls.Add(Me.m_ToolAdd)
            Me.Controls.Add(Me.m_CommitBooking)
            Me.Controls.Add(Me.m_Werkzeuge)
            Me.Controls.Add(Me.m_Menu)
            Me.MainMenuStrip = Me.m_Menu
            Me.Name = "WerkzeugVerwaltung"
            Me.Text = "MITETOR Werkzeug - Verwaltung"
            CType(Me.m_Werkzeuge, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.m_Buchungen, System.ComponentModel.ISupportInitialize).EndInit()
            Me.m_Menu.ResumeLayout(False)
            Me.m_Menu.PerformLayout()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

        Private EtikettenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private ViewOrdersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private BedarfToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private verbrauchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private ViewConsumeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private ViewToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
        Private ToolEditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private optionenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private einstellungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private helpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
        Private ExportierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private ImportierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private etikettenZweckformNr3659ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private m_Close As System.Windows.Forms.Button
        Private standorteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private werkzeugeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private werkzeugeBarcodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private inventarlisteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private druckenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private beendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private druckenInventarlisteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private m_Menu As System.Windows.Forms.MenuStrip
        Private m_Timer As System.Windows.Forms.Timer
        Private disp_BookingStatus As System.Windows.Forms.Label
        Private m_Buchungen As System.Windows.Forms.DataGridView
        Private dispWerkzeugBestand As System.Windows.Forms.Label
        Private m_SearchFilter As System.Windows.Forms.TextBox
        Private dispSearch As System.Windows.Forms.Label
        Private m_ToolAdd As System.Windows.Forms.Button
        Private m_CommitBooking As System.Windows.Forms.Button
        Private m_Werkzeuge As System.Windows.Forms.DataGridView
    End Class
End Namespace
