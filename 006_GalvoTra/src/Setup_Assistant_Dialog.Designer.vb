Namespace GalvoTra
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Setup_Assistant_Dialog
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <DebuggerNonUserCode()> _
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
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Setup_Assistant_Dialog))
        Me.m_CommentLabel = New System.Windows.Forms.Label()
        Me.m_PreviousButton = New System.Windows.Forms.Button()
        Me.m_NextButton = New System.Windows.Forms.Button()
        Me.m_AbortButton = New System.Windows.Forms.Button()
        Me.m_InputText = New System.Windows.Forms.TextBox()
        Me.m_InputLabel = New System.Windows.Forms.Label()
        Me.m_InputCheckBox = New System.Windows.Forms.CheckBox()
        Me.m_Comment = New System.Windows.Forms.RichTextBox()
        Me.m_InputDirectory = New System.Windows.Forms.FolderBrowserDialog()
        Me.m_ChangeButton = New System.Windows.Forms.Button()
        Me.m_InputFile = New System.Windows.Forms.OpenFileDialog()
        Me.m_Logo = New System.Windows.Forms.PictureBox()
        CType(Me.m_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'm_CommentLabel
        '
        Me.m_CommentLabel.BackColor = System.Drawing.Color.White
        Me.m_CommentLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_CommentLabel.Location = New System.Drawing.Point(13, 85)
        Me.m_CommentLabel.Name = "m_CommentLabel"
        Me.m_CommentLabel.Size = New System.Drawing.Size(508, 23)
        Me.m_CommentLabel.TabIndex = 0
        Me.m_CommentLabel.Text = "m_CommentLabel"
        Me.m_CommentLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'm_PreviousButton
        '
        Me.m_PreviousButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.m_PreviousButton.Location = New System.Drawing.Point(13, 356)
        Me.m_PreviousButton.Name = "m_PreviousButton"
        Me.m_PreviousButton.Size = New System.Drawing.Size(94, 23)
        Me.m_PreviousButton.TabIndex = 2
        Me.m_PreviousButton.Text = "&Zurück"
        Me.m_PreviousButton.UseVisualStyleBackColor = False
        AddHandler Me.m_PreviousButton.Click, AddressOf Me.M_PreviousButtonClick
        '
        'm_NextButton
        '
        Me.m_NextButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.m_NextButton.Location = New System.Drawing.Point(224, 356)
        Me.m_NextButton.Name = "m_NextButton"
        Me.m_NextButton.Size = New System.Drawing.Size(94, 23)
        Me.m_NextButton.TabIndex = 3
        Me.m_NextButton.Text = "&Weiter"
        Me.m_NextButton.UseVisualStyleBackColor = False
        AddHandler Me.m_NextButton.Click, AddressOf Me.M_NextButtonClick
        '
        'm_AbortButton
        '
        Me.m_AbortButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.m_AbortButton.Location = New System.Drawing.Point(425, 356)
        Me.m_AbortButton.Name = "m_AbortButton"
        Me.m_AbortButton.Size = New System.Drawing.Size(94, 23)
        Me.m_AbortButton.TabIndex = 4
        Me.m_AbortButton.Text = "&Abbrechen"
        Me.m_AbortButton.UseVisualStyleBackColor = False
        AddHandler Me.m_AbortButton.Click, AddressOf Me.M_AbortButtonClick
        '
        'm_InputText
        '
        Me.m_InputText.Location = New System.Drawing.Point(11, 291)
        Me.m_InputText.Name = "m_InputText"
        Me.m_InputText.Size = New System.Drawing.Size(427, 20)
        Me.m_InputText.TabIndex = 5
        Me.m_InputText.Text = "m_InputText"
        '
        'm_InputLabel
        '
        Me.m_InputLabel.Location = New System.Drawing.Point(11, 262)
        Me.m_InputLabel.Name = "m_InputLabel"
        Me.m_InputLabel.Size = New System.Drawing.Size(508, 23)
        Me.m_InputLabel.TabIndex = 6
        Me.m_InputLabel.Text = "m_InputLabel"
        '
        'm_InputCheckBox
        '
        Me.m_InputCheckBox.Location = New System.Drawing.Point(11, 317)
        Me.m_InputCheckBox.Name = "m_InputCheckBox"
        Me.m_InputCheckBox.Size = New System.Drawing.Size(508, 24)
        Me.m_InputCheckBox.TabIndex = 7
        Me.m_InputCheckBox.Text = "m_InputCheckBox"
        Me.m_InputCheckBox.UseVisualStyleBackColor = True
        AddHandler Me.m_InputCheckBox.Click, AddressOf Me.M_InputCheckBoxClick
        '
        'm_Comment
        '
        Me.m_Comment.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.m_Comment.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.m_Comment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_Comment.Location = New System.Drawing.Point(12, 120)
        Me.m_Comment.Name = "m_Comment"
        Me.m_Comment.Size = New System.Drawing.Size(508, 131)
        Me.m_Comment.TabIndex = 8
        Me.m_Comment.Text = "m_Comment"
        '
        'm_ChangeButton
        '
        Me.m_ChangeButton.Location = New System.Drawing.Point(444, 291)
        Me.m_ChangeButton.Name = "m_ChangeButton"
        Me.m_ChangeButton.Size = New System.Drawing.Size(75, 23)
        Me.m_ChangeButton.TabIndex = 9
        Me.m_ChangeButton.Text = "Ä&ndern"
        Me.m_ChangeButton.UseVisualStyleBackColor = True
        AddHandler Me.m_ChangeButton.Click, AddressOf Me.M_ChangeButtonClick
        '
        'm_InputFile
        '
        Me.m_InputFile.FileName = "openFileDialog1"
        '
        'm_Logo
        '
        Me.m_Logo.BackColor = System.Drawing.Color.White
        Me.m_Logo.Image = CType(resources.GetObject("m_Logo.Image"), System.Drawing.Image)
        Me.m_Logo.Location = New System.Drawing.Point(13, 1)
        Me.m_Logo.Name = "m_Logo"
        Me.m_Logo.Size = New System.Drawing.Size(508, 72)
        Me.m_Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.m_Logo.TabIndex = 10
        Me.m_Logo.TabStop = False
        '
        'Setup_Assistant_Dialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(533, 416)
        Me.Controls.Add(Me.m_Logo)
        Me.Controls.Add(Me.m_ChangeButton)
        Me.Controls.Add(Me.m_Comment)
        Me.Controls.Add(Me.m_InputCheckBox)
        Me.Controls.Add(Me.m_InputLabel)
        Me.Controls.Add(Me.m_InputText)
        Me.Controls.Add(Me.m_AbortButton)
        Me.Controls.Add(Me.m_NextButton)
        Me.Controls.Add(Me.m_PreviousButton)
        Me.Controls.Add(Me.m_CommentLabel)
        Me.Icon = LaFu.Lagerfuchs
        Me.MaximizeBox = False
        Me.Name = "Setup_Assistant_Dialog"
        Me.Text = "Lagerfuchs Installations-Assistent"
        AddHandler Me.FormClosing, AddressOf Me.Setup_Assistant_DialogFormClosing
        CType(Me.m_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private m_Logo As System.Windows.Forms.PictureBox
    Private m_InputFile As System.Windows.Forms.OpenFileDialog
    Private m_ChangeButton As System.Windows.Forms.Button
    Private m_InputDirectory As System.Windows.Forms.FolderBrowserDialog
    Private m_InputCheckBox As System.Windows.Forms.CheckBox
    Private m_InputLabel As System.Windows.Forms.Label
    Private m_InputText As System.Windows.Forms.TextBox
    Private m_AbortButton As System.Windows.Forms.Button
    Private m_NextButton As System.Windows.Forms.Button
    Private m_PreviousButton As System.Windows.Forms.Button
    Private m_Comment As System.Windows.Forms.RichTextBox
    Private m_CommentLabel As System.Windows.Forms.Label
End Class
End Namespace
