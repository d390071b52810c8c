' Builds the BUILDINGDETAILS section of an XML file on disk from building records, with one
' BUILDING_DETAIL element per building and FLOOR_DETAIL children when the building has floor rows.
' Each entry point first fills the instance's properties for one building, taken from a DataTable
' row, a proposal's building head or a single building lookup. It then calls
' AddBuildingDetailNode, which loads the file, appends the element from those properties and saves
' it. Most entry points call removeNode first so earlier buildings are dropped, but the proposal
' overload of setBuildingNodeValues and FillInXML append to what is already there. Use and sub-use
' ids become codes through getUse_SubUse, whose result also depends on the msFlag and msFlag1
' state kept across calls, and any property a path does not set is carried into the next building
' written.
Imports System.Xml
Imports RALNETEC.BPAMS
Imports seConfigBPAMS
Public Class BuildingDetailsNode_XML
    ''' <summary>
    ''' Every string field starts as "" and changes only through its property setter, so an instance
    ''' carries values from one building to the next; a field that an entry point leaves unset is
    ''' written with the value of the last building that set it.
    ''' </summary>
    Private mlBUILDINGID As String = ""
    Private mlBUILDINGNAME As String = ""
    Private mlBUILDINGUSE As String = ""
    Private mlBUILDINGSUBUSE As String = ""
    Private mlBUILDINGTYPE As String = ""
    Private mlBEDSSEATINGCAPACITY As String = ""

    ''' <summary>
    ''' These height, margin and basement fields reach the XML as the text given. BASEMENT_AREA,
    ''' PERMISSIBLE_BASEMENTS, REFUGE_FLOORLEVELS, FIRE_VESTIBULE, ELEVATED_WALKWAY and
    ''' PORCH_PROJECTION are set only by AddBuildingByBuildingId.
    ''' </summary>
    Private mlPERMI_BLDGHT As String = ""
    Private mlMARGIN_FRONT As String = ""
    Private mlMARGIN_REAR As String = ""
    Private mlMARGIN_SIDE1 As String = ""
    Private mlMARGIN_SIDE2 As String = ""
    Private mlBASEMENT_AREA As String = ""
    Private mlPERMISSIBLE_BASEMENTS As String = ""
    Private mlREFUGE_FLOORLEVELS As String = ""
    Private mlFIRE_VESTIBULE As String = ""
    Private mlELEVATED_WALKWAY As String = ""
    Private mlPORCH_PROJECTION As String = ""
    ''' <summary>
    ''' FLOORNO is set only by AddBuildingByBuildingId and FillInXML, and BUILDINGSTRU only by
    ''' FillInXML. FLOORNO is written both as a child element and as the FLOORNO attribute of
    ''' FLOORDETAILS.
    ''' </summary>
    Private mlFLOORNO As Integer = 0
    Private mlBUILDINGSTRU As Integer = 0

    ''' <summary>
    ''' Set to "1" by getUse_SubUse once it has filled BUILDINGUSE from a lookup; while it is "1",
    ''' each later call clears and refills that value. msFlag1 does the same for BUILDINGSUBUSE.
    ''' </summary>
    Public msFlag As String = "" 'For Float BUILDINGUSE and BUILDINGSUBUSE added on 13-Aug-2010
    Public msFlag1 As String = ""

    Private iProposalid As Integer
    ''' <summary>
    ''' Stored as an Integer behind a String property: the setter converts the text, so a
    ''' non-numeric value throws, and the getter returns the number as text.
    ''' </summary>
    Public Property PROPOSALID() As String
        Get
            Return iProposalid
        End Get
        Set(ByVal Value As String)
            iProposalid = Value
        End Set
    End Property

    ''' <summary>
    ''' The id passes through Val and CLng in both directions: "12abc" is stored as "12", "" as "0",
    ''' and "12.7" rounds to "13". AddBuildingDetailNode relies on an empty id becoming 0 to skip
    ''' floor details.
    ''' </summary>
    Public Property BUILDINGID() As String
        Get
            Return CLng(Val(mlBUILDINGID))
        End Get
        Set(ByVal Value As String)
            mlBUILDINGID = CLng(Val(Value))
        End Set
    End Property
    Public Property BUILDINGNAME() As String
        Get
            Return mlBUILDINGNAME
        End Get
        Set(ByVal Value As String)
            mlBUILDINGNAME = Value
        End Set
    End Property
    Public Property BUILDINGUSE() As String
        Get
            Return mlBUILDINGUSE
        End Get
        Set(ByVal Value As String)
            mlBUILDINGUSE = Value
        End Set
    End Property
    Public Property BUILDINGSUBUSE() As String
        Get
            Return mlBUILDINGSUBUSE
        End Get
        Set(ByVal Value As String)
            mlBUILDINGSUBUSE = Value
        End Set
    End Property
    Public Property BEDSSEATINGCAPACITY() As String
        Get
            Return mlBEDSSEATINGCAPACITY
        End Get
        Set(ByVal Value As String)
            mlBEDSSEATINGCAPACITY = Value
        End Set
    End Property
    Public Property BUILDINGTYPE() As String
        Get
            Return mlBUILDINGTYPE
        End Get
        Set(ByVal Value As String)
            mlBUILDINGTYPE = Value
        End Set
    End Property
    Public Property PERMI_BLDGHT() As String
        Get
            Return mlPERMI_BLDGHT
        End Get
        Set(ByVal Value As String)
            mlPERMI_BLDGHT = Value
        End Set
    End Property

    Public Property MARGIN_FRONT() As String
        Get
            Return mlMARGIN_FRONT
        End Get
        Set(ByVal Value As String)
            mlMARGIN_FRONT = Value
        End Set
    End Property
    Public Property MARGIN_REAR() As String
        Get
            Return mlMARGIN_REAR
        End Get
        Set(ByVal Value As String)
            mlMARGIN_REAR = Value
        End Set
    End Property
    Public Property MARGIN_SIDE1() As String
        Get
            Return mlMARGIN_SIDE1
        End Get
        Set(ByVal Value As String)
            mlMARGIN_SIDE1 = Value
        End Set
    End Property
    Public Property MARGIN_SIDE2() As String
        Get
            Return mlMARGIN_SIDE2
        End Get
        Set(ByVal Value As String)
            mlMARGIN_SIDE2 = Value
        End Set
    End Property
    Public Property BASEMENT_AREA() As String
        Get
            Return mlBASEMENT_AREA
        End Get
        Set(ByVal Value As String)
            mlBASEMENT_AREA = Value
        End Set
    End Property
    Public Property PERMISSIBLE_BASEMENTS() As String
        Get
            Return mlPERMISSIBLE_BASEMENTS
        End Get
        Set(ByVal Value As String)
            mlPERMISSIBLE_BASEMENTS = Value
        End Set
    End Property
    Public Property REFUGE_FLOORLEVELS() As String
        Get
            Return mlREFUGE_FLOORLEVELS
        End Get
        Set(ByVal Value As String)
            mlREFUGE_FLOORLEVELS = Value
        End Set
    End Property
    Public Property FIRE_VESTIBULE() As String
        Get
            Return mlFIRE_VESTIBULE
        End Get
        Set(ByVal Value As String)
            mlFIRE_VESTIBULE = Value
        End Set
    End Property
    Public Property ELEVATED_WALKWAY() As String
        Get
            Return mlELEVATED_WALKWAY
        End Get
        Set(ByVal Value As String)
            mlELEVATED_WALKWAY = Value
        End Set
    End Property
    Public Property PORCH_PROJECTION() As String
        Get
            Return mlPORCH_PROJECTION
        End Get
        Set(ByVal Value As String)
            mlPORCH_PROJECTION = Value
        End Set
    End Property
    Public Property FLOORNO() As Integer
        Get
            Return mlFLOORNO
        End Get
        Set(ByVal Value As Integer)
            mlFLOORNO = Value
        End Set
    End Property

    Public Property BUILDINGSTRU() As Integer
        Get
            Return mlBUILDINGSTRU
        End Get
        Set(ByVal Value As Integer)
            mlBUILDINGSTRU = Value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds the section from a table, one building per row, after clearing it with removeNode.
    ''' A Nothing table leaves the section empty but saved.
    ''' </summary>
    Public Sub setBuildingNodeValues(ByVal XMLFilePath As String, ByVal dtProjectBuildings As DataTable)
        ' Any failure, such as a missing column or a null in a CInt column, ends the loop and is
        ' passed to the caller. Buildings appended earlier stay in the file, because each one is
        ' saved on its own.
        Try
            removeNode(XMLFilePath)

            If (Not dtProjectBuildings Is Nothing) Then
                For i As Integer = 0 To dtProjectBuildings.Rows.Count - 1
                    ' The id cell goes through the BUILDINGID setter, so a non-numeric id becomes
                    ' 0 and no floor details are written for that building.
                    BUILDINGID = dtProjectBuildings.Rows(i).Item("BuildingId").ToString
                    BUILDINGNAME = dtProjectBuildings.Rows(i).Item("BuildingName").ToString
                    ' CInt on the raw cells throws for a null. FillInXML reads the same values
                    ' through Val and gets 0 instead.
                    getUse_SubUse(CInt(dtProjectBuildings.Rows(i).Item("BuildingUse")), CInt(dtProjectBuildings.Rows(i).Item("BuildingSubUse")))
                    ' The raw cell is assigned to a string, so a null here throws and is passed on
                    ' by the Catch below. BuildingName uses ToString and gives "" instead.
                    BUILDINGTYPE = (dtProjectBuildings.Rows(i).Item("BuildingType"))
                    BEDSSEATINGCAPACITY = (dtProjectBuildings.Rows(i).Item("SeatingCapacity"))

                    PERMI_BLDGHT = (dtProjectBuildings.Rows(i).Item("BuildingHeight"))

                    MARGIN_FRONT = (dtProjectBuildings.Rows(i).Item("Margin_Front"))
                    MARGIN_REAR = (dtProjectBuildings.Rows(i).Item("Margin_Rear"))
                    MARGIN_SIDE1 = (dtProjectBuildings.Rows(i).Item("Margin_Side1"))
                    MARGIN_SIDE2 = (dtProjectBuildings.Rows(i).Item("Margin_Side2"))
                    ' FLOORNO, BUILDINGSTRU and the basement fields are not set in this loop, so
                    ' each row is written with whatever values the instance already holds.
                    AddBuildingDetailNode(XMLFilePath)
                Next
            End If
        Catch ex As Exception
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Appends one element per building in the proposal's building head without calling removeNode
    ''' first, so calling it on a filled file adds these buildings after the existing ones.
    ''' </summary>
    Public Sub setBuildingNodeValues(ByVal XMLFilePath As String, ByVal iProposalId As Integer)
        Try
            Dim objBuildingHead As New CALRERABuildingHead
            Dim objCALRERABuildingDetails As New CALRERABuildingDetails
            Dim bpmisc As New clsOrgEnumConfig

            ' GetBuildingHead fills objBuildingDetails for the given proposal, and the loop below
            ' reads that list by index.
            objBuildingHead.GetBuildingHead(iProposalId)

            If Not objBuildingHead Is Nothing Then
                For i As Integer = 0 To objBuildingHead.objBuildingDetails.Count - 1
                    objCALRERABuildingDetails = objBuildingHead.objBuildingDetails.Item(i)
                    ' Setting "" stores "0" through the BUILDINGID setter, so
                    ' AddBuildingDetailNode writes BUILDINGID="0" and skips the floor lookup for
                    ' every building on this path.
                    BUILDINGID = ""
                    BUILDINGNAME = objCALRERABuildingDetails.BuildingName
                    getUse_SubUse(objCALRERABuildingDetails.BuildingUse, objCALRERABuildingDetails.BuildingSubUse) ' using common getUse_SubUse function
                    ' The building type is mapped through clsOrgEnumConfig.GetMyDetail, keyed by
                    ' the ORG_ID session value and the enBuildingType enum, and the ID it yields
                    ' becomes BUILDINGTYPE in place of the raw type.
                    bpmisc.GetMyDetail(CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID)), GetType(clsEnums.enBuildingType), objCALRERABuildingDetails.BuildingType, "TCDataSource")
                    BUILDINGTYPE = bpmisc.ID
                    BEDSSEATINGCAPACITY = (objCALRERABuildingDetails.BedsSeatingCapacity)
                    ' Height and margins are cleared for each building, so values left from an
                    ' earlier call do not reach these elements.
                    PERMI_BLDGHT = ("") ' no proper fields
                    MARGIN_FRONT = ("")
                    MARGIN_REAR = ("")
                    MARGIN_SIDE1 = ("")
                    MARGIN_SIDE2 = ("")
                    AddBuildingDetailNode(XMLFilePath)

                Next
            End If
        Catch ex As Exception
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Turns the use and sub-use ids into codes through BP_Misc lookups and stores them in
    ''' BUILDINGUSE and BUILDINGSUBUSE. For example, if a caller sets BUILDINGUSE to "R1" while
    ''' msFlag is still "", the lookup never replaces it and the flag stays "". If BUILDINGUSE is ""
    ''' on the first call, the code is stored, msFlag becomes "1", and every later call clears and
    ''' refills it.
    ''' </summary>
    Public Sub getUse_SubUse(ByVal iBuildUse As Integer, ByVal iBuildSubUse As Integer)
        ' Errors from either lookup are caught and discarded, so callers never see a failed
        ' lookup; they see only codes that are unchanged or cleared.
        Try
            Dim bpmisc, bpmiscBuildingSubUse As New BP_Misc
            ' Clearing happens before the lookups, so if a lookup throws while the flag is "1",
            ' the value is left as "" rather than the previous building's code.
            If msFlag = "1" Then BUILDINGUSE = ""
            If msFlag1 = "1" Then BUILDINGSUBUSE = ""

            If Not bpmisc Is Nothing Then
                bpmisc.GetMyDetail(iBuildUse, "TCDataSource")

                If BUILDINGUSE = "" Or msFlag = "1" Then 'For Float BUILDINGUSE and BUILDINGSUBUSE added on 13-Aug-2010
                    BUILDINGUSE = bpmisc.Code
                    msFlag = "1"
                End If
                ' Trim of an Integer yields its digits, so this condition holds for every id,
                ' including 0, and the sub-use lookup always runs.
                If Trim(iBuildSubUse) <> "" Then
                    bpmiscBuildingSubUse.GetMyDetail(iBuildSubUse, "TCDataSource")
                End If
                If Not bpmiscBuildingSubUse Is Nothing Then
                    If BUILDINGSUBUSE = "" Or msFlag1 = "1" Then
                        BUILDINGSUBUSE = bpmiscBuildingSubUse.Code
                        msFlag1 = "1"
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Loads the file, appends one BUILDING_DETAIL built from the current properties under the
    ''' first BUILDINGDETAILS element, adds floor rows when the id is positive, and saves once at
    ''' the end. An exception before the Save leaves the file unchanged.
    ''' </summary>
    Public Sub AddBuildingDetailNode(ByVal XMLFilePath As String)


        ''This function is used when you want to add any node
        Dim xmldoc As New XmlDocument()
        Dim parentNODE As XmlNode
        xmldoc.Load(XMLFilePath)
        'The Parent node</BUILDINGDETAILS>
        parentNODE = CreateNode(xmldoc, "BUILDINGDETAILS", "BUILDING_DETAIL", "", "BUILDINGID", BUILDINGID)


        CreateChildNode(xmldoc, parentNODE, "BUILDINGNAME", BUILDINGNAME)
        CreateChildNode(xmldoc, parentNODE, "BUILDINGUSE", BUILDINGUSE)
        CreateChildNode(xmldoc, parentNODE, "BUILDINGSUBUSE", BUILDINGSUBUSE)
        CreateChildNode(xmldoc, parentNODE, "BUILDINGTYPE", BUILDINGTYPE)
        CreateChildNode(xmldoc, parentNODE, "BEDSSEATINGCAPACITY", BEDSSEATINGCAPACITY)
        CreateChildNode(xmldoc, parentNODE, "PERMI_BLDGHT", PERMI_BLDGHT)
        ' PROP_BLDGHT is filled from PERMI_BLDGHT, so both elements always carry the same value.
        CreateChildNode(xmldoc, parentNODE, "PROP_BLDGHT", PERMI_BLDGHT)

        CreateChildNode(xmldoc, parentNODE, "MARGIN_FRONT", MARGIN_FRONT)
        CreateChildNode(xmldoc, parentNODE, "MARGIN_REAR", MARGIN_REAR)
        CreateChildNode(xmldoc, parentNODE, "MARGIN_SIDE1", MARGIN_SIDE1)
        CreateChildNode(xmldoc, parentNODE, "MARGIN_SIDE2", MARGIN_SIDE2)

        CreateChildNode(xmldoc, parentNODE, "BASEMENT_AREA", BASEMENT_AREA)
        CreateChildNode(xmldoc, parentNODE, "PERMISSIBLE_BASEMENTS", PERMISSIBLE_BASEMENTS)
        CreateChildNode(xmldoc, parentNODE, "REFUGE_FLOORLEVELS", REFUGE_FLOORLEVELS)
        CreateChildNode(xmldoc, parentNODE, "FIRE_VESTIBULE", FIRE_VESTIBULE)
        CreateChildNode(xmldoc, parentNODE, "ELEVATED_WALKWAY", ELEVATED_WALKWAY)
        CreateChildNode(xmldoc, parentNODE, "PORCH_PROJECTION", PORCH_PROJECTION)
        ' FLOORNO and BUILDINGSTRU are Integers turned into text by the call, so 0 is written as
        ' "0" rather than as an empty element.
        CreateChildNode(xmldoc, parentNODE, "FLOORNO", (FLOORNO))
        CreateChildNode(xmldoc, parentNODE, "BUILDINGSTRU", (BUILDINGSTRU))

        ' Floor details are added only for a positive id. The table overload of
        ' setBuildingNodeValues takes BUILDINGID from each row; the proposal overload clears it.
        If BUILDINGID > 0 Then
            Dim objBuildingFloors As New B_ProjectBuildingFloors
            Dim dtBuildingFloors As New DataTable
            ' Only the first table of the returned set is read; its rows become FLOOR_DETAIL
            ' elements in row order.
            dtBuildingFloors = objBuildingFloors.GetBuildingFloorsByBuildingId(BUILDINGID).Tables(0)

            If dtBuildingFloors.Rows.Count > 0 Then
                ' A FLOORDETAILS container is made only when floor rows exist. Its FLOORNO
                ' attribute comes from the FLOORNO property, not from the number of rows read
                ' here, so the two can differ.
                Dim parentFloorNODE As XmlNode = CreateNodeByParentNode(xmldoc, parentNODE, "BUILDINGDETAILS", "FLOORDETAILS", "", "FLOORNO", (FLOORNO))
                For iFCount = 0 To dtBuildingFloors.Rows.Count - 1
                    Dim FnewFloorNode As XmlNode = CreateNodeByParentNode(xmldoc, parentFloorNODE, "FLOORDETAILS", "FLOOR_DETAIL", "", "FLOOR_DETAILID", dtBuildingFloors.Rows(iFCount).Item("FloorId").ToString)
                    CreateChildNode(xmldoc, FnewFloorNode, "FLOORNAME", dtBuildingFloors.Rows(iFCount).Item("FloorName").ToString)
                    ' Floor use and sub-use are written as codes from getFloorCode.
                    ' AddBuildingFloorDetailNode writes the raw ids instead. An empty FloorUse
                    ' reads as 0, which has no code.
                    CreateChildNode(xmldoc, FnewFloorNode, "FLOORUSE", getFloorCode(Val(dtBuildingFloors.Rows(iFCount).Item("FloorUse").ToString)))
                    CreateChildNode(xmldoc, FnewFloorNode, "FLOORSUBUSE", getFloorCode(Val(dtBuildingFloors.Rows(iFCount).Item("FloorSubUse").ToString)))
                    CreateChildNode(xmldoc, FnewFloorNode, "FLOORAREA", dtBuildingFloors.Rows(iFCount).Item("TotalSlabArea").ToString)
                    CreateChildNode(xmldoc, FnewFloorNode, "RESIFLOORAREA", dtBuildingFloors.Rows(iFCount).Item("Residential_Area").ToString)
                    CreateChildNode(xmldoc, FnewFloorNode, "COMMFLOORAREA", dtBuildingFloors.Rows(iFCount).Item("Commercial_Area").ToString)
                    CreateChildNode(xmldoc, FnewFloorNode, "INDFLOORAREA", dtBuildingFloors.Rows(iFCount).Item("Industrial_Area").ToString)
                    CreateChildNode(xmldoc, FnewFloorNode, "SPECFLOORAREA", dtBuildingFloors.Rows(iFCount).Item("Special_Area").ToString)
                    ' PARKINGAREA and SERVICEAREA are written here but not by
                    ' AddBuildingFloorDetailNode.
                    CreateChildNode(xmldoc, FnewFloorNode, "PARKINGAREA", dtBuildingFloors.Rows(iFCount).Item("ParkingArea").ToString)
                    CreateChildNode(xmldoc, FnewFloorNode, "SERVICEAREA", dtBuildingFloors.Rows(iFCount).Item("ServiceArea").ToString)

                    CreateChildNode(xmldoc, FnewFloorNode, "FLOORHT", dtBuildingFloors.Rows(iFCount).Item("FloorHeight").ToString)


                Next
            End If
        End If

        xmldoc.Save(XMLFilePath)

    End Sub
    ''' <summary>
    ''' Looks up the id with BP_Misc and returns the Code it holds afterwards. Callers pass Val of
    ''' the cell text, a Double, which is converted to the Integer parameter with banker's rounding,
    ''' so "4.5" becomes 4.
    ''' </summary>
    Public Function getFloorCode(ByVal ID As Integer) As String

        Dim dt As New DataTable
        Dim bpmisc As New BP_Misc
        Dim strCode As String
        bpmisc.GetMyDetail(ID, "TCDataSource")
        If Not bpmisc Is Nothing Then
            strCode = bpmisc.Code
        End If
        Return strCode
    End Function
    ''' <summary>
    ''' Adds floor elements for a building already in the file, under its FLOORDETAILS element. That
    ''' element must already exist, as made by AddBuildingDetailNode for a building with floor rows;
    ''' otherwise the XPath finds nothing and the first append throws. The file is saved after each
    ''' floor, so floors added before a failure stay in it.
    ''' </summary>
    Public Sub AddBuildingFloorDetailNode(ByVal XMLFilePath As String, ByVal BuildingId As Integer, ByVal BUILDINGNAME As String)
        ''This function is used when you want to add any node
        Dim xmldoc As New XmlDocument()


        xmldoc.Load(XMLFilePath)
        Dim objBuildingFloors As New B_ProjectBuildingFloors
        Dim dtBuildingFloors As New DataTable

        dtBuildingFloors = objBuildingFloors.GetBuildingFloorsByBuildingId(BuildingId).Tables(0)
        If dtBuildingFloors.Rows.Count > 0 Then
            ' The Integer id is joined into the XPath as text, so 42 gives
            ' //BUILDING_DETAIL[@BUILDINGID='42']/FLOORDETAILS; if the building appears more than
            ' once, only the first match is used.
            Dim parentFloorNODE As XmlNode = xmldoc.SelectSingleNode("//BUILDING_DETAIL[@BUILDINGID='" & BuildingId & "']/FLOORDETAILS")
            For iFCount = 0 To dtBuildingFloors.Rows.Count - 1
                ' The floors go under the FLOORDETAILS of the building with this id. This method
                ' does not clear anything first, so calling it again adds the floors a second
                ' time.
                Dim FnewFloorNode As XmlNode = CreateNodeByParentNode(xmldoc, parentFloorNODE, "FLOORDETAILS", "FLOOR_DETAIL", "", "FLOOR_DETAILID", dtBuildingFloors.Rows(iFCount).Item("FloorId").ToString)
                CreateChildNode(xmldoc, FnewFloorNode, "FLOORNAME", dtBuildingFloors.Rows(iFCount).Item("FloorName").ToString)
                CreateChildNode(xmldoc, FnewFloorNode, "FLOORUSE", dtBuildingFloors.Rows(iFCount).Item("FloorUse").ToString)
                CreateChildNode(xmldoc, FnewFloorNode, "FLOORSUBUSE", dtBuildingFloors.Rows(iFCount).Item("FloorSubUse").ToString)
                CreateChildNode(xmldoc, FnewFloorNode, "FLOORAREA", dtBuildingFloors.Rows(iFCount).Item("TotalSlabArea").ToString)
                CreateChildNode(xmldoc, FnewFloorNode, "RESIFLOORAREA", dtBuildingFloors.Rows(iFCount).Item("Residential_Area").ToString)
                CreateChildNode(xmldoc, FnewFloorNode, "COMMFLOORAREA", dtBuildingFloors.Rows(iFCount).Item("Commercial_Area").ToString)
                CreateChildNode(xmldoc, FnewFloorNode, "INDFLOORAREA", dtBuildingFloors.Rows(iFCount).Item("Industrial_Area").ToString)
                CreateChildNode(xmldoc, FnewFloorNode, "SPECFLOORAREA", dtBuildingFloors.Rows(iFCount).Item("Special_Area").ToString)
                CreateChildNode(xmldoc, FnewFloorNode, "FLOORHT", dtBuildingFloors.Rows(iFCount).Item("FloorHeight").ToString)


                xmldoc.Save(XMLFilePath)

            Next
        End If

        xmldoc = Nothing
        dtBuildingFloors = Nothing
    End Sub

    ''' <summary>
    ''' Appends NodeName under the first element named ParentNode in document order, sets its text
    ''' and one attribute, and returns it so children can be added. If no element has that name,
    ''' Item(0) gives Nothing and the append throws.
    ''' </summary>
    Public Function CreateNode(ByVal xmldoc As XmlDocument, ByVal ParentNode As String, ByVal NodeName As String, ByVal NodeValue As String, ByVal AttributeName As String, ByVal AttributeValue As String) As XmlNode

        'You specify the Parentnode. All of NodeName, NodeValue are as they say
        Dim xmlnode As XmlNode
        Dim xmlelem As XmlElement
        xmlnode = xmldoc.GetElementsByTagName(ParentNode).Item(0)
        xmlelem = xmldoc.CreateElement(NodeName)
        xmlnode.AppendChild(xmlelem)
        ' The text is set before any child is added; setting InnerText after children exist would
        ' replace them.
        xmlelem.InnerText = NodeValue

        AddAttribute(xmldoc, xmlelem, AttributeName, AttributeValue)

        'Return the node so that we can add child nodes
        Return xmlelem
    End Function
    ''' <summary>
    ''' Works like CreateNode but appends under the node passed in instead of searching by name,
    ''' which lets floor elements go under the building just created rather than under the first one
    ''' in the file.
    ''' </summary>
    Public Function CreateNodeByParentNode(ByVal xmldoc As XmlDocument, ByVal ParentNode As XmlNode, ByVal parentNodeName As String, ByVal NodeName As String, ByVal NodeValue As String, ByVal AttributeName As String, ByVal AttributeValue As String) As XmlNode

        'You specify the Parentnode. All of NodeName, NodeValue are as they say
        Dim xmlnode As XmlNode
        Dim xmlelem As XmlElement
        xmlnode = ParentNode
        xmlelem = xmldoc.CreateElement(NodeName)
        xmlnode.AppendChild(xmlelem)
        xmlelem.InnerText = NodeValue

        AddAttribute(xmldoc, xmlelem, AttributeName, AttributeValue)

        'Return the node so that we can add child nodes
        Return xmlelem
    End Function

    ''' <summary>
    ''' The node is cast to XmlElement, so a node that is not an element throws
    ''' InvalidCastException. Setting an attribute that already exists replaces its value.
    ''' </summary>
    Public Sub AddAttribute(ByVal xmldoc As XmlDocument, ByVal xmlNode As XmlNode, ByVal AttributeName As String, ByVal AttributeValue As String)
        Dim xmlelem As XmlElement
        xmlelem = xmlNode

        xmlelem.SetAttribute(AttributeName, AttributeValue)
    End Sub

    ''' <summary>
    ''' Appends an element with text under xmlNode. The text is kept as given and escaped when the
    ''' document is saved, so "A&amp;B" is written as A&amp;amp;B.
    ''' </summary>
    Public Sub CreateChildNode(ByVal xmldoc As XmlDocument, ByVal xmlNode As XmlNode, ByVal ChildNodeName As String, ByVal ChildNodeValue As String)
        Dim xmlelem As XmlElement
        xmlelem = xmlNode
        Dim xmlChildNode As XmlNode
        xmlChildNode = xmldoc.CreateElement(ChildNodeName)
        xmlelem.AppendChild(xmlChildNode)

        xmlChildNode.InnerText = ChildNodeValue
    End Sub

    ''' <summary>
    ''' RemoveAll drops both the children and the attributes of that BUILDINGDETAILS element, and
    ''' the file is saved at once. The path must exist, or SelectSingleNode returns Nothing and
    ''' RemoveAll throws. CreateNode later finds BUILDINGDETAILS by name only, so the two agree when
    ''' this is the first BUILDINGDETAILS element in the file.
    ''' </summary>
    Public Sub removeNode(ByVal XMLFilePath As String)
        Dim xmldoc As New XmlDocument()
        Dim xmlnode As XmlNode
        xmldoc.Load(XMLFilePath)

        'save the node to be deleted to 'xmlnode' variable
        xmlnode = xmldoc.SelectSingleNode("/INWARDINFO/PROPOSAL_DETAILS/BUILDINGDETAILS")

        'now remove the node and save changes
        xmlnode.RemoveAll()
        xmldoc.Save(XMLFilePath)
    End Sub
    ''' <summary>
    ''' Rebuilds the section for every building of a plot. The plot id goes in the first argument of
    ''' GetAllProjectBuildings with -1 in the second, the reverse of AddBuildingByProposalId.
    ''' </summary>
    Public Sub AddBuildingByPlotId(ByVal XMLFilePath As String, ByVal iPlotId As Integer)
        Dim tblBuildingDetails As DataTable

        removeNode(XMLFilePath)
        Dim objProjectBuildings As New RALNETEC.BPAMS.B_ProjectBuildings
        tblBuildingDetails = objProjectBuildings.GetAllProjectBuildings(iPlotId, -1, "", "TCDataSource").Tables(0)

        FillInXML(XMLFilePath, tblBuildingDetails)
    End Sub
    ''' <summary>
    ''' Rebuilds the section with one building read by id. This is the only path that fills the
    ''' basement, refuge, vestibule, walkway and porch fields; BUILDINGSTRU is not set, so it keeps
    ''' any earlier value.
    ''' </summary>
    Public Sub AddBuildingByBuildingId(ByVal XMLFilePath As String, ByVal iBuildingId As Integer)
        removeNode(XMLFilePath)
        Dim objBuildingDetails As New RALNETEC.BPAMS.B_ProjectBuildings
        objBuildingDetails.GetProjectBuildingsById(iBuildingId)
        With objBuildingDetails

            ' This id is the one AddBuildingDetailNode uses for the floor lookup, so a building
            ' with floor rows gets its FLOOR_DETAIL elements on this path.
            BUILDINGID = (.BuildingId)
            BUILDINGNAME = (.BuildingName)
            getUse_SubUse(.BuildingUse, .BuildingSubUse) ' using common getUse_SubUse function
            BUILDINGTYPE = (.BuildingType)
            BEDSSEATINGCAPACITY = (.SeatingCapacity)
            PERMI_BLDGHT = (.BuildingHeight)
            MARGIN_FRONT = (.Margin_Front)
            MARGIN_REAR = (.Margin_Rear)
            MARGIN_SIDE1 = (.Margin_Side1)
            MARGIN_SIDE2 = (.Margin_Side2)

            PERMISSIBLE_BASEMENTS = (.PermissibleBasement)
            BASEMENT_AREA = (.BasementArea)
            REFUGE_FLOORLEVELS = (.RefugeFloorLevel)
            FIRE_VESTIBULE = (.FireConnection)
            ELEVATED_WALKWAY = (.WalkWayConnection)
            PORCH_PROJECTION = (.PorchProjection)
            FLOORNO = (.NoofFloors)
        End With
        AddBuildingDetailNode(XMLFilePath)
        objBuildingDetails = Nothing
    End Sub
    ''' <summary>
    ''' Works like AddBuildingByPlotId but selects by proposal, and records the id in PROPOSALID
    ''' before filling the XML.
    ''' </summary>
    Public Sub AddBuildingByProposalId(ByVal XMLFilePath As String, ByVal iProposalId As Integer)
        Dim tblBuildingDetails As DataTable

        removeNode(XMLFilePath)
        Dim objProjectBuildings As New RALNETEC.BPAMS.B_ProjectBuildings
        tblBuildingDetails = objProjectBuildings.GetAllProjectBuildings(-1, iProposalId, "", "TCDataSource").Tables(0)
        PROPOSALID = CStr(iProposalId)
        FillInXML(XMLFilePath, tblBuildingDetails)
    End Sub
    ''' <summary>
    ''' Appends one element per row without clearing first; its callers run removeNode before it.
    ''' FLOORNO and BUILDINGSTRU take the raw cells, so a null in either throws and ends the loop,
    ''' and the rows already written stay saved.
    ''' </summary>
    Public Sub FillInXML(ByVal XMLFilePath As String, ByVal dt As DataTable)
        For i As Integer = 0 To dt.Rows.Count - 1
            BUILDINGID = dt.Rows(i).Item("BuildingId").ToString
            ' DataTable matches column names without regard to case when there is no exact match,
            ' so "BUILDINGNAME" finds a BuildingName column.
            BUILDINGNAME = dt.Rows(i).Item("BUILDINGNAME").ToString
            ' Use and sub-use go through Val on the cell text, so a null or empty cell passes 0
            ' instead of throwing, and "7" passes 7.
            getUse_SubUse(Val(dt.Rows(i).Item("BUILDINGUSE").ToString), Val(dt.Rows(i).Item("BUILDINGSUBUSE").ToString))
            BUILDINGTYPE = dt.Rows(i).Item("BUILDINGTYPE").ToString
            BEDSSEATINGCAPACITY = dt.Rows(i).Item("SeatingCapacity").ToString
            PERMI_BLDGHT = (dt.Rows(i).Item("BuildingHeight").ToString)
            MARGIN_FRONT = (dt.Rows(i).Item("MARGIN_FRONT").ToString)
            MARGIN_REAR = (dt.Rows(i).Item("MARGIN_REAR").ToString)
            MARGIN_SIDE1 = (dt.Rows(i).Item("MARGIN_SIDE1").ToString)
            MARGIN_SIDE2 = (dt.Rows(i).Item("MARGIN_SIDE2").ToString)
            FLOORNO = (dt.Rows(i).Item("NoofFloors"))
            BUILDINGSTRU = (dt.Rows(i).Item("BuildingStructure"))
            AddBuildingDetailNode(XMLFilePath)
        Next
    End Sub
End Class
