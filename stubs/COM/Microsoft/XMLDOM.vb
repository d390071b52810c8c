' Stand-in for the COM class Microsoft.XMLDOM (MSXML's DOM document under its old ProgId): the MSXML2
' DOMDocument stand-in.
Namespace Microsoft
    <ProgId("Microsoft.XMLDOM"), ComVisible(True)>
    Public Class XMLDOM
        Inherits Global.MSXML2.DOMDocument

        Public Sub New()
            MyBase.New()
        End Sub
    End Class
End Namespace
