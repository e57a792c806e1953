' Wraps one XML file for either reading or writing, chosen once in the constructor. Mode 0 opens a
' reader; any other value creates an indented ISO-8859-1 writer that replaces the file, and the
' member for the other mode stays Nothing. Reading goes through GetXMLElementValue. Writing calls
' WriteStartNode and WriteEndNode in nested pairs, with WriteElement between them, and ends with
' Save, which flushes and closes the writer.
Namespace GalvoTra
Class XMLFile

    ''' <summary>
    ''' Values of New's p_Type.
    ''' </summary>
    Enum CreateMode
        Read = 0
        OverWrite = 1
    End Enum

    Dim m_Filename As String
    Dim m_XMLWriter As System.Xml.XmlWriter
    Dim m_XMLReader As System.Xml.XmlReader

    Sub New(ByVal p_Filename As String, Optional ByVal p_Type As Integer = 0)
        m_Filename = p_Filename
        If p_Type = 0 Then
            m_XMLWriter = Nothing
            Dim l_XMLTextReader As New System.Xml.XmlTextReader(m_Filename)
            ' Without a resolver, external DTDs and entities are not fetched.
            l_XMLTextReader.XmlResolver = Nothing
            m_XMLReader = l_XMLTextReader
        Else
            m_XMLReader = Nothing
            Dim l_XMLWriterSettings As New System.Xml.XmlWriterSettings
            l_XMLWriterSettings.Indent = True
            l_XMLWriterSettings.Encoding = System.Text.Encoding.GetEncoding("ISO-8859-1")
            m_XMLWriter = System.Xml.XmlWriter.Create(m_Filename, l_XMLWriterSettings)
            m_XMLWriter.WriteComment("This file was created by MITETOR-Lagerfuchs on " & Today.ToShortDateString)
        End If


    End Sub

    ''' <summary>
    ''' Reads forward to the first text node whose most recently opened element has local name
    ''' p_Element and returns that text, or p_DefaultValue if none is found. The Finally closes the
    ''' shared reader on every path, so a second lookup on the same instance has nothing left to
    ''' read.
    ''' </summary>
    Function GetXMLElementValue(ByVal p_Element As String, Optional ByVal p_DefaultValue As String = "") As String
        Dim l_Element As String
        Dim l_Value As String = ""
        Dim l_XMLReader As System.Xml.XmlReader

        l_Value = p_DefaultValue
        l_XMLReader = m_XMLReader
        Try
        With l_XMLReader
            While .Read
                Select Case .NodeType
                    Case Xml.XmlNodeType.Element
                        l_Element = .LocalName
                    Case Xml.XmlNodeType.Text
                        If l_Element = p_Element Then
                            l_Value = .Value
                            l_XMLReader.Close()
                            Return l_Value
                        End If
                    Case Xml.XmlNodeType.CDATA
                    Case Xml.XmlNodeType.EntityReference
                    Case Xml.XmlNodeType.Entity
                    Case Xml.XmlNodeType.ProcessingInstruction
                    Case Xml.XmlNodeType.Comment
                    Case Else
                End Select
            End While
        End With
        Finally
            l_XMLReader.Close()
        End Try
        l_XMLReader = Nothing
        Return l_Value
    End Function

    Sub Save()
        m_XMLWriter.Flush()
        m_XMLWriter.Close()
    End Sub

    Sub WriteStartNode(ByVal p_Node As String)
        m_XMLWriter.WriteComment("Beginning of Node: " & p_Node)
        m_XMLWriter.WriteStartElement(p_Node)
    End Sub

    ''' <summary>
    ''' Closes the innermost open element whatever p_Node is; the name only labels the comment.
    ''' </summary>
    Sub WriteEndNode(ByVal p_Node As String)
        m_XMLWriter.WriteEndElement()
        m_XMLWriter.WriteComment("End of Node: " & p_Node)
    End Sub

    Sub WriteElement(ByVal p_Element As String, ByVal p_Value As String)
        m_XMLWriter.WriteStartElement(p_Element)
        m_XMLWriter.WriteValue(p_Value)
        m_XMLWriter.WriteEndElement()
    End Sub

End Class
End Namespace
