Namespace GalvoTra
Partial Class KlarPrisArtikelDetails
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    Private Sub InitializeComponent()
        Me.lbl_Anr = New System.Windows.Forms.Label
        Me.lbl_Kurztext = New System.Windows.Forms.Label
        Me.m_Bestaende = New System.Windows.Forms.DataGridView
        Me.lbl_Lieferant = New System.Windows.Forms.Label
        Me.label4 = New System.Windows.Forms.Label
        Me.label5 = New System.Windows.Forms.Label
        Me.label6 = New System.Windows.Forms.Label
        Me.label7 = New System.Windows.Forms.Label
        Me.m_Brutto = New System.Windows.Forms.TextBox
        Me.m_Discount = New System.Windows.Forms.TextBox
        Me.m_Netto = New System.Windows.Forms.TextBox
        Me.m_OK = New System.Windows.Forms.Button
        Me.lbl_KeinBestand = New System.Windows.Forms.Label
        CType(Me.m_Bestaende, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Anr
        '
        Me.lbl_Anr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Anr.Location = New System.Drawing.Point(12, 9)
        Me.lbl_Anr.Name = "lbl_Anr"
        Me.lbl_Anr.Size = New System.Drawing.Size(100, 23)
        Me.lbl_Anr.TabIndex = 0
        Me.lbl_Anr.Text = "Bestell-Nr"
        '
        'lbl_Kurztext
        '
        Me.lbl_Kurztext.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Kurztext.Location = New System.Drawing.Point(12, 41)
        Me.lbl_Kurztext.Name = "lbl_Kurztext"
        Me.lbl_Kurztext.Size = New System.Drawing.Size(394, 23)
        Me.lbl_Kurztext.TabIndex = 1
        Me.lbl_Kurztext.Text = "Kurztext"
        '
        'm_Bestaende
        '
        Me.m_Bestaende.AllowUserToAddRows = False
        Me.m_Bestaende.AllowUserToDeleteRows = False
        Me.m_Bestaende.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.m_Bestaende.Location = New System.Drawing.Point(12, 111)
        Me.m_Bestaende.Name = "m_Bestaende"
        Me.m_Bestaende.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.m_Bestaende.Size = New System.Drawing.Size(240, 150)
        Me.m_Bestaende.TabIndex = 2
        '
        'lbl_Lieferant
        '
        Me.lbl_Lieferant.Location = New System.Drawing.Point(306, 9)
        Me.lbl_Lieferant.Name = "lbl_Lieferant"
        Me.lbl_Lieferant.Size = New System.Drawing.Size(100, 23)
        Me.lbl_Lieferant.TabIndex = 3
        Me.lbl_Lieferant.Text = "Lieferant"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(12, 85)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(394, 23)
        Me.label4.TabIndex = 4
        Me.label4.Text = "Bestand / Lagerort:"
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(268, 124)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(50, 23)
        Me.label5.TabIndex = 5
        Me.label5.Text = "Brutto:"
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(268, 181)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(50, 23)
        Me.label6.TabIndex = 6
        Me.label6.Text = "Rabatt:"
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(268, 238)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(50, 23)
        Me.label7.TabIndex = 7
        Me.label7.Text = "Netto:"
        '
        'm_Brutto
        '
        Me.m_Brutto.Location = New System.Drawing.Point(324, 121)
        Me.m_Brutto.Name = "m_Brutto"
        Me.m_Brutto.ReadOnly = True
        Me.m_Brutto.Size = New System.Drawing.Size(82, 20)
        Me.m_Brutto.TabIndex = 8
        Me.m_Brutto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'm_Discount
        '
        Me.m_Discount.Location = New System.Drawing.Point(324, 178)
        Me.m_Discount.Name = "m_Discount"
        Me.m_Discount.ReadOnly = True
        Me.m_Discount.Size = New System.Drawing.Size(82, 20)
        Me.m_Discount.TabIndex = 9
        Me.m_Discount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'm_Netto
        '
        Me.m_Netto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_Netto.Location = New System.Drawing.Point(324, 235)
        Me.m_Netto.Name = "m_Netto"
        Me.m_Netto.ReadOnly = True
        Me.m_Netto.Size = New System.Drawing.Size(82, 20)
        Me.m_Netto.TabIndex = 10
        Me.m_Netto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'm_OK
        '
        Me.m_OK.Location = New System.Drawing.Point(167, 296)
        Me.m_OK.Name = "m_OK"
        Me.m_OK.Size = New System.Drawing.Size(82, 23)
        Me.m_OK.TabIndex = 11
        Me.m_OK.Text = "OK"
        Me.m_OK.UseVisualStyleBackColor = True
        AddHandler Me.m_OK.Click, AddressOf Me.Button1Click
        '
        'lbl_KeinBestand
        '
        Me.lbl_KeinBestand.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.lbl_KeinBestand.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_KeinBestand.ForeColor = System.Drawing.SystemColors.Control
        Me.lbl_KeinBestand.Location = New System.Drawing.Point(12, 111)
        Me.lbl_KeinBestand.Name = "lbl_KeinBestand"
        Me.lbl_KeinBestand.Size = New System.Drawing.Size(240, 150)
        Me.lbl_KeinBestand.TabIndex = 12
        Me.lbl_KeinBestand.Text = "Artikel nicht im Bestand"
        Me.lbl_KeinBestand.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'KlarPrisArtikelDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 334)
        Me.Controls.Add(Me.lbl_KeinBestand)
        Me.Controls.Add(Me.m_OK)
        Me.Controls.Add(Me.m_Netto)
        Me.Controls.Add(Me.m_Discount)
        Me.Controls.Add(Me.m_Brutto)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.lbl_Lieferant)
        Me.Controls.Add(Me.m_Bestaende)
        Me.Controls.Add(Me.lbl_Kurztext)
        Me.Controls.Add(Me.lbl_Anr)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "KlarPrisArtikelDetails"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Artikel-Details / Bestandsauskunft"
        Me.TopMost = True
        CType(Me.m_Bestaende, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private lbl_KeinBestand As System.Windows.Forms.Label
    Private m_OK As System.Windows.Forms.Button
    Private m_Netto As System.Windows.Forms.TextBox
    Private m_Discount As System.Windows.Forms.TextBox
    Private m_Brutto As System.Windows.Forms.TextBox
    Private label7 As System.Windows.Forms.Label
    Private label6 As System.Windows.Forms.Label
    Private label5 As System.Windows.Forms.Label
    Private label4 As System.Windows.Forms.Label
    Private lbl_Lieferant As System.Windows.Forms.Label
    Private m_Bestaende As System.Windows.Forms.DataGridView
    Private lbl_Kurztext As System.Windows.Forms.Label
    Private lbl_Anr As System.Windows.Forms.Label

End Class
End Namespace
