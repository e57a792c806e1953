Namespace GalvoTra
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Details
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbl_ArtNr = New System.Windows.Forms.Label()
        Me.lbl_Menge = New System.Windows.Forms.Label()
        Me.lbl_Lieferant = New System.Windows.Forms.Label()
        Me.lbl_Kurztext = New System.Windows.Forms.Label()
        Me.lbl_EK = New System.Windows.Forms.Label()
        Me.lbl_Total = New System.Windows.Forms.Label()
        Me.lbl_Alternatives = New System.Windows.Forms.Label()
        Me.m_ArtNr = New System.Windows.Forms.TextBox()
        Me.m_Search = New System.Windows.Forms.Button()
        Me.m_Menge = New System.Windows.Forms.TextBox()
        Me.m_Lieferant = New System.Windows.Forms.TextBox()
        Me.m_Kurztext = New System.Windows.Forms.TextBox()
        Me.m_EK = New System.Windows.Forms.TextBox()
        Me.m_Total = New System.Windows.Forms.TextBox()
        Me.m_Alternatives = New System.Windows.Forms.ListView()
        Me.col_ArtNr = New System.Windows.Forms.ColumnHeader()
        Me.col_Lieferant = New System.Windows.Forms.ColumnHeader()
        Me.col_Kurztext = New System.Windows.Forms.ColumnHeader()
        Me.col_EK = New System.Windows.Forms.ColumnHeader()
        Me.m_OK = New System.Windows.Forms.Button()
        Me.m_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl_ArtNr
        '
        Me.lbl_ArtNr.Location = New System.Drawing.Point(12, 15)
        Me.lbl_ArtNr.Name = "lbl_ArtNr"
        Me.lbl_ArtNr.Size = New System.Drawing.Size(110, 20)
        Me.lbl_ArtNr.Text = "&Artikel-Nr oder EAN:"
        '
        'm_ArtNr
        '
        Me.m_ArtNr.Location = New System.Drawing.Point(128, 12)
        Me.m_ArtNr.Name = "m_ArtNr"
        Me.m_ArtNr.Size = New System.Drawing.Size(200, 20)
        Me.m_ArtNr.TabIndex = 0
        '
        'm_Search
        '
        Me.m_Search.Location = New System.Drawing.Point(334, 10)
        Me.m_Search.Name = "m_Search"
        Me.m_Search.Size = New System.Drawing.Size(84, 23)
        Me.m_Search.TabIndex = 1
        Me.m_Search.Text = "&Suchen"
        Me.m_Search.UseVisualStyleBackColor = True
        AddHandler Me.m_Search.Click, AddressOf Me.RetrieveData
        '
        'lbl_Menge
        '
        Me.lbl_Menge.Location = New System.Drawing.Point(12, 41)
        Me.lbl_Menge.Name = "lbl_Menge"
        Me.lbl_Menge.Size = New System.Drawing.Size(110, 20)
        Me.lbl_Menge.Text = "&Menge:"
        '
        'm_Menge
        '
        Me.m_Menge.Location = New System.Drawing.Point(128, 38)
        Me.m_Menge.Name = "m_Menge"
        Me.m_Menge.Size = New System.Drawing.Size(100, 20)
        Me.m_Menge.TabIndex = 2
        Me.m_Menge.Text = "1"
        '
        'lbl_Lieferant
        '
        Me.lbl_Lieferant.Location = New System.Drawing.Point(12, 67)
        Me.lbl_Lieferant.Name = "lbl_Lieferant"
        Me.lbl_Lieferant.Size = New System.Drawing.Size(110, 20)
        Me.lbl_Lieferant.Text = "Lieferant:"
        '
        'm_Lieferant
        '
        Me.m_Lieferant.Location = New System.Drawing.Point(128, 64)
        Me.m_Lieferant.Name = "m_Lieferant"
        Me.m_Lieferant.ReadOnly = True
        Me.m_Lieferant.Size = New System.Drawing.Size(100, 20)
        Me.m_Lieferant.TabStop = False
        '
        'lbl_Kurztext
        '
        Me.lbl_Kurztext.Location = New System.Drawing.Point(12, 93)
        Me.lbl_Kurztext.Name = "lbl_Kurztext"
        Me.lbl_Kurztext.Size = New System.Drawing.Size(110, 20)
        Me.lbl_Kurztext.Text = "Kurztext:"
        '
        'm_Kurztext
        '
        Me.m_Kurztext.Location = New System.Drawing.Point(128, 90)
        Me.m_Kurztext.Name = "m_Kurztext"
        Me.m_Kurztext.ReadOnly = True
        Me.m_Kurztext.Size = New System.Drawing.Size(290, 20)
        Me.m_Kurztext.TabStop = False
        '
        'lbl_EK
        '
        Me.lbl_EK.Location = New System.Drawing.Point(12, 119)
        Me.lbl_EK.Name = "lbl_EK"
        Me.lbl_EK.Size = New System.Drawing.Size(110, 20)
        Me.lbl_EK.Text = "EK:"
        '
        'm_EK
        '
        Me.m_EK.Location = New System.Drawing.Point(128, 116)
        Me.m_EK.Name = "m_EK"
        Me.m_EK.ReadOnly = True
        Me.m_EK.Size = New System.Drawing.Size(100, 20)
        Me.m_EK.TabStop = False
        '
        'lbl_Total
        '
        Me.lbl_Total.Location = New System.Drawing.Point(12, 145)
        Me.lbl_Total.Name = "lbl_Total"
        Me.lbl_Total.Size = New System.Drawing.Size(110, 20)
        Me.lbl_Total.Text = "Summe:"
        '
        'm_Total
        '
        Me.m_Total.Location = New System.Drawing.Point(128, 142)
        Me.m_Total.Name = "m_Total"
        Me.m_Total.ReadOnly = True
        Me.m_Total.Size = New System.Drawing.Size(100, 20)
        Me.m_Total.TabStop = False
        '
        'lbl_Alternatives
        '
        Me.lbl_Alternatives.Location = New System.Drawing.Point(12, 171)
        Me.lbl_Alternatives.Name = "lbl_Alternatives"
        Me.lbl_Alternatives.Size = New System.Drawing.Size(200, 20)
        Me.lbl_Alternatives.Text = "Alternativ-Artikel:"
        '
        'm_Alternatives
        '
        Me.m_Alternatives.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.col_ArtNr, Me.col_Lieferant, Me.col_Kurztext, Me.col_EK})
        Me.m_Alternatives.FullRowSelect = True
        Me.m_Alternatives.Location = New System.Drawing.Point(12, 191)
        Me.m_Alternatives.Name = "m_Alternatives"
        Me.m_Alternatives.Size = New System.Drawing.Size(406, 120)
        Me.m_Alternatives.TabStop = False
        Me.m_Alternatives.View = System.Windows.Forms.View.Details
        Me.col_ArtNr.Text = "Bestell-Nr."
        Me.col_ArtNr.Width = 100
        Me.col_Lieferant.Text = "Lieferant"
        Me.col_Lieferant.Width = 60
        Me.col_Kurztext.Text = "Kurztext"
        Me.col_Kurztext.Width = 160
        Me.col_EK.Text = "EK"
        Me.col_EK.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.col_EK.Width = 80
        '
        'm_OK
        '
        Me.m_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.m_OK.Location = New System.Drawing.Point(12, 321)
        Me.m_OK.Name = "m_OK"
        Me.m_OK.Size = New System.Drawing.Size(98, 23)
        Me.m_OK.TabIndex = 3
        Me.m_OK.Text = "Ü&bernehmen"
        Me.m_OK.UseVisualStyleBackColor = True
        AddHandler Me.m_OK.Click, AddressOf Me.OKClick
        '
        'm_Cancel
        '
        Me.m_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.m_Cancel.Location = New System.Drawing.Point(320, 321)
        Me.m_Cancel.Name = "m_Cancel"
        Me.m_Cancel.Size = New System.Drawing.Size(98, 23)
        Me.m_Cancel.TabIndex = 4
        Me.m_Cancel.Text = "Abbre&chen"
        Me.m_Cancel.UseVisualStyleBackColor = True
        '
        'Details
        '
        Me.AcceptButton = Me.m_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.m_Cancel
        Me.ClientSize = New System.Drawing.Size(430, 356)
        Me.Controls.Add(Me.m_Cancel)
        Me.Controls.Add(Me.m_OK)
        Me.Controls.Add(Me.m_Alternatives)
        Me.Controls.Add(Me.lbl_Alternatives)
        Me.Controls.Add(Me.m_Total)
        Me.Controls.Add(Me.lbl_Total)
        Me.Controls.Add(Me.m_EK)
        Me.Controls.Add(Me.lbl_EK)
        Me.Controls.Add(Me.m_Kurztext)
        Me.Controls.Add(Me.lbl_Kurztext)
        Me.Controls.Add(Me.m_Lieferant)
        Me.Controls.Add(Me.lbl_Lieferant)
        Me.Controls.Add(Me.m_Menge)
        Me.Controls.Add(Me.lbl_Menge)
        Me.Controls.Add(Me.m_Search)
        Me.Controls.Add(Me.m_ArtNr)
        Me.Controls.Add(Me.lbl_ArtNr)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Details"
        Me.Text = "Artikeldetails"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private lbl_ArtNr As System.Windows.Forms.Label
    Private lbl_Menge As System.Windows.Forms.Label
    Private lbl_Lieferant As System.Windows.Forms.Label
    Private lbl_Kurztext As System.Windows.Forms.Label
    Private lbl_EK As System.Windows.Forms.Label
    Private lbl_Total As System.Windows.Forms.Label
    Private lbl_Alternatives As System.Windows.Forms.Label
    Private m_ArtNr As System.Windows.Forms.TextBox
    Private m_Search As System.Windows.Forms.Button
    Private m_Menge As System.Windows.Forms.TextBox
    Private m_Lieferant As System.Windows.Forms.TextBox
    Private m_Kurztext As System.Windows.Forms.TextBox
    Private m_EK As System.Windows.Forms.TextBox
    Private m_Total As System.Windows.Forms.TextBox
    Private m_Alternatives As System.Windows.Forms.ListView
    Private col_ArtNr As System.Windows.Forms.ColumnHeader
    Private col_Lieferant As System.Windows.Forms.ColumnHeader
    Private col_Kurztext As System.Windows.Forms.ColumnHeader
    Private col_EK As System.Windows.Forms.ColumnHeader
    Private m_OK As System.Windows.Forms.Button
    Private m_Cancel As System.Windows.Forms.Button
End Class
End Namespace
