' Stand-in for MSXML2.IXMLDOMNodeList (MSXML's node list), over a live System.Xml.XmlNodeList.
Namespace MSXML2
    Public Class IXMLDOMNodeList
        Implements IEnumerable

        Private ReadOnly List As XmlNodeList

        Friend Sub New(ByVal list As XmlNodeList)
            Me.List = list
        End Sub

        ' Nothing when index is outside 0 .. length - 1, as in MSXML.
        Public ReadOnly Property item(ByVal index As Integer) As IXMLDOMNode
            Get
                If index < 0 OrElse index >= List.Count Then Return Nothing
                Return IXMLDOMNode.Wrap(List.Item(index))
            End Get
        End Property

        Public ReadOnly Property length() As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>
        ''' Enumerates a copy taken at this call, so nodes added or removed during a For Each go
        ''' unseen, unlike MSXML's live node list.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim nodes As New ArrayList
            For Each n As XmlNode In List
                nodes.Add(IXMLDOMNode.Wrap(n))
            Next
            Return nodes.GetEnumerator()
        End Function
    End Class
End Namespace
