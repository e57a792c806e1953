Namespace GalvoTra
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuftragsListeNew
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
        Me.m_PositionsBaum = New System.Windows.Forms.TreeView()
        Me.m_DataGridView = New System.Windows.Forms.DataGridView()
        Me.m_UGSDataSet = New System.Data.DataSet()
        CType(Me.m_DataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.m_UGSDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'm_PositionsBaum
        '
        Me.m_PositionsBaum.Location = New System.Drawing.Point(52, 43)
        Me.m_PositionsBaum.Name = "m_PositionsBaum"
        Me.m_PositionsBaum.Size = New System.Drawing.Size(217, 217)
        Me.m_PositionsBaum.TabIndex = 0
        '
        'm_DataGridView
        '
        Me.m_DataGridView.AllowUserToOrderColumns = True
        Me.m_DataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.m_DataGridView.Location = New System.Drawing.Point(291, 43)
        Me.m_DataGridView.Name = "m_DataGridView"
        Me.m_DataGridView.Size = New System.Drawing.Size(580, 217)
        Me.m_DataGridView.TabIndex = 1
        '
        'm_UGSDataSet
        '
        Me.m_UGSDataSet.DataSetName = "NewDataSet"
        '
        'AuftragsListeNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(883, 285)
        Me.Controls.Add(Me.m_DataGridView)
        Me.Controls.Add(Me.m_PositionsBaum)
        Me.Name = "AuftragsListeNew"
        Me.Text = "AuftragsListeNew"
        CType(Me.m_DataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.m_UGSDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private m_UGSDataSet As System.Data.DataSet
    Private m_DataGridView As System.Windows.Forms.DataGridView
    Private m_PositionsBaum As System.Windows.Forms.TreeView
End Class
End Namespace
