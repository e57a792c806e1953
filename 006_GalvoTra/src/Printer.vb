' Shows a print preview of a list of labels and prints them on label sheets, with dialog settings
' that persist in the registry. The constructors load the saved orientation, margins and label
' layout and pick a printer through GetPrinters, which fills m_PageSettings through
' InitPrinterPageSettings. Each preview or print run goes through BeginPrint, QueryPageSettings
' and PrintPage for every page, then EndPrint. PrintPage lays the labels into a grid and counts
' pages in m_ActPage. The first full run stores the page count in m_PagesTotal. Changing the
' printer or saving the page setup resets that count, so the next preview counts the pages again.
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Globalization

Namespace GalvoTra
Partial Public Class Printer

#Region "Membervariables"

    ''' <summary>
    ''' The one document that drives both the preview control and the real printout; its event
    ''' handlers are hooked up in the default constructor.
    ''' </summary>
    Private m_DocumentToPrint As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Page counter shared by PrintPage, EndPrint and the navigation. During a run it is the
    ''' 1-based number of the page being produced. Between runs it is the page shown in the preview.
    ''' </summary>
    Private m_ActPage As Long
    ''' <summary>
    ''' First and last page of the requested range, 1-based and inclusive; PrintThisPage checks
    ''' against them unless the run is a preview.
    ''' </summary>
    Private m_PrintPageFrom As Long
    Private m_PrintPageTo As Long
    ''' <summary>
    ''' Zero means not yet counted; EndPrint then takes the count from the finished run.
    ''' </summary>
    Private m_PagesTotal As Long
    ''' <summary>
    ''' Working copy of the page layout in the units produced by mm2Pixel, apart from the printer
    ''' values (hard margins, bounds, paper) copied in InitPrinterPageSettings.
    ''' </summary>
    Private m_PageSettings As PrinterPageSettings
    Private m_ObjectsToPrint As PrintableObject
    Private m_RootPoint As Point
    ''' <summary>
    ''' Label count per page, indexed by page number so slot 0 is unused; PrintPage grows it with
    ''' ReDim Preserve as pages are reached.
    ''' </summary>
    Private m_ItemsPerPage(1) As Integer

#End Region

#Region "Constructor"
  
    ''' <summary>
    ''' Calls the default constructor first so the form and the print document exist, then copies
    ''' the caller's labels one by one into a fresh PrintableObject.
    ''' </summary>
    Public Sub New(ByVal p_Object As PrintableObject)

        Me.New()
        m_ObjectsToPrint = New PrintableObject
        For Each x As PrintableObject.Label In p_Object.GetItems
            m_ObjectsToPrint.PrintableObjectColletion.Add(x)
        Next
    End Sub

    Public Sub New()
        'Display-Sache
        Me.InitializeComponent()

        ' Set here to the origin; nothing in this class reads it.
        m_RootPoint.X = 0
        m_RootPoint.Y = 0

        'Das Druckdokument selbst
        m_DocumentToPrint = New PrintDocument()
        m_DocumentToPrint.DocumentName = "MITETOR-Lagerfuchs Druckausgabe"

        'Die Events...
        AddHandler m_DocumentToPrint.BeginPrint, AddressOf Me.BeginPrint
        ' BeginPrint resets the page counter and PrintPage then produces one page per call until
        ' HasMorePages is False. The preview uses the same handlers, so it and the printout share
        ' one layout.
        AddHandler m_DocumentToPrint.PrintPage, AddressOf Me.PrintPage
        AddHandler m_DocumentToPrint.EndPrint, AddressOf Me.EndPrint
        AddHandler m_DocumentToPrint.QueryPageSettings, AddressOf Me.QueryPageSettings

        ' Assigning the document makes the preview control render it, which runs the print events
        ' once.
        m_PreviewControl.Document = m_DocumentToPrint

        'Wie sieht das Papier aus?
        If GetRegKeyValue("System\Print", "Orientation", "Querformat") = "Querformat" Then
            m_Querformat.Checked = True
        Else
            m_Hochformat.Checked = True
        End If
        'Wo soll gedruckt werden?
        Dim l_Margins() As String = GetRegKeyValue("System\Print", "Margins", "5;5;5;5").Split(";"c)
        m_MarginLeft.Text = l_Margins(0)
        m_MarginRight.Text = l_Margins(1)
        m_MarginTop.Text = l_Margins(2)
        m_MarginBottom.Text = l_Margins(3)

        'Was soll gedruckt werden?
        Dim l_Paddings() As String = GetRegKeyValue("System\Print", "Paddings", "97;42;0;0;0;0;1").Split(";"c)
        m_LabelWith.Text = l_Paddings(0)
        m_LabelHeight.Text = l_Paddings(1)
        m_PaddingLeft.Text = l_Paddings(2)
        m_PaddingRight.Text = l_Paddings(3)
        m_PaddingTop.Text = l_Paddings(4)
        m_PaddingBottom.Text = l_Paddings(5)
        m_DrawLabelFrame.Checked = l_Paddings(6) = "1"

        'Einige wichtige Infos initialisieren
        m_ZoomScrollBar.ForeColor = Color.AliceBlue
        ' Start value of the zoom bar. ZoomPreview derives the zoom from the distance between the
        ' bar's Maximum and its Value.
        m_ZoomScrollBar.Value = 10

        ' All counters start at zero so the first preview run counts the pages in EndPrint.
        m_ActPage = 0
        m_PagesTotal = 0
        m_PrintPageFrom = 0
        m_PrintPageTo = 0

        'Auflistung aller vorhandenen Drucker
        GetPrinters()

    End Sub

#End Region

#Region "Drucker"

    ''' <summary>
    ''' Fills the printer combo box and chooses one printer. The first printer flagged as system
    ''' default is taken, but a printer name stored in the registry wins whenever it is installed.
    ''' </summary>
    Private Sub GetPrinters()

        Dim prtSettings As New PrinterSettings
        Dim prtName As String = ""
        Dim sysDefault As String = GetRegKeyValue("System\Print", "DefaultPrinter", "")

        'Auflistung aller vorhandenen Drucker
        For Each l_PrinterName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            'Drucker in der Combobox eintragen
            m_InstalledPrinters.Items.Add(l_PrinterName)
            'Die Eigenschaften des Druckers auslesen
            prtSettings.PrinterName = l_PrinterName
            'Gibt es einen Standard-Drucker? (Ich wähle den Ersten...)
            If prtSettings.IsDefaultPrinter And prtName.Length = 0 Then prtName = l_PrinterName
            '... oder anders: Hat unser Spitzenprogrammierer eine Vorgabe getroffen?
            If prtSettings.PrinterName = sysDefault Then prtName = sysDefault

        Next

        'Alles gefunden? Gut, dann los!
        If prtName.Length > 0 Then
            ' Only when a printer was found are the document and m_PageSettings set up. With
            ' p_FromPrinter True the printer's hard margins are copied too.
            Me.m_InstalledPrinters.Text = prtName
            m_DocumentToPrint.PrinterSettings.PrinterName = prtName
            InitPrinterPageSettings(m_DocumentToPrint.PrinterSettings.DefaultPageSettings, True)

        End If

    End Sub

    ''' <summary>
    ''' Runs when the printer selection changes. It stores the choice, reloads paper and hard
    ''' margins from the new printer and clears the page counters so the next preview counts pages
    ''' again.
    ''' </summary>
    Public Sub SetCurrentPrinter(ByVal sender As Object, ByVal e As EventArgs)

        'Falls zur Zeit kein Drucker ausgewählt wurde, die Eigenschaften also nicht zurückgesetzt werden müssen...
        If Me.m_InstalledPrinters.SelectedIndex = -1 Then Exit Sub
        'Drucker in die Registry hauen
        SetRegKeyValue("System\Print", "DefaultPrinter", Me.m_InstalledPrinters.Text)
        m_DocumentToPrint.PrinterSettings.PrinterName = Me.m_InstalledPrinters.Text

        'Neue Seiteneinstellungen
        InitPrinterPageSettings(m_DocumentToPrint.PrinterSettings.DefaultPageSettings, True)
        'Den Preview anpassen
        Me.m_PreviewControl.InvalidatePreview()
        'Einige wichtige Infos initialisieren
        m_ActPage = 0
        m_PagesTotal = 0
        m_PrintPageFrom = 0
        m_PrintPageTo = 0
        ' Drops the stored per-page counts; PrintPage grows the array again from page 1.
        ReDim Me.m_ItemsPerPage(0)

    End Sub

