' Collects entries to be printed: each Add overload fills a Label structure and appends it to the
' public collection that GetItems and the default indexer expose. The full Add overload builds
' every entry, and the shorter ones fix the format and pick a barcode font by barcode type.
' Non-plain-text entries keep the barcode string produced by Common.CreateBarcode next to the
' plain text.
Option Explicit On
Option Infer Off

Imports System.Data.Common
Imports System.Data.SQLite

Namespace GalvoTra
Partial Public Class PrintableObject
    ''' <summary>
    ''' Public and also returned by GetItems, so callers can add or remove entries directly.
    ''' </summary>
    Public PrintableObjectColletion As Collection = New Collection

    Public Enum Format
        PlainText = 0
        Barcode = 1
        Etikett = 2
    End Enum

    Public Structure Label
        Dim Type As Format
        Dim LabelSize As SizeF

        Dim Barcode As String
        Dim BarcodeFont As Font
        Dim BarcodeSize As SizeF

        Dim PlainText As String
        Dim PlainTextFont As Font
        Dim PlainTextSize As SizeF

        Dim Description As String
        Dim DescriptionSize As SizeF

        Dim TotalSize As Size

        Dim DisplayLableFrame As Boolean
    End Structure

    Public ReadOnly Property GetItems() As Collection
        Get
            Return PrintableObjectColletion
        End Get
    End Property

    Default Public Property GetItemAt(p_Ndx As Integer) As Label
        Get
            ' Counts from zero while walking the collection, so index 0 is the first item even
            ' though Collection itself indexes from 1. An index past the end leaves the loop and
            ' yields a default Label.
            Dim l_Ndx As Integer = 0

            For Each l_Item As Label In PrintableObjectColletion
                If Not (p_Ndx <> l_Ndx) Then
                    Return l_Item
                Else
                    l_Ndx += 1
                End If
            Next
        End Get
        Set(value As Label)
            p_Ndx = p_Ndx
        End Set
    End Property

    ''' <summary>
    ''' Legt ein Objekt in die Liste: den Text, bei Barcode und Etikett zusätzlich den Barcode des
    ''' Textes in seiner Schrift, beim Etikett noch die Beschreibung. Ohne Schrift wird der Text in
    ''' der Standard-Schrift gedruckt.
    ''' </summary>
    Public Sub Add(p_Text As String, p_TextFont As Font, p_Format As Format, p_BarcodeType As Common.BarcodeType,
                   p_BarcodeFont As Font, p_Description As String, p_LabelSize As SizeF, p_DisplayLabelFrame As Boolean)
        Dim l_Label As New Label
        l_Label.Type = p_Format
        l_Label.PlainText = p_Text
        ' A missing text font is replaced with the font of a default PrintFont.
        l_Label.PlainTextFont = If(p_TextFont, (New PrintFont(FontType.DefaultFontType)).GetFont)
        ' Barcode and Etikett entries also get the encoded barcode string, while plain-text
        ' entries leave Barcode and BarcodeFont as Nothing.
        If p_Format <> Format.PlainText Then
            l_Label.Barcode = Common.CreateBarcode(p_Text, p_BarcodeType)
            l_Label.BarcodeFont = p_BarcodeFont
        End If
        l_Label.Description = p_Description
        l_Label.LabelSize = p_LabelSize
        l_Label.DisplayLableFrame = p_DisplayLabelFrame
        PrintableObjectColletion.Add(l_Label)
    End Sub

    ''' <summary>
    ''' Plain-text entry: the barcode type has no effect because the format is PlainText, and
    ''' LabelSize stays an empty SizeF.
    ''' </summary>
    Public Sub Add(p_String As String, Optional p_TextFont As Font = Nothing)
        Add(p_String, p_TextFont, PrintableObject.Format.PlainText,
            Common.BarcodeType.Code128,
            Nothing, "",
            Nothing, True)
    End Sub

    Public Sub Add(p_Barcode As String, Optional p_BarcodeType As Common.BarcodeType = Common.BarcodeType.Code128, Optional p_BarcodeSize As Integer = 24)

        ' Code39 uses one barcode font and every other type uses the extended one, both sized
        ' p_BarcodeSize points.
        If p_BarcodeType = Common.BarcodeType.Code39 Then
            Add(p_Barcode, Nothing, PrintableObject.Format.Barcode, p_BarcodeType, New Font("MITETOR Barcode", p_BarcodeSize), "", Nothing, False)
        Else
            Add(p_Barcode, Nothing, PrintableObject.Format.Barcode, p_BarcodeType, New Font("MITETOR Barcode ext", p_BarcodeSize), "", Nothing, False)
        End If
    End Sub

    Public Sub AddLabel(p_Barcode As String, p_Description As String, Optional p_BarcodeType As Common.BarcodeType = Common.BarcodeType.Code128, Optional p_BarcodeSize As Integer = 24, Optional p_DisplayLabelFrame As Boolean = False)

        If p_BarcodeType = Common.BarcodeType.Code39 Then
            ' Etikett entries get the fixed LabelSize 97.0 by 42.3, while the other overloads pass
            ' an empty size.
            Add(p_Barcode, Nothing, PrintableObject.Format.Etikett, p_BarcodeType, New Font("MITETOR Barcode", p_BarcodeSize), p_Description, New SizeF(97.0, 42.3), p_DisplayLabelFrame)
        Else
            Add(p_Barcode, Nothing, PrintableObject.Format.Etikett, p_BarcodeType, New Font("MITETOR Barcode ext", p_BarcodeSize), p_Description, New SizeF(97.0, 42.3), p_DisplayLabelFrame)
        End If
    End Sub
End Class
End Namespace
