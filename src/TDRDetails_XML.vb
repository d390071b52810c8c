' Collects a proposal's TDR entries into five parallel lists, then rewrites the TDRDETAILS node of
' an XML file so it holds one TDR child per entry. AddTDRDetailsNode picks one of two loaders: one
' parses a delimited string from the plot details, the other reads rows from the owner-details
' table. Both loaders fill the lists and iAtrLength, which AddTDRDetailsNode then reads. The node
' is cleared and the file saved, and the file is then reloaded before any children are added. The
' lists are only ever appended to, so loading twice on one instance duplicates entries. The
' remaining helpers create elements and set attributes on the first element found by tag name.
Imports System.Xml
Imports RALNETEC.BPAMS
Public Class TDRDetails_XML
    Private mlDRCNO As String = ""
    Private mlDRCOWNER As String = ""
    Private mlDRCAREA As String = ""
    Private mlDRCTYPE As String = ""
    Private mlDRCGZONE As String = ""
    Private mlTDRId As String = ""
    ''' <summary>
    ''' Count of collected entries, kept equal to TDRArealist.Count after each add. It stays 0 when
    ''' nothing is found, which leaves the file's TDR entries untouched.
    ''' </summary>
    Private iAtrLength As Integer

    ''' <summary>
    ''' These five lists are parallel: index i across all of them describes one TDR entry, so every
    ''' loader adds to each list exactly once per entry.
    ''' </summary>
    Private TDRArealist As New ArrayList
    Private TDRDcrNolist As New ArrayList
    Private TDROwnerlist As New ArrayList
    Private TDRZonelist As New ArrayList
    Private TDRTypelist As New ArrayList

    Public Property TDRId() As String
        Get
            Return mlTDRId
        End Get
        Set(ByVal Value As String)
            mlTDRId = Value
        End Set
    End Property

    Public Property DRCNO() As String
        Get
            Return mlDRCNO
        End Get
        Set(ByVal Value As String)
            mlDRCNO = Value
        End Set
    End Property

    Public Property DRCOWNER() As String
        Get
            Return mlDRCOWNER
        End Get
        Set(ByVal Value As String)
            mlDRCOWNER = Value
        End Set
    End Property

    Public Property DRCAREA() As String
        Get
            Return mlDRCAREA
        End Get
        Set(ByVal Value As String)
            mlDRCAREA = Value
        End Set
    End Property

    Public Property DRCTYPE() As String
        Get
            Return mlDRCTYPE
        End Get
        Set(ByVal Value As String)
            mlDRCTYPE = Value
        End Set
    End Property

    Public Property DRCGZONE() As String
        Get
            Return mlDRCGZONE
        End Get
        Set(ByVal Value As String)
            mlDRCGZONE = Value
        End Set
    End Property

    ''' <summary>
    ''' Clears the TDRDETAILS node in the file on disk and saves it. AddTDRDetailsNode relies on
    ''' this before reloading its document.
    ''' </summary>
    Public Sub removeNode(ByVal XMLFilePath As String)
        Dim docXml As New XmlDocument
        ' With no resolver, external resources referenced by the file are not fetched while
        ' loading.
        docXml.XmlResolver = Nothing
        docXml.Load(XMLFilePath)
        ' When the path is absent, plnode is Nothing and RemoveAll throws. RemoveAll drops the
        ' node's attributes as well as its children.
        Dim plnode As XmlNode = docXml.SelectSingleNode("/INWARDINFO/PROPOSAL_DETAILS/TDRDETAILS")
        plnode.RemoveAll()
        docXml.Save(XMLFilePath)
    End Sub

    ''' <summary>
    ''' Parses Receiving_TDR_Zone, in which entries are separated by "%%" and fields by commas, in
    ''' the order area, DCR number, type and location id.
    ''' </summary>
    Public Sub setTDRNodesValue(ByVal iProposalId As Integer)
        Dim mytddetails As New RALNETEC.BPAMS.TMCPlotDetails
        Dim loc_loc As New CoServer.VRecordLocation

        Dim iVal As Integer
        Dim sTDRDetails As String
        Dim mystrTDRArea As String
        Dim mystrTDRType As String
        Dim mystrTDRDcrNo As String
        Dim mystrTDRZone As String
        Dim mystrTDROwner As String
        Dim sTDRDetailArr, arrTDRDetail, sGenTDRArr, chk_status_TDRArea, arr_status_TDRArea As String()


        mytddetails.GetPlotDetailsRecord(iProposalId, 0, 0, "TCDataSource")
        If Not mytddetails Is Nothing Then
            sTDRDetails = mytddetails.Receiving_TDR_Zone
            If Trim(sTDRDetails) <> "" Then
                ' For example, "120,D1,A,7%%80,D2,B,9" gives two entries. The first has area 120,
                ' DCR number D1, type A, and the zone name of location 7.
                sGenTDRArr = Split(sTDRDetails, "%%")
                For iVal = 0 To (sGenTDRArr.Length - 1)
                    ' Empty pieces, such as one left by a trailing "%%", are skipped. A piece with
                    ' fewer than four fields throws on indexing.
                    If sGenTDRArr(iVal).Length > 0 Then
                        sTDRDetailArr = Split(sGenTDRArr(iVal), ",")
                        mystrTDRArea = sTDRDetailArr(0)
                        mystrTDRDcrNo = sTDRDetailArr(1)
                        mystrTDRType = sTDRDetailArr(2)
                        ' The fourth field is a location id, replaced by that location's name from
                        ' DataSource.
                        loc_loc.GetLocationById(sTDRDetailArr(3), "DataSource")
                        mystrTDRZone = loc_loc.LocationName
                        ' This format carries no owner, so the owner list gets an empty string to
                        ' keep the lists aligned.
                        mystrTDROwner = ""

                        TDRArealist.Add(mystrTDRArea)
                        TDRTypelist.Add(mystrTDRType)
                        TDRDcrNolist.Add(mystrTDRDcrNo)
                        TDRZonelist.Add(mystrTDRZone)
                        TDROwnerlist.Add(mystrTDROwner)

                        iAtrLength = TDRArealist.Count
                    End If

                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' Loads entries from the owner-details table, one per row. Each row supplies area, DCR number,
    ''' type, owner names and a zone id.
    ''' </summary>
    Public Sub setTDRNodesValueNew(ByVal iProposalId As Integer)
        Dim mytddetails As New RALNETEC.BPAMS.BP_TDROwnerDetails
        Dim dt As New DataTable
        Dim loc_loc As New CoServer.VRecordLocation
        Dim iVal As Integer

        Dim mystrTDRArea As String
        Dim mystrTDRType As String
        Dim mystrTDRDcrNo As String
        Dim mystrTDRZone As String
        Dim mystrTDROwner As String

        ' The zone column holds a location id. It is resolved to a name just as in the string
        ' format.
        dt = mytddetails.GetTDRDetailByProposalId(iProposalId)
        If dt.Rows.Count > 0 Then
            For iVal = 0 To (dt.Rows.Count - 1)
                mystrTDRArea = dt.Rows(iVal)("TotalArea")
                mystrTDRDcrNo = dt.Rows(iVal)("DCRNo")
                mystrTDRType = dt.Rows(iVal)("DRCType")
                mystrTDROwner = dt.Rows(iVal)("OwnerNames")
                loc_loc.GetLocationById(dt.Rows(iVal)("DRCZone"), "DataSource")
                If Not loc_loc Is Nothing Then
                    mystrTDRZone = loc_loc.LocationName
                End If

                TDRArealist.Add(mystrTDRArea)
                TDRTypelist.Add(mystrTDRType)
                TDRDcrNolist.Add(mystrTDRDcrNo)
                TDRZonelist.Add(mystrTDRZone)
                TDROwnerlist.Add(mystrTDROwner)

                iAtrLength = TDRArealist.Count
            Next

        End If

    End Sub

    ''' <summary>
    ''' If DataBaseUsed is "NEW" and the project is not MH_PELMEZA, entries come from the
    ''' owner-details table. Otherwise they come from the delimited Receiving_TDR_Zone string.
    ''' </summary>
    Public Sub AddTDRDetailsNode(ByVal XMLFilePath As String, ByVal iproposalId As Integer)
        Dim iVal As Integer
        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(XMLFilePath)
        Dim tdrNode As XmlNode

        ' The configured DataBaseUsed value is trimmed and upper-cased, so any spacing or letter
        ' case of "new" selects the table-based path.
        If Trim(UCase(seConfigBPAMS.Config_Session.GetConfigValue("DataBaseUsed"))) = "NEW" Then

            If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.ProjectCode) = "MH_PELMEZA" Then
                setTDRNodesValue(iproposalId)
            Else
                setTDRNodesValueNew(iproposalId)
            End If

        Else
            setTDRNodesValue(iproposalId)
        End If


        ' Runs only when entries were found. Otherwise the file is saved with its existing TDR
        ' children.
        If iAtrLength > 0 Then
            removeNode(XMLFilePath)
            ' Reloads after removeNode has saved the cleared node. Without this reload, the
            ' document loaded earlier would still hold the old TDR children and write them back on
            ' save.
            xmlDoc.Load(XMLFilePath)
            For iVal = 0 To (iAtrLength - 1)
                ' CreateNode sets DRCNO from the property, but the next lines overwrite it with
                ' each entry's own DCR number.
                tdrNode = CreateNode(xmlDoc, "TDRDETAILS", "TDR", "", "DRCNO", DRCNO)
                ' IDs are 1-based in entry order.
                AddAttribute(xmlDoc, tdrNode, "ID", (iVal + 1))
                AddAttribute(xmlDoc, tdrNode, "DRCNO", TDRDcrNolist(iVal))
                AddAttribute(xmlDoc, tdrNode, "DRCOWNER", TDROwnerlist(iVal))
                AddAttribute(xmlDoc, tdrNode, "DRCAREA", TDRArealist(iVal))
                AddAttribute(xmlDoc, tdrNode, "DRCTYPE", TDRTypelist(iVal))
                AddAttribute(xmlDoc, tdrNode, "DRCGZONE", TDRZonelist(iVal))
            Next
        End If
        xmlDoc.Save(XMLFilePath)
    End Sub

    ''' <summary>
    ''' Escapes the text and then assigns it as InnerXml, so the first matching element ends up with
    ''' that text literally. For example, "A&amp;B" becomes "A&amp;amp;B" and is parsed back to the
    ''' text "A&amp;B".
    ''' </summary>
    Public Sub addTDRDetails(ByVal xmldoc As XmlDocument, ByVal NodeName As String, ByVal NodeValue As String)
        Dim currElemList As XmlNodeList
        Dim NodeRoot As XmlNode
        currElemList = xmldoc.GetElementsByTagName(NodeName)
        NodeRoot = currElemList.Item(0)
        ' The ampersand is replaced first, so the entities produced by the later replacements are
        ' not escaped a second time.
        NodeValue = NodeValue.Replace("&", "&amp;")
        NodeValue = NodeValue.Replace("<", "&lt;")
        NodeValue = NodeValue.Replace(">", "&gt;")
        NodeValue = NodeValue.Replace("""", "&quot;")
        NodeRoot.InnerXml = NodeValue
    End Sub

    ''' <summary>
    ''' Appends a new element with text and one attribute under the first element named ParentNode,
    ''' and returns it. It throws when no such element exists.
    ''' </summary>
    Public Function CreateNode(ByVal xmldoc As XmlDocument, ByVal ParentNode As String, ByVal NodeName As String, ByVal NodeValue As String, ByVal AttributeName As String, ByVal AttributeValue As String) As XmlNode
        Dim currElemList As XmlNodeList
        Dim NodeRoot As XmlNode
        Dim newElem As XmlNode
        Dim newElemAttr As XmlElement
        currElemList = xmldoc.GetElementsByTagName(ParentNode)
        NodeRoot = currElemList.Item(0)
        newElem = xmldoc.CreateElement(NodeName)
        NodeRoot.AppendChild(newElem)
        newElem.InnerText = NodeValue
        newElemAttr = CType(newElem, XmlElement)
        newElemAttr.SetAttribute(AttributeName, AttributeValue)
        Return newElem
    End Function

    ''' <summary>
    ''' Sets an attribute on the first element with the given tag name. It throws when none exists.
    ''' </summary>
    Public Sub CeateAttribute(ByVal xmldoc As XmlDocument, ByVal ParentNode As String, ByVal AttributeName As String, ByVal AttributeValue As String)
        Dim currElemList As XmlNodeList
        Dim newElemAttr As XmlElement
        currElemList = xmldoc.GetElementsByTagName(ParentNode)
        newElemAttr = CType(currElemList.Item(0), XmlElement)
        newElemAttr.SetAttribute(AttributeName, AttributeValue)
    End Sub

    ''' <summary>
    ''' The cast throws when the node is not an element.
    ''' </summary>
    Public Sub AddAttribute(ByVal xmldoc As XmlDocument, ByVal xmlNode As XmlNode, ByVal AttributeName As String, ByVal AttributeValue As String)
        Dim newElemAttr As XmlElement
        newElemAttr = CType(xmlNode, XmlElement)
        newElemAttr.SetAttribute(AttributeName, AttributeValue)
    End Sub
End Class