#End Region


    ''' <summary>
    ''' Runs before each page, so every page follows the orientation radio button at the moment it
    ''' is printed.
    ''' </summary>
    Private Sub QueryPageSettings(ByVal sender As Object, ByVal e As QueryPageSettingsEventArgs)
        If Me.m_Querformat.Checked Then e.PageSettings.Landscape = True Else e.PageSettings.Landscape = False
    End Sub

    ''' <summary>
    ''' Runs at the start of every preview or print run. The range from the fields goes into the
    ''' sender's printer settings, and m_ActPage is reset so PrintPage counts from page 1.
    ''' </summary>
    Private Sub BeginPrint(ByVal p_Sender As Object, ByVal e As PrintEventArgs)

        p_Sender.PrinterSettings().PrintRange = PrintRange.SomePages

        p_Sender.PrinterSettings().FromPage = m_PrintPageFrom
        p_Sender.PrinterSettings().ToPage = m_PrintPageTo

        m_ActPage = 0

        If Me.m_Querformat.Checked Then
            'Querformat
            m_DocumentToPrint.PrinterSettings.DefaultPageSettings.Landscape = True
        Else
            m_DocumentToPrint.PrinterSettings.DefaultPageSettings.Landscape = False
        End If

        '-> Margins
        'Wie viele Etiketten passen auf eine Seite?
        InitPrinterPageSettings(m_DocumentToPrint.PrinterSettings.DefaultPageSettings, False)
    End Sub

    ''' <summary>
    ''' The first complete run (m_PagesTotal still 0) leaves m_ActPage at the last page produced,
    ''' which becomes the total. The page scroll bar is zero based, so 5 pages give Maximum 4.
    ''' </summary>
    Private Sub EndPrint(ByVal p_Sender As Object, ByVal e As PrintEventArgs)

        If m_PagesTotal = 0 Then
            m_PagesTotal = m_ActPage
            m_PageScrollBar.Maximum = m_PagesTotal - 1
        End If

        ' After any run the navigation shows the page the preview is on and the range box offers
        ' the full range.
        m_ActPage = m_PageScrollBar.Value + 1
        Me.lbl_PageNavigation.Text = String.Format("Seite {0}/{1}", m_ActPage, m_PagesTotal)

        m_PrintPageRange.Text = String.Format("{0}-{1}", 1, m_PagesTotal)

    End Sub

    ''' <summary>
    ''' Sets the page range from the selected option and prints. "All" gives 1..m_PagesTotal and
    ''' "current" gives m_ActPage alone. "Selected" takes "a-b" text: spaces are removed, the bounds
    ''' are put in order, and a start beyond the total falls back to 1 while an end beyond it is
    ''' capped. Example with 5 pages: "8 - 3" becomes 3..5. Text that is not "a-b" shows a message
    ''' and nothing is printed.
    ''' </summary>
    Public Sub SendToPrinter(ByVal sender As Object, ByVal e As EventArgs)

        'Die Einstellungen stehen im Klartext in den Paging-
        'einstellungen. Also darf ich machen was ich will...
        If Me.m_PrintAllPages.Checked Then
            m_PrintPageFrom = 1
            m_PrintPageTo = m_PagesTotal
        End If

        If Me.m_PrintCurPage.Checked Then
            m_PrintPageFrom = m_ActPage
            m_PrintPageTo = m_ActPage
        End If

        If Me.m_PrintSelectedPage.Checked Then
            'Hmm, der hat sich also für den Druck ausgewählter
            'Seiten entschieden...
            Dim l_RegEx As New Regex("^\d+-\d+$")
            m_PrintPageRange.Text = Regex.Replace(m_PrintPageRange.Text, "\s+", "")
            If l_RegEx.IsMatch(m_PrintPageRange.Text) Then
                'Hmm, scheint es krass eingegeben zu sein...
                Dim l_Temp() As String = Split(m_PrintPageRange.Text, "-")
                Dim l_Lower, l_Upper As Long
                l_Lower = Convert.ToInt64(CInt(l_Temp(0)))
                l_Upper = Convert.ToInt64(CInt(l_Temp(1)))
                If l_Upper > l_Lower Then
                    m_PrintPageFrom = l_Lower
                    m_PrintPageTo = l_Upper
                Else
                    'Ok, er hat es gedreht...
                    m_PrintPageFrom = l_Upper
                    m_PrintPageTo = l_Lower
                End If
                If m_PrintPageFrom > m_PagesTotal Then m_PrintPageFrom = 1
                If m_PrintPageTo > m_PagesTotal Then m_PrintPageTo = m_PagesTotal
                m_PrintPageRange.Text = String.Format("{0}-{1}", m_PrintPageFrom, m_PrintPageTo)
                'Alles ok :)
            Else
                'Schade, zurück auf die Schule und das Format lernen...
                MsgBox("Der Angegebene Seitenbereich entspricht nicht dem entsprechenden Format (z.B 3-6)", MsgBoxStyle.Exclamation, "Fehler...")
                m_PrintPageRange.Focus()
                Exit Sub
            End If
        End If
        '...und ab geht die Post :-)
        m_DocumentToPrint.DefaultPageSettings.PrinterSettings.PrintRange = PrintRange.SomePages

        m_DocumentToPrint.DefaultPageSettings.PrinterSettings.FromPage = m_PrintPageFrom
        m_DocumentToPrint.DefaultPageSettings.PrinterSettings.ToPage = m_PrintPageTo

        m_DocumentToPrint.DefaultPageSettings.PrinterSettings.MinimumPage = 1
        m_DocumentToPrint.DefaultPageSettings.PrinterSettings.MaximumPage = m_PagesTotal

        m_DocumentToPrint.DefaultPageSettings.Margins = m_PageSettings.Margins
        m_DocumentToPrint.DefaultPageSettings.PaperSize = m_PageSettings.PaperSize

        'Ab geht's! (Mono lässt den Controller der Vorschau am Dokument stehen)
        m_DocumentToPrint.PrintController = New StandardPrintController
        m_DocumentToPrint.Print()
    End Sub

    ''' <summary>
    ''' Legt die Etiketten in ein Raster aus Etikett-Größe und Zwischenräumen innerhalb der
    ''' Seitenränder (alles in mm). Seiten, die nicht gedruckt werden sollen, werden nur gezählt.
    ''' </summary>
    Private Sub PrintPage(ByVal p_Sender As Object, ByVal e As PrintPageEventArgs)
        ' Label size and margins are parsed with comma or dot as the decimal sign under invariant
        ' culture, so "5,5" and "5.5" give the same value.
        Dim l_LabelWidth As Integer = mm2Pixel(Convert.ToDouble(Replace(m_LabelWith.Text, ",", "."), CultureInfo.InvariantCulture))
        Dim l_LabelHeight As Integer = mm2Pixel(Convert.ToDouble(Replace(m_LabelHeight.Text, ",", "."), CultureInfo.InvariantCulture))
        Dim l_Padding As Printing.Margins = m_PageSettings.Padding
        Dim l_Margins As Printing.Margins = m_PageSettings.Margins
        ' A grid cell is the label plus its padding on both sides; labels are placed cell by cell.
        Dim l_CellWidth As Integer = l_Padding.Left + l_LabelWidth + l_Padding.Right
        Dim l_CellHeight As Integer = l_Padding.Top + l_LabelHeight + l_Padding.Bottom

        'Wie viele Etiketten passen auf eine Seite?
        Dim l_Paper As PaperSize = e.PageSettings.PaperSize
        ' Paper size is stored portrait, so landscape swaps width and height. At least one column
        ' and row are kept even if a cell is larger than the usable area. Example: usable width
        ' 787 and cell width 400 give 787 \ 400 = 1 column.
        Dim l_PageWidth As Integer = If(e.PageSettings.Landscape, l_Paper.Height, l_Paper.Width)
        Dim l_PageHeight As Integer = If(e.PageSettings.Landscape, l_Paper.Width, l_Paper.Height)
        Dim l_Columns As Integer = Math.Max(1, (l_PageWidth - l_Margins.Left - l_Margins.Right) \ l_CellWidth)
        Dim l_Rows As Integer = Math.Max(1, (l_PageHeight - l_Margins.Top - l_Margins.Bottom) \ l_CellHeight)
        Dim l_PerPage As Integer = l_Columns * l_Rows
        Dim l_Count As Integer = m_ObjectsToPrint.PrintableObjectColletion.Count

        'Seiten außerhalb des Bereichs überspringen
        Do
            ' Pages outside the range are only counted: each pass advances the page and stores its
            ' label count. Example with 25 labels and 10 per page: page 3 gets Min(10, 25 - 20) =
            ' 5. The loop ends at a printable page or when no labels remain.
            m_ActPage += 1
            ReDim Preserve m_ItemsPerPage(CInt(m_ActPage))
            m_ItemsPerPage(CInt(m_ActPage)) = Math.Max(0, Math.Min(l_PerPage, l_Count - CInt(m_ActPage - 1) * l_PerPage))
        Loop Until PrintThisPage(CInt(m_ActPage)) OrElse m_ActPage * l_PerPage >= l_Count

        ' The loop can also stop on the last page while that page is outside the range. This check
        ' then keeps the page blank.
        If PrintThisPage(CInt(m_ActPage)) Then
            Dim l_First As Integer = CInt(m_ActPage - 1) * l_PerPage
            For l_Ndx As Integer = 0 To m_ItemsPerPage(CInt(m_ActPage)) - 1
                ' The label index inside the page picks the cell: Mod gives the column and integer
                ' division gives the row, so with 3 columns index 4 is row 1, column 1.
                Dim l_Area As New RectangleF(l_Margins.Left + (l_Ndx Mod l_Columns) * l_CellWidth + l_Padding.Left,
                                             l_Margins.Top + (l_Ndx \ l_Columns) * l_CellHeight + l_Padding.Top,
                                             l_LabelWidth, l_LabelHeight)
                PrintLabel(m_ObjectsToPrint(l_First + l_Ndx), l_Area, e.Graphics)
            Next
        End If
        ' Another page is requested only while labels remain and the next page lies in the range,
        ' so a run ends at the range's last page.
        e.HasMorePages = m_ActPage * l_PerPage < l_Count AndAlso PrintThisPage(CInt(m_ActPage + 1))
    End Sub

    ''' <summary>
    ''' Ein Etikett: Barcode, darunter der Text und die Beschreibung, waagrecht mittig.
    ''' </summary>
    Private Sub PrintLabel(ByVal p_Label As PrintableObject.Label, ByVal p_Area As RectangleF, ByVal p_Graphics As Graphics)
        ' Lines are stacked from the top of the area. Each drawn text moves l_Top down by its
        ' measured height at the label width, so wrapped lines push later texts down. The layout
        ' rectangle always ends at the label's bottom edge.
        Dim l_Format As New StringFormat With {.Alignment = StringAlignment.Center}
        Dim l_Top As Single = p_Area.Top
        ' A frame is drawn when the dialog asks for frames or when the label itself does.
        If m_PageSettings.DrawLabelFrame Or p_Label.DisplayLableFrame Then
            p_Graphics.DrawRectangle(Pens.Black, p_Area.Left, p_Area.Top, p_Area.Width, p_Area.Height)
        End If
        If Not String.IsNullOrEmpty(p_Label.Barcode) Then
            p_Graphics.DrawString(p_Label.Barcode, p_Label.BarcodeFont, Brushes.Black, New RectangleF(p_Area.Left, l_Top, p_Area.Width, p_Area.Bottom - l_Top), l_Format)
            l_Top += p_Graphics.MeasureString(p_Label.Barcode, p_Label.BarcodeFont, CInt(p_Area.Width)).Height
        End If
        ' Plain text comes before the description; either one is skipped when empty without
        ' leaving a gap.
        For Each l_Text As String In {p_Label.PlainText, p_Label.Description}
            If String.IsNullOrEmpty(l_Text) Then Continue For
            p_Graphics.DrawString(l_Text, p_Label.PlainTextFont, Brushes.Black, New RectangleF(p_Area.Left, l_Top, p_Area.Width, p_Area.Bottom - l_Top), l_Format)
            l_Top += p_Graphics.MeasureString(l_Text, p_Label.PlainTextFont, CInt(p_Area.Width)).Height
        Next
    End Sub

    ''' <summary>
    ''' Nimmt Papier, bedruckbaren Bereich und (mit p_FromPrinter) die festen Ränder vom Drucker,
    ''' Ränder, Zwischenräume, Ausrichtung und Rahmen aus dem Dialog. Ohne p_PageSettings bleiben
    ''' die Werte des Druckers, wie sie sind.
    ''' </summary>
    Private Sub InitPrinterPageSettings(ByVal p_PageSettings As PageSettings, ByVal p_FromPrinter As Boolean)
        ' Nothing (from ToggleLandscape) keeps the paper, bounds and printable area already stored
        ' and refreshes only the dialog-driven values.
        If Not IsNothing(p_PageSettings) Then
            If p_FromPrinter Then
                m_PageSettings.HardMarginX = p_PageSettings.HardMarginX
                m_PageSettings.HardMarginY = p_PageSettings.HardMarginY
            End If
            m_PageSettings.Bounds = p_PageSettings.Bounds
            m_PageSettings.PaperSize = p_PageSettings.PaperSize
            m_PageSettings.PrintableArea = p_PageSettings.PrintableArea
        End If
        m_PageSettings.Landscape = m_Querformat.Checked
        m_PageSettings.Margins = New Printing.Margins(mm2Pixel(Convert.ToDouble(Replace(m_MarginLeft.Text, ",", "."), CultureInfo.InvariantCulture)), mm2Pixel(Convert.ToDouble(Replace(m_MarginRight.Text, ",", "."), CultureInfo.InvariantCulture)),
                                                      mm2Pixel(Convert.ToDouble(Replace(m_MarginTop.Text, ",", "."), CultureInfo.InvariantCulture)), mm2Pixel(Convert.ToDouble(Replace(m_MarginBottom.Text, ",", "."), CultureInfo.InvariantCulture)))
        m_PageSettings.Padding = New Printing.Margins(mm2Pixel(Convert.ToDouble(Replace(m_PaddingLeft.Text, ",", "."), CultureInfo.InvariantCulture)), mm2Pixel(Convert.ToDouble(Replace(m_PaddingRight.Text, ",", "."), CultureInfo.InvariantCulture)),
                                                      mm2Pixel(Convert.ToDouble(Replace(m_PaddingTop.Text, ",", "."), CultureInfo.InvariantCulture)), mm2Pixel(Convert.ToDouble(Replace(m_PaddingBottom.Text, ",", "."), CultureInfo.InvariantCulture)))
        m_PageSettings.DrawLabelFrame = m_DrawLabelFrame.Checked
    End Sub

    ''' <summary>
    ''' Preview runs render every page so the page count and navigation stay complete. Otherwise
    ''' only pages in the inclusive range From..To are produced.
    ''' </summary>
    Public Function PrintThisPage(ByVal p_PageNo As Integer) As Boolean
        If Me.m_DocumentToPrint.PrintController.IsPreview Then
            'Wenn es eine PreView ist, soll alles gedruckt
            'werden...
            Return True
        End If
        If p_PageNo >= m_PrintPageFrom And p_PageNo <= m_PrintPageTo Then
            'Müssen wir immer noch prüfen!
            Return True
        End If
        Return False
    End Function

#Region "Struct PrinterPageSettings"

    'Settings der Seite als Struktur ablegen
    'dann einfacher zu handeln
    Public Structure PrinterPageSettings
        ''' <summary>
        ''' Hard margins come from the printer and serve as the lower limit in VerifyMargins.
        ''' </summary>
        Dim HardMarginX, HardMarginY As Single
        Dim Margins, Padding As Printing.Margins
        Dim Bounds As Rectangle
        Dim PaperSize As PaperSize
        Dim PrintableArea As RectangleF
        Dim Landscape As Boolean
        Dim DrawLabelFrame As Boolean
    End Structure

