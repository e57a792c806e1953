Namespace GalvoTra
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LeiLaDatanorm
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
        Me.label1 = New System.Windows.Forms.Label
        Me.m_Lieferanten = New System.Windows.Forms.DataGridView
        Me.m_ImportDatanorm = New System.Windows.Forms.Button
        Me.m_LieferantNeu = New System.Windows.Forms.Button
        Me.button3 = New System.Windows.Forms.Button
        Me.m_OpenDatanormDialog = New System.Windows.Forms.OpenFileDialog
        Me.m_StatusText = New System.Windows.Forms.Label
        Me.m_Close = New System.Windows.Forms.Button
        Me.m_ProgressBar = New System.Windows.Forms.ProgressBar
        Me.m_DatanormDownloadManagerUpdate = New System.Windows.Forms.Button
        Me.m_UpdateDate = New System.Windows.Forms.DateTimePicker
        Me.m_UpdateLabel = New System.Windows.Forms.Label
        CType(Me.m_Lieferanten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(12, 9)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(100, 23)
        Me.label1.TabIndex = 0
        Me.label1.Text = "&Lieferanten:"
        '
        'm_Lieferanten
        '
        Me.m_Lieferanten.AllowUserToAddRows = False
        Me.m_Lieferanten.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.m_Lieferanten.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.m_Lieferanten.Location = New System.Drawing.Point(12, 25)
        Me.m_Lieferanten.Name = "m_Lieferanten"
        Me.m_Lieferanten.RowHeadersWidth = 15
        Me.m_Lieferanten.Size = New System.Drawing.Size(203, 193)
        Me.m_Lieferanten.TabIndex = 1
        '
        'm_ImportDatanorm
        '
        Me.m_ImportDatanorm.Location = New System.Drawing.Point(238, 25)
        Me.m_ImportDatanorm.Name = "m_ImportDatanorm"
        Me.m_ImportDatanorm.Size = New System.Drawing.Size(150, 23)
        Me.m_ImportDatanorm.TabIndex = 2
        Me.m_ImportDatanorm.Text = "&Datanorm einlesen"
        Me.m_ImportDatanorm.UseVisualStyleBackColor = True
        AddHandler Me.m_ImportDatanorm.Click, AddressOf Me.ImportDatanorm
        '
        'm_LieferantNeu
        '
        Me.m_LieferantNeu.Location = New System.Drawing.Point(238, 63)
        Me.m_LieferantNeu.Name = "m_LieferantNeu"
        Me.m_LieferantNeu.Size = New System.Drawing.Size(150, 23)
        Me.m_LieferantNeu.TabIndex = 3
        Me.m_LieferantNeu.Text = "Lieferant &anlegen"
        Me.m_LieferantNeu.UseVisualStyleBackColor = True
        AddHandler Me.m_LieferantNeu.Click, AddressOf Me.LieferantNeu
        '
        'button3
        '
        Me.button3.Location = New System.Drawing.Point(238, 101)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(150, 23)
        Me.button3.TabIndex = 4
        Me.button3.Text = "Lieferant &löschen"
        Me.button3.UseVisualStyleBackColor = True
        AddHandler Me.button3.Click, AddressOf Me.LieferantLöschen
        '
        'm_OpenDatanormDialog
        '
        Me.m_OpenDatanormDialog.FileName = "Dat*.*"
        Me.m_OpenDatanormDialog.Filter = "Datanorm Dateien|DATANORM.*|Rabatte|*.RAB|Preise|DATPREIS.*|Alle Dateien|*.*"
        Me.m_OpenDatanormDialog.Multiselect = True
        '
        'm_StatusText
        '
        Me.m_StatusText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.m_StatusText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_StatusText.Location = New System.Drawing.Point(12, 226)
        Me.m_StatusText.Name = "m_StatusText"
        Me.m_StatusText.Size = New System.Drawing.Size(376, 23)
        Me.m_StatusText.TabIndex = 9
        Me.m_StatusText.Text = "Status: Warten auf Datanorm"
        Me.m_StatusText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.m_StatusText.Visible = False
        '
        'm_Close
        '
        Me.m_Close.Location = New System.Drawing.Point(238, 194)
        Me.m_Close.Name = "m_Close"
        Me.m_Close.Size = New System.Drawing.Size(150, 23)
        Me.m_Close.TabIndex = 8
        Me.m_Close.Text = "&Beenden"
        Me.m_Close.UseVisualStyleBackColor = True
        AddHandler Me.m_Close.Click, AddressOf Me.M_CloseClick
        '
        'm_ProgressBar
        '
        Me.m_ProgressBar.Location = New System.Drawing.Point(12, 264)
        Me.m_ProgressBar.Name = "m_ProgressBar"
        Me.m_ProgressBar.Size = New System.Drawing.Size(376, 23)
        Me.m_ProgressBar.TabIndex = 10
        '
        'm_DatanormDownloadManagerUpdate
        '
        Me.m_DatanormDownloadManagerUpdate.Location = New System.Drawing.Point(238, 139)
        Me.m_DatanormDownloadManagerUpdate.Name = "m_DatanormDownloadManagerUpdate"
        Me.m_DatanormDownloadManagerUpdate.Size = New System.Drawing.Size(150, 23)
        Me.m_DatanormDownloadManagerUpdate.TabIndex = 5
        Me.m_DatanormDownloadManagerUpdate.Text = "Datanorm &Online (DDM)"
        Me.m_DatanormDownloadManagerUpdate.UseVisualStyleBackColor = True
        AddHandler Me.m_DatanormDownloadManagerUpdate.Click, AddressOf Me.DatanormDownloadManagerUpdateClick
        '
        'm_UpdateDate
        '
        Me.m_UpdateDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.m_UpdateDate.Location = New System.Drawing.Point(294, 168)
        Me.m_UpdateDate.Name = "m_UpdateDate"
        Me.m_UpdateDate.Size = New System.Drawing.Size(94, 20)
        Me.m_UpdateDate.TabIndex = 7
        '
        'm_UpdateLabel
        '
        Me.m_UpdateLabel.Location = New System.Drawing.Point(238, 168)
        Me.m_UpdateLabel.Name = "m_UpdateLabel"
        Me.m_UpdateLabel.Size = New System.Drawing.Size(50, 23)
        Me.m_UpdateLabel.TabIndex = 6
        Me.m_UpdateLabel.Text = "Akt. a&b:"
        Me.m_UpdateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LeiLaDatanorm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(413, 295)
        Me.Controls.Add(Me.m_UpdateLabel)
        Me.Controls.Add(Me.m_UpdateDate)
        Me.Controls.Add(Me.m_DatanormDownloadManagerUpdate)
        Me.Controls.Add(Me.m_StatusText)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.m_LieferantNeu)
        Me.Controls.Add(Me.m_ImportDatanorm)
        Me.Controls.Add(Me.m_Lieferanten)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.m_Close)
        Me.Controls.Add(Me.m_ProgressBar)
        Me.Icon = LaFu.Lagerfuchs
        Me.MaximizeBox = False
        Me.Name = "LeiLaDatanorm"
        Me.Text = "LeiLa - Datanorm"
        CType(Me.m_Lieferanten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private label1 As System.Windows.Forms.Label
    Private m_Lieferanten As System.Windows.Forms.DataGridView
    Private m_UpdateLabel As System.Windows.Forms.Label
    Private m_UpdateDate As System.Windows.Forms.DateTimePicker
    Private m_DatanormDownloadManagerUpdate As System.Windows.Forms.Button
    Public m_ProgressBar As System.Windows.Forms.ProgressBar
    Private m_Close As System.Windows.Forms.Button
    Private m_StatusText As System.Windows.Forms.Label
    Private m_OpenDatanormDialog As System.Windows.Forms.OpenFileDialog
    Private button3 As System.Windows.Forms.Button
    Private m_LieferantNeu As System.Windows.Forms.Button
    Private m_ImportDatanorm As System.Windows.Forms.Button
End Class
End Namespace
