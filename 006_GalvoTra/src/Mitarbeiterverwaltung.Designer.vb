Namespace GalvoTra
Partial Class Mitarbeiterverwaltung
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	
	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	''' <summary>
	''' This method is required for Windows Forms designer support.
	''' Do not change the method contents inside the source code editor. The Forms designer might
	''' not be able to load this method if it was changed manually.
	''' </summary>
	Private Sub InitializeComponent()
		Me.m_StuffMember = New System.Windows.Forms.ListBox()
		Me.label1 = New System.Windows.Forms.Label()
		Me.m_OK = New System.Windows.Forms.Button()
		Me.m_New = New System.Windows.Forms.Button()
		Me.m_Cancel = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'm_StuffMember
		'
		Me.m_StuffMember.FormattingEnabled = true
		Me.m_StuffMember.Location = New System.Drawing.Point(12, 35)
		Me.m_StuffMember.Name = "m_StuffMember"
		Me.m_StuffMember.Size = New System.Drawing.Size(297, 95)
		Me.m_StuffMember.Sorted = true
		Me.m_StuffMember.TabIndex = 0
		'
		'label1
		'
		Me.label1.Location = New System.Drawing.Point(12, 9)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(100, 23)
		Me.label1.TabIndex = 1
		Me.label1.Text = "&Mitarbeiter..."
		'
		'm_OK
		'
		Me.m_OK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.m_OK.Location = New System.Drawing.Point(12, 145)
		Me.m_OK.Name = "m_OK"
		Me.m_OK.Size = New System.Drawing.Size(75, 23)
		Me.m_OK.TabIndex = 2
		Me.m_OK.Text = "&OK"
		Me.m_OK.UseVisualStyleBackColor = true
		AddHandler Me.m_OK.Click, AddressOf Me.M_OKClick
		'
		'm_New
		'
		Me.m_New.Location = New System.Drawing.Point(122, 145)
		Me.m_New.Name = "m_New"
		Me.m_New.Size = New System.Drawing.Size(75, 23)
		Me.m_New.TabIndex = 3
		Me.m_New.Text = "&Neu"
		Me.m_New.UseVisualStyleBackColor = true
		AddHandler Me.m_New.Click, AddressOf Me.M_NewClick
		'
		'm_Cancel
		'
		Me.m_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.m_Cancel.Location = New System.Drawing.Point(234, 145)
		Me.m_Cancel.Name = "m_Cancel"
		Me.m_Cancel.Size = New System.Drawing.Size(75, 23)
		Me.m_Cancel.TabIndex = 4
		Me.m_Cancel.Text = "&Abbrechen"
		Me.m_Cancel.UseVisualStyleBackColor = true
		AddHandler Me.m_Cancel.Click, AddressOf Me.M_CancelClick
		'
		'Mitarbeiterverwaltung
		'
		Me.AcceptButton = Me.m_OK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.m_Cancel
		Me.ClientSize = New System.Drawing.Size(321, 181)
		Me.Controls.Add(Me.m_Cancel)
		Me.Controls.Add(Me.m_New)
		Me.Controls.Add(Me.m_OK)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.m_StuffMember)
		Me.Icon = LaFu.Lagerfuchs
		Me.Name = "Mitarbeiterverwaltung"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Mitarbeiterverwaltung"
		Me.ResumeLayout(false)
	End Sub
	Private m_New As Button
	Private m_OK As Button
	Private label1 As Label
	Private m_StuffMember As ListBox
	Private m_Cancel As Button
End Class
End Namespace
