Namespace GalvoTra
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReferenzArtikel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReferenzArtikel))
        Me.dgv_ForeignBindings = New System.Windows.Forms.DataGridView()
        Me.lbl_ForeignBindings = New System.Windows.Forms.Label()
        Me.MainMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_SearchFilter = New System.Windows.Forms.TextBox()
        Me.lbl_ItemSearch = New System.Windows.Forms.Label()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.btn_OK = New System.Windows.Forms.Button()
        Me.btn_Save = New System.Windows.Forms.Button()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ScannerUploadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.dgv_ForeignBindings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgv_ForeignBindings
        '
        Me.dgv_ForeignBindings.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgv_ForeignBindings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv_ForeignBindings.Location = New System.Drawing.Point(12, 64)
        Me.dgv_ForeignBindings.Name = "dgv_ForeignBindings"
        Me.dgv_ForeignBindings.Size = New System.Drawing.Size(679, 321)
        Me.dgv_ForeignBindings.TabIndex = 0
        '
        'lbl_ForeignBindings
        '
        Me.lbl_ForeignBindings.Location = New System.Drawing.Point(12, 38)
        Me.lbl_ForeignBindings.Name = "lbl_ForeignBindings"
        Me.lbl_ForeignBindings.Size = New System.Drawing.Size(127, 23)
        Me.lbl_ForeignBindings.TabIndex = 1
        Me.lbl_ForeignBindings.Text = "Referenz-Tabelle:"
        '
        'MainMenuStrip
        '
        Me.MainMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem})
        Me.MainMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MainMenuStrip.Name = "MainMenuStrip"
        Me.MainMenuStrip.Size = New System.Drawing.Size(703, 24)
        Me.MainMenuStrip.TabIndex = 5
        Me.MainMenuStrip.Text = "menuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripSeparator1, Me.CloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.FileToolStripMenuItem.Text = "&Datei"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(159, 6)
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.ShortcutKeyDisplayString = "Alt+F4"
        Me.CloseToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.CloseToolStripMenuItem.Text = "Be&enden"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.toolStripSeparator4, Me.SelectAllToolStripMenuItem, Me.toolStripSeparator2, Me.ImportToolStripMenuItem, Me.toolStripSeparator3, Me.ScannerUploadToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(77, 20)
        Me.EditToolStripMenuItem.Text = "&Referenzen"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = CType(resources.GetObject("NewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.NewToolStripMenuItem.Text = "&Neu"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Image = CType(resources.GetObject("DeleteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.ShortcutKeyDisplayString = "Del"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.DeleteToolStripMenuItem.Text = "&Löschen"
        '
        'toolStripSeparator4
        '
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(189, 6)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+A"
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.SelectAllToolStripMenuItem.Text = "&Alle markieren"
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(189, 6)
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.Image = CType(resources.GetObject("ImportToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ImportToolStripMenuItem.Text = "&CSV-Import"
        '
        'm_SearchFilter
        '
        Me.m_SearchFilter.Location = New System.Drawing.Point(258, 38)
        Me.m_SearchFilter.Name = "m_SearchFilter"
        Me.m_SearchFilter.Size = New System.Drawing.Size(100, 20)
        Me.m_SearchFilter.TabIndex = 6
        '
        'lbl_ItemSearch
        '
        Me.lbl_ItemSearch.Location = New System.Drawing.Point(146, 38)
        Me.lbl_ItemSearch.Name = "lbl_ItemSearch"
        Me.lbl_ItemSearch.Size = New System.Drawing.Size(100, 23)
        Me.lbl_ItemSearch.TabIndex = 7
        Me.lbl_ItemSearch.Text = "Artikel suchen:"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Location = New System.Drawing.Point(404, 405)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 8
        Me.btn_Cancel.Text = "Abbrechen"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'btn_OK
        '
        Me.btn_OK.Location = New System.Drawing.Point(224, 405)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_OK.TabIndex = 9
        Me.btn_OK.Text = "Beenden"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'btn_Save
        '
        Me.btn_Save.Location = New System.Drawing.Point(315, 405)
        Me.btn_Save.Name = "btn_Save"
        Me.btn_Save.Size = New System.Drawing.Size(75, 23)
        Me.btn_Save.TabIndex = 10
        Me.btn_Save.Text = "Speichern"
        Me.btn_Save.UseVisualStyleBackColor = True
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(189, 6)
        '
        'ScannerUploadToolStripMenuItem
        '
        Me.ScannerUploadToolStripMenuItem.Name = "ScannerUploadToolStripMenuItem"
        Me.ScannerUploadToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ScannerUploadToolStripMenuItem.Text = "Scanner-Upload"
        '
        'ReferenzArtikel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(703, 454)
        Me.Controls.Add(Me.btn_Save)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.lbl_ItemSearch)
        Me.Controls.Add(Me.m_SearchFilter)
        Me.Controls.Add(Me.lbl_ForeignBindings)
        Me.Controls.Add(Me.dgv_ForeignBindings)
        Me.Controls.Add(Me.MainMenuStrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "ReferenzArtikel"
        Me.Text = "Referenzierte Artikel"
        CType(Me.dgv_ForeignBindings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainMenuStrip.ResumeLayout(False)
        Me.MainMenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents ScannerUploadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents btn_Save As System.Windows.Forms.Button
    Private WithEvents btn_OK As System.Windows.Forms.Button
    Private WithEvents btn_Cancel As System.Windows.Forms.Button
    Private WithEvents lbl_ItemSearch As System.Windows.Forms.Label
    Private WithEvents m_SearchFilter As System.Windows.Forms.TextBox
    Private WithEvents ImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MainMenuStrip As System.Windows.Forms.MenuStrip
    Private WithEvents lbl_ForeignBindings As System.Windows.Forms.Label
    Private WithEvents dgv_ForeignBindings As System.Windows.Forms.DataGridView
End Class
End Namespace
