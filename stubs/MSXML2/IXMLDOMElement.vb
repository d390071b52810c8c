' Stand-in for MSXML2.IXMLDOMElement (MSXML's element node), over System.Xml.XmlElement.
Namespace MSXML2
    Public Class IXMLDOMElement
        Inherits IXMLDOMNode

        Friend Sub New(ByVal node As XmlNode)
            MyBase.New(node)
        End Sub

        ' All descendant elements with that name ("*" for all), in document order.
        Public Function getElementsByTagName(ByVal tagName As String) As IXMLDOMNodeList
            Return New IXMLDOMNodeList(CType(Node, XmlElement).GetElementsByTagName(tagName))
        End Function

        Public Sub setAttribute(ByVal name As String, ByVal value As Object)
            CType(Node, XmlElement).SetAttribute(name, CStr(value))
        End Sub
    End Class
End Namespace
