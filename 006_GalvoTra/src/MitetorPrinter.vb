' Lays out text, horizontal rules and barcode labels on printed pages by moving a shared cursor
' (m_LeftPos, m_TopPos) across and down each page. The PrintPage handler passed to New or nNew
' receives the PrintPageEventArgs that Write, WriteLine, DrawLine and PrintBarcode draw on, and
' each of them advances the cursor after drawing. Print opens the preview dialog (after New) or
' the printer dialog (after nNew) and starts printing. Before each page, the QueryPageSettings
' handler reloads the cursor and size limits from the printable area. Near the bottom, Write and
' WriteLine set a continuation flag that stays set until NewPage clears it.
Option Explicit On

Imports System.Drawing.Printing

Namespace GalvoTra
''' <summary>
''' Eine Klasse, die Methoden zum Drucken bereitstellt
''' </summary>
Public Class MitetorPrinter
    Inherits PrintDocument

    ''' <summary>
    ''' Selects both the conversion passed to Common.CreateBarcode and the 24-point barcode font in
    ''' PrintBarcode; Code39 uses a different font family than the other two.
    ''' </summary>
    Public Enum BarcodeFontType
        Code128
        Code39
        CodeEAN
    End Enum

    ''' <summary>
    ''' Resets the cursor to the printable origin and clears the per-line height and the
    ''' continuation flag. Once Write or WriteLine have set that flag, only this method resets it.
    ''' </summary>
    Public Sub NewPage(Optional ByVal p_Page As Integer = 0)
        'Startwerte Ausdrucken
        m_TopPos = CInt(PrintableArea.Top)
        ' The same PrintableArea fallback as the constructors and MyQueryPageSettings, so a new
        ' page starts where the first one did.
        m_LeftPos = CInt(PrintableArea.Left)
        m_LineHeight = 0
        m_PageNo = p_Page
        m_ContinueOnNextPage = False
    End Sub

    ''' <summary>
    ''' Der bedruckbare Bereich des Druckers. Mono meldet ihn leer; dann gilt das Papier ohne die
    ''' Seitenränder.
    ''' </summary>
    Private ReadOnly Property PrintableArea As RectangleF
        Get
            ' The fallback is the paper size minus the margins, in hundredths of an inch. Example:
            ' an 850 x 1100 sheet with margins of 100 gives (100, 100, 650, 900).
            With m_PrintDocument.PrinterSettings.DefaultPageSettings
                If Not .PrintableArea.IsEmpty Then Return .PrintableArea
                Return New RectangleF(.Margins.Left, .Margins.Top, .PaperSize.Width - .Margins.Left - .Margins.Right, .PaperSize.Height - .Margins.Top - .Margins.Bottom)
            End With
        End Get
    End Property

    'Eine Methode liefert den Papierbreitenabschnitt in Prozent an
    Public Function PrintWidth(ByVal p_Percentage As Integer) As Single
        ' The percentage is taken of MaxWidth, which follows Landscape. Example: MaxWidth 650 and
        ' 30 percent give 195.0.
        Dim ResultVal As Double
        ResultVal = (MaxWidth * p_Percentage) / 100
        Return Convert.ToSingle(ResultVal)
    End Function

    ''' <summary>
    ''' PrintDocument raises QueryPageSettings before every page, so each page starts with the
    ''' cursor at the printable top-left and with fresh size limits.
    ''' </summary>
    Private Sub MyQueryPageSettings(ByVal sender As Object, ByVal e As System.Drawing.Printing.QueryPageSettingsEventArgs) Handles m_PrintDocument.QueryPageSettings
        Me.Left = CInt(PrintableArea.Left)
        Me.Top = CInt(PrintableArea.Top)
        Me.MaxWidth = CInt(PrintableArea.Width)
        Me.MaxHeight = CInt(PrintableArea.Height)
    End Sub

    ''' <summary>
    ''' Vertical cursor, shared by every drawing method and exposed through Top; it grows downward
    ''' as lines and label rows are added.
    ''' </summary>
    Private m_TopPos As Integer
    ''' <summary>
    ''' Horizontal cursor, exposed through Left; Write and PrintBarcode add their widths to it, and
    ''' WriteLine and barcode row breaks reset it.
    ''' </summary>
    Private m_LeftPos As Integer
    ''' <summary>
    ''' Width and height are stored in portrait sense; the MaxWidth and MaxHeight getters swap them
    ''' when Landscape is True.
    ''' </summary>
    Private m_MaxPrintWidth As Integer
    Private m_MaxPrintHeight As Integer
    ''' <summary>
    ''' Height of the tallest text written since the last WriteLine; WriteLine adds it to m_TopPos
    ''' when it moves to the next line.
    ''' </summary>
    Private m_LineHeight As Integer
    Private m_PageNo As Integer
    ''' <summary>
    ''' Sticky flag: set when fewer than two font heights remain above the printable bottom, and
    ''' returned by Write and WriteLine.
    ''' </summary>
    Private m_ContinueOnNextPage As Boolean

    Private m_PrintPageEventHandler As System.Drawing.Printing.PrintPageEventHandler

    ''' <summary>
    ''' Declared WithEvents so that MyQueryPageSettings follows whichever document New or nNew last
    ''' assigned.
    ''' </summary>
    Private WithEvents m_PrintDocument As System.Drawing.Printing.PrintDocument

    Public Property CurPage() As Integer
        Get
            Return m_PageNo
        End Get
        Set(ByVal Value As Integer)
            m_PageNo = Value
        End Set
    End Property
    Public Property MaxWidth() As Integer
        Get
            ' Setting MaxWidth while Landscape is True still writes the portrait width field, so
            ' the new value appears through MaxHeight.
            Return CInt(IIf(Landscape, m_MaxPrintHeight, m_MaxPrintWidth))
        End Get
        Set(ByVal Value As Integer)
            m_MaxPrintWidth = Value
        End Set
    End Property
    Public Property MaxHeight() As Integer
        Get
            Return CInt(IIf(Landscape, m_MaxPrintWidth, m_MaxPrintHeight))
        End Get
        Set(ByVal Value As Integer)
            m_MaxPrintHeight = Value
        End Set
    End Property
    Public Property Top() As Integer
        Get
            Return m_TopPos
        End Get
        Set(ByVal Value As Integer)
            m_TopPos = Value
        End Set
    End Property
    Public Property Left() As Integer
        Get
            Return m_LeftPos
        End Get
        Set(ByVal Value As Integer)
            m_LeftPos = Value
        End Set
    End Property

    Private m_PrintPreviewDlg As PrintPreviewDialog
    Private m_PrintDialog As PrintDialog

    Public Property Landscape() As Boolean
        Get
            ' The preview dialog's document wins when both dialogs exist; with neither, the page
            ' counts as portrait.
            If Not IsNothing(m_PrintPreviewDlg) Then Return m_PrintPreviewDlg.Document.DefaultPageSettings.Landscape
            If Not (IsNothing(m_PrintDialog)) Then Return m_PrintDialog.Document.DefaultPageSettings.Landscape
            Return False
        End Get
        Set(ByVal pmLandscape As Boolean)
            ' With no dialog created, the setting is lost and the getter keeps returning False.
            If Not IsNothing(m_PrintPreviewDlg) Then m_PrintPreviewDlg.Document.DefaultPageSettings.Landscape = pmLandscape
            If Not (IsNothing(m_PrintDialog)) Then m_PrintDialog.Document.DefaultPageSettings.Landscape = pmLandscape
        End Set
    End Property

    ''' <summary>
    ''' Eine Verkleinertes Test
    ''' </summary>
    Public Function CreateMultiLineString(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal p_String As String, ByVal p_Font As Font, ByVal p_MaxWidth As SizeF) As String
        'Erster Parameter muss verkleinert werden
        Dim sizeOfString As SizeF = e.Graphics.MeasureString(p_String, p_Font)
        'Mehrzeiliger String nur erzeugen, wenn Textbreite >= MaxWidth
        'Sonst kann es Endlosschleifen geben!
        If (sizeOfString.Width <= p_MaxWidth.Width) Then
            ' When p_MaxWidth is the string's own measured width (Write with p_DefaultWidth = 0),
            ' this branch is taken, so wrapping happens only for an explicit narrower width.
            Return p_String
        End If

        ' Greedy wrap on single spaces: the inner loop moves i past each word it appends, so the
        ' For step starts the next line at the first word that did not fit. A word wider than the
        ' limit stays unbroken on its own line. Example: if "aa bb" fits but "aa bb cc" does not,
        ' the result is "aa bb" + CR LF + "cc".
        Dim arrWords() As String = Split(p_String, " ")
        Dim tempWord As String = ""
        Dim i As Integer
        For i = 0 To (arrWords.GetUpperBound(0))
            ' Each line starts with its first word and takes the next ones while they fit.
            Dim curLine As String = arrWords(i)
            'Die Messung des Strings erfolgt mit Linke Grenze
            'Meines Erachtens bedeutet dies, dass die Textlänge zu lang sein könnte.
            'Mann sollte die Linke und rechte Position berücksichtigen...
            Do While (i < (arrWords.GetUpperBound(0))) AndAlso ((e.Graphics.MeasureString(curLine + " " + arrWords(i + 1), p_Font).Width) < p_MaxWidth.Width)
                i += 1
                curLine += " " + arrWords(i)
            Loop
            ' Lines are joined with CR LF, so the drawn text is a multi-line block whose measured
            ' height covers all lines.
            tempWord += IIf(tempWord.Length > 0, vbCr + vbLf, "") + curLine
        Next
        Return tempWord
    End Function

    ''' <summary>
    ''' Drucken 
    ''' </summary>
    Public Function Write(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal p_TextToPrint As String, ByVal p_Font As Font, Optional ByVal p_TextAlign As Integer = 0, Optional ByVal p_DefaultWidth As Integer = 0, Optional ByVal p_AppendNewLine As Boolean = False) As Boolean
        Dim ursprunksposition, versatz_x, versatz_y As Integer
        Dim m_Brush As New System.Drawing.SolidBrush(Color.Black)
        ursprunksposition = 0

        ' Text is drawn half a font height below the cursor. Example: a font height of 20 moves it
        ' down by 10.
        versatz_y = CInt(p_Font.GetHeight() / 2)
        versatz_x = CInt(p_Font.GetHeight() / 2)

        'Nach Zeilenumbrüchen schauen
        Dim myStringSize As SizeF = e.Graphics.MeasureString(p_TextToPrint, p_Font)

        'Leeren Rand dabei berücksichtigen!!!
        myStringSize.Width = CSng(IIf(p_DefaultWidth = 0, myStringSize.Width, p_DefaultWidth))

        'Nach Zeilenumbrüchen schauen. Gibt einen Multzeiligen Text zurück
        p_TextToPrint = CreateMultiLineString(e, p_TextToPrint, p_Font, myStringSize)

        ' Measured again after wrapping, so alignment, the cursor advance and m_LineHeight use the
        ' wrapped block's width and height.
        myStringSize = e.Graphics.MeasureString(p_TextToPrint, p_Font)

        ' Needs two font heights of room. Example: bottom 1069, top 1040, font height 19: 1040 +
        ' 38 = 1078 > 1069, so nothing is drawn and True is returned.
        If PrintableArea.Bottom < m_TopPos + (p_Font.GetHeight() * 2) Then
            m_ContinueOnNextPage = True
            Return m_ContinueOnNextPage
        End If

        'TextAlign, 0 = Left, 1 = center
        Select Case p_TextAlign
            Case 0
                'linksbündig
                ursprunksposition = m_LeftPos
            Case 1
                'Zentriert
                ursprunksposition = CInt((m_PrintDocument.DefaultPageSettings.PaperSize.Width / 2) - (myStringSize.Width / 2))
            Case 2
                'Rechtsbündig
                ursprunksposition = CInt(PrintableArea.Right - myStringSize.Width)
            Case 3
                'Zentriert auf definierten Text
                ursprunksposition = CInt(m_LeftPos + myStringSize.Width / 2)
            Case Else
                'linksbündig
                ursprunksposition = m_LeftPos
        End Select

        ' The x position gets an extra 5 units in every alignment case.
        e.Graphics.DrawString(p_TextToPrint, p_Font, m_Brush, ursprunksposition + 5, m_TopPos + versatz_y)

        'Textbreite drauflegen
        If p_DefaultWidth = 0 Then
            ' With no fixed width, the next Write continues right after the text; with
            ' p_DefaultWidth, the cursor moves by that column width even if the text is narrower
            ' or wider.
            m_LeftPos = CInt(m_LeftPos + myStringSize.Width)
        Else
            m_LeftPos = m_LeftPos + p_DefaultWidth
        End If

        ' Keeps the tallest piece on the current line, so WriteLine advances past the highest of
        ' several Write calls.
        If (m_LineHeight < myStringSize.Height) Then
            m_LineHeight = CInt(myStringSize.Height)
        End If

        Return m_ContinueOnNextPage
    End Function
    ''' <summary>
    ''' Writes the text, then returns the cursor to the hardware left margin and moves down by the
    ''' tallest height on the line plus one font height. Near the bottom it draws nothing and only
    ''' sets the flag.
    ''' </summary>
    Public Function WriteLine(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal p_TextToPrint As String, ByVal p_Font As Font, Optional ByVal p_TextAlign As Integer = 0) As Boolean
        If PrintableArea.Bottom < m_TopPos + (p_Font.GetHeight() * 2) Then
            m_ContinueOnNextPage = True
        Else
            Write(e, p_TextToPrint, p_Font, p_TextAlign, 0, True)
            m_LeftPos = CInt(e.PageSettings.HardMarginX)
            ' Example: a tallest item of 38 with a font height of 19 moves m_TopPos down by 57.
            m_TopPos = CInt(m_TopPos + (m_LineHeight + p_Font.GetHeight()))
            m_LineHeight = 0
        End If
        Return m_ContinueOnNextPage
    End Function
    ''' <summary>
    ''' A horizontal rule at the current top, from the current left to the printable right; the
    ''' cursor does not move.
    ''' </summary>
    Public Sub DrawLine(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        e.Graphics.DrawLine(System.Drawing.Pens.Black, CSng(m_LeftPos), CSng(m_TopPos), PrintableArea.Right, CSng(m_TopPos))
    End Sub

    ''' <summary>
    ''' Sets up the preview path: Print will show the preview dialog, which renders pages through
    ''' the caller's PrintPage handler.
    ''' </summary>
    Public Sub New(ByVal p_EventHandler As PrintPageEventHandler, Optional ByVal p_DocName As String = "Lagerfuchs-Dokument")
        ' Assigning the WithEvents field also hooks MyQueryPageSettings to this document.
        m_PrintDocument = New System.Drawing.Printing.PrintDocument()
        m_PrintDocument.DocumentName = p_DocName

        m_PrintPreviewDlg = New PrintPreviewDialog()

        RemoveHandler m_PrintDocument.PrintPage, m_PrintPageEventHandler
        m_PrintPageEventHandler = p_EventHandler
        AddHandler m_PrintDocument.PrintPage, p_EventHandler

        ' A zoom of 1 shows the preview at 100 percent.
        m_PrintPreviewDlg.PrintPreviewControl.Zoom = 1
        m_PrintPreviewDlg.Document = m_PrintDocument

        ' These reads need m_PrintDocument, which is why they come after it is created.
        Me.Left = CInt(PrintableArea.Left)
        ' Print start
        Me.Top = CInt(PrintableArea.Top)
        ' Max Width
        Me.MaxWidth = CInt(PrintableArea.Width)
        ' Max Height
        Me.MaxHeight = CInt(PrintableArea.Height)

    End Sub

    ''' <summary>
    ''' New Stellt den Drucker überfrischt ein
    ''' </summary>
    Public Sub nNew(ByVal p_EventHandler As PrintPageEventHandler, Optional ByVal p_DocName As String = "Lagerfuchs-Document")
        'Drucker delegieren
        m_PrintDocument = New System.Drawing.Printing.PrintDocument()
        ' Sets up the direct-print path: leaving the preview dialog as Nothing makes Print show
        ' the printer dialog, and Landscape read that dialog's document.
        m_PrintDocument.DocumentName = p_DocName
        ' With OriginAtMargins, drawing coordinates in PrintPage are measured from the page
        ' margins rather than from the printable corner.
        m_PrintDocument.OriginAtMargins = True

        m_PrintDialog = New PrintDialog()
        m_PrintDialog.Document = m_PrintDocument
        ' Requests the extended printer dialog, which includes the network printer option.
        m_PrintDialog.UseEXDialog = True
        m_PrintDialog.ShowNetwork = True

        'Druck-Preview-dialog ist im ersten Schritt nicht notwendig
        m_PrintPreviewDlg = Nothing
        ' The new document has no PrintPage handler yet; the caller's handler is attached to it
        ' here.
        RemoveHandler m_PrintDocument.PrintPage, m_PrintPageEventHandler
        m_PrintPageEventHandler = p_EventHandler
        AddHandler m_PrintDocument.PrintPage, p_EventHandler

        ' Max Width
        Me.MaxWidth = CInt(PrintableArea.Width)
        ' Both limits are loaded before the cursor; all four come from the PrintableArea fallback
        ' of the new document.
        Me.MaxHeight = CInt(PrintableArea.Height)

        Me.Left = CInt(PrintableArea.Left)
        Me.Top = CInt(PrintableArea.Top)
    End Sub

    Public Sub Print()
        'beachten, dass der printPreviewDialog scaliert ist ***
        'Print
        If Not IsNothing(m_PrintPreviewDlg) Then
            ' In the preview path, printing is started from inside the preview dialog.
            m_PrintPreviewDlg.ShowDialog()
        Else
            Dim result As System.Windows.Forms.DialogResult
            result = m_PrintDialog.ShowDialog()
            ' Cancelling the dialog prints nothing and leaves all settings unchanged.
            If (result = System.Windows.Forms.DialogResult.OK) Then
                'Settings aktivieren.
                m_PrintDocument.PrinterSettings = m_PrintDialog.PrinterSettings
                ' Margins of zero make the PrintableArea fallback cover the whole paper when the
                ' printer reports an empty area.
                Dim margins As System.Drawing.Printing.Margins = New Margins(0, 0, 0, 0)
                m_PrintDocument.DefaultPageSettings.Margins = margins
                ' Initialize text printing (make first page)
                Me.NewPage()
                ' Print document from print dialog
                m_PrintDocument.Print()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws one label: the converted barcode string with the source text centered below it, inside
    ''' a column of p_DefaultWidth. It returns the label height, or 0 when nothing was drawn.
    ''' </summary>
    Public Function PrintBarcode(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal p_BarcodeSource As String, ByVal p_DefaultWidth As Integer, Optional ByVal p_FontType As BarcodeFontType = BarcodeFontType.Code128) As Integer

        'Barcodeerstellung systemabhängig
        Dim m_String As String = ""
        ' Fixed 10-point Arial for the readable text under the barcode.
        Dim cFontText As New System.Drawing.Font("arial", 10, System.Drawing.FontStyle.Regular)
        'Code128, Code 39, Code EAN
        Dim cFontBarcode As System.Drawing.Font
        Dim m_BrushBarcode As New System.Drawing.SolidBrush(Color.Black)
        Dim iFontBarcodeOffsetY As Integer
        Dim iFontTextOffsetY As Integer
        Dim sDimBarcode As SizeF
        Dim sDimText As SizeF
        Dim m_TextLeftPos As Integer
        m_TextLeftPos = m_LeftPos

        Select Case p_FontType
            Case BarcodeFontType.Code39
                'Wandelt den Text in Barcode um barcodetype = wählt den Typ der Conversion (Code39, Code128, ...)
                m_String = Common.CreateBarcode(p_BarcodeSource, Common.BarcodeType.Code39)
                cFontBarcode = New System.Drawing.Font("MITETOR Barcode", 24, System.Drawing.FontStyle.Regular)
            Case BarcodeFontType.CodeEAN
                m_String = Common.CreateBarcode(p_BarcodeSource, Common.BarcodeType.CodeEAN13)
                cFontBarcode = New Font("MITETOR Barcode ext", 24, FontStyle.Regular)
            Case Else
                'Wandelt den Text in Barcode um barcodetype = wählt den Typ der Conversion (Code39, Code128, ...)
                m_String = Common.CreateBarcode(p_BarcodeSource, Common.BarcodeType.Code128)
                cFontBarcode = New Font("MITETOR Barcode ext", 24, FontStyle.Regular)
        End Select

        'Barcode Höhe, Schriftgrösse 24
        iFontBarcodeOffsetY = CInt(cFontBarcode.GetHeight() / 2)
        'Text Höhe, Schriftgrösse 10
        iFontTextOffsetY = CInt(cFontText.GetHeight() / 2)

        Dim iTotalBarcodeHeight As Integer
        ' Label height is half a barcode height of spacing, then the barcode, then half a text
        ' height, then the text.
        iTotalBarcodeHeight = CInt(iFontBarcodeOffsetY + cFontBarcode.GetHeight() + iFontTextOffsetY + cFontText.GetHeight())

        'Neue Zeile bei Barcodes
        If m_LeftPos + p_DefaultWidth - m_PrintDocument.PrinterSettings.DefaultPageSettings.Margins.Left > MaxWidth Then

            m_LeftPos = CInt(e.PageSettings.HardMarginX)
            m_TopPos = m_TopPos + iTotalBarcodeHeight

        End If

        ' A result of 0 means nothing was drawn because the label, on the row it goes to, does
        ' not fit above the printable bottom.
        If iTotalBarcodeHeight + m_TopPos > m_PrintDocument.DefaultPageSettings.PrintableArea.Bottom Then Return 0

        'Text fuer Barcode und normalen Text berechanen
        sDimBarcode = e.Graphics.MeasureString(m_String, cFontBarcode)
        ' Measured with the original source text, which is what is drawn below the barcode.
        sDimText = e.Graphics.MeasureString(p_BarcodeSource, cFontText)

        'Barcode aufs Papier bringen
        m_TextLeftPos = CInt((p_DefaultWidth - sDimBarcode.Width) / 2 + m_LeftPos)
        e.Graphics.DrawString(m_String, cFontBarcode, m_BrushBarcode, m_TextLeftPos, m_TopPos + iFontBarcodeOffsetY)

        'Text aufs Papier bringen
        m_TextLeftPos = CInt((p_DefaultWidth - sDimText.Width) / 2 + m_LeftPos)
        ' The text sits directly under the measured barcode height, using the same vertical
        ' spacing.
        e.Graphics.DrawString(p_BarcodeSource, cFontText, m_BrushBarcode, m_TextLeftPos, m_TopPos + iFontBarcodeOffsetY + sDimBarcode.Height)

        'LeftPos wieder auf standardwert setzen (P_DefaultWidth)
        m_LeftPos = m_LeftPos + p_DefaultWidth

        ' m_TopPos stays on the current row; only a later row break moves it down by the label
        ' height.
        Return iTotalBarcodeHeight

    End Function

    ''' <summary>
    ''' Druck 3 Spalten Barcode nach Vorlage von AverZweckformNo3659
    ''' </summary>
    Public Function PrintAveryZweckformNo3659(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                                              ByVal p_BarcodeSource As String, ByVal p_Description As String, _
                                              Optional ByVal p_DefaultWidth As Integer = 0, _
                                              Optional ByVal p_FontType As BarcodeFontType = BarcodeFontType.Code128 _
                                              ) As Integer

        'Barcodeerstellung systemabhängig
        Dim m_String As String = ""
        Dim cFontText As New System.Drawing.Font("arial", 10, System.Drawing.FontStyle.Regular)
        'Code128, Code 39, Code EAN
        Dim cFontBarcode As System.Drawing.Font
        Dim m_BrushBarcode As New System.Drawing.SolidBrush(Color.Black)
        Dim iFontBarcodeOffsetY As Integer
        Dim iFontTextOffsetY As Integer
        Dim sDimBarcode As SizeF
        Dim sDimText As SizeF
        Dim m_TextLeftPos As Integer
        m_TextLeftPos = m_LeftPos

        Select Case p_FontType
            Case BarcodeFontType.Code39
                'Wandelt den Text in Barcode um barcodetype = wählt den Typ der Conversion (Code39, Code128, ...)
                m_String = Common.CreateBarcode(p_BarcodeSource, Common.BarcodeType.Code39)
                cFontBarcode = New System.Drawing.Font("MITETOR Barcode", 24, System.Drawing.FontStyle.Regular)
            Case BarcodeFontType.CodeEAN
                m_String = Common.CreateBarcode(p_BarcodeSource, Common.BarcodeType.CodeEAN13)
                cFontBarcode = New Font("MITETOR Barcode ext", 24, FontStyle.Regular)
            Case Else
                'Wandelt den Text in Barcode um barcodetype = wählt den Typ der Conversion (Code39, Code128, ...)
                m_String = Common.CreateBarcode(p_BarcodeSource, Common.BarcodeType.Code128)
                cFontBarcode = New Font("MITETOR Barcode ext", 24, FontStyle.Regular)
        End Select

        'Barcode Höhe, Schriftgrösse 24
        iFontBarcodeOffsetY = CInt(cFontBarcode.GetHeight() / 2)
        'Text Höhe, Schriftgrösse 10
        iFontTextOffsetY = CInt(cFontText.GetHeight() / 2)

        Dim iTotalBarcodeHeight As Integer
        ' Same label height as PrintBarcode: spacing and barcode, then spacing and text.
        iTotalBarcodeHeight = CInt(iFontBarcodeOffsetY + cFontBarcode.GetHeight() + iFontTextOffsetY + cFontText.GetHeight())

        'Neue Zeile bei Barcodes
        If m_LeftPos + p_DefaultWidth - m_PrintDocument.PrinterSettings.DefaultPageSettings.Margins.Left > MaxWidth Then

            m_LeftPos = CInt(e.PageSettings.HardMarginX)
            m_TopPos = m_TopPos + iTotalBarcodeHeight

        End If

        ' Returns 0 without drawing; the cursor may already have moved to a new row above.
        If iTotalBarcodeHeight + m_TopPos > m_PrintDocument.DefaultPageSettings.PrintableArea.Bottom Then Return 0

        'Text fuer Barcode und normalen Text berechanen
        sDimBarcode = e.Graphics.MeasureString(m_String, cFontBarcode)
        sDimText = e.Graphics.MeasureString(p_BarcodeSource, cFontText)

        'Barcode aufs Papier bringen
        m_TextLeftPos = CInt((p_DefaultWidth - sDimBarcode.Width) / 2 + m_LeftPos)
        e.Graphics.DrawString(m_String, cFontBarcode, m_BrushBarcode, m_TextLeftPos, m_TopPos + iFontBarcodeOffsetY)

        'Text aufs Papier bringen
        m_TextLeftPos = CInt((p_DefaultWidth - sDimText.Width) / 2 + m_LeftPos)
        e.Graphics.DrawString(p_BarcodeSource, cFontText, m_BrushBarcode, m_TextLeftPos, m_TopPos + iFontBarcodeOffsetY + sDimBarcode.Height)

        'LeftPos wieder auf standardwert setzen (P_DefaultWidth)
        m_LeftPos = m_LeftPos + p_DefaultWidth

        ' As in PrintBarcode, only m_LeftPos has moved, by p_DefaultWidth.
        Return iTotalBarcodeHeight
    End Function

End Class
End Namespace