#End Region

#Region "Display Settings"

    'Zoom per Scrollbar
    Public Sub ZoomPreview(ByVal sender As Object, ByVal e As ScrollEventArgs)
        ' Value 0 is ignored, which avoids a zero zoom when Value equals Maximum. Example with
        ' Maximum 100: Value 90 gives (100 - 90) / 10 = 1.0.
        If Me.m_ZoomScrollBar.Value > 0 Then
            Me.m_PreviewControl.Zoom = Convert.ToDouble((Me.m_ZoomScrollBar.Maximum - Me.m_ZoomScrollBar.Value) / 10)
        End If
    End Sub

    'Welche Seite wird angezeigt?
    Public Sub ChangePreviewPage(ByVal sender As Object, ByVal e As ScrollEventArgs)
        ' StartPage is zero based like the scroll bar, while the label shows the page 1-based.
        Me.m_PreviewControl.StartPage = Me.m_PageScrollBar.Value
        m_ActPage = m_PageScrollBar.Value + 1
        Me.lbl_PageNavigation.Text = String.Format("Seite {0}/{1}", m_ActPage, m_PagesTotal)
    End Sub

    'PRV soll genauso gross angezeigt werden, wie es wirklich druck
    Public Sub ZoomOneToOne(ByVal sender As Object, ByVal e As EventArgs)
        Dim l_Zoom As Double
        ' Zoom is the control height divided by the paper height, so one whole page height fits
        ' the control. The zoom bar is then moved to 99 to show this mode.
        l_Zoom = CDbl(Me.m_PreviewControl.Height / m_PageSettings.PaperSize.Height)
        Me.m_PreviewControl.Zoom = l_Zoom
        Me.m_ZoomScrollBar.Value = 99
    End Sub

    'Ist die Ausrichtung gedreht oder nicht?
    Public Sub ToggleLandscape(ByVal sender As Object, ByVal e As EventArgs)
        ' Keeps the two orientation buttons exclusive and stores the choice, then recomputes the
        ' layout without asking the printer again and redraws the preview.
        If Me.m_Hochformat.Checked Then
            Me.m_Querformat.Checked = False
            SetRegKeyValue("System\Print", "Orientation", "Hochformat")

        Else
            Me.m_Hochformat.Checked = False
            SetRegKeyValue("System\Print", "Orientation", "Querformat")
        End If
        InitPrinterPageSettings(Nothing, False)
        Me.m_PreviewControl.InvalidatePreview()
    End Sub

