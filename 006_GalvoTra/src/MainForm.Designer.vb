Namespace GalvoTra
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.m_Menu = New System.Windows.Forms.MenuStrip()
        Me.m_ProgramMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_OrdersItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_LoLaCatalogueItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_LoLaDatanormItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_LoLaAdministrationItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_LeiLaDatanormItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ReferenzArtikelItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ReporterItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_LagerorteItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_MinMaxItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_OrderHistoryItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_LoLaInventurItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ToolsManagementItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_OptionsItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_HelpItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_RemoteSupportItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_CloseItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_NotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.m_OrderCheckTimer = New System.Windows.Forms.Timer(Me.components)
        Me.m_DatanormTimer = New System.Windows.Forms.Timer(Me.components)
        Me.m_StockTimer = New System.Windows.Forms.Timer(Me.components)
        Me.m_Menu.SuspendLayout()
        Me.SuspendLayout()
        '
        'm_Menu
        '
        Me.m_Menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_ProgramMenu})
        Me.m_Menu.Name = "m_Menu"
        '
        'm_ProgramMenu
        '
        Me.m_ProgramMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_OrdersItem, New System.Windows.Forms.ToolStripSeparator(), Me.m_LoLaCatalogueItem, Me.m_LoLaDatanormItem, Me.m_LoLaAdministrationItem, Me.m_LeiLaDatanormItem, Me.m_ReferenzArtikelItem, New System.Windows.Forms.ToolStripSeparator(), Me.m_LagerorteItem, Me.m_MinMaxItem, Me.m_OrderHistoryItem, Me.m_LoLaInventurItem, Me.m_ToolsManagementItem, New System.Windows.Forms.ToolStripSeparator(), Me.m_ReporterItem, Me.m_OptionsItem, Me.m_HelpItem, Me.m_RemoteSupportItem, New System.Windows.Forms.ToolStripSeparator(), Me.m_CloseItem})
        Me.m_ProgramMenu.Name = "m_ProgramMenu"
        Me.m_ProgramMenu.Text = "&Lagerfuchs"
        '
        'm_OrdersItem
        '
        Me.m_OrdersItem.Name = "m_OrdersItem"
        Me.m_OrdersItem.Text = "&Aufträge"
        AddHandler Me.m_OrdersItem.Click, AddressOf Me.OrdersClick
        '
        'm_LoLaCatalogueItem
        '
        Me.m_LoLaCatalogueItem.Name = "m_LoLaCatalogueItem"
        Me.m_LoLaCatalogueItem.Tag = LoLa.LoLaView.Catalogue
        Me.m_LoLaCatalogueItem.Text = "LoLa-&Katalog"
        AddHandler Me.m_LoLaCatalogueItem.Click, AddressOf Me.LoLaViewClick
        '
        'm_LoLaDatanormItem
        '
        Me.m_LoLaDatanormItem.Name = "m_LoLaDatanormItem"
        Me.m_LoLaDatanormItem.Tag = LoLa.LoLaView.Datanorm
        Me.m_LoLaDatanormItem.Text = "LoLa-&Datanorm"
        AddHandler Me.m_LoLaDatanormItem.Click, AddressOf Me.LoLaViewClick
        '
        'm_LoLaAdministrationItem
        '
        Me.m_LoLaAdministrationItem.Name = "m_LoLaAdministrationItem"
        Me.m_LoLaAdministrationItem.Tag = LoLa.LoLaView.Administration
        Me.m_LoLaAdministrationItem.Text = "LoLa-&Administration"
        AddHandler Me.m_LoLaAdministrationItem.Click, AddressOf Me.LoLaViewClick
        '
        'm_LeiLaDatanormItem
        '
        Me.m_LeiLaDatanormItem.Name = "m_LeiLaDatanormItem"
        Me.m_LeiLaDatanormItem.Text = "Lei&La-Datanorm"
        Me.m_LeiLaDatanormItem.Tag = GetType(LeiLaDatanorm)
        AddHandler Me.m_LeiLaDatanormItem.Click, AddressOf Me.ScreenClick
        '
        'm_ReferenzArtikelItem
        '
        Me.m_ReferenzArtikelItem.Name = "m_ReferenzArtikelItem"
        Me.m_ReferenzArtikelItem.Text = "&Referenzartikel"
        Me.m_ReferenzArtikelItem.Tag = GetType(ReferenzArtikel)
        AddHandler Me.m_ReferenzArtikelItem.Click, AddressOf Me.ScreenClick
        '
        'm_ReporterItem
        '
        Me.m_ReporterItem.Name = "m_ReporterItem"
        Me.m_ReporterItem.Text = "MITETOR-Re&porter"
        Me.m_ReporterItem.Tag = GetType(MITETOR_Reporter)
        AddHandler Me.m_ReporterItem.Click, AddressOf Me.ScreenClick
        '
        'm_OptionsItem
        '
        Me.m_OptionsItem.Name = "m_OptionsItem"
        Me.m_OptionsItem.Text = "&Einstellungen"
        AddHandler Me.m_OptionsItem.Click, AddressOf Me.OptionsClick
        '
        'm_HelpItem
        '
        Me.m_HelpItem.Name = "m_HelpItem"
        Me.m_HelpItem.Text = "&Hilfe"
        AddHandler Me.m_HelpItem.Click, AddressOf Me.ShowHelp
        '
        'm_RemoteSupportItem
        '
        Me.m_RemoteSupportItem.Name = "m_RemoteSupportItem"
        Me.m_RemoteSupportItem.Text = "&Fernwartung"
        AddHandler Me.m_RemoteSupportItem.Click, AddressOf Me.LaunchRemoteSupport
        '
        'm_LagerorteItem
        '
        Me.m_LagerorteItem.Name = "m_LagerorteItem"
        Me.m_LagerorteItem.Tag = GetType(LeiLaLagerorte)
        Me.m_LagerorteItem.Text = "Lager&orte/Kommissionen"
        AddHandler Me.m_LagerorteItem.Click, AddressOf Me.ScreenClick
        '
        'm_MinMaxItem
        '
        Me.m_MinMaxItem.Name = "m_MinMaxItem"
        Me.m_MinMaxItem.Tag = GetType(MinMaxBestaende)
        Me.m_MinMaxItem.Text = "&Min-/Max-Bestände"
        AddHandler Me.m_MinMaxItem.Click, AddressOf Me.ScreenClick
        '
        'm_OrderHistoryItem
        '
        Me.m_OrderHistoryItem.Name = "m_OrderHistoryItem"
        Me.m_OrderHistoryItem.Tag = GetType(LeiLaOrderHistory)
        Me.m_OrderHistoryItem.Text = "Einkaufs&volumen"
        AddHandler Me.m_OrderHistoryItem.Click, AddressOf Me.ScreenClick
        '
        'm_LoLaInventurItem
        '
        Me.m_LoLaInventurItem.Name = "m_LoLaInventurItem"
        Me.m_LoLaInventurItem.Tag = GetType(LoLaInventur)
        Me.m_LoLaInventurItem.Text = "LoLa-&Inventur"
        AddHandler Me.m_LoLaInventurItem.Click, AddressOf Me.ScreenClick
        '
        'm_ToolsManagementItem
        '
        Me.m_ToolsManagementItem.Name = "m_ToolsManagementItem"
        Me.m_ToolsManagementItem.Text = "&Werkzeugverwaltung"
        AddHandler Me.m_ToolsManagementItem.Click, AddressOf Me.ToolsManagementClick
        '
        'm_CloseItem
        '
        Me.m_CloseItem.Name = "m_CloseItem"
        Me.m_CloseItem.Text = "&Beenden"
        AddHandler Me.m_CloseItem.Click, AddressOf Me.CloseClick
        '
        'm_NotifyIcon
        '
        Me.m_NotifyIcon.Icon = LaFu.Lagerfuchs
        Me.m_NotifyIcon.Text = "MITETOR-Lagerfuchs"
        Me.m_NotifyIcon.Visible = True
        AddHandler Me.m_NotifyIcon.DoubleClick, AddressOf Me.NotifyIconDoubleClick
        '
        'm_OrderCheckTimer
        '
        AddHandler Me.m_OrderCheckTimer.Tick, AddressOf Me.CheckForNewOrders
        '
        'm_DatanormTimer
        '
        Me.m_DatanormTimer.Interval = 60000
        Me.m_DatanormTimer.Enabled = True
        AddHandler Me.m_DatanormTimer.Tick, AddressOf Me.DatanormScheduleTick
        '
        'm_StockTimer
        '
        Me.m_StockTimer.Interval = 60000
        Me.m_StockTimer.Enabled = True
        AddHandler Me.m_StockTimer.Tick, AddressOf Me.StockScheduleTick
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 60)
        Me.Controls.Add(Me.m_Menu)
        Me.Icon = LaFu.Lagerfuchs
        Me.MainMenuStrip = Me.m_Menu
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.Text = "MITETOR-Lagerfuchs"
        AddHandler Me.Load, AddressOf Me.MainFormLoad
        Me.m_Menu.ResumeLayout(False)
        Me.m_Menu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private m_Menu As System.Windows.Forms.MenuStrip
    Private m_ProgramMenu As System.Windows.Forms.ToolStripMenuItem
    Private m_OrdersItem As System.Windows.Forms.ToolStripMenuItem
    Private m_LoLaCatalogueItem As System.Windows.Forms.ToolStripMenuItem
    Private m_LoLaDatanormItem As System.Windows.Forms.ToolStripMenuItem
    Private m_LoLaAdministrationItem As System.Windows.Forms.ToolStripMenuItem
    Private m_OptionsItem As System.Windows.Forms.ToolStripMenuItem
    Private m_HelpItem As System.Windows.Forms.ToolStripMenuItem
    Private m_RemoteSupportItem As System.Windows.Forms.ToolStripMenuItem
    Private m_CloseItem As System.Windows.Forms.ToolStripMenuItem
    Private m_NotifyIcon As System.Windows.Forms.NotifyIcon
    Private m_OrderCheckTimer As System.Windows.Forms.Timer
    Private m_LeiLaDatanormItem As System.Windows.Forms.ToolStripMenuItem
    Private m_ReferenzArtikelItem As System.Windows.Forms.ToolStripMenuItem
    Private m_ReporterItem As System.Windows.Forms.ToolStripMenuItem
    Private m_DatanormTimer As System.Windows.Forms.Timer
    Private m_LagerorteItem As System.Windows.Forms.ToolStripMenuItem
    Private m_MinMaxItem As System.Windows.Forms.ToolStripMenuItem
    Private m_OrderHistoryItem As System.Windows.Forms.ToolStripMenuItem
    Private m_LoLaInventurItem As System.Windows.Forms.ToolStripMenuItem
    Private m_ToolsManagementItem As System.Windows.Forms.ToolStripMenuItem
    Private m_StockTimer As System.Windows.Forms.Timer
End Class
End Namespace
