Partial Class MainForm
	Inherits System.Windows.Forms.Form

	Private components As System.ComponentModel.IContainer
	Private m_ReadMore As System.Windows.Forms.ToolStripMenuItem
	Private m_Close As System.Windows.Forms.ToolStripMenuItem
	Private m_ContextMenu As System.Windows.Forms.ContextMenuStrip
	Private m_SmoothTimer As System.Windows.Forms.Timer
	Private m_Timer As System.Windows.Forms.Timer
	Private m_Title As System.Windows.Forms.Label
	Private m_WebBrowser As System.Windows.Forms.WebBrowser

	Protected Overrides Sub Dispose(disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then components.Dispose()
		MyBase.Dispose(disposing)
	End Sub
	
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.m_WebBrowser = New System.Windows.Forms.WebBrowser()
		Me.m_Title = New System.Windows.Forms.Label()
		Me.m_Timer = New System.Windows.Forms.Timer(Me.components)
		Me.m_SmoothTimer = New System.Windows.Forms.Timer(Me.components)
		Me.m_ContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.m_Close = New System.Windows.Forms.ToolStripMenuItem()
		Me.m_ReadMore = New System.Windows.Forms.ToolStripMenuItem()
		Me.m_ContextMenu.SuspendLayout()
		Me.SuspendLayout()
		' 
		' m_WebBrowser
		' 
		Me.m_WebBrowser.IsWebBrowserContextMenuEnabled = false
		Me.m_WebBrowser.Location = New System.Drawing.Point(5, 35)
		Me.m_WebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
		Me.m_WebBrowser.Name = "m_WebBrowser"
		Me.m_WebBrowser.Size = New System.Drawing.Size(226, 271)
		Me.m_WebBrowser.TabIndex = 0
		AddHandler Me.m_WebBrowser.Navigating, AddressOf Me.GotoNewWebLocation
		' 
		' m_Title
		' 
		Me.m_Title.BackColor = System.Drawing.Color.FromArgb(CInt(Fix(CByte(64))), CInt(Fix(CByte(0))), CInt(Fix(CByte(64))))
		Me.m_Title.CausesValidation = false
		Me.m_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
		Me.m_Title.ForeColor = System.Drawing.SystemColors.HighlightText
		Me.m_Title.Location = New System.Drawing.Point(5, 5)
		Me.m_Title.Margin = New System.Windows.Forms.Padding(0)
		Me.m_Title.Name = "m_Title"
		Me.m_Title.Size = New System.Drawing.Size(226, 25)
		Me.m_Title.TabIndex = 1
		Me.m_Title.Text = "Lagerfuchs - Hinweis"
		Me.m_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		AddHandler Me.m_Title.Click, AddressOf Me.ShowContextMenu
		' 
		' m_Timer
		' 
		Me.m_Timer.Enabled = true
		AddHandler Me.m_Timer.Tick, AddressOf Me.OnTimer
		' 
		' m_SmoothTimer
		' 
		Me.m_SmoothTimer.Enabled = true
		AddHandler Me.m_SmoothTimer.Tick, AddressOf Me.OnSmoothTimer
		' 
		' m_ContextMenu
		' 
		Me.m_ContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_Close, Me.m_ReadMore})
		Me.m_ContextMenu.Name = "m_ContextMenu"
		Me.m_ContextMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
		Me.m_ContextMenu.Size = New System.Drawing.Size(126, 48)
		AddHandler Me.m_ContextMenu.Click, AddressOf Me.ShowContextMenu
		' 
		' m_Close
		' 
		Me.m_Close.Name = "m_Close"
		Me.m_Close.Size = New System.Drawing.Size(125, 22)
		Me.m_Close.Text = "Schließen"
		AddHandler Me.m_Close.Click, AddressOf Me.M_CloseClick
		' 
		' m_ReadMore
		' 
		Me.m_ReadMore.Name = "m_ReadMore"
		Me.m_ReadMore.Size = New System.Drawing.Size(125, 22)
		Me.m_ReadMore.Text = "Öffnen"
		AddHandler Me.m_ReadMore.Click, AddressOf Me.ReadMoreClick
		' 
		' MainForm
		' 
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoSize = true
		Me.BackColor = System.Drawing.Color.FromArgb(CInt(Fix(CByte(64))), CInt(Fix(CByte(0))), CInt(Fix(CByte(64))))
		Me.ClientSize = New System.Drawing.Size(240, 320)
		Me.Controls.Add(Me.m_Title)
		Me.Controls.Add(Me.m_WebBrowser)
		Me.Cursor = System.Windows.Forms.Cursors.Hand
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "MainForm"
		Me.Opacity = 0.3R
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "AdvertiseAtSystray"
		Me.TopMost = true
		AddHandler Load, AddressOf Me.OnLoad
		AddHandler Shown, AddressOf Me.OnShown
		AddHandler Click, AddressOf Me.ShowContextMenu
		Me.m_ContextMenu.ResumeLayout(False)
		Me.ResumeLayout(False)
	End Sub
End Class
