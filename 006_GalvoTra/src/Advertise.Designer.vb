Namespace GalvoTra
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Advertise
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.m_WebBrowser = New System.Windows.Forms.WebBrowser()
        Me.m_Address = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'm_WebBrowser
        '
        Me.m_WebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.m_WebBrowser.Name = "m_WebBrowser"
        '
        'm_Address
        '
        Me.m_Address.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.m_Address.Name = "m_Address"
        Me.m_Address.Size = New System.Drawing.Size(784, 20)
        AddHandler Me.m_Address.LinkClicked, AddressOf Me.AddressLinkClicked
        '
        'Advertise
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.m_WebBrowser)
        Me.Controls.Add(Me.m_Address)
        Me.Icon = LaFu.Lagerfuchs
        Me.Name = "Advertise"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
    End Sub

    Private m_WebBrowser As System.Windows.Forms.WebBrowser
    Private m_Address As System.Windows.Forms.LinkLabel
End Class
End Namespace
