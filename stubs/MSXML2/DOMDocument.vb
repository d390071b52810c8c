' Stand-in for MSXML2.DOMDocument (MSXML's DOM document class): a new, empty document.
Namespace MSXML2
    Public Class DOMDocument
        Inherits IXMLDOMDocument2

        Public Sub New()
            MyBase.New(New XmlDocument())
        End Sub
    End Class
End Namespace
