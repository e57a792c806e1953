Namespace GalvoTra
Partial Class ImportExportConverter
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.lbl_File = New System.Windows.Forms.Label()
        Me.m_File = New System.Windows.Forms.TextBox()
        Me.lbl_Separator = New System.Windows.Forms.Label()
        Me.m_Separator = New System.Windows.Forms.TextBox()
        Me.lbl_ArticleColumn = New System.Windows.Forms.Label()
        Me.m_ArticleColumn = New System.Windows.Forms.TextBox()
        Me.lbl_AmountColumn = New System.Windows.Forms.Label()
        Me.m_AmountColumn = New System.Windows.Forms.TextBox()
        Me.lbl_HkzColumn = New System.Windows.Forms.Label()
        Me.m_HkzColumn = New System.Windows.Forms.TextBox()
        Me.m_OK = New System.Windows.Forms.Button()
        Me.m_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl_File
        '
        Me.lbl_File.Location = New System.Drawing.Point(12, 15)
        Me.lbl_File.Name = "lbl_File"
        Me.lbl_File.Size = New System.Drawing.Size(150, 20)
        Me.lbl_File.Text = "Scanner-Datei:"
        '
        'm_File
        '
        Me.m_File.Location = New System.Drawing.Point(170, 12)
        Me.m_File.Name = "m_File"
        Me.m_File.Size = New System.Drawing.Size(250, 20)
        Me.m_File.TabIndex = 0
        '
        'lbl_Separator
        '
        Me.lbl_Separator.Location = New System.Drawing.Point(12, 43)
        Me.lbl_Separator.Name = "lbl_Separator"
        Me.lbl_Separator.Size = New System.Drawing.Size(150, 20)
        Me.lbl_Separator.Text = "Trennzeichen:"
        '
        'm_Separator
        '
        Me.m_Separator.Location = New System.Drawing.Point(170, 40)
        Me.m_Separator.Name = "m_Separator"
        Me.m_Separator.Size = New System.Drawing.Size(250, 20)
        Me.m_Separator.TabIndex = 1
        '
        'lbl_ArticleColumn
        '
        Me.lbl_ArticleColumn.Location = New System.Drawing.Point(12, 71)
        Me.lbl_ArticleColumn.Name = "lbl_ArticleColumn"
        Me.lbl_ArticleColumn.Size = New System.Drawing.Size(150, 20)
        Me.lbl_ArticleColumn.Text = "Spalte Artikel-Nr.:"
        '
        'm_ArticleColumn
        '
        Me.m_ArticleColumn.Location = New System.Drawing.Point(170, 68)
        Me.m_ArticleColumn.Name = "m_ArticleColumn"
        Me.m_ArticleColumn.Size = New System.Drawing.Size(250, 20)
        Me.m_ArticleColumn.TabIndex = 2
        '
        'lbl_AmountColumn
        '
        Me.lbl_AmountColumn.Location = New System.Drawing.Point(12, 99)
        Me.lbl_AmountColumn.Name = "lbl_AmountColumn"
        Me.lbl_AmountColumn.Size = New System.Drawing.Size(150, 20)
        Me.lbl_AmountColumn.Text = "Spalte Menge:"
        '
        'm_AmountColumn
        '
        Me.m_AmountColumn.Location = New System.Drawing.Point(170, 96)
        Me.m_AmountColumn.Name = "m_AmountColumn"
        Me.m_AmountColumn.Size = New System.Drawing.Size(250, 20)
        Me.m_AmountColumn.TabIndex = 3
        '
        'lbl_HkzColumn
        '
        Me.lbl_HkzColumn.Location = New System.Drawing.Point(12, 127)
        Me.lbl_HkzColumn.Name = "lbl_HkzColumn"
        Me.lbl_HkzColumn.Size = New System.Drawing.Size(150, 20)
        Me.lbl_HkzColumn.Text = "Spalte Großhändler (0 = keine):"
        '
        'm_HkzColumn
        '
        Me.m_HkzColumn.Location = New System.Drawing.Point(170, 124)
        Me.m_HkzColumn.Name = "m_HkzColumn"
        Me.m_HkzColumn.Size = New System.Drawing.Size(250, 20)
        Me.m_HkzColumn.TabIndex = 4
        '
        'm_OK
        '
        Me.m_OK.Location = New System.Drawing.Point(264, 160)
        Me.m_OK.Name = "m_OK"
        Me.m_OK.Size = New System.Drawing.Size(75, 23)
        Me.m_OK.TabIndex = 5
        Me.m_OK.Text = "&OK"
        AddHandler Me.m_OK.Click, AddressOf Me.M_OKClick
        '
        'm_Cancel
        '
        Me.m_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.m_Cancel.Location = New System.Drawing.Point(345, 160)
        Me.m_Cancel.Name = "m_Cancel"
        Me.m_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.m_Cancel.TabIndex = 6
        Me.m_Cancel.Text = "&Abbrechen"
        '
        'ImportExportConverter
        '
        Me.AcceptButton = Me.m_OK
        Me.CancelButton = Me.m_Cancel
        Me.ClientSize = New System.Drawing.Size(434, 194)
        Me.Controls.Add(Me.lbl_File)
        Me.Controls.Add(Me.m_File)
        Me.Controls.Add(Me.lbl_Separator)
        Me.Controls.Add(Me.m_Separator)
        Me.Controls.Add(Me.lbl_ArticleColumn)
        Me.Controls.Add(Me.m_ArticleColumn)
        Me.Controls.Add(Me.lbl_AmountColumn)
        Me.Controls.Add(Me.m_AmountColumn)
        Me.Controls.Add(Me.lbl_HkzColumn)
        Me.Controls.Add(Me.m_HkzColumn)
        Me.Controls.Add(Me.m_OK)
        Me.Controls.Add(Me.m_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = LaFu.Lagerfuchs
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImportExportConverter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MITETOR-Lagerfuchs - Import/Export Einstellungen"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private lbl_File As System.Windows.Forms.Label
    Private m_File As System.Windows.Forms.TextBox
    Private lbl_Separator As System.Windows.Forms.Label
    Private m_Separator As System.Windows.Forms.TextBox
    Private lbl_ArticleColumn As System.Windows.Forms.Label
    Private m_ArticleColumn As System.Windows.Forms.TextBox
    Private lbl_AmountColumn As System.Windows.Forms.Label
    Private m_AmountColumn As System.Windows.Forms.TextBox
    Private lbl_HkzColumn As System.Windows.Forms.Label
    Private m_HkzColumn As System.Windows.Forms.TextBox
    Private m_OK As System.Windows.Forms.Button
    Private m_Cancel As System.Windows.Forms.Button
End Class
End Namespace
