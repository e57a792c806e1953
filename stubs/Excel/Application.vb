' Stand-in für Excel.Application, das ExcelFile (006) mit CreateObject("Excel.Application")
' erzeugt: nur die Mitglieder, die ExcelFile ruft. Es schreibt eine echte Arbeitsmappe (.xlsx)
' mit ClosedXML. CreateObject findet die Klasse über ihren vollen Namen Excel.Application, wenn
' Excel.dll neben dem Programm liegt.
Imports ClosedXML.Excel

Namespace Excel

    Public Class Application
        Private m_Workbooks As New Workbooks

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return m_Workbooks
            End Get
        End Property

        '--- Zellen und Spalten der aktiven Tabelle: das erste Blatt der zuletzt angelegten Mappe
        Public Property Cells(ByVal p_Row As Integer, ByVal p_Column As Integer) As Object
            Get
                ' This always uses the first sheet of the most recently added workbook, unlike
                ' Excel, where Application.Cells follows the active sheet. With no workbook added,
                ' the list lookup throws ArgumentOutOfRangeException.
                Return m_Workbooks.Active.Worksheets.Item(1).Cells(p_Row, p_Column)
            End Get
            Set(ByVal p_Value As Object)
                m_Workbooks.Active.Worksheets.Item(1).Cells(p_Row, p_Column) = p_Value
            End Set
        End Property

        Public ReadOnly Property Columns(Optional ByVal p_Column As Integer = 0) As Columns
            Get
                Return m_Workbooks.Active.Worksheets.Item(1).Columns(p_Column)
            End Get
        End Property

        Public Sub Quit()
            ' Disposes every workbook without saving and without asking, unlike Excel, whose Quit
            ' asks about unsaved workbooks unless alerts are turned off.
            m_Workbooks.Close()
        End Sub
    End Class

    Public Class Workbooks
        Private m_Books As New List(Of Workbook)

        Public Function Add() As Workbook
            m_Books.Add(New Workbook)
            Return m_Books(m_Books.Count - 1)
        End Function

        Friend ReadOnly Property Active As Workbook
            Get
                Return m_Books(m_Books.Count - 1)
            End Get
        End Property

        Friend Sub Close()
            For Each l_Book As Workbook In m_Books
                l_Book.Close()
            Next
            m_Books.Clear()
        End Sub
    End Class

    Public Class Workbook
        Private m_Book As New XLWorkbook
        Private m_Worksheets As Worksheets

        Public Sub New()
            m_Worksheets = New Worksheets(m_Book.Worksheets.Add("Tabelle1"))
        End Sub

        Public ReadOnly Property Worksheets As Worksheets
            Get
                Return m_Worksheets
            End Get
        End Property

        Public Sub SaveAs(ByVal p_Filename As String)
            m_Book.SaveAs(p_Filename)
        End Sub

        Public Sub Close()
            m_Book.Dispose()
        End Sub
    End Class

    Public Class Worksheets
        Private m_Sheet As Worksheet

        Friend Sub New(ByVal p_Sheet As IXLWorksheet)
            m_Sheet = New Worksheet(p_Sheet)
        End Sub

        '--- Eine neue Mappe hat ein Blatt; Excel zählt ab 1
        Public Function Item(ByVal p_Index As Integer) As Worksheet
            If p_Index <> 1 Then Throw New ArgumentOutOfRangeException("p_Index")
            Return m_Sheet
        End Function
    End Class

    Public Class Worksheet
        Private m_Sheet As IXLWorksheet

        Friend Sub New(ByVal p_Sheet As IXLWorksheet)
            m_Sheet = p_Sheet
        End Sub

        '--- Lesen gibt die Zelle, Zuweisen setzt ihren Wert
        Public Property Cells(ByVal p_Row As Integer, ByVal p_Column As Integer) As Object
            Get
                Return New Range(m_Sheet.Cell(p_Row, p_Column))
            End Get
            Set(ByVal p_Value As Object)
                Dim l_Range As New Range(m_Sheet.Cell(p_Row, p_Column))
                l_Range.Value = If(TypeOf p_Value Is Range, CType(p_Value, Range).Value, p_Value)
            End Set
        End Property

        '--- Ohne Nummer alle benutzten Spalten
        Public ReadOnly Property Columns(Optional ByVal p_Column As Integer = 0) As Columns
            Get
                Return New Columns(If(p_Column = 0, m_Sheet.Columns(), m_Sheet.Columns(p_Column, p_Column)))
            End Get
        End Property
    End Class

    Public Class Range
        Private m_Cell As IXLCell

        Friend Sub New(ByVal p_Cell As IXLCell)
            m_Cell = p_Cell
        End Sub

        Public Property Value As Object
            Get
                Dim l_Value As XLCellValue = m_Cell.Value
                If l_Value.IsBlank Then Return Nothing
                If l_Value.IsNumber Then Return l_Value.GetNumber()
                If l_Value.IsBoolean Then Return l_Value.GetBoolean()
                If l_Value.IsDateTime Then Return l_Value.GetDateTime()
                Return l_Value.ToString()
            End Get
            Set(ByVal p_Value As Object)
                m_Cell.Value = If(IsDBNull(p_Value), Blank.Value, XLCellValue.FromObject(p_Value))
            End Set
        End Property

        Public Property NumberFormat As String
            Get
                Return m_Cell.Style.NumberFormat.Format
            End Get
            Set(ByVal p_Value As String)
                m_Cell.Style.NumberFormat.Format = p_Value
            End Set
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(m_Cell.Style.Fill)
            End Get
        End Property
    End Class

    Public Class Interior
        Private m_Fill As IXLFill

        Friend Sub New(ByVal p_Fill As IXLFill)
            m_Fill = p_Fill
        End Sub

        '--- Excel-Farben sind BGR: Rot im niedrigsten Byte
        Public WriteOnly Property Color As Integer
            Set(ByVal p_Value As Integer)
                m_Fill.BackgroundColor = XLColor.FromArgb(p_Value And &HFF, (p_Value >> 8) And &HFF, (p_Value >> 16) And &HFF)
            End Set
        End Property
    End Class

    Public Class Columns
        Private m_Columns As IXLColumns

        Friend Sub New(ByVal p_Columns As IXLColumns)
            m_Columns = p_Columns
        End Sub

        Public WriteOnly Property NumberFormat As String
            Set(ByVal p_Value As String)
                m_Columns.Style.NumberFormat.Format = p_Value
            End Set
        End Property

        Public Sub AutoFit()
            m_Columns.AdjustToContents()
        End Sub
    End Class

End Namespace
