Namespace GalvoTra
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MITETOR_Reporter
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
        Me.CloseAndExit = New System.Windows.Forms.Button()
        Me.labelLicenseNo = New System.Windows.Forms.Label()
        Me.m_ExpirationDate = New System.Windows.Forms.Label()
        Me.labelExpirationDaten = New System.Windows.Forms.Label()
        Me.m_LicenseNo = New System.Windows.Forms.Label()
        Me.m_Shops = New System.Windows.Forms.ListView()
        Me.m_GH = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.m_Kürzel = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.m_FileType = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.m_UserID = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.m_Username = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.m_Password = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.m_URL = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.m_Template = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.m_FileFormat = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.m_IDSConnectID = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.m_ResearchData = New System.Windows.Forms.ListView()
        Me.m_IdsID = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.m_License = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.m_WerksNr = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.m_EAN = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.m_Hersteller = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.m_SearchPattern = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.m_ArtNr = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'CloseAndExit
        '
        Me.CloseAndExit.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CloseAndExit.Location = New System.Drawing.Point(302, 362)
        Me.CloseAndExit.Name = "CloseAndExit"
        Me.CloseAndExit.Size = New System.Drawing.Size(75, 23)
        Me.CloseAndExit.TabIndex = 0
        Me.CloseAndExit.Text = "&Beenden"
        Me.CloseAndExit.UseVisualStyleBackColor = True
        AddHandler Me.CloseAndExit.Click, AddressOf Me.CloseForm
        '
        'labelLicenseNo
        '
        Me.labelLicenseNo.Location = New System.Drawing.Point(19, 14)
        Me.labelLicenseNo.Name = "labelLicenseNo"
        Me.labelLicenseNo.Size = New System.Drawing.Size(62, 23)
        Me.labelLicenseNo.TabIndex = 1
        Me.labelLicenseNo.Text = "Lizenz-Nr.: "
        '
        'm_ExpirationDate
        '
        Me.m_ExpirationDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_ExpirationDate.Location = New System.Drawing.Point(306, 14)
        Me.m_ExpirationDate.Name = "m_ExpirationDate"
        Me.m_ExpirationDate.Size = New System.Drawing.Size(113, 23)
        Me.m_ExpirationDate.TabIndex = 2
        Me.m_ExpirationDate.Text = "<nicht verfügbar>"
        '
        'labelExpirationDaten
        '
        Me.labelExpirationDaten.Location = New System.Drawing.Point(222, 14)
        Me.labelExpirationDaten.Name = "labelExpirationDaten"
        Me.labelExpirationDaten.Size = New System.Drawing.Size(78, 23)
        Me.labelExpirationDaten.TabIndex = 3
        Me.labelExpirationDaten.Text = "Ablauf-Datum:"
        '
        'm_LicenseNo
        '
        Me.m_LicenseNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_LicenseNo.Location = New System.Drawing.Point(87, 14)
        Me.m_LicenseNo.Name = "m_LicenseNo"
        Me.m_LicenseNo.Size = New System.Drawing.Size(113, 23)
        Me.m_LicenseNo.TabIndex = 4
        Me.m_LicenseNo.Text = "<nicht verfügbar>"
        '
        'm_Shops
        '
        Me.m_Shops.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_Shops.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.m_GH, Me.m_Kürzel, Me.m_FileType, Me.m_UserID, Me.m_Username, Me.m_Password, Me.m_URL, Me.m_Template, Me.m_FileFormat, Me.m_IDSConnectID})
        Me.m_Shops.FullRowSelect = True
        Me.m_Shops.GridLines = True
        Me.m_Shops.Location = New System.Drawing.Point(19, 40)
        Me.m_Shops.Name = "m_Shops"
        Me.m_Shops.Size = New System.Drawing.Size(665, 155)
        Me.m_Shops.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.m_Shops.TabIndex = 5
        Me.m_Shops.UseCompatibleStateImageBehavior = False
        Me.m_Shops.View = System.Windows.Forms.View.Details
        '
        'm_GH
        '
        Me.m_GH.Text = "Lieferant"
        '
        'm_Kürzel
        '
        Me.m_Kürzel.Text = "Kürzel"
        '
        'm_FileType
        '
        Me.m_FileType.Text = "Typ"
        '
        'm_UserID
        '
        Me.m_UserID.Text = "Benutzerkennung"
        '
        'm_Username
        '
        Me.m_Username.Text = "Benutzername"
        '
        'm_Password
        '
        Me.m_Password.Text = "Passwort"
        '
        'm_URL
        '
        Me.m_URL.Text = "URL oder Pfad zum Programm"
        '
        'm_Template
        '
        Me.m_Template.Text = "Vorlage oder Zieldatei"
        '
        'm_FileFormat
        '
        Me.m_FileFormat.Text = "Dateityp"
        '
        'm_IDSConnectID
        '
        Me.m_IDSConnectID.Text = "ID"
        '
        'm_ResearchData
        '
        Me.m_ResearchData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_ResearchData.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.m_IdsID, Me.m_License, Me.m_WerksNr, Me.m_EAN, Me.m_Hersteller, Me.m_SearchPattern, Me.m_ArtNr})
        Me.m_ResearchData.FullRowSelect = True
        Me.m_ResearchData.GridLines = True
        Me.m_ResearchData.Location = New System.Drawing.Point(19, 201)
        Me.m_ResearchData.Name = "m_ResearchData"
        Me.m_ResearchData.Size = New System.Drawing.Size(665, 155)
        Me.m_ResearchData.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.m_ResearchData.TabIndex = 6
        Me.m_ResearchData.UseCompatibleStateImageBehavior = False
        Me.m_ResearchData.View = System.Windows.Forms.View.Details
        '
        'm_IdsID
        '
        Me.m_IdsID.Text = "IDS-ID"
        '
        'm_License
        '
        Me.m_License.Text = "Lizenz"
        '
        'm_WerksNr
        '
        Me.m_WerksNr.Text = "Werks-Nr"
        '
        'm_EAN
        '
        Me.m_EAN.Text = "EAN"
        '
        'm_Hersteller
        '
        Me.m_Hersteller.Text = "Hersteller"
        '
        'm_SearchPattern
        '
        Me.m_SearchPattern.Text = "RegEx"
        '
        'm_ArtNr
        '
        Me.m_ArtNr.Text = "Bestell-Nr"
        '
        'MITETOR_Reporter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(696, 407)
        Me.Controls.Add(Me.m_ResearchData)
        Me.Controls.Add(Me.m_Shops)
        Me.Controls.Add(Me.m_LicenseNo)
        Me.Controls.Add(Me.labelExpirationDaten)
        Me.Controls.Add(Me.m_ExpirationDate)
        Me.Controls.Add(Me.labelLicenseNo)
        Me.Controls.Add(Me.CloseAndExit)
        Me.Name = "MITETOR_Reporter"
        Me.Text = "MITETOR_Reporter"
        Me.ResumeLayout(False)

    End Sub
    Private m_SearchPattern As System.Windows.Forms.ColumnHeader
    Private m_ArtNr As System.Windows.Forms.ColumnHeader
    Private m_Hersteller As System.Windows.Forms.ColumnHeader
    Private m_EAN As System.Windows.Forms.ColumnHeader
    Private m_WerksNr As System.Windows.Forms.ColumnHeader
    Private m_License As System.Windows.Forms.ColumnHeader
    Private m_IdsID As System.Windows.Forms.ColumnHeader
    Private m_ResearchData As System.Windows.Forms.ListView
    Private m_IDSConnectID As System.Windows.Forms.ColumnHeader
    Private m_FileFormat As System.Windows.Forms.ColumnHeader
    Private m_Template As System.Windows.Forms.ColumnHeader
    Private m_URL As System.Windows.Forms.ColumnHeader
    Private m_Password As System.Windows.Forms.ColumnHeader
    Private m_Username As System.Windows.Forms.ColumnHeader
    Private m_UserID As System.Windows.Forms.ColumnHeader
    Private m_FileType As System.Windows.Forms.ColumnHeader
    Private m_Kürzel As System.Windows.Forms.ColumnHeader
    Private m_GH As System.Windows.Forms.ColumnHeader
    Private m_Shops As System.Windows.Forms.ListView
    Private m_LicenseNo As System.Windows.Forms.Label
    Private labelExpirationDaten As System.Windows.Forms.Label
    Private m_ExpirationDate As System.Windows.Forms.Label
    Private labelLicenseNo As System.Windows.Forms.Label
    Private CloseAndExit As System.Windows.Forms.Button
End Class
End Namespace
