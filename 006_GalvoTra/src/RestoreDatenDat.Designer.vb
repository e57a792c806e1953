Namespace GalvoTra
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RestoreDatenDat
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <DebuggerNonUserCode()> _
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
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.label1 = New System.Windows.Forms.Label()
        Me.btn_Restore = New System.Windows.Forms.Button()
        Me.btn_Close = New System.Windows.Forms.Button()
        Me.dgv_Filelist = New System.Windows.Forms.DataGridView()
        Me.Filename = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Filedate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgv_Filelist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(12, 9)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(444, 23)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Archivierte Scanner-Dateien:"
        '
        'btn_Restore
        '
        Me.btn_Restore.Location = New System.Drawing.Point(97, 382)
        Me.btn_Restore.Name = "btn_Restore"
        Me.btn_Restore.Size = New System.Drawing.Size(129, 23)
        Me.btn_Restore.TabIndex = 2
        Me.btn_Restore.Text = "Wiederherstellen"
        Me.btn_Restore.UseVisualStyleBackColor = True
        AddHandler Me.btn_Restore.Click, AddressOf Me.RestoreSelectedFileClick
        '
        'btn_Close
        '
        Me.btn_Close.Location = New System.Drawing.Point(250, 382)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(129, 23)
        Me.btn_Close.TabIndex = 3
        Me.btn_Close.Text = "Schließen"
        Me.btn_Close.UseVisualStyleBackColor = True
        AddHandler Me.btn_Close.Click, AddressOf Me.CloseFormClick
        '
        'dgv_Filelist
        '
        Me.dgv_Filelist.AllowUserToAddRows = False
        Me.dgv_Filelist.AllowUserToDeleteRows = False
        Me.dgv_Filelist.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv_Filelist.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Filename, Me.Filedate})
        Me.dgv_Filelist.Location = New System.Drawing.Point(12, 35)
        Me.dgv_Filelist.MultiSelect = False
        Me.dgv_Filelist.Name = "dgv_Filelist"
        Me.dgv_Filelist.ReadOnly = True
        Me.dgv_Filelist.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv_Filelist.Size = New System.Drawing.Size(450, 340)
        Me.dgv_Filelist.TabIndex = 4
        '
        'Filename
        '
        Me.Filename.HeaderText = "Datei-Name"
        Me.Filename.Name = "Filename"
        Me.Filename.ReadOnly = True
        Me.Filename.Width = 300
        '
        'Filedate
        '
        Me.Filedate.HeaderText = "Datum"
        Me.Filedate.Name = "Filedate"
        Me.Filedate.ReadOnly = True
        Me.Filedate.Width = 150
        '
        'RestoreDatenDat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(476, 417)
        Me.Controls.Add(Me.dgv_Filelist)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.btn_Restore)
        Me.Controls.Add(Me.label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RestoreDatenDat"
        Me.Text = "Scanner-Datei aus Archiv wiederherstellen"
        CType(Me.dgv_Filelist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private Filedate As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Filename As System.Windows.Forms.DataGridViewTextBoxColumn
    Private dgv_Filelist As System.Windows.Forms.DataGridView
    Private btn_Close As System.Windows.Forms.Button
    Private btn_Restore As System.Windows.Forms.Button
    Private label1 As System.Windows.Forms.Label
End Class
End Namespace
