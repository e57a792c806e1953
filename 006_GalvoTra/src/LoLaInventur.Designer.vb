Namespace GalvoTra
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoLaInventur
	Inherits System.Windows.Forms.Form

	'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer

	Private Sub InitializeComponent()
		Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoLaInventur))
		Me.lbl_Title = New System.Windows.Forms.Label()
		Me.m_Close = New System.Windows.Forms.Button()
		Me.m_ExcelExport = New System.Windows.Forms.Button()
		Me.dgv_InventurData = New System.Windows.Forms.DataGridView()
		Me.lbl_LocationValue = New System.Windows.Forms.Label()
		Me.m_Menu = New System.Windows.Forms.ToolStrip()
		Me.ts_LabelStockLocation = New System.Windows.Forms.ToolStripLabel()
		Me.tscb_StockLocation = New System.Windows.Forms.ToolStripComboBox()
		Me.helpToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.tlp_SummaryTable = New System.Windows.Forms.TableLayoutPanel()
		Me.lbl_ItemsViewed = New System.Windows.Forms.Label()
		Me.lbl_LocationViewed = New System.Windows.Forms.Label()
		Me.lbl_ItemsFound = New System.Windows.Forms.Label()
		CType(Me.dgv_InventurData, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.m_Menu.SuspendLayout()
		Me.tlp_SummaryTable.SuspendLayout()
		Me.SuspendLayout()
		'
		'lbl_Title
		'
		Me.lbl_Title.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lbl_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl_Title.Location = New System.Drawing.Point(12, 32)
		Me.lbl_Title.Name = "lbl_Title"
		Me.lbl_Title.Size = New System.Drawing.Size(794, 26)
		Me.lbl_Title.TabIndex = 0
		Me.lbl_Title.Text = "Inventur per 31.12.2019"
		Me.lbl_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'm_Close
		'
		Me.m_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.m_Close.Location = New System.Drawing.Point(268, 356)
		Me.m_Close.Name = "m_Close"
		Me.m_Close.Size = New System.Drawing.Size(108, 23)
		Me.m_Close.TabIndex = 1
		Me.m_Close.Text = "Beenden"
		Me.m_Close.UseVisualStyleBackColor = True
		AddHandler Me.m_Close.Click, AddressOf Me.CloseClick
		'
		'm_ExcelExport
		'
		Me.m_ExcelExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.m_ExcelExport.Location = New System.Drawing.Point(442, 356)
		Me.m_ExcelExport.Name = "m_ExcelExport"
		Me.m_ExcelExport.Size = New System.Drawing.Size(108, 23)
		Me.m_ExcelExport.TabIndex = 2
		Me.m_ExcelExport.Text = "Export (Excel)"
		Me.m_ExcelExport.UseVisualStyleBackColor = True
		AddHandler Me.m_ExcelExport.Click, AddressOf Me.ExcelExportClick
		'
		'dgv_InventurData
		'
		Me.dgv_InventurData.AllowUserToAddRows = False
		Me.dgv_InventurData.AllowUserToDeleteRows = False
		DataGridViewCellStyle2.BackColor = System.Drawing.Color.LightGreen
		Me.dgv_InventurData.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
		Me.dgv_InventurData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.dgv_InventurData.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		Me.dgv_InventurData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dgv_InventurData.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.dgv_InventurData.Location = New System.Drawing.Point(12, 62)
		Me.dgv_InventurData.Name = "dgv_InventurData"
		Me.dgv_InventurData.RowHeadersVisible = False
		Me.dgv_InventurData.RowHeadersWidth = 40
		Me.dgv_InventurData.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dgv_InventurData.Size = New System.Drawing.Size(794, 209)
		Me.dgv_InventurData.TabIndex = 3
		'
		'lbl_LocationValue
		'
		Me.lbl_LocationValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lbl_LocationValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl_LocationValue.Location = New System.Drawing.Point(213, 10)
		Me.lbl_LocationValue.Name = "lbl_LocationValue"
		Me.lbl_LocationValue.Size = New System.Drawing.Size(198, 26)
		Me.lbl_LocationValue.TabIndex = 4
		Me.lbl_LocationValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'm_Menu
		'
		Me.m_Menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_LabelStockLocation, Me.tscb_StockLocation, Me.helpToolStripButton})
		Me.m_Menu.Location = New System.Drawing.Point(0, 0)
		Me.m_Menu.Name = "m_Menu"
		Me.m_Menu.Size = New System.Drawing.Size(818, 25)
		Me.m_Menu.TabIndex = 5
		Me.m_Menu.Text = "toolStrip1"
		'
		'ts_LabelStockLocation
		'
		Me.ts_LabelStockLocation.Name = "ts_LabelStockLocation"
		Me.ts_LabelStockLocation.Size = New System.Drawing.Size(110, 22)
		Me.ts_LabelStockLocation.Text = "Lagerort auswählen"
		'
		'tscb_StockLocation
		'
		Me.tscb_StockLocation.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
		Me.tscb_StockLocation.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
		Me.tscb_StockLocation.Name = "tscb_StockLocation"
		Me.tscb_StockLocation.Size = New System.Drawing.Size(121, 25)
		AddHandler Me.tscb_StockLocation.SelectedIndexChanged, AddressOf Me.FilterStockByLocation
		'
		'helpToolStripButton
		'
		Me.helpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.helpToolStripButton.Image = CType(resources.GetObject("helpToolStripButton.Image"), System.Drawing.Image)
		Me.helpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.helpToolStripButton.Name = "helpToolStripButton"
		Me.helpToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.helpToolStripButton.Text = "Filter ausführen"
		'
		'tlp_SummaryTable
		'
		Me.tlp_SummaryTable.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.tlp_SummaryTable.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
		Me.tlp_SummaryTable.ColumnCount = 2
		Me.tlp_SummaryTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.tlp_SummaryTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.tlp_SummaryTable.Controls.Add(Me.lbl_ItemsViewed, 0, 1)
		Me.tlp_SummaryTable.Controls.Add(Me.lbl_LocationViewed, 0, 0)
		Me.tlp_SummaryTable.Controls.Add(Me.lbl_LocationValue, 1, 0)
		Me.tlp_SummaryTable.Controls.Add(Me.lbl_ItemsFound, 1, 1)
		Me.tlp_SummaryTable.Location = New System.Drawing.Point(391, 277)
		Me.tlp_SummaryTable.Name = "tlp_SummaryTable"
		Me.tlp_SummaryTable.RowCount = 2
		Me.tlp_SummaryTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.tlp_SummaryTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.tlp_SummaryTable.Size = New System.Drawing.Size(415, 73)
		Me.tlp_SummaryTable.TabIndex = 6
		'
		'lbl_ItemsViewed
		'
		Me.lbl_ItemsViewed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lbl_ItemsViewed.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl_ItemsViewed.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.lbl_ItemsViewed.Location = New System.Drawing.Point(6, 46)
		Me.lbl_ItemsViewed.Name = "lbl_ItemsViewed"
		Me.lbl_ItemsViewed.Size = New System.Drawing.Size(198, 26)
		Me.lbl_ItemsViewed.TabIndex = 7
		Me.lbl_ItemsViewed.Text = "Artikel:"
		Me.lbl_ItemsViewed.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_LocationViewed
		'
		Me.lbl_LocationViewed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lbl_LocationViewed.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl_LocationViewed.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.lbl_LocationViewed.Location = New System.Drawing.Point(6, 10)
		Me.lbl_LocationViewed.Name = "lbl_LocationViewed"
		Me.lbl_LocationViewed.Size = New System.Drawing.Size(198, 26)
		Me.lbl_LocationViewed.TabIndex = 6
		Me.lbl_LocationViewed.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_ItemsFound
		'
		Me.lbl_ItemsFound.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lbl_ItemsFound.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl_ItemsFound.Location = New System.Drawing.Point(213, 46)
		Me.lbl_ItemsFound.Name = "lbl_ItemsFound"
		Me.lbl_ItemsFound.Size = New System.Drawing.Size(198, 26)
		Me.lbl_ItemsFound.TabIndex = 5
		Me.lbl_ItemsFound.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LoLaInventur
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(818, 391)
		Me.Controls.Add(Me.tlp_SummaryTable)
		Me.Controls.Add(Me.m_Menu)
		Me.Controls.Add(Me.dgv_InventurData)
		Me.Controls.Add(Me.m_ExcelExport)
		Me.Controls.Add(Me.m_Close)
		Me.Controls.Add(Me.lbl_Title)
		Me.Name = "LoLaInventur"
		Me.Text = "LoLaInventur"
		CType(Me.dgv_InventurData, System.ComponentModel.ISupportInitialize).EndInit()
		Me.m_Menu.ResumeLayout(False)
		Me.m_Menu.PerformLayout()
		Me.tlp_SummaryTable.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

	Private lbl_ItemsFound As System.Windows.Forms.Label
	Private lbl_LocationViewed As System.Windows.Forms.Label
	Private lbl_ItemsViewed As System.Windows.Forms.Label
	Private tlp_SummaryTable As System.Windows.Forms.TableLayoutPanel
	Private helpToolStripButton As System.Windows.Forms.ToolStripButton
	Private tscb_StockLocation As System.Windows.Forms.ToolStripComboBox
	Private ts_LabelStockLocation As System.Windows.Forms.ToolStripLabel
	Private m_Menu As System.Windows.Forms.ToolStrip
	Private lbl_LocationValue As System.Windows.Forms.Label
	Private dgv_InventurData As System.Windows.Forms.DataGridView
	Private m_ExcelExport As System.Windows.Forms.Button
	Private m_Close As System.Windows.Forms.Button
	Private lbl_Title As System.Windows.Forms.Label
End Class
End Namespace
