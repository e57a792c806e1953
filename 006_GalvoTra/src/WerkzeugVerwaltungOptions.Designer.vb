Namespace GalvoTra
Partial Class WerkzeugVerwaltungOptions
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
    Private Sub InitializeComponent()
        Me.m_DispDefaultStock = New System.Windows.Forms.Label()
        Me.m_DefaultStock = New System.Windows.Forms.TextBox()
        Me.m_DispMinAmount = New System.Windows.Forms.Label()
        Me.m_MinAmount = New System.Windows.Forms.TextBox()
        Me.m_DispCurAmount = New System.Windows.Forms.Label()
        Me.m_CurAmount = New System.Windows.Forms.TextBox()
        Me.m_OK = New System.Windows.Forms.Button()
        Me.m_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'm_DispDefaultStock
        '
        Me.m_DispDefaultStock.Location = New System.Drawing.Point(12, 15)
        Me.m_DispDefaultStock.Name = "m_DispDefaultStock"
        Me.m_DispDefaultStock.Size = New System.Drawing.Size(130, 23)
        Me.m_DispDefaultStock.TabIndex = 0
        Me.m_DispDefaultStock.Text = "Standard-Lager:"
        '
        'm_DefaultStock
        '
        Me.m_DefaultStock.Location = New System.Drawing.Point(148, 12)
        Me.m_DefaultStock.Name = "m_DefaultStock"
        Me.m_DefaultStock.Size = New System.Drawing.Size(120, 20)
        Me.m_DefaultStock.TabIndex = 1
        '
        'm_DispMinAmount
        '
        Me.m_DispMinAmount.Location = New System.Drawing.Point(12, 45)
        Me.m_DispMinAmount.Name = "m_DispMinAmount"
        Me.m_DispMinAmount.Size = New System.Drawing.Size(130, 23)
        Me.m_DispMinAmount.TabIndex = 2
        Me.m_DispMinAmount.Text = "Mindestbestand:"
        '
        'm_MinAmount
        '
        Me.m_MinAmount.Location = New System.Drawing.Point(148, 42)
        Me.m_MinAmount.Name = "m_MinAmount"
        Me.m_MinAmount.Size = New System.Drawing.Size(120, 20)
        Me.m_MinAmount.TabIndex = 3
        Me.m_MinAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'm_DispCurAmount
        '
        Me.m_DispCurAmount.Location = New System.Drawing.Point(12, 75)
        Me.m_DispCurAmount.Name = "m_DispCurAmount"
        Me.m_DispCurAmount.Size = New System.Drawing.Size(130, 23)
        Me.m_DispCurAmount.TabIndex = 4
        Me.m_DispCurAmount.Text = "Bestand (Ist):"
        '
        'm_CurAmount
        '
        Me.m_CurAmount.Location = New System.Drawing.Point(148, 72)
        Me.m_CurAmount.Name = "m_CurAmount"
        Me.m_CurAmount.Size = New System.Drawing.Size(120, 20)
        Me.m_CurAmount.TabIndex = 5
        Me.m_CurAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'm_OK
        '
        Me.m_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.m_OK.Location = New System.Drawing.Point(40, 110)
        Me.m_OK.Name = "m_OK"
        Me.m_OK.Size = New System.Drawing.Size(92, 23)
        Me.m_OK.TabIndex = 6
        Me.m_OK.Text = "&Übernehmen"
        Me.m_OK.UseVisualStyleBackColor = True
        AddHandler Me.m_OK.Click, AddressOf Me.OKClick
        '
        'm_Cancel
        '
        Me.m_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.m_Cancel.Location = New System.Drawing.Point(150, 110)
        Me.m_Cancel.Name = "m_Cancel"
        Me.m_Cancel.Size = New System.Drawing.Size(92, 23)
        Me.m_Cancel.TabIndex = 7
        Me.m_Cancel.Text = "&Abbrechen"
        Me.m_Cancel.UseVisualStyleBackColor = True
        '
        'WerkzeugVerwaltungOptions
        '
        Me.AcceptButton = Me.m_OK
        Me.CancelButton = Me.m_Cancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 145)
        Me.Controls.Add(Me.m_Cancel)
        Me.Controls.Add(Me.m_OK)
        Me.Controls.Add(Me.m_CurAmount)
        Me.Controls.Add(Me.m_DispCurAmount)
        Me.Controls.Add(Me.m_MinAmount)
        Me.Controls.Add(Me.m_DispMinAmount)
        Me.Controls.Add(Me.m_DefaultStock)
        Me.Controls.Add(Me.m_DispDefaultStock)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WerkzeugVerwaltungOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Werkzeugverwaltung - Optionen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private m_DispDefaultStock As System.Windows.Forms.Label
    Private m_DefaultStock As System.Windows.Forms.TextBox
    Private m_DispMinAmount As System.Windows.Forms.Label
    Private m_MinAmount As System.Windows.Forms.TextBox
    Private m_DispCurAmount As System.Windows.Forms.Label
    Private m_CurAmount As System.Windows.Forms.TextBox
    Private m_OK As System.Windows.Forms.Button
    Private m_Cancel As System.Windows.Forms.Button
End Class
End Namespace
