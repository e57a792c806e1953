Namespace GalvoTra
''' <summary>
''' The print roles that PrintFont knows.
''' </summary>
Public Enum FontType
  DefaultFontType
  Title_1
  Title_2
  Title_3
  Title_4
  Title_5
  TableHeader
  TableContent
  Code39
  Code128
  CodeEAN
  Header
  Footer
End Enum

''' <summary>
''' Builds one Font per print role. A size of 0 keeps the role's default point size.
''' </summary>
Public Class PrintFont
  Private m_Font As Font
  Public ReadOnly Property GetFont() As Font
    Get
      Return m_Font
    End Get
  End Property

  ''' <summary>
  ''' Erstellt eine Schriftart
  ''' </summary>
  ''' <param name="p_FontType">
  ''' Gibt die Art der Schrift an, die erstellt werden soll.
  ''' </param>
  ''' <param name="p_Size">
  ''' Wenn ein Wert ungleich 0 übergeben wird, wird die vorgebene  Größe ersetzt.
  ''' </param>
  Public Sub New(ByVal p_FontType As FontType, Optional ByVal p_Size As Single = 0)
    Select Case p_FontType
      Case FontType.Title_1
        ' With size 0, Title_1 gives Arial 18 pt bold; with size 20 it gives 20 pt bold.
        m_Font = New Font("Arial", IIf(p_Size = 0, 18, p_Size), FontStyle.Bold)
      Case FontType.Title_2
        m_Font = New Font("Arial", IIf(p_Size = 0, 16, p_Size), FontStyle.Bold Or FontStyle.Italic)
      Case FontType.Title_3
        m_Font = New Font("Arial", IIf(p_Size = 0, 16, p_Size), FontStyle.Italic)
      Case FontType.Title_4
        m_Font = New Font("Arial", IIf(p_Size = 0, 14, p_Size), FontStyle.Bold)
      Case FontType.Title_5
        m_Font = New Font("Arial", IIf(p_Size = 0, 14, p_Size), FontStyle.Italic)
      Case FontType.TableHeader
        m_Font = New Font("Arial", IIf(p_Size = 0, 12, p_Size), FontStyle.Bold Or FontStyle.Italic)
      Case FontType.TableContent
        m_Font = New Font("Arial", IIf(p_Size = 0, 12, p_Size), FontStyle.Regular)
      Case FontType.Code39
        m_Font = New Font("MITETOR Barcode", IIf(p_Size = 0, 24, p_Size), FontStyle.Regular)
      ' Code 128 and EAN share the extended barcode face.
      Case FontType.Code128, FontType.CodeEAN
        m_Font = New Font("MITETOR Barcode ext", IIf(p_Size = 0, 24, p_Size), FontStyle.Regular)
      ' Header and footer use Arial, at 8 pt by default.
      Case FontType.Header, FontType.Footer
        m_Font = New Font("Arial", IIf(p_Size = 0, 8, p_Size), FontStyle.Regular)
      ' Any other role falls back to Arial 10 pt regular.
      Case Else
        m_Font = New Font("Arial", IIf(p_Size = 0, 10, p_Size), FontStyle.Regular)
    End Select
  End Sub
End Class
End Namespace
