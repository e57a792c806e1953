Namespace GalvoTra
Partial Class LagerAuskunft
    Inherits System.Windows.Forms.Form

    'Overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

	'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
    Me.m_LagerBestaende = New System.Windows.Forms.DataGridView()
    Me.m_DispSearch = New System.Windows.Forms.Label()
    Me.m_Filter = New System.Windows.Forms.TextBox()
    Me.m_Close = New System.Windows.Forms.Button()
    CType(Me.m_LagerBestaende, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'm_LagerBestaende
    '
    Me.m_LagerBestaende.AllowUserToAddRows = False
    Me.m_LagerBestaende.AllowUserToDeleteRows = False
    Me.m_LagerBestaende.AllowUserToOrderColumns = True
    Me.m_LagerBestaende.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.m_LagerBestaende.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.m_LagerBestaende.Location = New System.Drawing.Point(12, 49)
    Me.m_LagerBestaende.Name = "m_LagerBestaende"
    Me.m_LagerBestaende.ReadOnly = True
    Me.m_LagerBestaende.Size = New System.Drawing.Size(626, 306)
    Me.m_LagerBestaende.TabIndex = 0
    '
    'm_DispSearch
    '
    Me.m_DispSearch.Location = New System.Drawing.Point(13, 13)
    Me.m_DispSearch.Name = "m_DispSearch"
    Me.m_DispSearch.Size = New System.Drawing.Size(63, 23)
    Me.m_DispSearch.TabIndex = 1
    Me.m_DispSearch.Text = "&Suchen:"
    '
    'm_Filter
    '
    Me.m_Filter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.m_Filter.Location = New System.Drawing.Point(82, 10)
    Me.m_Filter.Name = "m_Filter"
    Me.m_Filter.Size = New System.Drawing.Size(556, 20)
    Me.m_Filter.TabIndex = 2
    AddHandler Me.m_Filter.KeyPress, AddressOf Me.FilterResult
    '
    'm_Close
    '
    Me.m_Close.Anchor = System.Windows.Forms.AnchorStyles.Bottom
    Me.m_Close.Location = New System.Drawing.Point(288, 384)
    Me.m_Close.Name = "m_Close"
    Me.m_Close.Size = New System.Drawing.Size(75, 23)
    Me.m_Close.TabIndex = 3
    Me.m_Close.Text = "&Beenden"
    Me.m_Close.UseVisualStyleBackColor = True
    AddHandler Me.m_Close.Click, AddressOf Me.M_CloseClick
    '
    'LagerAuskunft
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(650, 419)
    Me.Controls.Add(Me.m_Close)
    Me.Controls.Add(Me.m_Filter)
    Me.Controls.Add(Me.m_DispSearch)
    Me.Controls.Add(Me.m_LagerBestaende)
    Me.Name = "LagerAuskunft"
    Me.Text = "Lager - Auskunft"
    AddHandler Me.Resize, AddressOf Me.LagerAuskunftResize
    CType(Me.m_LagerBestaende, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout

	End Sub

  Private m_LagerBestaende As System.Windows.Forms.DataGridView
	Private m_DispSearch As System.Windows.Forms.Label
	Private m_Filter As System.Windows.Forms.TextBox
  Private m_Close As System.Windows.Forms.Button

End Class
End Namespace
