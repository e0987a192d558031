Imports System.Xml

''' <summary>
''' Helpers that build the configuration document node by node.
''' </summary>
Module modInputOutput

    Public Sub AddXmlDeclaration(ByVal xml_document As XmlDocument, ByVal version As String, ByVal encoding As String, ByVal standalone As String)
        xml_document.AppendChild(xml_document.CreateXmlDeclaration(version, encoding, standalone))
    End Sub

    ''' <summary>
    ''' Appends a new line followed by iSpaces blanks, which indents the next node.
    ''' </summary>
    Public Sub AddXmlNewLine(ByVal xml_document As XmlDocument, ByVal parent_node As XmlNode, ByVal iSpaces As Integer)
        parent_node.AppendChild(xml_document.CreateWhitespace(vbCrLf & Space(iSpaces)))
    End Sub

    Public Function AddXmlElement(ByVal xml_document As XmlDocument, ByVal parent_node As XmlNode, ByVal sName As String) As XmlElement
        Dim new_element As XmlElement = xml_document.CreateElement(sName)
        parent_node.AppendChild(new_element)
        Return new_element
    End Function

    Public Sub AddXmlAttribute(ByVal xml_document As XmlDocument, ByVal element As XmlElement, ByVal sName As String, ByVal sValue As String)
        Dim new_attribute As XmlAttribute = xml_document.CreateAttribute(sName)
        new_attribute.Value = sValue
        element.Attributes.Append(new_attribute)
    End Sub

End Module
