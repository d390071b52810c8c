' Stand-in for MSXML2.IXMLDOMDocument2 (MSXML's document interface, which DOMDocument implements), over
' System.Xml.XmlDocument. Whitespace-only text is dropped on load, as with MSXML's preserveWhiteSpace
' off, so childNodes holds the elements alone.
Imports System.IO

Namespace MSXML2
    Public Class IXMLDOMDocument2
        Inherits IXMLDOMNode

        Friend Sub New(ByVal doc As XmlDocument)
            MyBase.New(doc)
            doc.PreserveWhitespace = False
            Register(doc, Me)
        End Sub

        Private ReadOnly Property Doc() As XmlDocument
            Get
                Return CType(Node, XmlDocument)
            End Get
        End Property

        ' Windows paths (with "\") name the same file on a system whose separator is "/".
        Friend Shared Function LocalPath(ByVal fileName As String) As String
            If Path.DirectorySeparatorChar = "/"c Then Return fileName.Replace("\"c, "/"c)
            Return fileName
        End Function

        ' Reads the file at xmlSource. False, with an empty document, when it is missing or is not
        ' well-formed XML.
        Public Function load(ByVal xmlSource As Object) As Boolean
            Try
                Using stream As New FileStream(LocalPath(CStr(xmlSource)), FileMode.Open, FileAccess.Read, FileShare.Read)
                    Doc.Load(stream)
                End Using
                Return True
            Catch ex As Exception
                Doc.RemoveAll()
                Return False
            End Try
        End Function

        Public Sub save(ByVal destination As Object)
            Using stream As New FileStream(LocalPath(CStr(destination)), FileMode.Create, FileAccess.Write)
                Doc.Save(stream)
            End Using
        End Sub

        Public ReadOnly Property documentElement() As IXMLDOMElement
            Get
                Return Wrap(Doc.DocumentElement)
            End Get
        End Property

        Public Function createElement(ByVal tagName As String) As IXMLDOMElement
            Return Wrap(Doc.CreateElement(tagName))
        End Function

        ' type is a DOM node type number (1 element, 2 attribute, 3 text, ...).
        Public Function createNode(ByVal type As Object, ByVal name As String, ByVal namespaceURI As String) As IXMLDOMNode
            Return Wrap(Doc.CreateNode(CType(CInt(type), XmlNodeType), name, namespaceURI))
        End Function

        ' All elements with that name ("*" for all), the document element included, in document order.
        Public Function getElementsByTagName(ByVal tagName As String) As IXMLDOMNodeList
            Return New IXMLDOMNodeList(Doc.GetElementsByTagName(tagName))
        End Function
    End Class
End Namespace
