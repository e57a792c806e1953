Partial Class MainForm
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
		Me.tb_Warning = New System.Windows.Forms.TextBox()
		Me.m_Clear = New System.Windows.Forms.Button()
		Me.m_Cancel = New System.Windows.Forms.Button()
		Me.lbl_ComitTermsOfUse = New System.Windows.Forms.CheckBox()
		Me.SuspendLayout()
		' 
		' tb_Warning
		' 
		Me.tb_Warning.BackColor = System.Drawing.Color.White
		Me.tb_Warning.Font = New System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte((0)))
		Me.tb_Warning.ForeColor = System.Drawing.Color.Red
		Me.tb_Warning.Location = New System.Drawing.Point(12, 12)
		Me.tb_Warning.Multiline = True
		Me.tb_Warning.Name = "tb_Warning"
		Me.tb_Warning.ReadOnly = True
		Me.tb_Warning.Size = New System.Drawing.Size(354, 207)
		Me.tb_Warning.TabIndex = 3
		Me.tb_Warning.Text = resources.GetString("tb_Warning.Text")
		' 
		' m_Clear
		' 
		Me.m_Clear.Enabled = False
		Me.m_Clear.Location = New System.Drawing.Point(87, 249)
		Me.m_Clear.Name = "m_Clear"
		Me.m_Clear.Size = New System.Drawing.Size(75, 23)
		Me.m_Clear.TabIndex = 1
		Me.m_Clear.Text = "Clear"
		Me.m_Clear.UseVisualStyleBackColor = True
		AddHandler Me.m_Clear.Click, AddressOf Me.M_ClearClick
		' 
		' m_Cancel
		' 
		Me.m_Cancel.Location = New System.Drawing.Point(198, 249)
		Me.m_Cancel.Name = "m_Cancel"
		Me.m_Cancel.Size = New System.Drawing.Size(75, 23)
		Me.m_Cancel.TabIndex = 2
		Me.m_Cancel.Text = "Cancel"
		Me.m_Cancel.UseVisualStyleBackColor = True
		AddHandler Me.m_Cancel.Click, AddressOf Me.M_CancelClick
		' 
		' lbl_ComitTermsOfUse
		' 
		Me.lbl_ComitTermsOfUse.Location = New System.Drawing.Point(12, 225)
		Me.lbl_ComitTermsOfUse.Name = "lbl_ComitTermsOfUse"
		Me.lbl_ComitTermsOfUse.Size = New System.Drawing.Size(354, 18)
		Me.lbl_ComitTermsOfUse.TabIndex = 0
		Me.lbl_ComitTermsOfUse.Text = "I have read the above and will use this program on my own risk."
		Me.lbl_ComitTermsOfUse.UseVisualStyleBackColor = True
		AddHandler Me.lbl_ComitTermsOfUse.Click, AddressOf Me.OnComitTermsOfUseClicked
		' 
		' MainForm
		' 
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(380, 281)
		Me.Controls.Add(Me.lbl_ComitTermsOfUse)
		Me.Controls.Add(Me.m_Cancel)
		Me.Controls.Add(Me.m_Clear)
		Me.Controls.Add(Me.tb_Warning)
		Me.Icon = (CType(resources.GetObject("$this.Icon"), System.Drawing.Icon))
		Me.Name = "MainForm"
		Me.Text = "Lagerfuchs: Clear registry settings"
		AddHandler Load, AddressOf Me.MainFormLoad
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
	Private lbl_ComitTermsOfUse As System.Windows.Forms.CheckBox
	Private m_Cancel As System.Windows.Forms.Button
	Private tb_Warning As System.Windows.Forms.TextBox
	Private m_Clear As System.Windows.Forms.Button
End Class
