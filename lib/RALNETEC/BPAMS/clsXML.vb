Imports System.IO
Imports System.Xml

Namespace RALNETEC.BPAMS
    ''' <summary>Small edits of an XML file (the AutoDCR Data.xml): find, remove and add elements by name, then save.</summary>
    Public Class clsXML
        Private oDoc As XmlDocument

        Public Property XMLFilePath As String = ""

        ''' <summary>Reads XMLFilePath; a missing file leaves nothing loaded (the edits then do nothing).</summary>
        Public Sub LoadXML()
            oDoc = Nothing
            If XMLFilePath <> "" AndAlso File.Exists(XMLFilePath) Then
                oDoc = New XmlDocument With {.XmlResolver = Nothing, .PreserveWhitespace = True}
                oDoc.Load(XMLFilePath)
            End If
        End Sub

        ''' <summary>True when the file has an element of that name.</summary>
        Public Function chkNodeExists(ByVal sNodeName As String) As Boolean
            If oDoc Is Nothing Then Return False
            Return oDoc.GetElementsByTagName(sNodeName).Count > 0
        End Function

        ''' <summary>Removes every element of that name.</summary>
        Public Sub RemoveNode(ByVal sNodeName As String)
            If oDoc Is Nothing Then Exit Sub
            Dim oNodes As New List(Of XmlNode)
            For Each oNode As XmlNode In oDoc.GetElementsByTagName(sNodeName)
                oNodes.Add(oNode)
            Next
            For Each oNode As XmlNode In oNodes
                oNode.ParentNode.RemoveChild(oNode)
            Next
        End Sub

        ''' <summary>
        ''' Adds &lt;sNodeName&gt;sNodeText&lt;/sNodeName&gt; under the first element named sParentNode
        ''' (the document element when sParentNode is "ROOT" or absent). With sParentNodeOfParent
        ''' given, the parent is looked for inside the first element of that name; with sID given,
        ''' the new element gets attribute sElementAttributeName = sID.
        ''' </summary>
        Public Sub addNode(ByVal sNodeName As String, ByVal sNodeText As String, Optional ByVal sParentNode As String = "ROOT",
                           Optional ByVal sID As String = "NA", Optional ByVal bIsChild As Boolean = False,
                           Optional ByVal sParentNodeOfParent As String = "NA", Optional ByVal sAttributeOfParentNode As String = "NA",
                           Optional ByVal sElementAttributeName As String = "Name")
            If oDoc Is Nothing OrElse oDoc.DocumentElement Is Nothing Then Exit Sub
            Dim oScope As XmlElement = oDoc.DocumentElement
            If sParentNodeOfParent <> "NA" AndAlso sParentNodeOfParent <> "" Then
                Dim oOuter As XmlNodeList = oDoc.GetElementsByTagName(sParentNodeOfParent)
                If oOuter.Count > 0 Then oScope = CType(oOuter(0), XmlElement)
            End If
            Dim oParent As XmlElement = oScope
            If sParentNode <> "ROOT" AndAlso sParentNode <> "" Then
                If oScope.Name = sParentNode Then
                    oParent = oScope
                Else
                    Dim oFound As XmlNodeList = oScope.GetElementsByTagName(sParentNode)
                    If oFound.Count > 0 Then oParent = CType(oFound(0), XmlElement)
                End If
            End If
            Dim oNew As XmlElement = oDoc.CreateElement(sNodeName)
            oNew.InnerText = If(sNodeText, "")
            If sID <> "NA" AndAlso sID <> "" Then oNew.SetAttribute(sElementAttributeName, sID)
            oParent.AppendChild(oNew)
        End Sub

        ''' <summary>Writes the loaded document back to XMLFilePath.</summary>
        Public Sub SaveXML()
            If oDoc IsNot Nothing Then oDoc.Save(XMLFilePath)
        End Sub
    End Class
End Namespace
