' Stand-in for MSXML2.IXMLDOMNode (MSXML's DOM node): wraps one System.Xml.XmlNode. Each XmlNode gets one
' wrapper, so the same node always comes back as the same object; elements come back as IXMLDOMElement,
' attributes as IXMLDOMAttribute and the document as the DOMDocument that owns it.
Imports System.Runtime.CompilerServices

Namespace MSXML2
    Public Class IXMLDOMNode
        Private Shared ReadOnly Wrappers As New ConditionalWeakTable(Of XmlNode, IXMLDOMNode)

        Friend ReadOnly Node As XmlNode

        Friend Sub New(ByVal node As XmlNode)
            Me.Node = node
        End Sub

        ' The document's wrapper is the DOMDocument made for it.
        Friend Shared Sub Register(ByVal doc As XmlDocument, ByVal wrapper As IXMLDOMNode)
            Wrappers.Add(doc, wrapper)
        End Sub

        Friend Shared Function Wrap(ByVal node As XmlNode) As IXMLDOMNode
            If node Is Nothing Then Return Nothing
            Return Wrappers.GetValue(node, AddressOf Create)
        End Function

        Private Shared Function Create(ByVal node As XmlNode) As IXMLDOMNode
            If TypeOf node Is XmlElement Then Return New IXMLDOMElement(node)
            If TypeOf node Is XmlAttribute Then Return New IXMLDOMAttribute(node)
            Return New IXMLDOMNode(node)
        End Function

        Public ReadOnly Property nodeName() As String
            Get
                Return Node.Name
            End Get
        End Property

        ' MSXML (preserveWhiteSpace off) gives an element's or document's text with the whitespace at its
        ' ends removed; setting it replaces the children with one text node.
        Public Property text() As String
            Get
                If TypeOf Node Is XmlElement OrElse TypeOf Node Is XmlDocument Then Return Node.InnerText.Trim()
                Return Node.InnerText
            End Get
            Set(ByVal value As String)
                Node.InnerText = value
            End Set
        End Property

        Public ReadOnly Property childNodes() As IXMLDOMNodeList
            Get
                Return New IXMLDOMNodeList(Node.ChildNodes)
            End Get
        End Property

        ' Nothing for nodes that carry no attributes (text, comments, the document), as in MSXML.
        Public ReadOnly Property attributes() As IXMLDOMNamedNodeMap
            Get
                If Node.Attributes Is Nothing Then Return Nothing
                Return New IXMLDOMNamedNodeMap(Node.Attributes)
            End Get
        End Property

        Public ReadOnly Property parentNode() As IXMLDOMNode
            Get
                Return Wrap(Node.ParentNode)
            End Get
        End Property

        Public Function hasChildNodes() As Boolean
            Return Node.HasChildNodes
        End Function

        ' Moves newChild (from wherever it is) to the end of this node's children and returns it.
        Public Function appendChild(ByVal newChild As IXMLDOMNode) As IXMLDOMNode
            Node.AppendChild(newChild.Node)
            Return newChild
        End Function

        Public Function removeChild(ByVal childNode As IXMLDOMNode) As IXMLDOMNode
            Node.RemoveChild(childNode.Node)
            Return childNode
        End Function

        ' A refChild of Nothing appends newChild as the last child, as in MSXML.
        Public Function insertBefore(ByVal newChild As IXMLDOMNode, ByVal refChild As Object) As IXMLDOMNode
            If refChild Is Nothing Then
                Node.AppendChild(newChild.Node)
            Else
                Node.InsertBefore(newChild.Node, CType(refChild, IXMLDOMNode).Node)
            End If
            Return newChild
        End Function
    End Class
End Namespace
