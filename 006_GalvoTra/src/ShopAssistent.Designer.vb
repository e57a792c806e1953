Namespace GalvoTra
Partial Class ShopAssistent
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

    Private m_Abort As System.Windows.Forms.Button
    Private m_OK As System.Windows.Forms.Button

    Private m_UGLBestellNr As System.Windows.Forms.ColumnHeader
    Private m_UGLKundenNr As System.Windows.Forms.ColumnHeader
    Private m_UGLRequestType As System.Windows.Forms.ColumnHeader
    Private m_IDSConnectID As System.Windows.Forms.ColumnHeader
    Private m_Comment As System.Windows.Forms.ColumnHeader
    Private label1 As System.Windows.Forms.Label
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
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.m_Shops = New System.Windows.Forms.ListView
        Me.m_GH = New System.Windows.Forms.ColumnHeader
        Me.m_Kürzel = New System.Windows.Forms.ColumnHeader
        Me.m_FileType = New System.Windows.Forms.ColumnHeader
        Me.m_UserID = New System.Windows.Forms.ColumnHeader
        Me.m_Username = New System.Windows.Forms.ColumnHeader
        Me.m_Password = New System.Windows.Forms.ColumnHeader
        Me.m_URL = New System.Windows.Forms.ColumnHeader
        Me.m_Template = New System.Windows.Forms.ColumnHeader
        Me.m_FileFormat = New System.Windows.Forms.ColumnHeader
        Me.m_IDSConnectID = New System.Windows.Forms.ColumnHeader
        Me.m_UGLRequestType = New System.Windows.Forms.ColumnHeader
        Me.m_UGLKundenNr = New System.Windows.Forms.ColumnHeader
        Me.m_UGLBestellNr = New System.Windows.Forms.ColumnHeader
        Me.m_Comment = New System.Windows.Forms.ColumnHeader
        Me.label1 = New System.Windows.Forms.Label
        Me.m_OK = New System.Windows.Forms.Button
        Me.m_Abort = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'm_Shops
        '
        Me.m_Shops.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.m_Shops.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.m_GH, Me.m_Kürzel, Me.m_FileType, Me.m_UserID, Me.m_Username, Me.m_Password, Me.m_URL, Me.m_Template, Me.m_FileFormat, Me.m_IDSConnectID, Me.m_UGLRequestType, Me.m_UGLKundenNr, Me.m_UGLBestellNr, Me.m_Comment})
        Me.m_Shops.FullRowSelect = True
        Me.m_Shops.GridLines = True
        Me.m_Shops.Location = New System.Drawing.Point(27, 48)
        Me.m_Shops.MultiSelect = False
        Me.m_Shops.Name = "m_Shops"
        Me.m_Shops.Size = New System.Drawing.Size(590, 233)
        Me.m_Shops.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.m_Shops.TabIndex = 1
        Me.m_Shops.UseCompatibleStateImageBehavior = False
        Me.m_Shops.View = System.Windows.Forms.View.Details
        AddHandler Me.m_Shops.DoubleClick, AddressOf Me.LieferantSelect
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
        Me.m_UserID.Width = 105
        '
        'm_Username
        '
        Me.m_Username.Text = "Benutzername"
        Me.m_Username.Width = 86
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
        Me.m_IDSConnectID.DisplayIndex = 10
        Me.m_IDSConnectID.Text = "IDS-Connect-ID"
        '
        'm_UGLRequestType
        '
        Me.m_UGLRequestType.DisplayIndex = 11
        Me.m_UGLRequestType.Text = "UGL-Bestell-Art"
        '
        'm_UGLKundenNr
        '
        Me.m_UGLKundenNr.DisplayIndex = 12
        Me.m_UGLKundenNr.Text = "UGL-Kunden-Nr"
        '
        'm_UGLBestellNr
        '
        Me.m_UGLBestellNr.DisplayIndex = 13
        Me.m_UGLBestellNr.Text = "UGL-Bestell-Nr"
        '
        'm_Comment
        '
        Me.m_Comment.DisplayIndex = 9
        Me.m_Comment.Text = "Hinweis"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(32, 15)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(585, 23)
        Me.label1.TabIndex = 2
        Me.label1.Text = "Mit Doppel-Klick wählen Sie einen &Online-Shop aus...weitere Informationen werden" & _
            " dann noch erfragt."
        '
        'm_OK
        '
        Me.m_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.m_OK.Location = New System.Drawing.Point(27, 287)
        Me.m_OK.Name = "m_OK"
        Me.m_OK.Size = New System.Drawing.Size(162, 23)
        Me.m_OK.TabIndex = 3
        Me.m_OK.Text = "&Übernehmen && Schließen"
        Me.m_OK.UseVisualStyleBackColor = True
        AddHandler Me.m_OK.Click, AddressOf Me.M_OKClick
        '
        'm_Abort
        '
        Me.m_Abort.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_Abort.Location = New System.Drawing.Point(455, 287)
        Me.m_Abort.Name = "m_Abort"
        Me.m_Abort.Size = New System.Drawing.Size(162, 23)
        Me.m_Abort.TabIndex = 4
        Me.m_Abort.Text = "&Abbrechen"
        Me.m_Abort.UseVisualStyleBackColor = True
        AddHandler Me.m_Abort.Click, AddressOf Me.M_AbortClick
        '
        'ShopAssistent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(643, 322)
        Me.Controls.Add(Me.m_Abort)
        Me.Controls.Add(Me.m_OK)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.m_Shops)
        Me.Icon = LaFu.Lagerfuchs
        Me.Name = "ShopAssistent"
        Me.Text = "Online-Shop und Aktivitäten-Assistent"
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
