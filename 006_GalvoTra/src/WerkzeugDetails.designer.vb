Namespace GalvoTra
Partial Class WerkzeugDetails
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.m_DispAnr = New System.Windows.Forms.Label()
        Me.m_DispToolType = New System.Windows.Forms.Label()
        Me.m_DispLocation = New System.Windows.Forms.Label()
        Me.m_DispMin = New System.Windows.Forms.Label()
        Me.m_DispDescr = New System.Windows.Forms.Label()
        Me.m_Nr = New System.Windows.Forms.TextBox()
        Me.m_Description = New System.Windows.Forms.TextBox()
        Me.m_Location = New System.Windows.Forms.TextBox()
        Me.m_MinAmount = New System.Windows.Forms.TextBox()
        Me.m_ToolTypeListBox = New System.Windows.Forms.ListBox()
        Me.m_OK = New System.Windows.Forms.Button()
        Me.m_Cancel = New System.Windows.Forms.Button()
        Me.m_CurAmount = New System.Windows.Forms.TextBox()
        Me.m_DispDefaultAmount = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'm_DispAnr
        '
        Me.m_DispAnr.Location = New System.Drawing.Point(12, 9)
        Me.m_DispAnr.Name = "m_DispAnr"
        Me.m_DispAnr.Size = New System.Drawing.Size(100, 23)
        Me.m_DispAnr.TabIndex = 0
        Me.m_DispAnr.Text = "Maschinen-Nr:"
        '
        'm_DispToolType
        '
        Me.m_DispToolType.Location = New System.Drawing.Point(12, 119)
        Me.m_DispToolType.Name = "m_DispToolType"
        Me.m_DispToolType.Size = New System.Drawing.Size(100, 23)
        Me.m_DispToolType.TabIndex = 1
        Me.m_DispToolType.Text = "Werkzeug-Typ:"
        '
        'm_DispLocation
        '
        Me.m_DispLocation.Location = New System.Drawing.Point(12, 79)
        Me.m_DispLocation.Name = "m_DispLocation"
        Me.m_DispLocation.Size = New System.Drawing.Size(100, 23)
        Me.m_DispLocation.TabIndex = 2
        Me.m_DispLocation.Text = "Standort:"
        '
        'm_DispMin
        '
        Me.m_DispMin.Location = New System.Drawing.Point(291, 79)
        Me.m_DispMin.Name = "m_DispMin"
        Me.m_DispMin.Size = New System.Drawing.Size(100, 23)
        Me.m_DispMin.TabIndex = 3
        Me.m_DispMin.Text = "Mindestbestand:"
        '
        'm_DispDescr
        '
        Me.m_DispDescr.Location = New System.Drawing.Point(12, 43)
        Me.m_DispDescr.Name = "m_DispDescr"
        Me.m_DispDescr.Size = New System.Drawing.Size(100, 23)
        Me.m_DispDescr.TabIndex = 4
        Me.m_DispDescr.Text = "Beschreibung:"
        '
        'm_Nr
        '
        Me.m_Nr.Location = New System.Drawing.Point(118, 6)
        Me.m_Nr.Name = "m_Nr"
        Me.m_Nr.Size = New System.Drawing.Size(100, 20)
        Me.m_Nr.TabIndex = 5
        AddHandler Me.m_Nr.Validating, AddressOf Me.ValidateWerkzeugNr
        '
        'm_Description
        '
        Me.m_Description.Location = New System.Drawing.Point(118, 40)
        Me.m_Description.Name = "m_Description"
        Me.m_Description.Size = New System.Drawing.Size(384, 20)
        Me.m_Description.TabIndex = 6
        '
        'm_Location
        '
        Me.m_Location.Location = New System.Drawing.Point(118, 76)
        Me.m_Location.Name = "m_Location"
        Me.m_Location.Size = New System.Drawing.Size(100, 20)
        Me.m_Location.TabIndex = 7
        AddHandler Me.m_Location.Validating, AddressOf Me.ValidatingLocation
        '
        'm_MinAmount
        '
        Me.m_MinAmount.Location = New System.Drawing.Point(402, 76)
        Me.m_MinAmount.Name = "m_MinAmount"
        Me.m_MinAmount.Size = New System.Drawing.Size(100, 20)
        Me.m_MinAmount.TabIndex = 8
        Me.m_MinAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'm_ToolTypeListBox
        '
        Me.m_ToolTypeListBox.FormattingEnabled = True
        Me.m_ToolTypeListBox.Items.AddRange(New Object() {"Standard", "Verbrauch"})
        Me.m_ToolTypeListBox.Location = New System.Drawing.Point(118, 119)
        Me.m_ToolTypeListBox.Name = "m_ToolTypeListBox"
        Me.m_ToolTypeListBox.Size = New System.Drawing.Size(120, 30)
        Me.m_ToolTypeListBox.TabIndex = 9
        '
        'm_OK
        '
        Me.m_OK.Location = New System.Drawing.Point(139, 188)
        Me.m_OK.Name = "m_OK"
        Me.m_OK.Size = New System.Drawing.Size(92, 23)
        Me.m_OK.TabIndex = 10
        Me.m_OK.Text = "&Übernehmen"
        Me.m_OK.UseVisualStyleBackColor = True
        AddHandler Me.m_OK.Click, AddressOf Me.OKClick
        '
        'm_Cancel
        '
        Me.m_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.m_Cancel.Location = New System.Drawing.Point(299, 188)
        Me.m_Cancel.Name = "m_Cancel"
        Me.m_Cancel.Size = New System.Drawing.Size(92, 23)
        Me.m_Cancel.TabIndex = 11
        Me.m_Cancel.Text = "&Abbrechen"
        Me.m_Cancel.UseVisualStyleBackColor = True
        '
        'm_CurAmount
        '
        Me.m_CurAmount.Location = New System.Drawing.Point(402, 116)
        Me.m_CurAmount.Name = "m_CurAmount"
        Me.m_CurAmount.Size = New System.Drawing.Size(100, 20)
        Me.m_CurAmount.TabIndex = 13
        Me.m_CurAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'm_DispDefaultAmount
        '
        Me.m_DispDefaultAmount.Location = New System.Drawing.Point(291, 119)
        Me.m_DispDefaultAmount.Name = "m_DispDefaultAmount"
        Me.m_DispDefaultAmount.Size = New System.Drawing.Size(100, 23)
        Me.m_DispDefaultAmount.TabIndex = 12
        Me.m_DispDefaultAmount.Text = "Bestand (Ist):"
        '
        'WerkzeugDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(524, 223)
        Me.Controls.Add(Me.m_CurAmount)
        Me.Controls.Add(Me.m_DispDefaultAmount)
        Me.Controls.Add(Me.m_Cancel)
        Me.Controls.Add(Me.m_OK)
        Me.Controls.Add(Me.m_ToolTypeListBox)
        Me.Controls.Add(Me.m_MinAmount)
        Me.Controls.Add(Me.m_Location)
        Me.Controls.Add(Me.m_Description)
        Me.Controls.Add(Me.m_Nr)
        Me.Controls.Add(Me.m_DispDescr)
        Me.Controls.Add(Me.m_DispMin)
        Me.Controls.Add(Me.m_DispLocation)
        Me.Controls.Add(Me.m_DispToolType)
        Me.Controls.Add(Me.m_DispAnr)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WerkzeugDetails"
        Me.Text = "Werkzeug - Details"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private m_DispDefaultAmount As Label
    Private m_CurAmount As TextBox
    Private m_Cancel As Button
    Private m_OK As Button
    Private m_ToolTypeListBox As ListBox
    Private m_MinAmount As TextBox
    Private m_Location As TextBox
    Private m_Description As TextBox
    Private m_Nr As TextBox
    Private m_DispDescr As Label
    Private m_DispMin As Label
    Private m_DispLocation As Label
    Private m_DispToolType As Label
    Private m_DispAnr As Label
End Class
End Namespace
