Namespace GalvoTra
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KlarPrisApi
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
    Me.m_ResultDataGridView = New System.Windows.Forms.DataGridView()
    CType(Me.m_ResultDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'm_ResultDataGridView
    '
    ' No new row: Mono's bound grid puts one into the cache when DeleteItem removes a row.
    Me.m_ResultDataGridView.AllowUserToAddRows = False
    Me.m_ResultDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.m_ResultDataGridView.Location = New System.Drawing.Point(12, 12)
    Me.m_ResultDataGridView.Name = "m_ResultDataGridView"
    Me.m_ResultDataGridView.Size = New System.Drawing.Size(708, 237)
    Me.m_ResultDataGridView.TabIndex = 0
    '
    'KlarPrisApi
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(741, 261)
    Me.Controls.Add(Me.m_ResultDataGridView)
    Me.Name = "KlarPrisApi"
    Me.Text = "KlarPrisApi"
    CType(Me.m_ResultDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Private m_ResultDataGridView As DataGridView
End Class
End Namespace
