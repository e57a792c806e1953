' Builds a simple table for printing. A PageLayout holds Rows, each Row holds Cells laid side by
' side, and each Cell word-wraps its text into Items, one Item per printed line. Text is measured
' when Items are created, using the Graphics passed in at that time, and those stored sizes drive
' every later Height, Width and Print call. Print walks the same nesting, advancing x by cell
' width within a row and y by item height within a cell. DrawCellFrame draws borders using the
' row's tallest cell, so the frames line up.
Namespace GalvoTra
''' <summary>
''' Horizontal placement of a cell's text.
''' </summary>
Public Enum TextAlign
    Left
    Center
    Right
End Enum

Public Class PageLayout
    ''' <summary>
    ''' This is a VB Collection, so entries are untyped and enumerated in insertion order; the For
    ''' Each loops cast each entry to Row.
    ''' </summary>
    Public Rows As New Collection
    Public Class Row
        Public Cells As New Collection
        Private m_Graphics As Graphics

        Public Sub New(ByVal p_Graphics As Graphics)
            m_Graphics = p_Graphics
        End Sub

        Public Class Cell
            Public Items As Collection
            Private m_Graphics As Graphics
            Private m_CellWidth As Single
            Private m_TextAlign As TextAlign = TextAlign.Left
            ''' <summary>
            ''' Padding in drawing units. It is added to the cell's Width and Height, and Print
            ''' applies it as the left inset and the top offset.
            ''' </summary>
            Private margin As Integer = 5

            Public Class Item
                Private m_String As String
                Private m_Size As SizeF
                Private m_Font As Font
                Private m_Brush As Brush
                Private m_Graphics As Graphics

                Public ReadOnly Property Width As Single
                    Get
                        Return m_Size.Width
                    End Get
                End Property

                Public ReadOnly Property Height As Single
                    Get
                        Return m_Size.Height
                    End Get
                End Property

                Public Sub New(ByVal p_String As String, ByVal p_Font As Font,
                               ByVal p_Brush As Brush, ByVal p_Graphics As Graphics)
                    m_String = p_String
                    m_Font = p_Font
                    m_Brush = p_Brush
                    m_Graphics = p_Graphics
                    ' An empty string is measured as "M", so a blank line still takes one line of
                    ' height. IIf evaluates both arguments, so both measurements run.
                    m_Size = IIf(m_String.Length = 0, m_Graphics.MeasureString("M", m_Font),
                                                      m_Graphics.MeasureString(m_String, m_Font))
                End Sub

                ''' <summary>
                ''' For Center and Right, a StringFormat aligns the text about p_StartX + p_Offset,
                ''' so x marks the line's centre or right edge. Left ignores the offset and draws
                ''' from p_StartX.
                ''' </summary>
                Public Sub Print(ByVal p_StartX As Single,
                                 ByVal p_StartY As Single,
                                 ByVal p_Graphics As Graphics,
                                 Optional ByVal p_TextAlign As TextAlign = TextAlign.Left,
                                 Optional ByVal p_Offset As Single = 0)
                    Dim t_StringFormat As New StringFormat
                    Select Case p_TextAlign
                        Case TextAlign.Center
                            t_StringFormat.Alignment = StringAlignment.Center
                            p_Graphics.DrawString(m_String, m_Font, m_Brush, p_StartX + p_Offset, p_StartY, t_StringFormat)

                        Case TextAlign.Right
                            t_StringFormat.Alignment = StringAlignment.Far
                            p_Graphics.DrawString(m_String, m_Font, m_Brush, p_StartX + p_Offset, p_StartY, t_StringFormat)

                        Case Else
                            p_Graphics.DrawString(m_String, m_Font, m_Brush, p_StartX, p_StartY)
                    End Select
                End Sub
            End Class

            ''' <summary>
            ''' Greedy word wrap: words are appended to the current line while the measured line
            ''' fits p_MaxWidth. The line is emitted as an Item when adding the next word would
            ''' overflow that width.
            ''' </summary>
            Public Sub New(ByVal p_String As String,
                           ByVal p_Font As Font, ByVal p_Brush As Brush,
                           ByVal p_Graphics As Graphics, ByVal p_MaxWidth As Single)
                'Cell.Item auftrennen!!!!!!!!!
                If IsNothing(Items) Then Items = New Collection
                m_Graphics = p_Graphics
                m_CellWidth = p_MaxWidth
                Dim t_Words() As String = Split(p_String, " ")
                'Beim Einzelwort --> alles abbrechen!!!
                If t_Words(0) = p_String Then
                    Dim t_CellItem As New Item(p_String, p_Font, p_Brush, p_Graphics)
                    Items.Add(t_CellItem)
                    Exit Sub
                End If

                Dim t_LongerStr As String = ""
                Dim t_CellItemWidth As Single

                For cr As Integer = 0 To t_Words.GetUpperBound(0)
                    Dim t_CellItemString As String = IIf(t_LongerStr.Length = 0, t_Words(cr),
                                                                                 String.Format("{0} {1}", t_LongerStr, t_Words(cr)))
                    t_CellItemWidth = p_Graphics.MeasureString(t_CellItemString, p_Font).Width
                    ' Requiring a non-empty line keeps a word wider than the cell from producing
                    ' an empty Item; such a word gets its own line instead. Example with
                    ' p_MaxWidth 100 and words "aa bb cc", each about 40 wide: "aa bb" measures
                    ' about 85 and stays, while "aa bb cc" measures about 130 and breaks, emitting
                    ' "aa bb" and starting a new line with "cc".
                    If t_CellItemWidth > m_CellWidth AndAlso t_LongerStr.Length > 0 Then
                        Dim t_CellItem As New Item(t_LongerStr, p_Font, p_Brush, p_Graphics)
                        Items.Add(t_CellItem)
                        t_LongerStr = t_Words(cr)
                    Else
                        t_LongerStr = IIf(t_LongerStr.Length = 0, t_Words(cr),
                                                                  String.Format("{0} {1}", t_LongerStr, t_Words(cr)))
                    End If
                Next cr
                ' Flushes the last line, which still holds the final word unless that word is
                ' empty.
                If t_LongerStr.Length > 0 Then
                    Dim t_CellItem As New Item(t_LongerStr, p_Font, p_Brush, p_Graphics)
                    Items.Add(t_CellItem)
                End If
            End Sub

            Public Sub Print(ByVal p_StartX As Single, ByVal p_StartY As Single, ByVal p_Graphics As Graphics)
                Dim t_StartX As Single
                Dim t_StartY As Single = p_StartY
                ' The x anchor depends on alignment because Item.Print aligns text about that
                ' point: centre adds half of Width, right adds the full Width, and left insets by
                ' margin. With m_CellWidth 100 and margin 5, Width is 105, so a centred cell at x
                ' 20 draws about x 72.5.
                Select Case m_TextAlign
                    Case TextAlign.Center
                        t_StartX = p_StartX + Width / 2
                    Case TextAlign.Right
                        t_StartX = p_StartX + Width
                    Case Else
                        t_StartX = p_StartX + margin
                End Select
                Dim t_CellItem As Item
                For Each t_CellItem In Items
                    t_CellItem.Print(t_StartX, t_StartY + margin, p_Graphics, m_TextAlign)
                    ' Lines stack downward by each Item's measured height, and every line is also
                    ' shifted down by margin.
                    t_StartY += t_CellItem.Height
                Next
            End Sub

            Public Property Alignment As TextAlign
                Get
                    Return m_TextAlign
                End Get
                Set(ByVal p_Align As TextAlign)
                    m_TextAlign = p_Align
                End Set
            End Property

            Public ReadOnly Property Height As Single
                Get
                    Dim t_Height As Single = 0
                    Dim t_Item As Item
                    For Each t_Item In Items
                        t_Height += t_Item.Height
                    Next
                    ' The height is the sum of the line heights plus one margin.
                    Return t_Height + margin
                End Get
            End Property

            Public ReadOnly Property Width As Single
                Get
                    ' Based on the wrap width given at construction, not on the measured text, so
                    ' cells built with the same maximum width are equally wide.
                    Return m_CellWidth + margin
                End Get
            End Property
        End Class

        Public Sub AddCell(ByVal p_Cell As Cell)
            Me.Cells.Add(p_Cell)
        End Sub

        Public Sub Print(ByVal p_StartX As Single,
                         ByVal p_StartY As Single, ByVal p_Graphics As Graphics)
            Dim t_Cell As Cell
            Dim t_StartX As Single = p_StartX
            ' Cells are placed left to right, each starting where the previous cell's Width ends.
            For Each t_Cell In Cells
                t_Cell.Print(t_StartX, p_StartY, p_Graphics)
                t_StartX += t_Cell.Width
            Next
        End Sub

        Public Sub DrawCellFrame(ByVal p_StartX As Single,
                                 ByVal p_StartY As Single,
                                 ByVal p_Graphics As Graphics)
            ' Every frame uses the row's tallest cell height, so all borders in the row share top
            ' and bottom edges.
            Dim t_Height As Single = Height
            Dim t_Cell As Cell
            For Each t_Cell In Cells
                p_Graphics.DrawRectangle(Pens.Black, p_StartX, p_StartY, t_Cell.Width, t_Height)
                p_StartX += t_Cell.Width
            Next
        End Sub

        ''' <summary>
        ''' Returns the tallest cell, or zero when the row has no cells.
        ''' </summary>
        Public ReadOnly Property Height As Single
            Get
                Dim t_Height As Single = 0
                Dim t_Cell As Cell
                For Each t_Cell In Cells
                    If t_Height < t_Cell.Height Then t_Height = t_Cell.Height
                Next
                Return t_Height
            End Get
        End Property

        ''' <summary>
        ''' Returns the largest single cell width, not the total across the row.
        ''' </summary>
        Public ReadOnly Property Width As Single
            Get
                Dim t_Width As Single = 0
                Dim t_Cell As Cell
                For Each t_Cell In Cells
                    If t_Width < t_Cell.Width Then t_Width = t_Cell.Width
                Next
                Return t_Width
            End Get
        End Property
    End Class

    Public Sub AddRow(ByVal p_Row As Row)
        Rows.Add(p_Row)
    End Sub

    ''' <summary>
    ''' Returns the tallest row, or zero for a layout with no rows.
    ''' </summary>
    Public ReadOnly Property Height As Single
        Get
            Dim t_Height As Single = 0
            Dim t_Row As Row
            For Each t_Row In Rows
                If t_Height < t_Row.Height Then t_Height = t_Row.Height
            Next
            Return t_Height
        End Get
    End Property

    ''' <summary>
    ''' Returns the widest row, or zero for a layout with no rows.
    ''' </summary>
    Public ReadOnly Property Width As Single
        Get
            Dim t_Width As Single = 0
            Dim t_Row As Row
            For Each t_Row In Rows
                If t_Width < t_Row.Width Then t_Width = t_Row.Width
            Next
            Return t_Width
        End Get
    End Property
End Class
End Namespace
