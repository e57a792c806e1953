Namespace GalvoTra
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Booking
    Inherits System.Windows.Forms.Form

    'Dialog überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim SourceIdHeader As System.Windows.Forms.ColumnHeader
        Dim SourceLagerHeader As System.Windows.Forms.ColumnHeader
        Dim DestIdHeader As System.Windows.Forms.ColumnHeader
        Dim BestandsNrHeader As System.Windows.Forms.ColumnHeader
        Dim BeschreibungHeader As System.Windows.Forms.ColumnHeader
        Dim TorvetixIdIHeader As System.Windows.Forms.ColumnHeader
        Dim AenderungHeader As System.Windows.Forms.ColumnHeader
        Dim TorvetixIdIHeader2 As System.Windows.Forms.ColumnHeader
        Dim ZielLagerHeader As System.Windows.Forms.ColumnHeader
        Me.DestinationLabel = New System.Windows.Forms.Label
        Me.SourceLabel = New System.Windows.Forms.Label
        Me.m_SourceStock = New System.Windows.Forms.ListView
        Me.OK = New System.Windows.Forms.Button
        Me.Cancel = New System.Windows.Forms.Button
        Me.m_DestinationStock = New System.Windows.Forms.ListView
        Me.m_DestLagerort = New System.Windows.Forms.ColumnHeader
        Me.m_BookingProgressBar = New System.Windows.Forms.ProgressBar
        Me.m_DataSource = New System.Windows.Forms.ListView
        Me.LieferantID = New System.Windows.Forms.ColumnHeader
        Me.m_BackgroundWorkerPrepareData = New System.ComponentModel.BackgroundWorker
        Me.m_StatusMsg = New System.Windows.Forms.Label
        Me.m_BackgroundWorkerUpdateData = New System.ComponentModel.BackgroundWorker
        Me.m_BackgroundBooking = New System.ComponentModel.BackgroundWorker
        Me.m_SearchSource = New System.Windows.Forms.TextBox
        Me.m_SearchDest = New System.Windows.Forms.TextBox
        SourceIdHeader = New System.Windows.Forms.ColumnHeader
        SourceLagerHeader = New System.Windows.Forms.ColumnHeader
        DestIdHeader = New System.Windows.Forms.ColumnHeader
        BestandsNrHeader = New System.Windows.Forms.ColumnHeader
        BeschreibungHeader = New System.Windows.Forms.ColumnHeader
        TorvetixIdIHeader = New System.Windows.Forms.ColumnHeader
        AenderungHeader = New System.Windows.Forms.ColumnHeader
        TorvetixIdIHeader2 = New System.Windows.Forms.ColumnHeader
        ZielLagerHeader = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'SourceIdHeader
        '
        SourceIdHeader.Text = "ID"
        SourceIdHeader.Width = 0
        '
        'SourceLagerHeader
        '
        SourceLagerHeader.Text = "Entnahme-Lager"
        SourceLagerHeader.Width = 254
        '
        'DestIdHeader
        '
        DestIdHeader.Text = "ID"
        DestIdHeader.Width = 0
        '
        'BestandsNrHeader
        '
        BestandsNrHeader.Text = "BestandsNr"
        '
        'BeschreibungHeader
        '
        BeschreibungHeader.Text = "Beschreibung"
        '
        'TorvetixIdIHeader
        '
        TorvetixIdIHeader.Text = "Lieferant"
        '
        'AenderungHeader
        '
        AenderungHeader.Text = "Änderung"
        AenderungHeader.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TorvetixIdIHeader2
        '
        TorvetixIdIHeader2.Text = "Entnahme-Lager"
        TorvetixIdIHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ZielLagerHeader
        '
        ZielLagerHeader.Text = "Ziel-Lager"
        ZielLagerHeader.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DestinationLabel
        '
        Me.DestinationLabel.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.DestinationLabel.Location = New System.Drawing.Point(322, 18)
        Me.DestinationLabel.Name = "DestinationLabel"
        Me.DestinationLabel.Size = New System.Drawing.Size(254, 23)
        Me.DestinationLabel.TabIndex = 3
        Me.DestinationLabel.Text = "&Wo soll das Material eingelagert werden?"
        Me.DestinationLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SourceLabel
        '
        Me.SourceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SourceLabel.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.SourceLabel.Location = New System.Drawing.Point(22, 18)
        Me.SourceLabel.Name = "SourceLabel"
        Me.SourceLabel.Size = New System.Drawing.Size(254, 23)
        Me.SourceLabel.TabIndex = 1
        Me.SourceLabel.Text = "&Von welchem Lagerort wird entnommen?"
        Me.SourceLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_SourceStock
        '
        Me.m_SourceStock.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {SourceIdHeader, SourceLagerHeader})
        Me.m_SourceStock.FullRowSelect = True
        Me.m_SourceStock.GridLines = True
        Me.m_SourceStock.Location = New System.Drawing.Point(22, 71)
        Me.m_SourceStock.MultiSelect = False
        Me.m_SourceStock.Name = "m_SourceStock"
        Me.m_SourceStock.Size = New System.Drawing.Size(254, 190)
        Me.m_SourceStock.TabIndex = 4
        Me.m_SourceStock.UseCompatibleStateImageBehavior = False
        Me.m_SourceStock.View = System.Windows.Forms.View.Details
        AddHandler Me.m_SourceStock.Click, AddressOf Me.M_SourceStockSelected
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.OK.Location = New System.Drawing.Point(113, 528)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "&Buchen"
        Me.OK.UseVisualStyleBackColor = True
        AddHandler Me.OK.Click, AddressOf Me.OKClick
        '
        'Cancel
        '
        Me.Cancel.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Cancel.Location = New System.Drawing.Point(415, 528)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(75, 23)
        Me.Cancel.TabIndex = 7
        Me.Cancel.Text = "&Abbrechen"
        Me.Cancel.UseVisualStyleBackColor = True
        AddHandler Me.Cancel.Click, AddressOf Me.CancelClick
        '
        'm_DestinationStock
        '
        Me.m_DestinationStock.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {DestIdHeader, Me.m_DestLagerort})
        Me.m_DestinationStock.FullRowSelect = True
        Me.m_DestinationStock.GridLines = True
        Me.m_DestinationStock.Location = New System.Drawing.Point(322, 71)
        Me.m_DestinationStock.MultiSelect = False
        Me.m_DestinationStock.Name = "m_DestinationStock"
        Me.m_DestinationStock.Size = New System.Drawing.Size(254, 190)
        Me.m_DestinationStock.TabIndex = 8
        Me.m_DestinationStock.UseCompatibleStateImageBehavior = False
        Me.m_DestinationStock.View = System.Windows.Forms.View.Details
        AddHandler Me.m_DestinationStock.Click, AddressOf Me.M_DestinationStockSelected
        '
        'm_DestLagerort
        '
        Me.m_DestLagerort.Text = "Ziel-Lager"
        Me.m_DestLagerort.Width = 254
        '
        'm_BookingProgressBar
        '
        Me.m_BookingProgressBar.Location = New System.Drawing.Point(22, 467)
        Me.m_BookingProgressBar.Name = "m_BookingProgressBar"
        Me.m_BookingProgressBar.Size = New System.Drawing.Size(554, 23)
        Me.m_BookingProgressBar.TabIndex = 9
        Me.m_BookingProgressBar.Visible = False
        '
        'm_DataSource
        '
        Me.m_DataSource.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {BestandsNrHeader, AenderungHeader, TorvetixIdIHeader2, ZielLagerHeader, BeschreibungHeader, TorvetixIdIHeader, Me.LieferantID})
        Me.m_DataSource.FullRowSelect = True
        Me.m_DataSource.GridLines = True
        Me.m_DataSource.Location = New System.Drawing.Point(22, 267)
        Me.m_DataSource.Name = "m_DataSource"
        Me.m_DataSource.Size = New System.Drawing.Size(554, 192)
        Me.m_DataSource.TabIndex = 10
        Me.m_DataSource.UseCompatibleStateImageBehavior = False
        Me.m_DataSource.View = System.Windows.Forms.View.Details
        '
        'LieferantID
        '
        Me.LieferantID.Text = "LieferantID"
        Me.LieferantID.Width = 0
        '
        'm_BackgroundWorkerPrepareData
        '
        Me.m_BackgroundWorkerPrepareData.WorkerReportsProgress = True
        AddHandler Me.m_BackgroundWorkerPrepareData.DoWork, AddressOf Me.BackgroundWorkerPrepareDataDoWork
        AddHandler Me.m_BackgroundWorkerPrepareData.ProgressChanged, AddressOf Me.BackgroundWorkerPrepareProgressChanged
        AddHandler Me.m_BackgroundWorkerPrepareData.RunWorkerCompleted, AddressOf Me.BackgroundWorkerPrepareRunWorkerCompleted
        '
        'm_StatusMsg
        '
        Me.m_StatusMsg.BackColor = System.Drawing.Color.Transparent
        Me.m_StatusMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_StatusMsg.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.m_StatusMsg.Location = New System.Drawing.Point(113, 493)
        Me.m_StatusMsg.Name = "m_StatusMsg"
        Me.m_StatusMsg.Size = New System.Drawing.Size(377, 23)
        Me.m_StatusMsg.TabIndex = 11
        Me.m_StatusMsg.Text = """Bestandsdaten werden gelesen..."""
        Me.m_StatusMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'm_BackgroundWorkerUpdateData
        '
        Me.m_BackgroundWorkerUpdateData.WorkerReportsProgress = True
        AddHandler Me.m_BackgroundWorkerUpdateData.DoWork, AddressOf Me.BackgroundWorkerUpdateDataDoWork
        AddHandler Me.m_BackgroundWorkerUpdateData.ProgressChanged, AddressOf Me.BackgroundWorkerUpdateDataProgressChanged
        AddHandler Me.m_BackgroundWorkerUpdateData.RunWorkerCompleted, AddressOf Me.BackgroundWorkerUpdateDataRunWorkerCompleted
        '
        'm_BackgroundBooking
        '
        AddHandler Me.m_BackgroundBooking.DoWork, AddressOf Me.BackgroundBookingDoWork
        '
        'm_SearchSource
        '
        Me.m_SearchSource.Location = New System.Drawing.Point(22, 45)
        Me.m_SearchSource.Name = "m_SearchSource"
        Me.m_SearchSource.Size = New System.Drawing.Size(254, 20)
        Me.m_SearchSource.TabIndex = 12
        AddHandler Me.m_SearchSource.TextChanged, AddressOf Me.SearchSourceStock
        AddHandler Me.m_SearchSource.Leave, AddressOf Me.SearchSourceLeave
        '
        'm_SearchDest
        '
        Me.m_SearchDest.Location = New System.Drawing.Point(322, 44)
        Me.m_SearchDest.Name = "m_SearchDest"
        Me.m_SearchDest.Size = New System.Drawing.Size(254, 20)
        Me.m_SearchDest.TabIndex = 13
        AddHandler Me.m_SearchDest.TextChanged, AddressOf Me.SearchDestStock
        AddHandler Me.m_SearchDest.Leave, AddressOf Me.SearchDestLeave
        '
        'Booking
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(602, 563)
        Me.Controls.Add(Me.m_SearchDest)
        Me.Controls.Add(Me.m_SearchSource)
        Me.Controls.Add(Me.m_StatusMsg)
        Me.Controls.Add(Me.m_DataSource)
        Me.Controls.Add(Me.SourceLabel)
        Me.Controls.Add(Me.m_BookingProgressBar)
        Me.Controls.Add(Me.m_DestinationStock)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.m_SourceStock)
        Me.Controls.Add(Me.DestinationLabel)
        Me.ForeColor = System.Drawing.SystemColors.Control
        Me.Icon = LaFu.Lagerfuchs
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Booking"
        Me.Text = "Material in LeiLa verbuchen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private m_SearchDest As System.Windows.Forms.TextBox
    Private m_SearchSource As System.Windows.Forms.TextBox
    Private m_BackgroundBooking As ComponentModel.BackgroundWorker
    Private m_BackgroundWorkerUpdateData As ComponentModel.BackgroundWorker
    Private m_StatusMsg As System.Windows.Forms.Label
    Private m_BackgroundWorkerPrepareData As ComponentModel.BackgroundWorker
    Private LieferantID As System.Windows.Forms.ColumnHeader
    Private m_DataSource As System.Windows.Forms.ListView
    Private DestinationLabel As System.Windows.Forms.Label
    Private SourceLabel As System.Windows.Forms.Label
    Private m_BookingProgressBar As System.Windows.Forms.ProgressBar
    Private m_DestinationStock As System.Windows.Forms.ListView
    Private Cancel As System.Windows.Forms.Button
    Private OK As System.Windows.Forms.Button
    Private m_DestLagerort As System.Windows.Forms.ColumnHeader
    Private m_SourceStock As System.Windows.Forms.ListView
End Class
End Namespace
