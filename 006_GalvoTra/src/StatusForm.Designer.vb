Namespace GalvoTra
Partial Class StatusForm
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer = Nothing

    'Clean up any resources being used.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private m_ProgressStatus As System.Windows.Forms.ProgressBar
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.m_ProgressStatus = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'm_ProgressStatus
        '
        Me.m_ProgressStatus.Location = New System.Drawing.Point(12, 11)
        Me.m_ProgressStatus.Name = "m_ProgressStatus"
        Me.m_ProgressStatus.Size = New System.Drawing.Size(237, 14)
        Me.m_ProgressStatus.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.m_ProgressStatus.TabIndex = 0
        Me.m_ProgressStatus.UseWaitCursor = True
        '
        'StatusForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(261, 37)
        Me.ControlBox = False
        Me.Controls.Add(Me.m_ProgressStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "StatusForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "StatusForm"
        Me.TopMost = True
        Me.UseWaitCursor = True
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
End Namespace
