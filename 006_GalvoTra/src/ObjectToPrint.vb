' Holds one printable entry as up to three parallel text and font slots, filled according to its
' ObjectType, and measures their combined size on a Graphics. The constructor fills slot 0 for
' every type. For Barcode128 it also fills slot 1 with a generated barcode string. Width and
' Height read the size cached by Measure, so they return zero until Measure has run.
Namespace GalvoTra
Public Class ObjectToPrint
    Public Enum ObjectType
        TitleString
        SubTitleString
        NormalString
        Barcode128
        Etikett_3659
        Other
    End Enum
    ''' <summary>
    ''' Slots 0, 1 and 2 back Text, Barcode and Description, and each index pairs with the same
    ''' index in m_Font.
    ''' </summary>
    Private m_Content() As String
    Private m_Font() As Font
    Private m_Size As SizeF
    Private m_ObjectType As ObjectType
    Private m_Etikett As Rectangle

    Public ReadOnly Property Text As String
        Get
            Return m_Content(0)
        End Get
    End Property

    Public ReadOnly Property Barcode As String
        Get
            Return m_Content(1)
        End Get
    End Property

    Public ReadOnly Property Description As String
        Get
            Return m_Content(2)
        End Get
    End Property

    Public ReadOnly Property Type As ObjectType
        Get
            Return m_ObjectType
        End Get
    End Property

    Default Public ReadOnly Property Font(ByVal p_Ndx As Integer) As Font
        Get
            Return m_Font(p_Ndx)
        End Get
    End Property
    ''' <summary>
    ''' Slots the constructor does not assign stay Nothing, so Barcode and Description return
    ''' Nothing unless the type filled them. Etikett_3659 and Other fall through to the plain 12 pt
    ''' Arial branch.
    ''' </summary>
    Public Sub New(ByVal p_StringToPrint As String, Optional ByVal p_ObjectType As ObjectType = ObjectType.NormalString)
        ReDim m_Content(3)
        ReDim m_Font(3)
        m_ObjectType = p_ObjectType
        Select Case p_ObjectType
            Case ObjectType.TitleString
                m_Content(0) = p_StringToPrint
                m_Font(0) = New Font("Arial", 16, FontStyle.Bold)
            Case ObjectType.SubTitleString
                m_Content(0) = p_StringToPrint
                m_Font(0) = New Font("Arial", 14, FontStyle.Bold Or FontStyle.Italic)
            Case ObjectType.Barcode128
                m_Content(0) = p_StringToPrint
                m_Font(0) = New Font("Arial", 12, FontStyle.Regular)
                ' The barcode is derived from the already stored Text, so slot 0 must be assigned
                ' before this line.
                m_Content(1) = Common.CreateBarcode(Text, Common.BarcodeType.Code128)
                m_Font(1) = New Font("MITETOR Barcode ext", 24, FontStyle.Regular)
            Case Else
                m_Content(0) = p_StringToPrint
                m_Font(0) = New Font("Arial", 12, FontStyle.Regular)
        End Select
    End Sub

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

    Public ReadOnly Property Etikett As Rectangle
        Get
            Return m_Etikett
        End Get
    End Property

    Public Function Measure(ByVal p_Graphics As Graphics) As SizeF
        m_Size = SizeF.Empty
        ' Stacks the non-empty slots vertically: the width is the widest slot and the height is
        ' the sum of all slot heights. For a Barcode128 object whose text measures 80x18 and whose
        ' barcode measures 120x30, the result is 120x48. The upper bound is 3, so the loop visits
        ' slots 0 to 2.
        For cr As Integer = 0 To m_Content.GetUpperBound(0) - 1
            If Not String.IsNullOrEmpty(m_Content(cr)) Then
                Dim t_Size As SizeF = p_Graphics.MeasureString(m_Content(cr), m_Font(cr))
                m_Size.Width = Math.Max(t_Size.Width, m_Size.Width)
                m_Size.Height = m_Size.Height + t_Size.Height
            End If
        Next
        Return m_Size
    End Function

    ''' <summary>
    ''' Measures one slot without updating the size that Width and Height return.
    ''' </summary>
    Public Function MeasureComponent(ByVal p_Graphics As Graphics, ByVal p_Ndx As Integer) As SizeF
        Return p_Graphics.MeasureString(m_Content(p_Ndx), m_Font(p_Ndx))
    End Function
End Class
End Namespace
