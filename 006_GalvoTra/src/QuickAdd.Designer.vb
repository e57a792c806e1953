Namespace GalvoTra
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuickAdd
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
        Me.label1 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.m_ArtNo = New System.Windows.Forms.TextBox()
        Me.m_Amount = New System.Windows.Forms.TextBox()
        Me.OK = New System.Windows.Forms.Button()
        Me.Finish = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(12, 9)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(118, 23)
        Me.label1.TabIndex = 0
        Me.label1.Text = "&Artikel-Nr oder EAN:"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(12, 47)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(100, 23)
        Me.label2.TabIndex = 1
        Me.label2.Text = "&Menge:"
        '
        'm_ArtNo
        '
        Me.m_ArtNo.Location = New System.Drawing.Point(136, 6)
        Me.m_ArtNo.Name = "m_ArtNo"
        Me.m_ArtNo.Size = New System.Drawing.Size(114, 20)
        Me.m_ArtNo.TabIndex = 2
        '
        'm_Amount
        '
        Me.m_Amount.Location = New System.Drawing.Point(136, 44)
        Me.m_Amount.Name = "m_Amount"
        Me.m_Amount.Size = New System.Drawing.Size(114, 20)
        Me.m_Amount.TabIndex = 3
        Me.m_Amount.Text = "1,0"
        '
        'OK
        '
        Me.OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK.Location = New System.Drawing.Point(12, 90)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(84, 23)
        Me.OK.TabIndex = 4
        Me.OK.Text = "Ü&bernehmen"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Finish
        '
        Me.Finish.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Finish.Location = New System.Drawing.Point(152, 90)
        Me.Finish.Name = "Finish"
        Me.Finish.Size = New System.Drawing.Size(98, 23)
        Me.Finish.TabIndex = 5
        Me.Finish.Text = "Bee&nden"
        Me.Finish.UseVisualStyleBackColor = True
        '
        'QuickAdd
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Finish
        Me.ClientSize = New System.Drawing.Size(262, 125)
        Me.ControlBox = False
        Me.Controls.Add(Me.Finish)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.m_Amount)
        Me.Controls.Add(Me.m_ArtNo)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "QuickAdd"
        Me.Text = "Schnell-Erfassung"
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub
    Private Finish As System.Windows.Forms.Button
    Private OK As System.Windows.Forms.Button
    Private m_Amount As System.Windows.Forms.TextBox
    Private m_ArtNo As System.Windows.Forms.TextBox
    Private label2 As System.Windows.Forms.Label
    Private label1 As System.Windows.Forms.Label
End Class
End Namespace
