<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EAN_Generator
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
        Me.m_HelpText = New System.Windows.Forms.RichTextBox()
        Me.m_BaseNoDisp = New System.Windows.Forms.Label()
        Me.m_BaseNo = New System.Windows.Forms.TextBox()
        Me.m_EanDisp = New System.Windows.Forms.Label()
        Me.m_EAN = New System.Windows.Forms.TextBox()
        Me.NextEAN = New System.Windows.Forms.Button()
        Me.m_CloseAndExit = New System.Windows.Forms.Button()
        Me.m_StatusMsg = New System.Windows.Forms.Label()
        Me.m_ChangeBaseNo = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'm_HelpText
        '
        Me.m_HelpText.Enabled = False
        Me.m_HelpText.Location = New System.Drawing.Point(12, 12)
        Me.m_HelpText.Name = "m_HelpText"
        Me.m_HelpText.Size = New System.Drawing.Size(419, 88)
        Me.m_HelpText.TabIndex = 0
        Me.m_HelpText.Text = "Der MITETOR EAN-Generator erzeugt ausgehend von einer 5-stelligen Basisnummer eine fo" & _
            "rtlaufende EAN-Nummer zur Verwaltung von z.B. eigenen Artikel-Nummern."
        Me.m_HelpText.ZoomFactor = 1.5!
        '
        'm_BaseNoDisp
        '
        Me.m_BaseNoDisp.Location = New System.Drawing.Point(12, 109)
        Me.m_BaseNoDisp.Name = "m_BaseNoDisp"
        Me.m_BaseNoDisp.Size = New System.Drawing.Size(134, 23)
        Me.m_BaseNoDisp.TabIndex = 1
        Me.m_BaseNoDisp.Text = "Basis-Nr (z.B. 00001):"
        '
        'm_BaseNo
        '
        Me.m_BaseNo.Enabled = False
        Me.m_BaseNo.Location = New System.Drawing.Point(152, 106)
        Me.m_BaseNo.Name = "m_BaseNo"
        Me.m_BaseNo.Size = New System.Drawing.Size(127, 20)
        Me.m_BaseNo.TabIndex = 2
        AddHandler Me.m_BaseNo.Validating, AddressOf Me.ValidateBaseNo
        '
        'm_EanDisp
        '
        Me.m_EanDisp.Location = New System.Drawing.Point(12, 145)
        Me.m_EanDisp.Name = "m_EanDisp"
        Me.m_EanDisp.Size = New System.Drawing.Size(134, 23)
        Me.m_EanDisp.TabIndex = 3
        Me.m_EanDisp.Text = "Generierte EAN:"
        '
        'm_EAN
        '
        Me.m_EAN.Enabled = False
        Me.m_EAN.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_EAN.Location = New System.Drawing.Point(152, 142)
        Me.m_EAN.Name = "m_EAN"
        Me.m_EAN.Size = New System.Drawing.Size(127, 26)
        Me.m_EAN.TabIndex = 4
        '
        'NextEAN
        '
        Me.NextEAN.Location = New System.Drawing.Point(327, 139)
        Me.NextEAN.Name = "NextEAN"
        Me.NextEAN.Size = New System.Drawing.Size(104, 23)
        Me.NextEAN.TabIndex = 5
        Me.NextEAN.Text = "Generiere EAN..."
        Me.NextEAN.UseVisualStyleBackColor = True
        AddHandler Me.NextEAN.Click, AddressOf Me.CreateNext
        '
        'm_CloseAndExit
        '
        Me.m_CloseAndExit.Location = New System.Drawing.Point(152, 188)
        Me.m_CloseAndExit.Name = "m_CloseAndExit"
        Me.m_CloseAndExit.Size = New System.Drawing.Size(131, 23)
        Me.m_CloseAndExit.TabIndex = 6
        Me.m_CloseAndExit.Text = "Beenden"
        Me.m_CloseAndExit.UseVisualStyleBackColor = True
        AddHandler Me.m_CloseAndExit.Click, AddressOf Me.CloseAndExit
        '
        'm_StatusMsg
        '
        Me.m_StatusMsg.Location = New System.Drawing.Point(12, 214)
        Me.m_StatusMsg.Name = "m_StatusMsg"
        Me.m_StatusMsg.Size = New System.Drawing.Size(421, 23)
        Me.m_StatusMsg.TabIndex = 7
        Me.m_StatusMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'm_ChangeBaseNo
        '
        Me.m_ChangeBaseNo.Location = New System.Drawing.Point(327, 106)
        Me.m_ChangeBaseNo.Name = "m_ChangeBaseNo"
        Me.m_ChangeBaseNo.Size = New System.Drawing.Size(104, 23)
        Me.m_ChangeBaseNo.TabIndex = 8
        Me.m_ChangeBaseNo.Text = "Ändern"
        Me.m_ChangeBaseNo.UseVisualStyleBackColor = True
        Me.m_ChangeBaseNo.Visible = False
        AddHandler Me.m_ChangeBaseNo.Click, AddressOf Me.ChangeBaseNo
        '
        'EAN_Generator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(445, 246)
        Me.Controls.Add(Me.m_ChangeBaseNo)
        Me.Controls.Add(Me.m_StatusMsg)
        Me.Controls.Add(Me.m_CloseAndExit)
        Me.Controls.Add(Me.NextEAN)
        Me.Controls.Add(Me.m_EAN)
        Me.Controls.Add(Me.m_EanDisp)
        Me.Controls.Add(Me.m_BaseNo)
        Me.Controls.Add(Me.m_BaseNoDisp)
        Me.Controls.Add(Me.m_HelpText)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EAN_Generator"
        Me.Text = "MITETOR EAN-Generator"
        AddHandler Me.FormClosed, AddressOf Me.GeneratorFormClosed
        AddHandler Me.Load, AddressOf Me.GeneratorLoading
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private m_ChangeBaseNo As System.Windows.Forms.Button
    Private m_StatusMsg As System.Windows.Forms.Label
    Private m_CloseAndExit As System.Windows.Forms.Button
    Private NextEAN As System.Windows.Forms.Button
    Private m_EAN As System.Windows.Forms.TextBox
    Private m_EanDisp As System.Windows.Forms.Label
    Private m_BaseNo As System.Windows.Forms.TextBox
    Private m_BaseNoDisp As System.Windows.Forms.Label
    Private m_HelpText As System.Windows.Forms.RichTextBox

End Class
