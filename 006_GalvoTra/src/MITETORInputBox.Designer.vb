Namespace GalvoTra
Partial Class MITETORInputBox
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
        Me.m_LabelParameter1 = New System.Windows.Forms.Label()
        Me.m_InputParameter1 = New System.Windows.Forms.TextBox()
        Me.m_Prompt = New System.Windows.Forms.Label()
        Me.m_OK = New System.Windows.Forms.Button()
        Me.m_Cancel = New System.Windows.Forms.Button()
        Me.m_InputParameter2 = New System.Windows.Forms.TextBox()
        Me.m_LabelParameter2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'm_LabelParameter1
        '
        Me.m_LabelParameter1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_LabelParameter1.Location = New System.Drawing.Point(13, 82)
        Me.m_LabelParameter1.Name = "m_LabelParameter1"
        Me.m_LabelParameter1.Size = New System.Drawing.Size(506, 23)
        Me.m_LabelParameter1.TabIndex = 1
        Me.m_LabelParameter1.Text = "m_LabelParameter1"
        '
        'm_InputParameter1
        '
        Me.m_InputParameter1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_InputParameter1.Location = New System.Drawing.Point(13, 108)
        Me.m_InputParameter1.Name = "m_InputParameter1"
        Me.m_InputParameter1.Size = New System.Drawing.Size(506, 20)
        Me.m_InputParameter1.TabIndex = 2
        Me.m_InputParameter1.Text = "m_InputParameter1"
        '
        'm_Prompt
        '
        Me.m_Prompt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_Prompt.Location = New System.Drawing.Point(13, 13)
        Me.m_Prompt.Name = "m_Prompt"
        Me.m_Prompt.Size = New System.Drawing.Size(506, 55)
        Me.m_Prompt.TabIndex = 0
        Me.m_Prompt.Text = "m_Prompt"
        '
        'm_OK
        '
        Me.m_OK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_OK.Location = New System.Drawing.Point(123, 226)
        Me.m_OK.Name = "m_OK"
        Me.m_OK.Size = New System.Drawing.Size(75, 23)
        Me.m_OK.TabIndex = 5
        Me.m_OK.Text = "&OK"
        Me.m_OK.UseVisualStyleBackColor = True
        AddHandler Me.m_OK.Click, AddressOf OKClick
        '
        'm_Cancel
        '
        Me.m_Cancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.m_Cancel.Location = New System.Drawing.Point(315, 226)
        Me.m_Cancel.Name = "m_Cancel"
        Me.m_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.m_Cancel.TabIndex = 6
        Me.m_Cancel.Text = "&Abbrechen"
        Me.m_Cancel.UseVisualStyleBackColor = True
        AddHandler Me.m_Cancel.Click, AddressOf CancelClick
        '
        'm_InputParameter2
        '
        Me.m_InputParameter2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_InputParameter2.Location = New System.Drawing.Point(13, 171)
        Me.m_InputParameter2.Name = "m_InputParameter2"
        Me.m_InputParameter2.Size = New System.Drawing.Size(506, 20)
        Me.m_InputParameter2.TabIndex = 4
        Me.m_InputParameter2.Text = "m_InputParameter2"
        '
        'm_LabelParameter2
        '
        Me.m_LabelParameter2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_LabelParameter2.Location = New System.Drawing.Point(13, 145)
        Me.m_LabelParameter2.Name = "m_LabelParameter2"
        Me.m_LabelParameter2.Size = New System.Drawing.Size(506, 23)
        Me.m_LabelParameter2.TabIndex = 3
        Me.m_LabelParameter2.Text = "m_LabelParameter2"
        '
        'MITETORInputBox
        '
        Me.AcceptButton = Me.m_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.m_Cancel
        Me.ClientSize = New System.Drawing.Size(531, 261)
        Me.Controls.Add(Me.m_InputParameter2)
        Me.Controls.Add(Me.m_LabelParameter2)
        Me.Controls.Add(Me.m_Cancel)
        Me.Controls.Add(Me.m_OK)
        Me.Controls.Add(Me.m_InputParameter1)
        Me.Controls.Add(Me.m_LabelParameter1)
        Me.Controls.Add(Me.m_Prompt)
        Me.Icon = LaFu.Lagerfuchs
        Me.Name = "MITETORInputBox"
        Me.Text = "m_Title"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private m_Cancel As System.Windows.Forms.Button
    Private m_OK As System.Windows.Forms.Button
    Private m_LabelParameter2 As System.Windows.Forms.Label
    Private m_InputParameter2 As System.Windows.Forms.TextBox
    Private m_InputParameter1 As System.Windows.Forms.TextBox
    Private m_LabelParameter1 As System.Windows.Forms.Label
    Private m_Prompt As System.Windows.Forms.Label
End Class
End Namespace