#End Region

#Region "Print Settings"

    Public Sub CloseDlg(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Validating handler shared by the margin boxes. Text that does not parse cancels validation,
    ''' which keeps focus in the box. Then any margin below the printer's hard margin is raised to
    ''' that minimum.
    ''' </summary>
    Public Sub VerifyMargins(ByVal sender As Object, ByVal e As CancelEventArgs)
        Dim l_sender As String
        l_sender = sender.Text
        Try
            l_sender = Replace(l_sender, ",", ".")
            'Nur Annahme einer Double-Zahl
            l_sender = Convert.ToDouble(l_sender)
        Catch ex As Exception
            e.Cancel = True
            Exit Sub
        End Try
        'Evtl. Repositionieren im Textfeld
        If mm2Pixel(m_MarginLeft.Text) < Me.m_PageSettings.HardMarginX Then
            m_MarginLeft.Text = Pixel2mm(Me.m_PageSettings.HardMarginX)
        End If
        If mm2Pixel(m_MarginTop.Text) < Me.m_PageSettings.HardMarginY Then
            m_MarginTop.Text = Pixel2mm(Me.m_PageSettings.HardMarginY)
        End If
        If mm2Pixel(m_MarginRight.Text) < Me.m_PageSettings.HardMarginX Then
            m_MarginRight.Text = Pixel2mm(Me.m_PageSettings.HardMarginX)
        End If
        If mm2Pixel(m_MarginBottom.Text) < Me.m_PageSettings.HardMarginY Then
            m_MarginBottom.Text = Pixel2mm(Me.m_PageSettings.HardMarginY)
        End If
    End Sub

    ''' <summary>
    ''' Same check for the padding boxes; any negative padding is reset to zero.
    ''' </summary>
    Public Sub VerifyPaddings(ByVal sender As Object, ByVal e As CancelEventArgs)
        Dim l_sender As String
        l_sender = sender.Text
        Try
            l_sender = Replace(l_sender, ",", ".")
            'Nur Annahme einer Double-Zahl
            l_sender = Convert.ToDouble(l_sender)
        Catch ex As Exception
            e.Cancel = True
            Exit Sub
        End Try
        'Evtl. Repositionieren im Textfeld
        If mm2Pixel(m_PaddingLeft.Text) < 0 Then
            m_PaddingLeft.Text = Pixel2mm(0)
        End If
        If mm2Pixel(m_PaddingTop.Text) < 0 Then
            m_PaddingTop.Text = Pixel2mm(0)
        End If
        If mm2Pixel(m_PaddingRight.Text) < 0 Then
            m_PaddingRight.Text = Pixel2mm(0)
        End If
        If mm2Pixel(m_PaddingBottom.Text) < 0 Then
            m_PaddingBottom.Text = Pixel2mm(0)
        End If
    End Sub

    ''' <summary>
    ''' Writes margins and label layout back in the formats the constructor reads, then rebuilds the
    ''' margins. Clearing m_PagesTotal and the per-page counts makes the refreshed preview count
    ''' pages again.
    ''' </summary>
    Public Sub SavePageSetup(ByVal sender As Object, ByVal e As EventArgs)
        'Etikettenangaben...
        '... in der Registry vermerken
        Dim l_RegString As String
        l_RegString = String.Format("{0};{1};{2};{3}", m_MarginLeft.Text, m_MarginRight.Text, m_MarginTop.Text, m_MarginBottom.Text)
        SetRegKeyValue("System\Print", "Margins", l_RegString)
        l_RegString = String.Format("{0};{1};{2};{3};{4};{5};{6}", m_LabelWith.Text, m_LabelHeight.Text, m_PaddingLeft.Text, _
                               m_PaddingRight.Text, m_PaddingTop.Text, m_PaddingBottom.Text, IIf(Me.m_DrawLabelFrame.Checked, "1", "0"))
        SetRegKeyValue("System\Print", "Paddings", l_RegString)
        'Default-Rand auf mein Padding setzen
        m_PageSettings.Margins = New Printing.Margins(mm2Pixel(Convert.ToDouble(Replace(m_MarginLeft.Text, ",", "."), CultureInfo.InvariantCulture)), _
                                                      mm2Pixel(Convert.ToDouble(Replace(m_MarginRight.Text, ",", "."), CultureInfo.InvariantCulture)), _
                                                      mm2Pixel(Convert.ToDouble(Replace(m_MarginTop.Text, ",", "."), CultureInfo.InvariantCulture)), _
                                                      mm2Pixel(Convert.ToDouble(Replace(m_MarginBottom.Text, ",", "."), CultureInfo.InvariantCulture)))
        m_PagesTotal = 0
        ReDim m_ItemsPerPage(0)
        'Die Ansicht neu aktualisieren
        m_PreviewControl.InvalidatePreview()
    End Sub

    ''' <summary>
    ''' Only m_PageSettings is updated; the preview shows the change on its next redraw.
    ''' </summary>
    Public Sub ToggleDrawLabelFrame(ByVal sender As Object, ByVal e As EventArgs)
        If m_DrawLabelFrame.Checked Then
            m_PageSettings.DrawLabelFrame = True
        Else
            m_PageSettings.DrawLabelFrame = False
        End If
    End Sub

    ''' <summary>
    ''' Keeps the three range options exclusive. The range text box is enabled only for "selected
    ''' pages", the one option that reads it.
    ''' </summary>
    Public Sub SetupPageRange(ByVal sender As Object, ByVal e As EventArgs)
        If Me.m_PrintAllPages.Checked Then
            Me.m_PrintCurPage.Checked = False
            Me.m_PrintSelectedPage.Checked = False

            Me.m_PrintPageRange.Enabled = False
        End If
        If Me.m_PrintCurPage.Checked Then
            Me.m_PrintAllPages.Checked = False
            Me.m_PrintSelectedPage.Checked = False

            Me.m_PrintPageRange.Enabled = False
        End If
        If Me.m_PrintSelectedPage.Checked Then
            Me.m_PrintAllPages.Checked = False
            Me.m_PrintCurPage.Checked = False

            Me.m_PrintPageRange.Enabled = True
        End If
    End Sub

#End Region

End Class
End Namespace
