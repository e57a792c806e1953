Namespace GalvoTra
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KlarPris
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.m_SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.m_Orders = New System.Windows.Forms.DataGridView()
        Me.m_Positions = New System.Windows.Forms.DataGridView()
        Me.m_StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.m_StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.m_ProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.m_PositionsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.m_ChangeAmount = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_DeletePosition = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_SplitOrder = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ExcelExport = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.m_SplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.m_SplitContainer.Panel1.SuspendLayout()
        Me.m_SplitContainer.Panel2.SuspendLayout()
        Me.m_SplitContainer.SuspendLayout()
        CType(Me.m_Orders, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.m_Positions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.m_StatusStrip.SuspendLayout()
        Me.m_PositionsMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'm_SplitContainer
        '
        Me.m_SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.m_SplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.m_SplitContainer.Name = "m_SplitContainer"
        Me.m_SplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.m_SplitContainer.Panel1.Controls.Add(Me.m_Orders)
        Me.m_SplitContainer.Panel2.Controls.Add(Me.m_Positions)
        Me.m_SplitContainer.Size = New System.Drawing.Size(884, 539)
        Me.m_SplitContainer.SplitterDistance = 180
        Me.m_SplitContainer.TabIndex = 0
        '
        'm_Orders
        '
        Me.m_Orders.AllowUserToAddRows = False
        Me.m_Orders.AllowUserToDeleteRows = False
        Me.m_Orders.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.m_Orders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.m_Orders.MultiSelect = False
        Me.m_Orders.Name = "m_Orders"
        Me.m_Orders.ReadOnly = True
        Me.m_Orders.RowHeadersVisible = False
        Me.m_Orders.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.m_Orders.TabIndex = 0
        AddHandler Me.m_Orders.SelectionChanged, AddressOf Me.OrdersSelectionChanged
        '
        'm_Positions
        '
        Me.m_Positions.AllowUserToAddRows = False
        Me.m_Positions.AllowUserToDeleteRows = False
        Me.m_Positions.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.m_Positions.ColumnHeadersHeight = 36
        Me.m_Positions.ContextMenuStrip = Me.m_PositionsMenu
        Me.m_Positions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.m_Positions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.m_Positions.Name = "m_Positions"
        Me.m_Positions.MultiSelect = False
        Me.m_Positions.ReadOnly = True
        Me.m_Positions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        AddHandler Me.m_Positions.CellDoubleClick, AddressOf Me.PositionDoubleClick
        AddHandler Me.m_Positions.KeyDown, AddressOf Me.PositionsKeyDown
        Me.m_Positions.RowHeadersVisible = False
        Me.m_Positions.TabIndex = 1
        '
        'm_PositionsMenu
        '
        Me.m_PositionsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_ChangeAmount, Me.m_DeletePosition, Me.m_SplitOrder, Me.m_ExcelExport})
        Me.m_PositionsMenu.Name = "m_PositionsMenu"
        '
        'm_ChangeAmount
        '
        Me.m_ChangeAmount.Name = "m_ChangeAmount"
        Me.m_ChangeAmount.ShortcutKeyDisplayString = "F2"
        Me.m_ChangeAmount.Text = "&Menge ändern"
        AddHandler Me.m_ChangeAmount.Click, AddressOf Me.ChangeAmountClick
        '
        'm_DeletePosition
        '
        Me.m_DeletePosition.Name = "m_DeletePosition"
        Me.m_DeletePosition.ShortcutKeyDisplayString = "Entf"
        Me.m_DeletePosition.Text = "Position &löschen"
        AddHandler Me.m_DeletePosition.Click, AddressOf Me.DeletePositionClick
        '
        'm_SplitOrder
        '
        Me.m_SplitOrder.Name = "m_SplitOrder"
        Me.m_SplitOrder.Text = "Nach &Großhändler trennen"
        AddHandler Me.m_SplitOrder.Click, AddressOf Me.SplitOrderClick
        '
        'm_ExcelExport
        '
        Me.m_ExcelExport.Name = "m_ExcelExport"
        Me.m_ExcelExport.Text = "&Excel-Export"
        AddHandler Me.m_ExcelExport.Click, AddressOf Me.ExcelExportClick
        '
        'm_StatusStrip
        '
        Me.m_StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_StatusLabel, Me.m_ProgressBar})
        Me.m_StatusStrip.Name = "m_StatusStrip"
        Me.m_StatusStrip.TabIndex = 1
        '
        'm_StatusLabel
        '
        Me.m_StatusLabel.Name = "m_StatusLabel"
        Me.m_StatusLabel.Spring = True
        Me.m_StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_ProgressBar
        '
        Me.m_ProgressBar.Name = "m_ProgressBar"
        Me.m_ProgressBar.Size = New System.Drawing.Size(200, 16)
        '
        'KlarPris
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.m_SplitContainer)
        Me.Controls.Add(Me.m_StatusStrip)
        Me.Name = "KlarPris"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "KlarPris - Aufträge"
        AddHandler Me.Load, AddressOf Me.KlarPrisLoad
        Me.m_SplitContainer.Panel1.ResumeLayout(False)
        Me.m_SplitContainer.Panel2.ResumeLayout(False)
        CType(Me.m_SplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.m_SplitContainer.ResumeLayout(False)
        CType(Me.m_Orders, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.m_Positions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.m_StatusStrip.ResumeLayout(False)
        Me.m_StatusStrip.PerformLayout()
        Me.m_PositionsMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private m_SplitContainer As System.Windows.Forms.SplitContainer
    Private m_Orders As System.Windows.Forms.DataGridView
    Private m_Positions As System.Windows.Forms.DataGridView
    Private m_StatusStrip As System.Windows.Forms.StatusStrip
    Private m_StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Private m_ProgressBar As System.Windows.Forms.ToolStripProgressBar
    Private m_PositionsMenu As System.Windows.Forms.ContextMenuStrip
    Private m_ChangeAmount As System.Windows.Forms.ToolStripMenuItem
    Private m_DeletePosition As System.Windows.Forms.ToolStripMenuItem
    Private m_SplitOrder As System.Windows.Forms.ToolStripMenuItem
    Private m_ExcelExport As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
