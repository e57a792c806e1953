Imports System.IO
Imports System.Windows.Forms
Imports ClosedXML.Excel
Imports Xunit

''' <summary>
''' ExcelFile's price comparison through the Excel.Application stand-in (stubs/Excel): the
''' workbook it saves reads back, prices as numbers and the cheapest one per row filled green.
''' </summary>
Public Class KlarPrisExcelTests

    <Fact>
    Public Sub PriceComparisonWorkbookReadsBackWithTheCheapestPriceMarked()
        ' A fresh GUID name per run keeps runs from reading each other's workbook; the file is
        ' removed at the end only if every assert before it passed.
        Dim l_File As String = Path.Combine(Path.GetTempPath(), "KlarPrisExcel-" & Guid.NewGuid().ToString("N") & ".xlsx")
        Dim l_Positions As New ListView
        For Each l_Header As String In {"Nr", "Menge", "Kurztext", "Nord", "Nord-Nr", "Süd", "Süd-Nr"}
            l_Positions.Columns.Add(l_Header)
        Next
        ' Row 2 of the sheet: Süd's 14,20 beats Nord's 15,90, so cell (2,6) must be green and
        ' (2,4) not; the text 15,90 must arrive as the number 15.9.
        l_Positions.Items.Add(New ListViewItem({"100200", "2", "LS B16", "15,90", "LS-B16-1", "14,20", "100200"}))
        ' Row 3: Nord's 0,00 reads back as 0, yet the green mark is expected on Süd's 5,15 in
        ' column 6, so a zero price is not taken as the cheapest.
        l_Positions.Items.Add(New ListViewItem({"200500", "1", "Eckventil", "0,00", "", "5,15", "EV12-C"}))

        Dim l_Export As New GalvoTra.ExcelFile(l_File)
        l_Export.ExportPreisspiegel(l_Positions)

        Using l_Book As New XLWorkbook(l_File)
            Dim l_Sheet As IXLWorksheet = l_Book.Worksheet(1)
            Assert.Equal("Süd-Nr", l_Sheet.Cell(1, 7).GetText())
            Assert.Equal("100200", l_Sheet.Cell(2, 1).GetText())
            Assert.Equal(15.9, l_Sheet.Cell(2, 4).GetDouble(), 6)
            Assert.Equal(0.0, l_Sheet.Cell(3, 4).GetDouble())
            Dim l_Green As XLColor = XLColor.FromArgb(0, 204, 0)
            Assert.Equal(l_Green, l_Sheet.Cell(2, 6).Style.Fill.BackgroundColor)
            Assert.Equal(l_Green, l_Sheet.Cell(3, 6).Style.Fill.BackgroundColor)
            Assert.NotEqual(l_Green, l_Sheet.Cell(2, 4).Style.Fill.BackgroundColor)
        End Using
        File.Delete(l_File)
    End Sub

End Class
