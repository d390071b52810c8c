' Stand-in for MSXML2.IXMLDOMAttribute (MSXML's attribute node), over System.Xml.XmlAttribute: its text is
' the attribute's value.
Namespace MSXML2
    Public Class IXMLDOMAttribute
        Inherits IXMLDOMNode

        Friend Sub New(ByVal node As XmlNode)
            MyBase.New(node)
        End Sub
    End Class
End Namespace
