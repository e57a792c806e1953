Namespace GalvoTra
Partial Class Printer
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
    Private Sub InitializeComponent()
        Me.m_PageSetupDialog = New System.Windows.Forms.PageSetupDialog()
        Me.m_InstalledPrinters = New System.Windows.Forms.ComboBox()
        Me.l_PrinterLabel = New System.Windows.Forms.Label()
        Me.m_ZoomScrollBar = New System.Windows.Forms.VScrollBar()
        Me.m_PageScrollBar = New System.Windows.Forms.HScrollBar()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.lbl_PageNavigation = New System.Windows.Forms.Label()
        Me.m_ZoomOneToOne = New System.Windows.Forms.Button()
        Me.m_PreviewControl = New System.Windows.Forms.PrintPreviewControl()
        Me.m_PageSetup = New System.Windows.Forms.GroupBox()
        Me.m_MarginBottom = New System.Windows.Forms.TextBox()
        Me.m_MarginTop = New System.Windows.Forms.TextBox()
        Me.m_MarginRight = New System.Windows.Forms.TextBox()
        Me.m_MarginLeft = New System.Windows.Forms.TextBox()
        Me.l_MarginBottom = New System.Windows.Forms.Label()
        Me.l_MarginTop = New System.Windows.Forms.Label()
        Me.l_MarginRight = New System.Windows.Forms.Label()
        Me.l_MarginLeft = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.m_Querformat = New System.Windows.Forms.RadioButton()
        Me.m_Hochformat = New System.Windows.Forms.RadioButton()
        Me.m_Close = New System.Windows.Forms.Button()
        Me.m_Print = New System.Windows.Forms.Button()
        Me.m_LabelSetup = New System.Windows.Forms.GroupBox()
        Me.m_DrawLabelFrame = New System.Windows.Forms.CheckBox()
        Me.m_SaveLabelSettings = New System.Windows.Forms.Button()
        Me.l_Padding = New System.Windows.Forms.Label()
        Me.m_PaddingBottom = New System.Windows.Forms.TextBox()
        Me.m_PaddingRight = New System.Windows.Forms.TextBox()
        Me.l_PaddingBottom = New System.Windows.Forms.Label()
        Me.l_PaddingRight = New System.Windows.Forms.Label()
        Me.m_PaddingTop = New System.Windows.Forms.TextBox()
        Me.m_LabelHeight = New System.Windows.Forms.TextBox()
        Me.m_PaddingLeft = New System.Windows.Forms.TextBox()
        Me.m_LabelWith = New System.Windows.Forms.TextBox()
        Me.l_PaddingTop = New System.Windows.Forms.Label()
        Me.l_LableHeight = New System.Windows.Forms.Label()
        Me.l_PaddingLeft = New System.Windows.Forms.Label()
        Me.l_LabelWith = New System.Windows.Forms.Label()
        Me.l_Measurement = New System.Windows.Forms.Label()
        Me.printDialog1 = New System.Windows.Forms.PrintDialog()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.m_PrintSelectedPage = New System.Windows.Forms.RadioButton()
        Me.m_PrintPageRange = New System.Windows.Forms.TextBox()
        Me.m_PrintCurPage = New System.Windows.Forms.RadioButton()
        Me.m_PrintAllPages = New System.Windows.Forms.RadioButton()
        Me.panel1.SuspendLayout
        Me.m_PageSetup.SuspendLayout
        Me.m_LabelSetup.SuspendLayout
        Me.groupBox1.SuspendLayout
        Me.SuspendLayout
        '
        'm_InstalledPrinters
        '
        Me.m_InstalledPrinters.FormattingEnabled = true
        Me.m_InstalledPrinters.Location = New System.Drawing.Point(12, 38)
        Me.m_InstalledPrinters.Name = "m_InstalledPrinters"
        Me.m_InstalledPrinters.Size = New System.Drawing.Size(277, 21)
        Me.m_InstalledPrinters.TabIndex = 1
        AddHandler Me.m_InstalledPrinters.SelectedIndexChanged, AddressOf Me.SetCurrentPrinter
        '
        'l_PrinterLabel
        '
        Me.l_PrinterLabel.Location = New System.Drawing.Point(12, 12)
        Me.l_PrinterLabel.Name = "l_PrinterLabel"
        Me.l_PrinterLabel.Size = New System.Drawing.Size(100, 23)
        Me.l_PrinterLabel.TabIndex = 0
        Me.l_PrinterLabel.Text = "Drucker:"
        Me.l_PrinterLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_ZoomScrollBar
        '
        Me.m_ZoomScrollBar.Location = New System.Drawing.Point(97, 436)
        Me.m_ZoomScrollBar.Name = "m_ZoomScrollBar"
        Me.m_ZoomScrollBar.Size = New System.Drawing.Size(20, 25)
        Me.m_ZoomScrollBar.TabIndex = 1
        AddHandler Me.m_ZoomScrollBar.Scroll, AddressOf Me.ZoomPreview
        '
        'm_PageScrollBar
        '
        Me.m_PageScrollBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.m_PageScrollBar.LargeChange = 1
        Me.m_PageScrollBar.Location = New System.Drawing.Point(136, 436)
        Me.m_PageScrollBar.Name = "m_PageScrollBar"
        Me.m_PageScrollBar.Size = New System.Drawing.Size(222, 25)
        Me.m_PageScrollBar.TabIndex = 2
        AddHandler Me.m_PageScrollBar.Scroll, AddressOf Me.ChangePreviewPage
        '
        'panel1
        '
        Me.panel1.AutoSize = true
        Me.panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.panel1.BackColor = System.Drawing.Color.CornflowerBlue
        Me.panel1.Controls.Add(Me.lbl_PageNavigation)
        Me.panel1.Controls.Add(Me.m_ZoomOneToOne)
        Me.panel1.Controls.Add(Me.m_ZoomScrollBar)
        Me.panel1.Controls.Add(Me.m_PageScrollBar)
        Me.panel1.Controls.Add(Me.m_PreviewControl)
        Me.panel1.Location = New System.Drawing.Point(295, 12)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(360, 492)
        Me.panel1.TabIndex = 5
        '
        'lbl_PageNavigation
        '
        Me.lbl_PageNavigation.BackColor = System.Drawing.SystemColors.HighlightText
        Me.lbl_PageNavigation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lbl_PageNavigation.Location = New System.Drawing.Point(3, 467)
        Me.lbl_PageNavigation.Name = "lbl_PageNavigation"
        Me.lbl_PageNavigation.Size = New System.Drawing.Size(354, 23)
        Me.lbl_PageNavigation.TabIndex = 16
        Me.lbl_PageNavigation.Text = "Seite 1/1"
        Me.lbl_PageNavigation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'm_ZoomOneToOne
        '
        Me.m_ZoomOneToOne.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.m_ZoomOneToOne.Location = New System.Drawing.Point(3, 436)
        Me.m_ZoomOneToOne.Name = "m_ZoomOneToOne"
        Me.m_ZoomOneToOne.Size = New System.Drawing.Size(75, 23)
        Me.m_ZoomOneToOne.TabIndex = 0
        Me.m_ZoomOneToOne.Text = "1 : 1"
        Me.m_ZoomOneToOne.UseVisualStyleBackColor = true
        AddHandler Me.m_ZoomOneToOne.Click, AddressOf Me.ZoomOneToOne
        '
        'm_PreviewControl
        '
        Me.m_PreviewControl.AutoZoom = false
        Me.m_PreviewControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.m_PreviewControl.Location = New System.Drawing.Point(0, 0)
        Me.m_PreviewControl.Name = "m_PreviewControl"
        Me.m_PreviewControl.Size = New System.Drawing.Size(360, 435)
        Me.m_PreviewControl.TabIndex = 0
        Me.m_PreviewControl.Zoom = 1R
        '
        'm_PageSetup
        '
        Me.m_PageSetup.Controls.Add(Me.m_MarginBottom)
        Me.m_PageSetup.Controls.Add(Me.m_MarginTop)
        Me.m_PageSetup.Controls.Add(Me.m_MarginRight)
        Me.m_PageSetup.Controls.Add(Me.m_MarginLeft)
        Me.m_PageSetup.Controls.Add(Me.l_MarginBottom)
        Me.m_PageSetup.Controls.Add(Me.l_MarginTop)
        Me.m_PageSetup.Controls.Add(Me.l_MarginRight)
        Me.m_PageSetup.Controls.Add(Me.l_MarginLeft)
        Me.m_PageSetup.Controls.Add(Me.label1)
        Me.m_PageSetup.Controls.Add(Me.m_Querformat)
        Me.m_PageSetup.Controls.Add(Me.m_Hochformat)
        Me.m_PageSetup.Location = New System.Drawing.Point(12, 74)
        Me.m_PageSetup.Name = "m_PageSetup"
        Me.m_PageSetup.Size = New System.Drawing.Size(277, 122)
        Me.m_PageSetup.TabIndex = 2
        Me.m_PageSetup.TabStop = false
        Me.m_PageSetup.Text = "Seiten - Einstellungen"
        '
        'm_MarginBottom
        '
        Me.m_MarginBottom.Location = New System.Drawing.Point(219, 89)
        Me.m_MarginBottom.Name = "m_MarginBottom"
        Me.m_MarginBottom.Size = New System.Drawing.Size(51, 20)
        Me.m_MarginBottom.TabIndex = 10
        Me.m_MarginBottom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        AddHandler Me.m_MarginBottom.Validating, AddressOf Me.VerifyMargins
        '
        'm_MarginTop
        '
        Me.m_MarginTop.Location = New System.Drawing.Point(219, 66)
        Me.m_MarginTop.Name = "m_MarginTop"
        Me.m_MarginTop.Size = New System.Drawing.Size(51, 20)
        Me.m_MarginTop.TabIndex = 6
        Me.m_MarginTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        AddHandler Me.m_MarginTop.Validating, AddressOf Me.VerifyMargins
        '
        'm_MarginRight
        '
        Me.m_MarginRight.Location = New System.Drawing.Point(87, 89)
        Me.m_MarginRight.Name = "m_MarginRight"
        Me.m_MarginRight.Size = New System.Drawing.Size(51, 20)
        Me.m_MarginRight.TabIndex = 8
        Me.m_MarginRight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        AddHandler Me.m_MarginRight.Validating, AddressOf Me.VerifyMargins
        '
        'm_MarginLeft
        '
        Me.m_MarginLeft.Location = New System.Drawing.Point(87, 66)
        Me.m_MarginLeft.Name = "m_MarginLeft"
        Me.m_MarginLeft.Size = New System.Drawing.Size(51, 20)
        Me.m_MarginLeft.TabIndex = 4
        Me.m_MarginLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        AddHandler Me.m_MarginLeft.Validating, AddressOf Me.VerifyMargins
        '
        'l_MarginBottom
        '
        Me.l_MarginBottom.Location = New System.Drawing.Point(144, 92)
        Me.l_MarginBottom.Name = "l_MarginBottom"
        Me.l_MarginBottom.Size = New System.Drawing.Size(75, 23)
        Me.l_MarginBottom.TabIndex = 9
        Me.l_MarginBottom.Text = "Unten (mm)"
        '
        'l_MarginTop
        '
        Me.l_MarginTop.Location = New System.Drawing.Point(144, 69)
        Me.l_MarginTop.Name = "l_MarginTop"
        Me.l_MarginTop.Size = New System.Drawing.Size(75, 23)
        Me.l_MarginTop.TabIndex = 5
        Me.l_MarginTop.Text = "Oben (mm)"
        '
        'l_MarginRight
        '
        Me.l_MarginRight.Location = New System.Drawing.Point(6, 92)
        Me.l_MarginRight.Name = "l_MarginRight"
        Me.l_MarginRight.Size = New System.Drawing.Size(75, 23)
        Me.l_MarginRight.TabIndex = 7
        Me.l_MarginRight.Text = "Rechts (mm)"
        '
        'l_MarginLeft
        '
        Me.l_MarginLeft.Location = New System.Drawing.Point(6, 69)
        Me.l_MarginLeft.Name = "l_MarginLeft"
        Me.l_MarginLeft.Size = New System.Drawing.Size(75, 23)
        Me.l_MarginLeft.TabIndex = 3
        Me.l_MarginLeft.Text = "Links (mm)"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(6, 46)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(100, 23)
        Me.label1.TabIndex = 2
        Me.label1.Text = "Seiten-Ränder:"
        '
        'm_Querformat
        '
        Me.m_Querformat.Location = New System.Drawing.Point(128, 19)
        Me.m_Querformat.Name = "m_Querformat"
        Me.m_Querformat.Size = New System.Drawing.Size(104, 24)
        Me.m_Querformat.TabIndex = 1
        Me.m_Querformat.Text = "Querformat"
        Me.m_Querformat.UseVisualStyleBackColor = true
        AddHandler Me.m_Querformat.Click, AddressOf Me.ToggleLandscape
        '
        'm_Hochformat
        '
        Me.m_Hochformat.Checked = true
        Me.m_Hochformat.Location = New System.Drawing.Point(6, 19)
        Me.m_Hochformat.Name = "m_Hochformat"
        Me.m_Hochformat.Size = New System.Drawing.Size(104, 24)
        Me.m_Hochformat.TabIndex = 0
        Me.m_Hochformat.TabStop = true
        Me.m_Hochformat.Text = "Hochformat"
        Me.m_Hochformat.UseVisualStyleBackColor = true
        AddHandler Me.m_Hochformat.Click, AddressOf Me.ToggleLandscape
        '
        'm_Close
        '
        Me.m_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.m_Close.Location = New System.Drawing.Point(184, 484)
        Me.m_Close.Name = "m_Close"
        Me.m_Close.Size = New System.Drawing.Size(75, 23)
        Me.m_Close.TabIndex = 1
        Me.m_Close.Text = "Schließen"
        Me.m_Close.UseVisualStyleBackColor = true
        AddHandler Me.m_Close.Click, AddressOf Me.CloseDlg
        '
        'm_Print
        '
        Me.m_Print.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.m_Print.Location = New System.Drawing.Point(18, 484)
        Me.m_Print.Name = "m_Print"
        Me.m_Print.Size = New System.Drawing.Size(75, 23)
        Me.m_Print.TabIndex = 0
        Me.m_Print.Text = "Drucken"
        Me.m_Print.UseVisualStyleBackColor = true
        AddHandler Me.m_Print.Click, AddressOf Me.SendToPrinter
        '
        'm_LabelSetup
        '
        Me.m_LabelSetup.Controls.Add(Me.m_DrawLabelFrame)
        Me.m_LabelSetup.Controls.Add(Me.m_SaveLabelSettings)
        Me.m_LabelSetup.Controls.Add(Me.l_Padding)
        Me.m_LabelSetup.Controls.Add(Me.m_PaddingBottom)
        Me.m_LabelSetup.Controls.Add(Me.m_PaddingRight)
        Me.m_LabelSetup.Controls.Add(Me.l_PaddingBottom)
        Me.m_LabelSetup.Controls.Add(Me.l_PaddingRight)
        Me.m_LabelSetup.Controls.Add(Me.m_PaddingTop)
        Me.m_LabelSetup.Controls.Add(Me.m_LabelHeight)
        Me.m_LabelSetup.Controls.Add(Me.m_PaddingLeft)
        Me.m_LabelSetup.Controls.Add(Me.m_LabelWith)
        Me.m_LabelSetup.Controls.Add(Me.l_PaddingTop)
        Me.m_LabelSetup.Controls.Add(Me.l_LableHeight)
        Me.m_LabelSetup.Controls.Add(Me.l_PaddingLeft)
        Me.m_LabelSetup.Controls.Add(Me.l_LabelWith)
        Me.m_LabelSetup.Controls.Add(Me.l_Measurement)
        Me.m_LabelSetup.Location = New System.Drawing.Point(12, 202)
        Me.m_LabelSetup.Name = "m_LabelSetup"
        Me.m_LabelSetup.Size = New System.Drawing.Size(277, 194)
        Me.m_LabelSetup.TabIndex = 3
        Me.m_LabelSetup.TabStop = false
        Me.m_LabelSetup.Text = "Etikett - Einstellungen"
        '
        'm_DrawLabelFrame
        '
        Me.m_DrawLabelFrame.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.m_DrawLabelFrame.Location = New System.Drawing.Point(6, 19)
        Me.m_DrawLabelFrame.Name = "m_DrawLabelFrame"
        Me.m_DrawLabelFrame.Size = New System.Drawing.Size(166, 24)
        Me.m_DrawLabelFrame.TabIndex = 0
        Me.m_DrawLabelFrame.Text = "Etikett mit Rahmen drucken"
        Me.m_DrawLabelFrame.UseVisualStyleBackColor = true
        AddHandler Me.m_DrawLabelFrame.Click, AddressOf Me.ToggleDrawLabelFrame
        '
        'm_SaveLabelSettings
        '
        Me.m_SaveLabelSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.m_SaveLabelSettings.Location = New System.Drawing.Point(97, 171)
        Me.m_SaveLabelSettings.Name = "m_SaveLabelSettings"
        Me.m_SaveLabelSettings.Size = New System.Drawing.Size(75, 23)
        Me.m_SaveLabelSettings.TabIndex = 15
        Me.m_SaveLabelSettings.Text = "Anwenden"
        Me.m_SaveLabelSettings.UseVisualStyleBackColor = true
        AddHandler Me.m_SaveLabelSettings.Click, AddressOf Me.SavePageSetup
        '
        'l_Padding
        '
        Me.l_Padding.Location = New System.Drawing.Point(6, 92)
        Me.l_Padding.Name = "l_Padding"
        Me.l_Padding.Size = New System.Drawing.Size(100, 23)
        Me.l_Padding.TabIndex = 6
        Me.l_Padding.Text = "Zwischenräume:"
        '
        'm_PaddingBottom
        '
        Me.m_PaddingBottom.Location = New System.Drawing.Point(219, 144)
        Me.m_PaddingBottom.Name = "m_PaddingBottom"
        Me.m_PaddingBottom.Size = New System.Drawing.Size(51, 20)
        Me.m_PaddingBottom.TabIndex = 14
        Me.m_PaddingBottom.Text = "0"
        Me.m_PaddingBottom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        AddHandler Me.m_PaddingBottom.Validating, AddressOf Me.VerifyPaddings
        '
        'm_PaddingRight
        '
        Me.m_PaddingRight.Location = New System.Drawing.Point(87, 144)
        Me.m_PaddingRight.Name = "m_PaddingRight"
        Me.m_PaddingRight.Size = New System.Drawing.Size(51, 20)
        Me.m_PaddingRight.TabIndex = 12
        Me.m_PaddingRight.Text = "0"
        Me.m_PaddingRight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        AddHandler Me.m_PaddingRight.Validating, AddressOf Me.VerifyPaddings
        '
        'l_PaddingBottom
        '
        Me.l_PaddingBottom.Location = New System.Drawing.Point(144, 147)
        Me.l_PaddingBottom.Name = "l_PaddingBottom"
        Me.l_PaddingBottom.Size = New System.Drawing.Size(75, 23)
        Me.l_PaddingBottom.TabIndex = 13
        Me.l_PaddingBottom.Text = "Unten (mm)"
        '
        'l_PaddingRight
        '
        Me.l_PaddingRight.Location = New System.Drawing.Point(6, 147)
        Me.l_PaddingRight.Name = "l_PaddingRight"
        Me.l_PaddingRight.Size = New System.Drawing.Size(75, 23)
        Me.l_PaddingRight.TabIndex = 11
        Me.l_PaddingRight.Text = "Rechts (mm)"
        '
        'm_PaddingTop
        '
        Me.m_PaddingTop.Location = New System.Drawing.Point(219, 118)
        Me.m_PaddingTop.Name = "m_PaddingTop"
        Me.m_PaddingTop.Size = New System.Drawing.Size(51, 20)
        Me.m_PaddingTop.TabIndex = 10
        Me.m_PaddingTop.Text = "0"
        Me.m_PaddingTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        AddHandler Me.m_PaddingTop.Validating, AddressOf Me.VerifyPaddings
        '
        'm_LabelHeight
        '
        Me.m_LabelHeight.Location = New System.Drawing.Point(219, 66)
        Me.m_LabelHeight.Name = "m_LabelHeight"
        Me.m_LabelHeight.Size = New System.Drawing.Size(51, 20)
        Me.m_LabelHeight.TabIndex = 5
        Me.m_LabelHeight.Text = "25"
        Me.m_LabelHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        AddHandler Me.m_LabelHeight.Validating, AddressOf Me.VerifyMargins
        '
        'm_PaddingLeft
        '
        Me.m_PaddingLeft.Location = New System.Drawing.Point(87, 118)
        Me.m_PaddingLeft.Name = "m_PaddingLeft"
        Me.m_PaddingLeft.Size = New System.Drawing.Size(51, 20)
        Me.m_PaddingLeft.TabIndex = 8
        Me.m_PaddingLeft.Text = "0"
        Me.m_PaddingLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        AddHandler Me.m_PaddingLeft.Validating, AddressOf Me.VerifyPaddings
        '
        'm_LabelWith
        '
        Me.m_LabelWith.Location = New System.Drawing.Point(87, 66)
        Me.m_LabelWith.Name = "m_LabelWith"
        Me.m_LabelWith.Size = New System.Drawing.Size(51, 20)
        Me.m_LabelWith.TabIndex = 3
        Me.m_LabelWith.Text = "80"
        Me.m_LabelWith.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        AddHandler Me.m_LabelWith.Validating, AddressOf Me.VerifyMargins
        '
        'l_PaddingTop
        '
        Me.l_PaddingTop.Location = New System.Drawing.Point(144, 121)
        Me.l_PaddingTop.Name = "l_PaddingTop"
        Me.l_PaddingTop.Size = New System.Drawing.Size(75, 23)
        Me.l_PaddingTop.TabIndex = 9
        Me.l_PaddingTop.Text = "Oben (mm)"
        '
        'l_LableHeight
        '
        Me.l_LableHeight.Location = New System.Drawing.Point(144, 69)
        Me.l_LableHeight.Name = "l_LableHeight"
        Me.l_LableHeight.Size = New System.Drawing.Size(75, 23)
        Me.l_LableHeight.TabIndex = 4
        Me.l_LableHeight.Text = "Höhe (mm)"
        '
        'l_PaddingLeft
        '
        Me.l_PaddingLeft.Location = New System.Drawing.Point(6, 121)
        Me.l_PaddingLeft.Name = "l_PaddingLeft"
        Me.l_PaddingLeft.Size = New System.Drawing.Size(75, 23)
        Me.l_PaddingLeft.TabIndex = 7
        Me.l_PaddingLeft.Text = "Links (mm)"
        '
        'l_LabelWith
        '
        Me.l_LabelWith.Location = New System.Drawing.Point(6, 69)
        Me.l_LabelWith.Name = "l_LabelWith"
        Me.l_LabelWith.Size = New System.Drawing.Size(75, 23)
        Me.l_LabelWith.TabIndex = 2
        Me.l_LabelWith.Text = "Breite (mm)"
        '
        'l_Measurement
        '
        Me.l_Measurement.Location = New System.Drawing.Point(6, 46)
        Me.l_Measurement.Name = "l_Measurement"
        Me.l_Measurement.Size = New System.Drawing.Size(100, 23)
        Me.l_Measurement.TabIndex = 1
        Me.l_Measurement.Text = "Größe:"
        '
        'printDialog1
        '
        Me.printDialog1.UseEXDialog = true
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.m_PrintSelectedPage)
        Me.groupBox1.Controls.Add(Me.m_PrintPageRange)
        Me.groupBox1.Controls.Add(Me.m_PrintCurPage)
        Me.groupBox1.Controls.Add(Me.m_PrintAllPages)
        Me.groupBox1.Location = New System.Drawing.Point(12, 404)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(277, 74)
        Me.groupBox1.TabIndex = 6
        Me.groupBox1.TabStop = false
        Me.groupBox1.Text = "Zu druckende Seiten"
        '
        'm_PrintSelectedPage
        '
        Me.m_PrintSelectedPage.Location = New System.Drawing.Point(6, 44)
        Me.m_PrintSelectedPage.Name = "m_PrintSelectedPage"
        Me.m_PrintSelectedPage.Size = New System.Drawing.Size(62, 24)
        Me.m_PrintSelectedPage.TabIndex = 2
        Me.m_PrintSelectedPage.Text = "Seiten"
        Me.m_PrintSelectedPage.UseVisualStyleBackColor = true
        AddHandler Me.m_PrintSelectedPage.Click, AddressOf Me.SetupPageRange
        '
        'm_PrintPageRange
        '
        Me.m_PrintPageRange.Enabled = false
        Me.m_PrintPageRange.Location = New System.Drawing.Point(87, 48)
        Me.m_PrintPageRange.Name = "m_PrintPageRange"
        Me.m_PrintPageRange.Size = New System.Drawing.Size(94, 20)
        Me.m_PrintPageRange.TabIndex = 3
        '
        'm_PrintCurPage
        '
        Me.m_PrintCurPage.Location = New System.Drawing.Point(87, 19)
        Me.m_PrintCurPage.Name = "m_PrintCurPage"
        Me.m_PrintCurPage.Size = New System.Drawing.Size(94, 24)
        Me.m_PrintCurPage.TabIndex = 1
        Me.m_PrintCurPage.Text = "Aktuelle Seite"
        Me.m_PrintCurPage.UseVisualStyleBackColor = true
        AddHandler Me.m_PrintCurPage.Click, AddressOf Me.SetupPageRange
        '
        'm_PrintAllPages
        '
        Me.m_PrintAllPages.Checked = true
        Me.m_PrintAllPages.Location = New System.Drawing.Point(6, 19)
        Me.m_PrintAllPages.Name = "m_PrintAllPages"
        Me.m_PrintAllPages.Size = New System.Drawing.Size(62, 24)
        Me.m_PrintAllPages.TabIndex = 0
        Me.m_PrintAllPages.TabStop = true
        Me.m_PrintAllPages.Text = "Alle"
        Me.m_PrintAllPages.UseVisualStyleBackColor = true
        AddHandler Me.m_PrintAllPages.Click, AddressOf Me.SetupPageRange
        '
        'Printer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(678, 511)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.m_LabelSetup)
        Me.Controls.Add(Me.m_Print)
        Me.Controls.Add(Me.m_Close)
        Me.Controls.Add(Me.m_PageSetup)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.l_PrinterLabel)
        Me.Controls.Add(Me.m_InstalledPrinters)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "Printer"
        Me.Text = "Printer"
        Me.panel1.ResumeLayout(false)
        Me.m_PageSetup.ResumeLayout(false)
        Me.m_PageSetup.PerformLayout
        Me.m_LabelSetup.ResumeLayout(false)
        Me.m_LabelSetup.PerformLayout
        Me.groupBox1.ResumeLayout(false)
        Me.groupBox1.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Private lbl_PageNavigation As System.Windows.Forms.Label
    Private m_PrintAllPages As System.Windows.Forms.RadioButton
    Private m_PrintCurPage As System.Windows.Forms.RadioButton
    Private m_PrintPageRange As System.Windows.Forms.TextBox
    Private m_PrintSelectedPage As System.Windows.Forms.RadioButton
    Private groupBox1 As System.Windows.Forms.GroupBox
    Private printDialog1 As System.Windows.Forms.PrintDialog
    Private m_DrawLabelFrame As System.Windows.Forms.CheckBox
    Private m_SaveLabelSettings As System.Windows.Forms.Button
    Private l_Measurement As System.Windows.Forms.Label
    Private l_LabelWith As System.Windows.Forms.Label
    Private l_PaddingLeft As System.Windows.Forms.Label
    Private l_LableHeight As System.Windows.Forms.Label
    Private l_PaddingTop As System.Windows.Forms.Label
    Private m_LabelWith As System.Windows.Forms.TextBox
    Private m_PaddingLeft As System.Windows.Forms.TextBox
    Private m_LabelHeight As System.Windows.Forms.TextBox
    Private m_PaddingTop As System.Windows.Forms.TextBox
    Private l_PaddingRight As System.Windows.Forms.Label
    Private l_PaddingBottom As System.Windows.Forms.Label
    Private m_PaddingRight As System.Windows.Forms.TextBox
    Private m_PaddingBottom As System.Windows.Forms.TextBox
    Private l_Padding As System.Windows.Forms.Label
    Private m_LabelSetup As System.Windows.Forms.GroupBox
    Private m_Print As System.Windows.Forms.Button
    Private m_Close As System.Windows.Forms.Button
    Private label1 As System.Windows.Forms.Label
    Private l_MarginLeft As System.Windows.Forms.Label
    Private l_MarginRight As System.Windows.Forms.Label
    Private l_MarginTop As System.Windows.Forms.Label
    Private l_MarginBottom As System.Windows.Forms.Label
    Private m_MarginLeft As System.Windows.Forms.TextBox
    Private m_MarginRight As System.Windows.Forms.TextBox
    Private m_MarginTop As System.Windows.Forms.TextBox
    Private m_MarginBottom As System.Windows.Forms.TextBox
    Private m_Hochformat As System.Windows.Forms.RadioButton
    Private m_Querformat As System.Windows.Forms.RadioButton
    Private m_PageSetup As System.Windows.Forms.GroupBox
    Private m_ZoomOneToOne As System.Windows.Forms.Button
    Private panel1 As System.Windows.Forms.Panel
    Private m_PageScrollBar As System.Windows.Forms.HScrollBar
    Private m_ZoomScrollBar As System.Windows.Forms.VScrollBar
    Private l_PrinterLabel As System.Windows.Forms.Label
    Private m_InstalledPrinters As System.Windows.Forms.ComboBox
    Private m_PageSetupDialog As System.Windows.Forms.PageSetupDialog
    Private m_PreviewControl As System.Windows.Forms.PrintPreviewControl
End Class
End Namespace
