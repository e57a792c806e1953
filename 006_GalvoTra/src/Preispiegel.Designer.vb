Namespace GalvoTra
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Preispiegel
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
        Me.m_Positionen = New System.Windows.Forms.ListView()
        Me.columnHeader1 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.columnHeader2 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.m_OK = New System.Windows.Forms.Button()
        Me.m_Export = New System.Windows.Forms.Button()
        Me.m_saveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.label1 = New System.Windows.Forms.Label()
        Me.m_SearchFilter = New System.Windows.Forms.TextBox()
        Me.m_ExportEAN = New System.Windows.Forms.RadioButton()
        Me.m_ExportCSV = New System.Windows.Forms.RadioButton()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout
        '
        'm_Positionen
        '
        Me.m_Positionen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.m_Positionen.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeader1, Me.columnHeader2})
        Me.m_Positionen.FullRowSelect = true
        Me.m_Positionen.GridLines = true
        Me.m_Positionen.Location = New System.Drawing.Point(12, 33)
        Me.m_Positionen.MultiSelect = false
        Me.m_Positionen.Name = "m_Positionen"
        Me.m_Positionen.Size = New System.Drawing.Size(510, 242)
        Me.m_Positionen.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.m_Positionen.TabIndex = 0
        Me.m_Positionen.UseCompatibleStateImageBehavior = false
        Me.m_Positionen.View = System.Windows.Forms.View.Details
        AddHandler Me.m_Positionen.DoubleClick, AddressOf Me.PositionCloseAndSearch
        '
        'columnHeader1
        '
        Me.columnHeader1.Text = "EAN"
        '
        'columnHeader2
        '
        Me.columnHeader2.Text = "Bezeichnung"
        '
        'm_OK
        '
        Me.m_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.m_OK.Location = New System.Drawing.Point(12, 298)
        Me.m_OK.Name = "m_OK"
        Me.m_OK.Size = New System.Drawing.Size(75, 23)
        Me.m_OK.TabIndex = 1
        Me.m_OK.Text = "&OK"
        Me.m_OK.UseVisualStyleBackColor = true
        AddHandler Me.m_OK.Click, AddressOf Me.M_OKClick
        '
        'm_Export
        '
        Me.m_Export.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.m_Export.Location = New System.Drawing.Point(233, 17)
        Me.m_Export.Name = "m_Export"
        Me.m_Export.Size = New System.Drawing.Size(75, 23)
        Me.m_Export.TabIndex = 2
        Me.m_Export.Text = "&Exportieren"
        Me.m_Export.UseVisualStyleBackColor = true
        AddHandler Me.m_Export.Click, AddressOf Me.M_ExportClick
        '
        'm_saveFileDialog
        '
        Me.m_saveFileDialog.CheckPathExists = false
        Me.m_saveFileDialog.DefaultExt = "CSV"
        Me.m_saveFileDialog.FileName = "Preisspiegel.xlsx"
        Me.m_saveFileDialog.Filter = "Excel-Datei|*.xlsx|Alle Dateien|*.*"
        Me.m_saveFileDialog.Title = "Preisspiegel exportieren nach.."
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(12, 7)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(141, 23)
        Me.label1.TabIndex = 3
        Me.label1.Text = "&Suchen (Weitersuchen F3):"
        '
        'm_SearchFilter
        '
        Me.m_SearchFilter.Location = New System.Drawing.Point(150, 4)
        Me.m_SearchFilter.Name = "m_SearchFilter"
        Me.m_SearchFilter.Size = New System.Drawing.Size(372, 20)
        Me.m_SearchFilter.TabIndex = 4
        AddHandler Me.m_SearchFilter.KeyPress, AddressOf Me.SearchFilterModified
        AddHandler Me.m_SearchFilter.Leave, AddressOf Me.FindItem
        '
        'm_ExportEAN
        '
        Me.m_ExportEAN.Location = New System.Drawing.Point(6, 16)
        Me.m_ExportEAN.Name = "m_ExportEAN"
        Me.m_ExportEAN.Size = New System.Drawing.Size(104, 24)
        Me.m_ExportEAN.TabIndex = 5
        Me.m_ExportEAN.Text = "E&AN-Tabelle"
        Me.m_ExportEAN.UseVisualStyleBackColor = true
        '
        'm_ExportCSV
        '
        Me.m_ExportCSV.Checked = true
        Me.m_ExportCSV.Location = New System.Drawing.Point(116, 16)
        Me.m_ExportCSV.Name = "m_ExportCSV"
        Me.m_ExportCSV.Size = New System.Drawing.Size(104, 24)
        Me.m_ExportCSV.TabIndex = 6
        Me.m_ExportCSV.TabStop = true
        Me.m_ExportCSV.Text = "&Excel-Tabelle"
        Me.m_ExportCSV.UseVisualStyleBackColor = true
        '
        'groupBox1
        '
        Me.groupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.groupBox1.Controls.Add(Me.m_ExportEAN)
        Me.groupBox1.Controls.Add(Me.m_ExportCSV)
        Me.groupBox1.Controls.Add(Me.m_Export)
        Me.groupBox1.Location = New System.Drawing.Point(208, 281)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(314, 41)
        Me.groupBox1.TabIndex = 7
        Me.groupBox1.TabStop = false
        Me.groupBox1.Text = "Daten ausgeben"
        '
        'Preispiegel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(534, 333)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.m_SearchFilter)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.m_OK)
        Me.Controls.Add(Me.m_Positionen)
        Me.Name = "Preispiegel"
        Me.Text = "Preispiegel"
        Me.groupBox1.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout
    End Sub
    Private groupBox1 As System.Windows.Forms.GroupBox
    Private m_ExportCSV As System.Windows.Forms.RadioButton
    Private m_ExportEAN As System.Windows.Forms.RadioButton
    Private m_SearchFilter As System.Windows.Forms.TextBox
    Private label1 As System.Windows.Forms.Label
    Private columnHeader2 As System.Windows.Forms.ColumnHeader
    Private m_saveFileDialog As System.Windows.Forms.SaveFileDialog
    Private m_Export As System.Windows.Forms.Button
    Private m_OK As System.Windows.Forms.Button
    Private columnHeader1 As System.Windows.Forms.ColumnHeader
    Private m_Positionen As System.Windows.Forms.ListView
End Class
End Namespace
