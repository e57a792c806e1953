Namespace GalvoTra
Partial Class WebServer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.m_WebAccess = New System.ComponentModel.BackgroundWorker()
        Me.SuspendLayout()
        '
        'm_WebAccess
        '
        Me.m_WebAccess.WorkerReportsProgress = True
        Me.m_WebAccess.WorkerSupportsCancellation = True
        AddHandler Me.m_WebAccess.DoWork, AddressOf Me.StartWebAccess
        AddHandler Me.m_WebAccess.ProgressChanged, AddressOf Me.SendInfoOnProgressChanged
        '
        'WebServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.Name = "WebServer"
        Me.Text = "WebServer"
        Me.ResumeLayout(False)

    End Sub

    Private m_WebAccess As System.ComponentModel.BackgroundWorker
End Class
End Namespace
