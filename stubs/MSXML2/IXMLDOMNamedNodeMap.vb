' Stand-in for MSXML2.IXMLDOMNamedNodeMap (an element's attributes in MSXML), over
' System.Xml.XmlAttributeCollection.
Namespace MSXML2
    Public Class IXMLDOMNamedNodeMap
        Private ReadOnly Attrs As XmlAttributeCollection

        Friend Sub New(ByVal attrs As XmlAttributeCollection)
            Me.Attrs = attrs
        End Sub

        ' Nothing when index is outside 0 .. length - 1, as in MSXML.
        Public ReadOnly Property item(ByVal index As Integer) As IXMLDOMNode
            Get
                If index < 0 OrElse index >= Attrs.Count Then Return Nothing
                Return IXMLDOMNode.Wrap(Attrs.Item(index))
            End Get
        End Property

        ' The attribute with exactly that name, or Nothing.
        Public Function getNamedItem(ByVal name As String) As IXMLDOMNode
            Return IXMLDOMNode.Wrap(Attrs.GetNamedItem(name))
        End Function

        Public ReadOnly Property length() As Integer
            Get
                Return Attrs.Count
            End Get
        End Property
    End Class
End Namespace
