Imports System.Drawing
Imports System.Drawing.Printing
Imports GalvoTra.Common
Imports Xunit

''' <summary>
''' Label paging of the printer dialog and the line breaking of the print layouts.
''' </summary>
Public Class PrinterTests

    ''' <summary>A printer that only counts the pages it gets.</summary>
    Private Class PageCounter
        Inherits PrintController
        ''' <summary>
        ''' Goes up by one for each page the document starts, so after Print it holds how many pages
        ''' were actually begun.
        ''' </summary>
        Public Pages As Integer

        ''' <summary>
        ''' Each started page gets a Graphics over a fresh 850 x 1200 bitmap, so the page handler
        ''' has somewhere to draw while only the count is kept.
        ''' </summary>
        Public Overrides Function OnStartPage(p_Document As PrintDocument, e As PrintPageEventArgs) As Graphics
            Pages += 1
            Return Graphics.FromImage(New Bitmap(850, 1200))
        End Function
    End Class

    <Fact>
    Public Sub LabelsFillPagesOfTheGridAndOnlyTheChosenPagesArePrinted()
        ' A4 landscape, 5 mm margins, labels 97 x 42 mm without gaps: 2 x 4 labels a page
        SetRegKeyValue("System\Print", "Orientation", "Querformat")
        ' All three settings are written before the Printer is created, and the page split
        ' asserted below rests on these exact values.
        SetRegKeyValue("System\Print", "Margins", "5;5;5;5")
        SetRegKeyValue("System\Print", "Paddings", "97;42;0;0;0;0;1")
        Dim l_Labels As New GalvoTra.PrintableObject
        ' With 8 labels a page, 20 labels split as 8 + 8 + 4, which gives the three pages the
        ' preview must report.
        For l_Nr As Integer = 1 To 20
            l_Labels.AddLabel("W" & l_Nr, "Werkzeug " & l_Nr)
        Next
        Using l_Printer As New GalvoTra.Printer(l_Labels)
            Dim l_Document As PrintDocument = Field(Of PrintDocument)(l_Printer, "m_DocumentToPrint")
            ' PaperSize takes hundredths of an inch, so 827 x 1169 is A4 and the grid no longer
            ' depends on the machine's default paper.
            l_Document.DefaultPageSettings.PaperSize = New PaperSize("A4", 827, 1169)

            ' The preview lays out every page
            Dim l_Preview As New PreviewPrintController
            l_Document.PrintController = l_Preview
            l_Document.Print()
            Assert.Equal(3, l_Preview.GetPreviewPageInfo().Length)
            ' Skip(1) leaves entry 0 out of the comparison, and the entries after it must be 8, 8
            ' and 4, one for each laid-out page.
            Assert.Equal({8, 8, 4}, Field(Of Integer())(l_Printer, "m_ItemsPerPage").Skip(1))
            Assert.Equal(3L, Field(Of Long)(l_Printer, "m_PagesTotal"))

            ' Printing page 2 alone: page 1 is passed over, page 3 never started
            l_Printer.GetType().GetField("m_PrintPageFrom", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(l_Printer, 2L)
            ' With both bounds set to 2, only page 2 is selected and the page total of 3 stays as
            ' the preview found it.
            l_Printer.GetType().GetField("m_PrintPageTo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(l_Printer, 2L)
            Dim l_Counter As New PageCounter
            ' PageCounter takes the preview's place, so a second Print shows how many pages are
            ' started under the new bounds.
            l_Document.PrintController = l_Counter
            l_Document.Print()
            ' Exactly one start: page 1 is laid out without being started, and page 3 is never
            ' reached.
            Assert.Equal(1, l_Counter.Pages)
            ' The list now ends after page 2, so this run builds it anew instead of keeping the
            ' preview's three entries.
            Assert.Equal({8, 8}, Field(Of Integer())(l_Printer, "m_ItemsPerPage").Skip(1))
        End Using
    End Sub

    <Fact>
    Public Sub CellTextBreaksIntoLinesThatFitTheCell()
        Using l_Bitmap As New Bitmap(10, 10), l_Graphics As Graphics = Graphics.FromImage(l_Bitmap)
            Dim l_Font As New Font("Arial", 10)
            ' Two words plus one pixel fit and a third does not, so five words break as 2 + 2 + 1,
            ' which gives three lines.
            Dim l_Width As Single = l_Graphics.MeasureString("Wort Wort", l_Font).Width + 1
            Dim l_Cell As New GalvoTra.PageLayout.Row.Cell("Wort Wort Wort Wort Wort", l_Font, Brushes.Black, l_Graphics, l_Width)
            Assert.Equal(3, l_Cell.Items.Count)
            Dim l_Lines As List(Of GalvoTra.PageLayout.Row.Cell.Item) = l_Cell.Items.Cast(Of GalvoTra.PageLayout.Row.Cell.Item).ToList
            Assert.All(l_Lines, Sub(i) Assert.True(i.Width <= l_Width))
            ' The last line holds one word and the first holds two, so the last must be narrower.
            Assert.True(l_Lines(2).Width < l_Lines(0).Width)
            ' The cell's height is the sum of its line heights plus 5.
            Assert.Equal(l_Lines.Sum(Function(i) i.Height) + 5, l_Cell.Height)

            ' One word stays one line, however narrow the cell
            Assert.Equal(1, New GalvoTra.PageLayout.Row.Cell("Werkzeugverwaltung", l_Font, Brushes.Black, l_Graphics, 10).Items.Count)
        End Using
    End Sub
End Class
