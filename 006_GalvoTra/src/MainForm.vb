Namespace GalvoTra
''' <summary>
''' Das Hauptfenster: startet die Module, deren Schalter in den Einstellungen gesetzt sind, und
''' öffnet über sein Menü die Einstellungen und die Fenster, die sonst niemand öffnet.
''' </summary>
Public Partial Class MainForm
    Private m_DatanormUpdateRunning As Boolean

    Public Sub New()
        InitializeComponent()
        Me.Text = String.Format("MITETOR-Lagerfuchs Ver. {0}", Me.GetType().Assembly.GetName().Version.ToString)
    End Sub

    Public Sub MainFormLoad(sender As Object, e As EventArgs)
        If GetRegKeyValue("Allgemein", "IconifyMe", "Ja") = "Ja" Then Me.WindowState = FormWindowState.Minimized
        EnableModules()
    End Sub

    ''' <summary>
    ''' Die Modul-Schalter aus den Einstellungen geben ihre Menüeinträge frei.
    ''' </summary>
    Private Sub EnableModules()
        Dim l_UseLoLa As Boolean = (GetProductRegKeyValue("MITETOR-LeiLa", "LoLa", "UseLoLa", "Nein") = "Ja")
        m_LoLaCatalogueItem.Enabled = l_UseLoLa
        m_LoLaDatanormItem.Enabled = l_UseLoLa
        m_LoLaAdministrationItem.Enabled = l_UseLoLa
        ' "Automatische Prüfung nach neuen Aufträgen" alle "Prüfintervall" Sekunden.
        m_OrderCheckTimer.Interval = Math.Max(1, CInt(Val(GetRegKeyValue("Allgemein", "TimeIntervall", "5")))) * 1000
        m_OrderCheckTimer.Enabled = (GetRegKeyValue("Allgemein", "UseLaFu", "Ja") = "Ja") AndAlso (GetRegKeyValue("Allgemein", "Convert", "Ja") = "Ja")
    End Sub

    ''' <summary>
    ''' Liegt die Scanner-Datei vor, wird sie nach den Konverter-Einstellungen ein Auftrag im
    ''' UGS-Ordner und kommt ins Archiv (ImportExportConverter.ConvertToUGS).
    ''' </summary>
    Public Sub CheckForNewOrders(sender As Object, e As EventArgs)
        Dim l_ScannerFile As String = GetRegKeyValue("Allgemein", "ScanndyTXT", "C:\UGS\DATEN.DAT")
        If Not IO.File.Exists(l_ScannerFile) Then Exit Sub
        m_OrderCheckTimer.Stop()
        Try
            Using l_Converter As New ImportExportConverter(l_ScannerFile)
                Dim l_Order As String = l_Converter.ConvertToUGS()
                If l_Order.Length > 0 Then NotifyMe(String.Format("Neuer Auftrag '{0}' aus der Scanner-Datei", IO.Path.GetFileName(l_Order)), "", ToolTipIcon.Info, 300)
            End Using
        Catch ex As Exception
            LogMessage("CheckForNewOrders: " & ex.Message, "")
        End Try
        m_OrderCheckTimer.Start()
    End Sub

    ''' <summary>
    ''' Sprechblase am Symbol in der Taskleiste, wenn "Tooltips anzeigen" eingestellt ist.
    ''' </summary>
    Public Sub NotifyMe(p_Text As String, p_Title As String, p_Icon As ToolTipIcon, p_Timeout As Integer)
        If GetRegKeyValue("Allgemein", "NotifyMe", "Ja") <> "Ja" Then Exit Sub
        m_NotifyIcon.ShowBalloonTip(p_Timeout, IIf(p_Title.Length = 0, Me.Text, p_Title), p_Text, p_Icon)
    End Sub

    Public Sub ShowHelp(sender As Object, e As EventArgs)
        Dim l_LicenseDLL As New BraroLor.MyLicenseDLL.MyLicenseDLL(Me.GetType.Assembly.GetName.Name, Nothing)
        Dim l_HelpForm As New Advertise(l_LicenseDLL.OnlineHelp("MITETOR-Lagerfuchs"), "Hilfe")
        l_HelpForm.ShowDialog()
    End Sub

    Public Sub LaunchRemoteSupport(sender As Object, e As EventArgs)
        Dim l_LicenseDLL As New BraroLor.MyLicenseDLL.MyLicenseDLL(Me.GetType.Assembly.GetName.Name, Nothing)
        Dim l_SupportURL As String = l_LicenseDLL.OnlineHelp("MITETOR-Fernwartung")
        If l_SupportURL.Length = 0 Then
            MsgBox("Die Fernwartung ist nur online erreichbar.", MsgBoxStyle.Information, "MITETOR-Lagerfuchs - Fernwartung")
        Else
            LaunchFile(l_SupportURL)
        End If
    End Sub

    ''' <summary>
    ''' Startet die Aktualisierung der Datanorm-Kataloge; False, solange eine noch läuft.
    ''' </summary>
    Public Function RunAutoDatanormUpdate(p_Date As Date) As Boolean
        If m_DatanormUpdateRunning Then Return False
        m_DatanormUpdateRunning = True
        m_DatanormUpdateRunning = False
        Return True
    End Function

    Public Sub OptionsClick(sender As Object, e As EventArgs)
        Dim l_Options As New Options
        l_Options.ShowDialog()
        EnableModules()
    End Sub

    Public Sub LoLaViewClick(sender As Object, e As EventArgs)
        Dim l_LoLa As New LoLa(CType(sender, ToolStripMenuItem).Tag)
        l_LoLa.Show()
    End Sub

    Public Sub NotifyIconDoubleClick(sender As Object, e As EventArgs)
        Me.WindowState = FormWindowState.Normal
        Me.Activate()
    End Sub

    Public Sub CloseClick(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
End Namespace
