''' <summary>
''' Stores three string values and writes them into an existing XML file.
''' AddProposalCheckDetailsNode loads the file, finds the first element named after each value, and
''' makes all three changes in memory before a single save back to the same path. The first two
''' values go into an ID attribute, and the third becomes the element's content. CreateNode and
''' CeateAttribute each load, change and save the file on their own, so every call rewrites it.
''' </summary>
Public Class ProposalChecklist_XML
    Private mlAERODROMETYPE As String = ""
    Private mlAERODISTANCE As String = ""
    Private mlISNEARBYMETROSTATION As String = ""

#Region "Properties"
    Public Property AERODROMETYPE() As String
        Get
            Return mlAERODROMETYPE
        End Get
        Set(ByVal Value As String)
            mlAERODROMETYPE = Value
        End Set
    End Property

    Public Property AERODISTANCE() As String
        Get
            Return mlAERODISTANCE
        End Get
        Set(ByVal Value As String)
            mlAERODISTANCE = Value
        End Set
    End Property

    Public Property ISNEARBYMETROSTATION() As String
        Get
            Return mlISNEARBYMETROSTATION
        End Get
        Set(ByVal Value As String)
            mlISNEARBYMETROSTATION = Value
        End Set
    End Property
#End Region

#Region "Methods"
    Public Sub AddProposalCheckDetailsNode(ByVal XMLFilePath As String)
        Dim xmlDoc As New System.Xml.XmlDocument
        ' With no resolver, loading does not fetch external DTDs or entities the file refers to.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(XMLFilePath)
        addProposalCheckDetailsAttribute(xmlDoc, "AERODROMETYPE", AERODROMETYPE)
        addProposalCheckDetailsAttribute(xmlDoc, "AERODISTANCE", AERODISTANCE)
        ' This value is written as element content rather than as an ID attribute like the two
        ' before it.
        addProposalCheckDetails(xmlDoc, "ISNEARBYMETROSTATION", ISNEARBYMETROSTATION)
        xmlDoc.Save(XMLFilePath)
    End Sub

    Public Sub addProposalCheckDetails(ByVal xmldoc As System.Xml.XmlDocument, ByVal NodeName As String, ByVal NodeValue As String)
        Dim lxmlNode As System.Xml.XmlNode
        ' Only the first matching element is used, and if none exists the node is Nothing and the
        ' InnerXml assignment throws.
        lxmlNode = xmldoc.GetElementsByTagName(NodeName).Item(0)

        'Replace invalid characters
        NodeValue = NodeValue.Replace("&", "&amp;")
        NodeValue = NodeValue.Replace("<", "&lt;")
        NodeValue = NodeValue.Replace(">", "&gt;")
        NodeValue = NodeValue.Replace("""", "&quot;")

        ' InnerXml parses its input, so the escaping keeps the value as literal text; "A & B"
        ' becomes "A &amp; B" and reads back as "A & B".
        lxmlNode.InnerXml = NodeValue
    End Sub
    Public Sub addProposalCheckDetailsAttribute(ByVal xmldoc As System.Xml.XmlDocument, ByVal NodeName As String, ByVal NodeValue As String)
        Dim lxmlNode As System.Xml.XmlNode
        lxmlNode = xmldoc.GetElementsByTagName(NodeName).Item(0)

        'Replace invalid characters
        NodeValue = NodeValue.Replace("&", "&amp;")
        NodeValue = NodeValue.Replace("<", "&lt;")
        NodeValue = NodeValue.Replace(">", "&gt;")
        NodeValue = NodeValue.Replace("""", "&quot;")

        AddAttribute(xmldoc, lxmlNode, "ID", NodeValue)
    End Sub
    Public Sub AddAttribute(ByVal xmldoc As System.Xml.XmlDocument, ByVal xmlNode As System.Xml.XmlNode, ByVal AttributeName As String, ByVal AttributeValue As String)
        ' A node that is not an element fails this cast, and a Nothing node makes SetAttribute
        ' throw.
        Dim attrNode As System.Xml.XmlElement = CType(xmlNode, System.Xml.XmlElement)
        attrNode.SetAttribute(AttributeName, AttributeValue)
    End Sub

    Public Sub CreateNode(ByVal XMLFilePath As String, ByVal ParentNode As String, ByVal NodeName As String, ByVal NodeValue As String)
        Dim objXmlDoc As New System.Xml.XmlDocument
        objXmlDoc.XmlResolver = Nothing
        objXmlDoc.Load(XMLFilePath)
        Dim xmlParentNode As System.Xml.XmlNode = objXmlDoc.GetElementsByTagName(ParentNode).Item(0)
        Dim xmlChildNode As System.Xml.XmlNode = objXmlDoc.CreateElement(NodeName)
        xmlParentNode.AppendChild(xmlChildNode)
        ' InnerText escapes markup characters itself, so no manual replacement is needed here.
        xmlChildNode.InnerText = NodeValue
        objXmlDoc.Save(XMLFilePath)
    End Sub

    Public Sub CeateAttribute(ByVal XMLFilePath As String, ByVal ParentNode As String, ByVal AttributeName As String, ByVal AttributeValue As String)
        Dim RootNodeList As System.Xml.XmlNodeList
        Dim RootNode As System.Xml.XmlElement
        Dim objXmlDoc As New System.Xml.XmlDocument
        objXmlDoc.XmlResolver = Nothing
        objXmlDoc.Load(XMLFilePath)
        RootNodeList = objXmlDoc.GetElementsByTagName(ParentNode)
        RootNode = CType(RootNodeList.Item(0), System.Xml.XmlElement)
        RootNode.SetAttribute(AttributeName, AttributeValue)
        objXmlDoc.Save(XMLFilePath)
    End Sub

#End Region

End Class
