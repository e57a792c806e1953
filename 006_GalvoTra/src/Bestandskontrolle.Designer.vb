Namespace GalvoTra
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Bestandskontrolle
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
        Me.dgv_Bedarf = New System.Windows.Forms.DataGridView()
        Me.btn_Order = New System.Windows.Forms.Button()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        CType(Me.dgv_Bedarf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgv_Bedarf
        '
        Me.dgv_Bedarf.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgv_Bedarf.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv_Bedarf.Location = New System.Drawing.Point(12, 12)
        Me.dgv_Bedarf.Name = "dgv_Bedarf"
        Me.dgv_Bedarf.Size = New System.Drawing.Size(746, 403)
        Me.dgv_Bedarf.TabIndex = 0
        '
        'btn_Order
        '
        Me.btn_Order.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Order.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_Order.Location = New System.Drawing.Point(227, 421)
        Me.btn_Order.Name = "btn_Order"
        Me.btn_Order.Size = New System.Drawing.Size(149, 23)
        Me.btn_Order.TabIndex = 1
        Me.btn_Order.Text = "Bestellung erzeugen"
        Me.btn_Order.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(395, 421)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(149, 23)
        Me.btn_Cancel.TabIndex = 4
        Me.btn_Cancel.Text = "Vorgang abbrechen"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'Bestandskontrolle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(770, 456)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_Order)
        Me.Controls.Add(Me.dgv_Bedarf)
        Me.Name = "Bestandskontrolle"
        Me.Text = "Lager Materialbedarf / Nachbestellungen"
        CType(Me.dgv_Bedarf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents dgv_Bedarf As System.Windows.Forms.DataGridView
    Private WithEvents btn_Order As System.Windows.Forms.Button
    Private WithEvents btn_Cancel As System.Windows.Forms.Button
End Class
End Namespace
