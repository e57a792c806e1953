Namespace GalvoTra
Partial Class TransmitData
  Inherits System.Windows.Forms.Form

#Region "Designer-Editor"
  ''' <summary>
  ''' Clean up any resources being used.
  ''' </summary>
  Protected Overrides Sub Dispose( _
      ByVal disposing As Boolean _
      )
    If disposing AndAlso (Not (components Is Nothing)) Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  ''' <summary>
  ''' Komponente im Designer-Editor verstecken
  ''' </summary>
  Private components As System.ComponentModel.IContainer = Nothing

  Private OK As System.Windows.Forms.Button
  Private Cancel As System.Windows.Forms.Button
  Private m_Actions As System.Windows.Forms.ListView
  Private m_GH As System.Windows.Forms.ColumnHeader
  Private m_FileType As System.Windows.Forms.ColumnHeader
  Private m_PrintProtocol As System.Windows.Forms.CheckBox

  ''' <summary>
  ''' Required method for Designer support - do not modify
  ''' the contents of this method with the code editor.
  ''' </summary>
  Private Sub InitializeComponent()
    Me.OK = New System.Windows.Forms.Button()
    Me.Cancel = New System.Windows.Forms.Button()
    Me.m_Actions = New System.Windows.Forms.ListView()
    Me.m_GH = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.m_FileType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.m_PrintProtocol = New System.Windows.Forms.CheckBox()
    Dim label1 As System.Windows.Forms.Label = New System.Windows.Forms.Label()
    Dim columnHeader1 As System.Windows.Forms.ColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Dim columnHeader2 As System.Windows.Forms.ColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Dim columnHeader3 As System.Windows.Forms.ColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Dim columnHeader4 As System.Windows.Forms.ColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Dim columnHeader5 As System.Windows.Forms.ColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Dim columnHeader6 As System.Windows.Forms.ColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Dim columnHeader7 As System.Windows.Forms.ColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.SuspendLayout()
    '
    'label1
    '
    label1.Location = New System.Drawing.Point(13, 13)
    label1.Name = "label1"
    label1.Size = New System.Drawing.Size(259, 23)
    label1.TabIndex = 1
    label1.Text = "&Bitte wählen..."
    '
    'columnHeader1
    '
    columnHeader1.Text = "Kürzel"
    columnHeader1.Width = 0
    '
    'columnHeader2
    '
    columnHeader2.Text = "Benutzerkennung"
    columnHeader2.Width = 0
    '
    'columnHeader3
    '
    columnHeader3.Text = "Benutzername"
    columnHeader3.Width = 0
    '
    'columnHeader4
    '
    columnHeader4.Text = "Passwort"
    columnHeader4.Width = 0
    '
    'columnHeader5
    '
    columnHeader5.Text = "URL oder Pfad zum Programm"
    columnHeader5.Width = 0
    '
    'columnHeader6
    '
    columnHeader6.Text = "Vorlage oder Zieldatei"
    columnHeader6.Width = 0
    '
    'columnHeader7
    '
    columnHeader7.Text = "Dateityp"
    columnHeader7.Width = 0
    '
    'OK
    '
    Me.OK.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.OK.Location = New System.Drawing.Point(13, 259)
    Me.OK.Name = "OK"
    Me.OK.Size = New System.Drawing.Size(75, 23)
    Me.OK.TabIndex = 2
    Me.OK.Text = "&Starten"
    Me.OK.UseVisualStyleBackColor = True
    AddHandler Me.OK.Click, AddressOf Me.OKClick
    '
    'Cancel
    '
    Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Cancel.Location = New System.Drawing.Point(196, 259)
    Me.Cancel.Name = "Cancel"
    Me.Cancel.Size = New System.Drawing.Size(75, 23)
    Me.Cancel.TabIndex = 3
    Me.Cancel.Text = "&Abbrechen"
    Me.Cancel.UseVisualStyleBackColor = True
    '
    'm_Actions
    '
    Me.m_Actions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.m_Actions.Columns.AddRange(New System.Windows.Forms.ColumnHeader(8) {Me.m_GH, columnHeader1, Me.m_FileType, columnHeader2, columnHeader3, _
            columnHeader4, columnHeader5, columnHeader6, columnHeader7})
    Me.m_Actions.FullRowSelect = True
    Me.m_Actions.GridLines = True
    Me.m_Actions.Location = New System.Drawing.Point(13, 39)
    Me.m_Actions.MultiSelect = False
    Me.m_Actions.Name = "m_Actions"
    Me.m_Actions.Size = New System.Drawing.Size(258, 183)
    Me.m_Actions.Sorting = System.Windows.Forms.SortOrder.Ascending
    Me.m_Actions.TabIndex = 0
    Me.m_Actions.UseCompatibleStateImageBehavior = False
    Me.m_Actions.View = System.Windows.Forms.View.Details
    AddHandler Me.m_Actions.DoubleClick, AddressOf Me.OKClick
    '
    'm_GH
    '
    Me.m_GH.Text = "Lieferant"
    Me.m_GH.Width = 193
    '
    'm_FileType
    '
    Me.m_FileType.Text = "Typ"
    '
    'm_PrintProtocol
    '
    Me.m_PrintProtocol.Location = New System.Drawing.Point(13, 228)
    Me.m_PrintProtocol.Name = "m_PrintProtocol"
    Me.m_PrintProtocol.Size = New System.Drawing.Size(258, 24)
    Me.m_PrintProtocol.TabIndex = 1
    Me.m_PrintProtocol.Text = "Übertragungsprotokoll &drucken"
    Me.m_PrintProtocol.UseVisualStyleBackColor = True
    '
    'TransmitData
    '
    Me.AcceptButton = Me.OK
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.Cancel
    Me.ClientSize = New System.Drawing.Size(284, 294)
    Me.Controls.Add(Me.m_PrintProtocol)
    Me.Controls.Add(Me.m_Actions)
    Me.Controls.Add(Me.Cancel)
    Me.Controls.Add(Me.OK)
    Me.Controls.Add(label1)
    Me.Icon = LaFu.Lagerfuchs
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "TransmitData"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "MITETOR-Lagerfuchs - Aktion ausführen"
    Me.ResumeLayout(False)

  End Sub

#End Region
End Class
End Namespace
