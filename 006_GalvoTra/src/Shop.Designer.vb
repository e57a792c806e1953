Namespace GalvoTra
Partial Class Shop
    Inherits System.Windows.Forms.Form
    
    '''<summary>
    '''Required designer variable.
    '''</summary>
    Private components As System.ComponentModel.IContainer = Nothing
    
    '''<summary>
    '''Clean up any resources being used.
    '''</summary>
    '''<param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If (disposing AndAlso (Not (Me.components) Is Nothing)) Then
            Me.components.Dispose
        End If
        MyBase.Dispose(disposing)
    End Sub
    
    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    Private Sub InitializeComponent()
        Dim label1 As Label
        Dim label2 As Label
        Dim label3 As Label
        Dim label4 As Label
        Dim label5 As Label
        Dim label6 As Label
        Dim label7 As Label
        Dim label8 As Label
        Dim label9 As Label
        Me.m_GH = New System.Windows.Forms.TextBox
        Me.m_Kürzel = New System.Windows.Forms.TextBox
        Me.m_Password = New System.Windows.Forms.TextBox
        Me.m_UserID = New System.Windows.Forms.TextBox
        Me.m_UserName = New System.Windows.Forms.TextBox
        Me.m_URL = New System.Windows.Forms.TextBox
        Me.m_Template = New System.Windows.Forms.TextBox
        Me.m_ProgrammToExecute = New System.Windows.Forms.Button
        Me.m_TemplateToLoad = New System.Windows.Forms.Button
        Me.m_TransferType = New System.Windows.Forms.ComboBox
        Me.m_FileType = New System.Windows.Forms.ComboBox
        Me.Save = New System.Windows.Forms.Button
        Me.Cancel = New System.Windows.Forms.Button
        Me.VerifyIDS = New System.Windows.Forms.Button
        Me.dispUGLKundennummer = New System.Windows.Forms.Label
        Me.m_UGL_KundenNr = New System.Windows.Forms.TextBox
        Me.m_UGLOptions = New System.Windows.Forms.GroupBox
        Me.dispUGL_Auftragsart = New System.Windows.Forms.Label
        Me.m_UGL_Anfrage = New System.Windows.Forms.RadioButton
        Me.m_UGL_Bestellung = New System.Windows.Forms.RadioButton
        Me.m_LoginOptions = New System.Windows.Forms.GroupBox
        Me.m_DeliveryOptions = New System.Windows.Forms.GroupBox
        Me.m_TransferOptions = New System.Windows.Forms.GroupBox
        label1 = New System.Windows.Forms.Label
        label2 = New System.Windows.Forms.Label
        label3 = New System.Windows.Forms.Label
        label4 = New System.Windows.Forms.Label
        label5 = New System.Windows.Forms.Label
        label6 = New System.Windows.Forms.Label
        label7 = New System.Windows.Forms.Label
        label8 = New System.Windows.Forms.Label
        label9 = New System.Windows.Forms.Label
        Me.m_UGLOptions.SuspendLayout
        Me.m_LoginOptions.SuspendLayout
        Me.m_DeliveryOptions.SuspendLayout
        Me.m_TransferOptions.SuspendLayout
        Me.SuspendLayout
        '
        'label1
        '
        label1.Location = New System.Drawing.Point(6, 19)
        label1.Name = "label1"
        label1.Size = New System.Drawing.Size(76, 23)
        label1.TabIndex = 0
        label1.Text = "&Bezeichnung:"
        '
        'label2
        '
        label2.Location = New System.Drawing.Point(6, 46)
        label2.Name = "label2"
        label2.Size = New System.Drawing.Size(76, 23)
        label2.TabIndex = 1
        label2.Text = "&Abkürzung:"
        '
        'label3
        '
        label3.Location = New System.Drawing.Point(6, 73)
        label3.Name = "label3"
        label3.Size = New System.Drawing.Size(66, 23)
        label3.TabIndex = 2
        label3.Text = "&Passwort:"
        '
        'label4
        '
        label4.Location = New System.Drawing.Point(6, 19)
        label4.Name = "label4"
        label4.Size = New System.Drawing.Size(100, 23)
        label4.TabIndex = 0
        label4.Text = "&Benutzerkennung:"
        '
        'label5
        '
        label5.Location = New System.Drawing.Point(6, 46)
        label5.Name = "label5"
        label5.Size = New System.Drawing.Size(165, 23)
        label5.TabIndex = 1
        label5.Text = "Benutzername/-&zusatz (optional):"
        '
        'label6
        '
        label6.Location = New System.Drawing.Point(17, 246)
        label6.Name = "label6"
        label6.Size = New System.Drawing.Size(168, 23)
        label6.TabIndex = 4
        label6.Text = "&URL oder Programm"
        label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label7
        '
        label7.Location = New System.Drawing.Point(17, 296)
        label7.Name = "label7"
        label7.Size = New System.Drawing.Size(255, 23)
        label7.TabIndex = 7
        label7.Text = "&HTML-Vorlage, Programm-Parameter oder Datei"
        label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label8
        '
        label8.Location = New System.Drawing.Point(6, 53)
        label8.Name = "label8"
        label8.Size = New System.Drawing.Size(100, 23)
        label8.TabIndex = 10
        label8.Text = "Verfahren:"
        label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label9
        '
        label9.Location = New System.Drawing.Point(6, 21)
        label9.Name = "label9"
        label9.Size = New System.Drawing.Size(100, 23)
        label9.TabIndex = 8
        label9.Text = "&Anbindungs-Form:"
        label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_GH
        '
        Me.m_GH.Location = New System.Drawing.Point(88, 16)
        Me.m_GH.Name = "m_GH"
        Me.m_GH.Size = New System.Drawing.Size(160, 20)
        Me.m_GH.TabIndex = 0
        '
        'm_Kürzel
        '
        Me.m_Kürzel.Location = New System.Drawing.Point(88, 43)
        Me.m_Kürzel.Name = "m_Kürzel"
        Me.m_Kürzel.Size = New System.Drawing.Size(80, 20)
        Me.m_Kürzel.TabIndex = 1
        '
        'm_Password
        '
        Me.m_Password.Location = New System.Drawing.Point(172, 73)
        Me.m_Password.Name = "m_Password"
        Me.m_Password.Size = New System.Drawing.Size(121, 20)
        Me.m_Password.TabIndex = 2
        '
        'm_UserID
        '
        Me.m_UserID.Location = New System.Drawing.Point(172, 19)
        Me.m_UserID.Name = "m_UserID"
        Me.m_UserID.Size = New System.Drawing.Size(121, 20)
        Me.m_UserID.TabIndex = 0
        '
        'm_UserName
        '
        Me.m_UserName.Location = New System.Drawing.Point(172, 46)
        Me.m_UserName.Name = "m_UserName"
        Me.m_UserName.Size = New System.Drawing.Size(121, 20)
        Me.m_UserName.TabIndex = 1
        '
        'm_URL
        '
        Me.m_URL.Location = New System.Drawing.Point(17, 272)
        Me.m_URL.Name = "m_URL"
        Me.m_URL.Size = New System.Drawing.Size(476, 20)
        Me.m_URL.TabIndex = 5
        '
        'm_Template
        '
        Me.m_Template.Location = New System.Drawing.Point(16, 322)
        Me.m_Template.Name = "m_Template"
        Me.m_Template.Size = New System.Drawing.Size(476, 20)
        Me.m_Template.TabIndex = 8
        '
        'm_ProgrammToExecute
        '
        Me.m_ProgrammToExecute.Location = New System.Drawing.Point(500, 272)
        Me.m_ProgrammToExecute.Name = "m_ProgrammToExecute"
        Me.m_ProgrammToExecute.Size = New System.Drawing.Size(79, 23)
        Me.m_ProgrammToExecute.TabIndex = 6
        Me.m_ProgrammToExecute.Text = "&Programm"
        Me.m_ProgrammToExecute.UseVisualStyleBackColor = true
        AddHandler Me.m_ProgrammToExecute.Click, AddressOf Me.M_ProgrammToExecuteClick
        '
        'm_TemplateToLoad
        '
        Me.m_TemplateToLoad.Location = New System.Drawing.Point(499, 322)
        Me.m_TemplateToLoad.Name = "m_TemplateToLoad"
        Me.m_TemplateToLoad.Size = New System.Drawing.Size(79, 23)
        Me.m_TemplateToLoad.TabIndex = 9
        Me.m_TemplateToLoad.Text = "&Vorlage"
        Me.m_TemplateToLoad.UseVisualStyleBackColor = true
        AddHandler Me.m_TemplateToLoad.Click, AddressOf Me.M_TemplateToLoadClick
        '
        'm_TransferType
        '
        Me.m_TransferType.FormattingEnabled = true
        Me.m_TransferType.Items.AddRange(New Object() {"CSV-Export", "E-Mail", "EASYSCAN", "FAX mit Preisen", "FAX ohne Preise", "FTP (Filetransfer)", "HTML (Standard)", "IDS-Connect", "KWP-Buchungsautomat", "Materialentnahme", "MoS", "OCI", "PDS (pdsmde.dat)", "Preisanfrage", "Programm ausführen", "TAIFUN", "Tastatur-Steuerung", "TEXT-Datei", "UGS-Rücknahme"})
        Me.m_TransferType.Location = New System.Drawing.Point(112, 53)
        Me.m_TransferType.Name = "m_TransferType"
        Me.m_TransferType.Size = New System.Drawing.Size(181, 21)
        Me.m_TransferType.Sorted = true
        Me.m_TransferType.TabIndex = 11
        AddHandler Me.m_TransferType.SelectionChangeCommitted, AddressOf Me.M_TransferTypeSelectionChangeCommitted
        '
        'm_FileType
        '
        Me.m_FileType.FormattingEnabled = true
        Me.m_FileType.Items.AddRange(New Object() {"CSV", "DAT", "EASYSCAN", "EXE", "FAX", "FTP (Scanner-Daten)", "FTP (UGL)", "FTP (UGS)", "HTML", "IDS", "KWP", "LabelWin", "LeiLa", "NEXMART", "OCI", "PDS", "Softwedge", "TIM", "TXT", "UGL", "UGS"})
        Me.m_FileType.Location = New System.Drawing.Point(112, 21)
        Me.m_FileType.Name = "m_FileType"
        Me.m_FileType.Size = New System.Drawing.Size(181, 21)
        Me.m_FileType.Sorted = true
        Me.m_FileType.TabIndex = 9
        AddHandler Me.m_FileType.SelectedIndexChanged, AddressOf Me.M_FileTypeSelectedIndexChanged
        '
        'Save
        '
        Me.Save.Location = New System.Drawing.Point(123, 361)
        Me.Save.Name = "Save"
        Me.Save.Size = New System.Drawing.Size(149, 23)
        Me.Save.TabIndex = 10
        Me.Save.Text = "Über&nehmen"
        Me.Save.UseVisualStyleBackColor = true
        AddHandler Me.Save.Click, AddressOf Me.SaveClick
        '
        'Cancel
        '
        Me.Cancel.Location = New System.Drawing.Point(344, 361)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(149, 23)
        Me.Cancel.TabIndex = 11
        Me.Cancel.Text = "Abb&rechen"
        Me.Cancel.UseVisualStyleBackColor = true
        AddHandler Me.Cancel.Click, AddressOf Me.CancelClick
        '
        'VerifyIDS
        '
        Me.VerifyIDS.Location = New System.Drawing.Point(112, 81)
        Me.VerifyIDS.Name = "VerifyIDS"
        Me.VerifyIDS.Size = New System.Drawing.Size(181, 23)
        Me.VerifyIDS.TabIndex = 12
        Me.VerifyIDS.Text = "IDS-Anbindung prü&fen"
        Me.VerifyIDS.UseVisualStyleBackColor = true
        Me.VerifyIDS.Visible = false
        AddHandler Me.VerifyIDS.Click, AddressOf Me.VerifyIDSClick
        '
        'dispUGLKundennummer
        '
        Me.dispUGLKundennummer.Location = New System.Drawing.Point(6, 21)
        Me.dispUGLKundennummer.Name = "dispUGLKundennummer"
        Me.dispUGLKundennummer.Size = New System.Drawing.Size(61, 23)
        Me.dispUGLKundennummer.TabIndex = 0
        Me.dispUGLKundennummer.Text = "Kunden-&Nr:"
        Me.dispUGLKundennummer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_UGL_KundenNr
        '
        Me.m_UGL_KundenNr.Location = New System.Drawing.Point(88, 21)
        Me.m_UGL_KundenNr.Name = "m_UGL_KundenNr"
        Me.m_UGL_KundenNr.Size = New System.Drawing.Size(160, 20)
        Me.m_UGL_KundenNr.TabIndex = 1
        '
        'm_UGLOptions
        '
        Me.m_UGLOptions.Controls.Add(Me.dispUGL_Auftragsart)
        Me.m_UGLOptions.Controls.Add(Me.m_UGL_Anfrage)
        Me.m_UGLOptions.Controls.Add(Me.m_UGL_KundenNr)
        Me.m_UGLOptions.Controls.Add(Me.m_UGL_Bestellung)
        Me.m_UGLOptions.Controls.Add(Me.dispUGLKundennummer)
        Me.m_UGLOptions.Location = New System.Drawing.Point(13, 123)
        Me.m_UGLOptions.Name = "m_UGLOptions"
        Me.m_UGLOptions.Size = New System.Drawing.Size(254, 117)
        Me.m_UGLOptions.TabIndex = 2
        Me.m_UGLOptions.TabStop = false
        Me.m_UGLOptions.Text = "UGL-Einstellungen"
        Me.m_UGLOptions.Visible = false
        '
        'dispUGL_Auftragsart
        '
        Me.dispUGL_Auftragsart.Location = New System.Drawing.Point(6, 53)
        Me.dispUGL_Auftragsart.Name = "dispUGL_Auftragsart"
        Me.dispUGL_Auftragsart.Size = New System.Drawing.Size(175, 23)
        Me.dispUGL_Auftragsart.TabIndex = 2
        Me.dispUGL_Auftragsart.Text = "UGL-Datei erzeugen als..."
        Me.dispUGL_Auftragsart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_UGL_Anfrage
        '
        Me.m_UGL_Anfrage.Location = New System.Drawing.Point(14, 80)
        Me.m_UGL_Anfrage.Name = "m_UGL_Anfrage"
        Me.m_UGL_Anfrage.Size = New System.Drawing.Size(85, 24)
        Me.m_UGL_Anfrage.TabIndex = 3
        Me.m_UGL_Anfrage.TabStop = true
        Me.m_UGL_Anfrage.Text = "&Preisanfrage"
        Me.m_UGL_Anfrage.UseVisualStyleBackColor = true
        '
        'm_UGL_Bestellung
        '
        Me.m_UGL_Bestellung.Location = New System.Drawing.Point(120, 80)
        Me.m_UGL_Bestellung.Name = "m_UGL_Bestellung"
        Me.m_UGL_Bestellung.Size = New System.Drawing.Size(85, 24)
        Me.m_UGL_Bestellung.TabIndex = 4
        Me.m_UGL_Bestellung.TabStop = true
        Me.m_UGL_Bestellung.Text = "B&estellung"
        Me.m_UGL_Bestellung.UseVisualStyleBackColor = true
        '
        'm_LoginOptions
        '
        Me.m_LoginOptions.Controls.Add(Me.m_UserID)
        Me.m_LoginOptions.Controls.Add(label4)
        Me.m_LoginOptions.Controls.Add(label5)
        Me.m_LoginOptions.Controls.Add(Me.m_UserName)
        Me.m_LoginOptions.Controls.Add(Me.m_Password)
        Me.m_LoginOptions.Controls.Add(label3)
        Me.m_LoginOptions.Location = New System.Drawing.Point(273, 13)
        Me.m_LoginOptions.Name = "m_LoginOptions"
        Me.m_LoginOptions.Size = New System.Drawing.Size(301, 104)
        Me.m_LoginOptions.TabIndex = 1
        Me.m_LoginOptions.TabStop = false
        Me.m_LoginOptions.Text = "Anmelde-Informationen für Online-Shops"
        '
        'm_DeliveryOptions
        '
        Me.m_DeliveryOptions.Controls.Add(label1)
        Me.m_DeliveryOptions.Controls.Add(label2)
        Me.m_DeliveryOptions.Controls.Add(Me.m_GH)
        Me.m_DeliveryOptions.Controls.Add(Me.m_Kürzel)
        Me.m_DeliveryOptions.Location = New System.Drawing.Point(13, 13)
        Me.m_DeliveryOptions.Name = "m_DeliveryOptions"
        Me.m_DeliveryOptions.Size = New System.Drawing.Size(254, 104)
        Me.m_DeliveryOptions.TabIndex = 0
        Me.m_DeliveryOptions.TabStop = false
        Me.m_DeliveryOptions.Text = "Lieferanten-Informationen"
        '
        'm_TransferOptions
        '
        Me.m_TransferOptions.Controls.Add(Me.m_FileType)
        Me.m_TransferOptions.Controls.Add(label9)
        Me.m_TransferOptions.Controls.Add(label8)
        Me.m_TransferOptions.Controls.Add(Me.m_TransferType)
        Me.m_TransferOptions.Controls.Add(Me.VerifyIDS)
        Me.m_TransferOptions.Location = New System.Drawing.Point(273, 123)
        Me.m_TransferOptions.Name = "m_TransferOptions"
        Me.m_TransferOptions.Size = New System.Drawing.Size(301, 117)
        Me.m_TransferOptions.TabIndex = 3
        Me.m_TransferOptions.TabStop = false
        Me.m_TransferOptions.Text = "Anbindungsform und Übertragunsverfahren"
        '
        'Shop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(610, 393)
        Me.Controls.Add(Me.m_TransferOptions)
        Me.Controls.Add(Me.m_DeliveryOptions)
        Me.Controls.Add(Me.m_LoginOptions)
        Me.Controls.Add(Me.m_UGLOptions)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.Save)
        Me.Controls.Add(Me.m_TemplateToLoad)
        Me.Controls.Add(Me.m_ProgrammToExecute)
        Me.Controls.Add(Me.m_Template)
        Me.Controls.Add(label7)
        Me.Controls.Add(Me.m_URL)
        Me.Controls.Add(label6)
        Me.Icon = LaFu.Lagerfuchs
        Me.Location = New System.Drawing.Point(303, 13)
        Me.MaximizeBox = false
        Me.Name = "Shop"
        Me.Text = "ShopDetails"
        Me.m_UGLOptions.ResumeLayout(false)
        Me.m_UGLOptions.PerformLayout
        Me.m_LoginOptions.ResumeLayout(false)
        Me.m_LoginOptions.PerformLayout
        Me.m_DeliveryOptions.ResumeLayout(false)
        Me.m_DeliveryOptions.PerformLayout
        Me.m_TransferOptions.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout
    End Sub
    Private m_GH As System.Windows.Forms.TextBox
    Private m_Kürzel As System.Windows.Forms.TextBox
    Private m_Password As System.Windows.Forms.TextBox
    Private m_UserID As System.Windows.Forms.TextBox
    Private m_UserName As System.Windows.Forms.TextBox
    Private m_URL As System.Windows.Forms.TextBox
    Private m_Template As System.Windows.Forms.TextBox
    Private m_ProgrammToExecute As System.Windows.Forms.Button
    Private m_TemplateToLoad As System.Windows.Forms.Button
    Private m_TransferType As System.Windows.Forms.ComboBox
    Private m_FileType As System.Windows.Forms.ComboBox
    Private Save As System.Windows.Forms.Button
    Private Cancel As System.Windows.Forms.Button
    Private VerifyIDS As System.Windows.Forms.Button
    Private dispUGL_Auftragsart As System.Windows.Forms.Label
    Private m_UGL_Bestellung As System.Windows.Forms.RadioButton
    Private m_UGL_Anfrage As System.Windows.Forms.RadioButton
    Private m_UGLOptions As System.Windows.Forms.GroupBox
    Private m_UGL_KundenNr As System.Windows.Forms.TextBox
    Private dispUGLKundennummer As System.Windows.Forms.Label
    Private m_LoginOptions As System.Windows.Forms.GroupBox
    Private m_DeliveryOptions As System.Windows.Forms.GroupBox
    Private m_TransferOptions As System.Windows.Forms.GroupBox
End Class
End Namespace
