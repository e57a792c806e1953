Namespace GalvoTra
Partial Class LeiLaLagerorte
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LeiLaLagerorte))
        Me.label1 = New System.Windows.Forms.Label()
        Me.m_Lagerorte = New System.Windows.Forms.ListView()
        Me.columnHeader1 = (CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader))
        Me.columnHeader2 = (CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader))
        Me.m_Positionen = New System.Windows.Forms.ListView()
        Me.columnHeader7 = (CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader))
        Me.columnHeader8 = (CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader))
        Me.columnHeader9 = (CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader))
        Me.columnHeader10 = (CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader))
        Me.label2 = New System.Windows.Forms.Label()
        Me.MenuToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NewLocationToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.cutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuToolStripSearchLabel = New System.Windows.Forms.ToolStripLabel()
        Me.MenuToolStripSearch = New System.Windows.Forms.ToolStripComboBox()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuToolStripCreateUGS = New System.Windows.Forms.ToolStripButton()
        Me.MenuToolStripCreateExcel = New System.Windows.Forms.ToolStripButton()
        Me.m_Summary = New System.Windows.Forms.TableLayoutPanel()
        Me.dispTotalValue = New System.Windows.Forms.Label()
        Me.dispPostionenCount = New System.Windows.Forms.Label()
        Me.m_PostionenCount = New System.Windows.Forms.Label()
        Me.m_TotalValue = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.MenuToolStrip.SuspendLayout()
        Me.m_Summary.SuspendLayout()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(12, 30)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(210, 23)
        Me.label1.TabIndex = 1
        Me.label1.Text = "&Lagerort / Kommission wählen:"
        '
        'm_Lagerorte
        '
        Me.m_Lagerorte.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeader1, Me.columnHeader2})
        Me.m_Lagerorte.FullRowSelect = True
        Me.m_Lagerorte.Location = New System.Drawing.Point(12, 56)
        Me.m_Lagerorte.MultiSelect = False
        Me.m_Lagerorte.Name = "m_Lagerorte"
        Me.m_Lagerorte.Size = New System.Drawing.Size(220, 253)
        Me.m_Lagerorte.TabIndex = 2
        Me.m_Lagerorte.UseCompatibleStateImageBehavior = False
        Me.m_Lagerorte.View = System.Windows.Forms.View.Details
        AddHandler Me.m_Lagerorte.Click, AddressOf Me.LagerorteClick
        '
        'columnHeader1
        '
        Me.columnHeader1.Text = "Nr"
        Me.columnHeader1.Width = 29
        '
        'columnHeader2
        '
        Me.columnHeader2.Text = "Bezeichnung"
        Me.columnHeader2.Width = 168
        '
        'm_Positionen
        '
        Me.m_Positionen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_Positionen.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeader7, Me.columnHeader8, Me.columnHeader9, Me.columnHeader10})
        Me.m_Positionen.FullRowSelect = True
        Me.m_Positionen.LabelEdit = True
        Me.m_Positionen.Location = New System.Drawing.Point(255, 56)
        Me.m_Positionen.Name = "m_Positionen"
        Me.m_Positionen.Size = New System.Drawing.Size(470, 253)
        Me.m_Positionen.TabIndex = 3
        Me.m_Positionen.UseCompatibleStateImageBehavior = False
        Me.m_Positionen.View = System.Windows.Forms.View.Details
        '
        'columnHeader7
        '
        Me.columnHeader7.Text = "Artikel-Nr"
        '
        'columnHeader8
        '
        Me.columnHeader8.Text = "Bestand"
        '
        'columnHeader9
        '
        Me.columnHeader9.Text = "Bezeichnung"
        '
        'columnHeader10
        '
        Me.columnHeader10.Text = "Wert"
        Me.columnHeader10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(255, 30)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(210, 23)
        Me.label2.TabIndex = 4
        Me.label2.Text = "&Positionen"
        '
        'MenuToolStrip
        '
        Me.MenuToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewLocationToolStripButton, Me.cutToolStripButton, Me.toolStripSeparator, Me.MenuToolStripSearchLabel, Me.MenuToolStripSearch, Me.toolStripSeparator1, Me.MenuToolStripCreateUGS, Me.MenuToolStripCreateExcel})
        Me.MenuToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuToolStrip.Name = "MenuToolStrip"
        Me.MenuToolStrip.Size = New System.Drawing.Size(737, 25)
        Me.MenuToolStrip.TabIndex = 5
        Me.MenuToolStrip.Text = "toolStrip1"
        '
        'NewLocationToolStripButton
        '
        Me.NewLocationToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewLocationToolStripButton.Image = CType(resources.GetObject("NewLocationToolStripButton.Image"), System.Drawing.Image)
        Me.NewLocationToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewLocationToolStripButton.Name = "NewLocationToolStripButton"
        Me.NewLocationToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NewLocationToolStripButton.Tag = "LoLaOnly"
        Me.NewLocationToolStripButton.Text = "&Lagerort anlegen"
        AddHandler Me.NewLocationToolStripButton.Click, AddressOf Me.NewLocationToolStripButtonClick
        '
        'cutToolStripButton
        '
        Me.cutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cutToolStripButton.Image = CType(resources.GetObject("cutToolStripButton.Image"), System.Drawing.Image)
        Me.cutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cutToolStripButton.Name = "cutToolStripButton"
        Me.cutToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.cutToolStripButton.Tag = "LoLaOnly"
        Me.cutToolStripButton.Text = "C&ut"
        AddHandler Me.cutToolStripButton.Click, AddressOf Me.CutToolStripButtonClick
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 25)
        Me.toolStripSeparator.Tag = "LoLaOnly"
        '
        'MenuToolStripSearchLabel
        '
        Me.MenuToolStripSearchLabel.Name = "MenuToolStripSearchLabel"
        Me.MenuToolStripSearchLabel.Size = New System.Drawing.Size(46, 22)
        Me.MenuToolStripSearchLabel.Text = "Suchen"
        '
        'MenuToolStripSearch
        '
        Me.MenuToolStripSearch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.MenuToolStripSearch.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.MenuToolStripSearch.Margin = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.MenuToolStripSearch.Name = "MenuToolStripSearch"
        Me.MenuToolStripSearch.Size = New System.Drawing.Size(121, 25)
        Me.MenuToolStripSearch.ToolTipText = "Lagerort / Kommission suchen..."
        AddHandler Me.MenuToolStripSearch.SelectedIndexChanged, AddressOf Me.MenuToolStripSearchSelectedIndexChanged
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'MenuToolStripCreateUGS
        '
        Me.MenuToolStripCreateUGS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.MenuToolStripCreateUGS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MenuToolStripCreateUGS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MenuToolStripCreateUGS.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.MenuToolStripCreateUGS.Name = "MenuToolStripCreateUGS"
        Me.MenuToolStripCreateUGS.Size = New System.Drawing.Size(33, 22)
        Me.MenuToolStripCreateUGS.Tag = "ItemsOnly"
        Me.MenuToolStripCreateUGS.Text = "UGS"
        Me.MenuToolStripCreateUGS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MenuToolStripCreateUGS.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.MenuToolStripCreateUGS.ToolTipText = "Lagerort/Kommission als UGS-Datei exportieren."
        AddHandler Me.MenuToolStripCreateUGS.Click, AddressOf Me.MenuToolStripCreateUGSClick
        '
        'MenuToolStripCreateExcel
        '
        Me.MenuToolStripCreateExcel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.MenuToolStripCreateExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MenuToolStripCreateExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MenuToolStripCreateExcel.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.MenuToolStripCreateExcel.Name = "MenuToolStripCreateExcel"
        Me.MenuToolStripCreateExcel.Size = New System.Drawing.Size(37, 22)
        Me.MenuToolStripCreateExcel.Tag = "ItemsOnly"
        Me.MenuToolStripCreateExcel.Text = "Excel"
        Me.MenuToolStripCreateExcel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MenuToolStripCreateExcel.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.MenuToolStripCreateExcel.ToolTipText = "Lagerort/Kommission als Excel-Datei exportieren."
        AddHandler Me.MenuToolStripCreateExcel.Click, AddressOf Me.MenuToolStripCreateExcelClick
        '
        'm_Summary
        '
        Me.m_Summary.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_Summary.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.m_Summary.ColumnCount = 2
        Me.m_Summary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.18265!))
        Me.m_Summary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 59.81735!))
        Me.m_Summary.Controls.Add(Me.dispTotalValue, 0, 1)
        Me.m_Summary.Controls.Add(Me.dispPostionenCount, 0, 0)
        Me.m_Summary.Controls.Add(Me.m_PostionenCount, 1, 0)
        Me.m_Summary.Controls.Add(Me.m_TotalValue, 1, 1)
        Me.m_Summary.Location = New System.Drawing.Point(506, 315)
        Me.m_Summary.Name = "m_Summary"
        Me.m_Summary.RowCount = 2
        Me.m_Summary.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 26.0!))
        Me.m_Summary.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.m_Summary.Size = New System.Drawing.Size(219, 61)
        Me.m_Summary.TabIndex = 6
        Me.m_Summary.Visible = False
        '
        'dispTotalValue
        '
        Me.dispTotalValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dispTotalValue.Location = New System.Drawing.Point(6, 31)
        Me.dispTotalValue.Margin = New System.Windows.Forms.Padding(5)
        Me.dispTotalValue.Name = "dispTotalValue"
        Me.dispTotalValue.Size = New System.Drawing.Size(76, 17)
        Me.dispTotalValue.TabIndex = 2
        Me.dispTotalValue.Text = "Materialwert:"
        '
        'dispPostionenCount
        '
        Me.dispPostionenCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dispPostionenCount.Location = New System.Drawing.Point(6, 6)
        Me.dispPostionenCount.Margin = New System.Windows.Forms.Padding(5)
        Me.dispPostionenCount.Name = "dispPostionenCount"
        Me.dispPostionenCount.Size = New System.Drawing.Size(76, 14)
        Me.dispPostionenCount.TabIndex = 0
        Me.dispPostionenCount.Text = "Positionen:"
        '
        'm_PostionenCount
        '
        Me.m_PostionenCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_PostionenCount.Location = New System.Drawing.Point(93, 6)
        Me.m_PostionenCount.Margin = New System.Windows.Forms.Padding(5)
        Me.m_PostionenCount.Name = "m_PostionenCount"
        Me.m_PostionenCount.Size = New System.Drawing.Size(115, 14)
        Me.m_PostionenCount.TabIndex = 1
        Me.m_PostionenCount.Text = "0"
        Me.m_PostionenCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'm_TotalValue
        '
        Me.m_TotalValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_TotalValue.Location = New System.Drawing.Point(93, 31)
        Me.m_TotalValue.Margin = New System.Windows.Forms.Padding(5)
        Me.m_TotalValue.Name = "m_TotalValue"
        Me.m_TotalValue.Size = New System.Drawing.Size(115, 17)
        Me.m_TotalValue.TabIndex = 3
        Me.m_TotalValue.Text = "0"
        Me.m_TotalValue.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'OK
        '
        Me.OK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.OK.Location = New System.Drawing.Point(314, 358)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(108, 22)
        Me.OK.TabIndex = 7
        Me.OK.Text = "&OK"
        Me.OK.UseVisualStyleBackColor = True
        AddHandler Me.OK.Click, AddressOf Me.OKClick
        '
        'LeiLaLagerorte
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(737, 388)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.m_Summary)
        Me.Controls.Add(Me.MenuToolStrip)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.m_Positionen)
        Me.Controls.Add(Me.m_Lagerorte)
        Me.Controls.Add(Me.label1)
        Me.Icon = LaFu.Lagerfuchs
        Me.Name = "LeiLaLagerorte"
        Me.Text = "LeiLa - Lagerorte/Kommissionen"
        Me.MenuToolStrip.ResumeLayout(False)
        Me.MenuToolStrip.PerformLayout()
        Me.m_Summary.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private toolStripSeparator1 As ToolStripSeparator
    Private toolStripSeparator As ToolStripSeparator
    Private cutToolStripButton As ToolStripButton
    Private NewLocationToolStripButton As ToolStripButton
    Private MenuToolStripCreateExcel As ToolStripButton
    Private m_TotalValue As Label
    Private dispTotalValue As Label
    Private OK As Button
    Private m_PostionenCount As Label
    Private dispPostionenCount As Label
    Private m_Summary As TableLayoutPanel
    Private MenuToolStripCreateUGS As ToolStripButton
    Private MenuToolStripSearchLabel As ToolStripLabel
    Private MenuToolStripSearch As ToolStripComboBox
    Private MenuToolStrip As ToolStrip
    Private label2 As Label
    Private columnHeader10 As ColumnHeader
    Private columnHeader9 As ColumnHeader
    Private columnHeader8 As ColumnHeader
    Private columnHeader7 As ColumnHeader
    Private m_Positionen As ListView
    Private columnHeader2 As ColumnHeader
    Private columnHeader1 As ColumnHeader
    Private m_Lagerorte As ListView
    Private label1 As Label

End Class
End Namespace
