''' <summary>
''' Replaces a proposal's floor-wise building records with rows read from an XML file. GetData wraps
''' SaveDetails and logs any failure instead of throwing it. SaveDetails gets a DataTable of string
''' columns from ReturnFloorWiseBuildDatatable, deletes the proposal's existing records, then saves
''' one record per row. That table is built in two passes over the same node set. The first Details
''' overload takes column names from the first matched node and any chosen ancestor, and creates the
''' empty table in rsCommonDetails. dtDetailsData then fills that same table, so the schema pass
''' must run first.
''' </summary>
Public Class SaveFloorWiseBldgDetails
    ''' <summary>
    ''' Shared between the schema pass and the fill pass. Each schema pass assigns a new DataTable
    ''' here, so a table returned by an earlier call is not changed by a later one.
    ''' </summary>
    Dim rsCommonDetails As DataTable
    Public Sub GetData(ByVal iProposalId As Integer, ByVal sDataXMLPath As String, Optional ByVal bSaveDiscretion As Boolean = True, Optional ByVal bDateCheck As Boolean = True)
        Try
            Dim oDB As New ReadDataXML
            Dim obj As New RALNETEC.BPAMS.B_FloorWiseBuildDetails
            SaveDetails(iProposalId, sDataXMLPath)
        Catch ex As Exception
            ' Errors from loading the file, deleting or saving all end here and are not rethrown,
            ' so the caller gets no sign of failure.
            RALNETEC.DataAccess.clsFunctions.ErrorLog(Today(), "BPAMS.Common", "SaveFloorWiseBldgDetails", "GetData", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Floor and building values are read from the file before anything is deleted. A file that
    ''' cannot be loaded therefore leaves the stored records as they were, but a failure during the
    ''' save loop leaves only the rows saved so far.
    ''' </summary>
    Private Sub SaveDetails(ByVal iProposalId As Integer, ByVal sDataXMLPath As String)
        Dim rowFloorWiseBuildDtls As DataRow
        Dim objFloorWiseBuildDtls As New RALNETEC.BPAMS.B_FloorWiseBuildDetails
        Dim dtFloorWiseBuildDtls As New DataTable
        Dim iCount As Integer
        ' Uses ancestor level 0 with attributes only, which selects each BUILDING's parent FLOOR.
        ' For FLOOR Name="G" holding BUILDING Name="A", the columns become FLOORName and
        ' BUILDINGName, plus a column for each other BUILDING attribute, each named with the
        ' element-name prefix.
        dtFloorWiseBuildDtls = CType(ReturnFloorWiseBuildDatatable(sDataXMLPath, "SANCTIONS_DETAILS/FLOORWISEBLDGDETAILS/FLOOR/BUILDING", 0, False, True), DataTable)
        'Delete all data and insert once again for a particular prposal ID
        objFloorWiseBuildDtls.Delete(iProposalId)
        iCount = 0
        ' An empty table, including one with no columns because no node matched, skips the loop,
        ' so the proposal ends with no records.
        If dtFloorWiseBuildDtls.Rows.Count > 0 Then
            ' The same business object is reused for every row. Each property is overwritten
            ' before each Save, so no value carries over from the previous row.
            For Each rowFloorWiseBuildDtls In dtFloorWiseBuildDtls.Rows
                With objFloorWiseBuildDtls
                    ' The DataTable column lookup falls back to a case-insensitive match, so
                    ' "FloorName" finds the FLOORName column built from the parent's Name
                    ' attribute. A missing column throws and ends the loop.
                    .FloorName = rowFloorWiseBuildDtls("FloorName")
                    .BuildingName = rowFloorWiseBuildDtls("BUILDINGName")
                    .ProposalId = iProposalId
                    .FloorFSI = rowFloorWiseBuildDtls("BUILDINGFloorTotFSIArea")
                    .FloorBUArea = rowFloorWiseBuildDtls("BUILDINGFloorBuiltupArea")
                    .Save()
                End With
            Next
        End If
    End Sub
    ''' <summary>
    ''' Loads the file, then runs the schema pass followed by the fill pass with identical
    ''' arguments, so both walk the same nodes and ancestors. Each ancestor level has a hop count,
    ''' where -1 turns the level off, and two flags that add the ancestor's inner text or attributes
    ''' as columns.
    ''' </summary>
    Public Function ReturnFloorWiseBuildDatatable(ByVal sDataXMLPath As String, ByVal sConnectedNode As String, Optional ByVal piParentNodeCount As Integer = 0,
                                Optional ByVal bExtraInnerText As Boolean = False, Optional ByVal bExtraAttributes As Boolean = False,
                                Optional ByVal pi2ParentNodeCount As Integer = 0,
                                Optional ByVal b2ExtraInnerText As Boolean = False, Optional ByVal b2ExtraAttributes As Boolean = False,
                                Optional ByVal pi3ParentNodeCount As Integer = -1,
                                Optional ByVal b3ExtraInnerText As Boolean = False, Optional ByVal b3ExtraAttributes As Boolean = False) As Object
        Dim myData As New DataTable
        Dim m_xmld As New System.Xml.XmlDocument
        ' With no resolver, the document loads without fetching any external resource it refers
        ' to.
        m_xmld.XmlResolver = Nothing
        m_xmld.Load(sDataXMLPath)
        Details(m_xmld, sConnectedNode, piParentNodeCount, bExtraInnerText, bExtraAttributes, pi2ParentNodeCount, b2ExtraInnerText, b2ExtraAttributes, pi3ParentNodeCount, b3ExtraInnerText, b3ExtraAttributes)
        myData = dtDetailsData(m_xmld, sConnectedNode, piParentNodeCount, bExtraInnerText, bExtraAttributes, pi2ParentNodeCount, b2ExtraInnerText, b2ExtraAttributes, pi3ParentNodeCount, b3ExtraInnerText, b3ExtraAttributes)
        Return myData
    End Function
    ''' <summary>
    ''' Builds the column list from only the first node that sConnectedNode selects below
    ''' INWARDINFO, adding ancestor columns before the node's own. Nodes after the first add no
    ''' columns, so values they have that the first node lacks are skipped or raise an error in the
    ''' fill pass.
    ''' </summary>
    Private Sub Details(ByVal m_xmld As System.Xml.XmlDocument, ByVal sConnectedNode As String, Optional ByVal piParentNodeCount As Integer = -1,
                                                   Optional ByVal bExtraInnerText As Boolean = False, Optional ByVal bExtraAttributes As Boolean = False,
                                                   Optional ByVal pi2ParentNodeCount As Integer = -1,
                                                   Optional ByVal b2ExtraInnerText As Boolean = False, Optional ByVal b2ExtraAttributes As Boolean = False,
                                                   Optional ByVal pi3ParentNodeCount As Integer = -1,
                                                   Optional ByVal b3ExtraInnerText As Boolean = False, Optional ByVal b3ExtraAttributes As Boolean = False)
        Dim dtDetails As DataTable
        Try
            Dim m_xmlnode As System.Xml.XmlNode
            Dim m_parentnode As System.Xml.XmlNode
            Dim m_2parentnode As System.Xml.XmlNode
            Dim m_3parentnode As System.Xml.XmlNode
            Dim m_xmlnodelist As System.Xml.XmlNodeList
            Dim tmpAL As New ArrayList
            tmpAL.Clear()
            m_xmlnodelist = m_xmld.SelectNodes("/INWARDINFO/" & sConnectedNode)
            Dim i, j, k, iParentNodeCount, iPCounter As Integer
            Dim i2, j2, k2, i2ParentNodeCount, i2PCounter As Integer
            Dim i3, j3, k3, i3ParentNodeCount, i3PCounter As Integer
            For Each m_xmlnode In m_xmlnodelist
                If piParentNodeCount <> -1 Then
                    If (bExtraInnerText Or bExtraAttributes) Then
                        m_parentnode = m_xmlnode.ParentNode
                        ' Hop count 0 stops at the immediate parent. A count of n climbs n more
                        ' levels, so 1 reaches the grandparent, for example FLOORWISEBLDGDETAILS
                        ' above FLOOR/BUILDING.
                        If piParentNodeCount > 0 Then
                            iParentNodeCount = piParentNodeCount - 1
                            For iPCounter = 0 To iParentNodeCount
                                m_parentnode = m_parentnode.ParentNode
                            Next
                        End If
                    End If
                    ' The column for an ancestor's text is named just the ancestor's element name.
                    If bExtraInnerText Then
                        tmpAL.Add(m_parentnode.Name)
                    End If
                    ' Attribute columns are named element name plus attribute name, such as
                    ' FLOORName.
                    If bExtraAttributes Then
                        i = m_parentnode.Attributes.Count
                        For j = 0 To i - 1
                            tmpAL.Add(m_parentnode.Name & m_parentnode.Attributes(j).Name)
                        Next
                    End If
                End If
                ' Levels two and three are tested here even when level one is off. The fill pass
                ' reaches them only when level one is on.
                If pi2ParentNodeCount <> -1 Then
                    If (b2ExtraInnerText Or b2ExtraAttributes) Then
                        m_2parentnode = m_xmlnode.ParentNode
                        If pi2ParentNodeCount > 0 Then
                            i2ParentNodeCount = pi2ParentNodeCount - 1
                            For i2PCounter = 0 To i2ParentNodeCount
                                m_2parentnode = m_2parentnode.ParentNode
                            Next
                        End If
                    End If
                    If b2ExtraInnerText Then
                        tmpAL.Add(m_2parentnode.Name)
                    End If
                    If b2ExtraAttributes Then
                        i2 = m_2parentnode.Attributes.Count
                        For j2 = 0 To i2 - 1
                            tmpAL.Add(m_2parentnode.Name & m_2parentnode.Attributes(j2).Name)
                        Next
                    End If

                End If
                If pi3ParentNodeCount <> -1 Then
                    If (b3ExtraInnerText Or b3ExtraAttributes) Then
                        m_3parentnode = m_xmlnode.ParentNode
                        If pi3ParentNodeCount > 0 Then
                            i3ParentNodeCount = pi3ParentNodeCount - 1
                            For i3PCounter = 0 To i3ParentNodeCount
                                m_3parentnode = m_3parentnode.ParentNode
                            Next
                        End If
                    End If
                    If b3ExtraInnerText Then
                        tmpAL.Add(m_3parentnode.Name)
                    End If
                    If b3ExtraAttributes Then
                        i3 = m_3parentnode.Attributes.Count
                        For j3 = 0 To i3 - 1
                            tmpAL.Add(m_3parentnode.Name & m_3parentnode.Attributes(j3).Name)
                        Next
                    End If
                End If
                ' Appends the node's own attribute columns and its child columns after any
                ' ancestor columns.
                Call setCreateColumn(m_xmlnode, tmpAL)
                ' Stops after the first node, because that node alone defines the schema.
                Exit For
            Next
            ' Turns the collected names into the empty table in rsCommonDetails.
            Call Details(tmpAL)
            dtDetails = rsCommonDetails
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Fills rsCommonDetails with one row per selected node, writing the node's attributes and
    ''' children through SetValues and the chosen ancestors' text or attributes directly. The schema
    ''' pass must have run first on the same document and path.
    ''' </summary>
    Private Function dtDetailsData(ByVal m_xmld As System.Xml.XmlDocument, ByVal sConnectedNode As String, Optional ByVal piParentNodeCount As Integer = -1,
                                                    Optional ByVal bExtraInnerText As Boolean = False, Optional ByVal bExtraAttributes As Boolean = False,
                                                   Optional ByVal pi2ParentNodeCount As Integer = -1,
                                                   Optional ByVal b2ExtraInnerText As Boolean = False, Optional ByVal b2ExtraAttributes As Boolean = False,
                                                   Optional ByVal pi3ParentNodeCount As Integer = -1,
                                                   Optional ByVal b3ExtraInnerText As Boolean = False, Optional ByVal b3ExtraAttributes As Boolean = False) As DataTable
        Try
            Dim ayRow As DataRow
            Dim m_xmlnode As System.Xml.XmlNode
            Dim m_parentnode As System.Xml.XmlNode
            Dim m_2parentnode As System.Xml.XmlNode
            Dim m_3parentnode As System.Xml.XmlNode
            Dim m_xmlnodelist As System.Xml.XmlNodeList
            m_xmlnodelist = m_xmld.SelectNodes("/INWARDINFO/" & sConnectedNode)
            Dim myAL As ArrayList
            Dim i, j, k, iParentNodeCount, iPCounter As Integer
            Dim i2, j2, k2, i2ParentNodeCount, i2PCounter As Integer
            Dim i3, j3, k3, i3ParentNodeCount, i3PCounter As Integer
            Dim tmpDektop As DataTable
            tmpDektop = rsCommonDetails
            For Each m_xmlnode In m_xmlnodelist
                ' Cells that are never written keep DBNull, not an empty string.
                ayRow = tmpDektop.NewRow()
                ayRow.BeginEdit()
                If piParentNodeCount <> -1 Then
                    If (bExtraInnerText Or bExtraAttributes) Then
                        m_parentnode = m_xmlnode.ParentNode
                        If piParentNodeCount > 0 Then
                            iParentNodeCount = piParentNodeCount - 1
                            For iPCounter = 0 To iParentNodeCount
                                m_parentnode = m_parentnode.ParentNode
                            Next
                        End If
                    End If
                    ' InnerText of an ancestor joins the text of all its descendants, not only its
                    ' own text.
                    If bExtraInnerText Then
                        If m_parentnode.InnerText <> "" Then
                            ayRow.Item(m_parentnode.Name) = m_parentnode.InnerText
                        Else
                            ayRow.Item(m_parentnode.Name) = ""
                        End If
                    Else
                        ' SetValues may run several times for one row. Each call writes the same
                        ' values again, so the repeats leave the row unchanged.
                        Call SetValues(m_xmlnode, ayRow)
                    End If
                    ' Ancestor attribute cells are written without a guard. An attribute the first
                    ' node's ancestor lacked raises ArgumentException, which the catch below
                    ' rethrows.
                    If bExtraAttributes Then
                        i = m_parentnode.Attributes.Count
                        For j = 0 To i - 1
                            If m_parentnode.Attributes(j).Value <> "" Then
                                ayRow.Item(m_parentnode.Name & m_parentnode.Attributes(j).Name) = m_parentnode.Attributes(j).Value
                            Else
                                ayRow.Item(m_parentnode.Name & m_parentnode.Attributes(j).Name) = ""
                            End If
                        Next
                    Else
                        Call SetValues(m_xmlnode, ayRow)
                    End If
                    ' Levels two and three repeat the level-one steps, so a cell they share with
                    ' level one is written again with the same value.
                    If pi2ParentNodeCount <> -1 Then
                        If (b2ExtraInnerText Or b2ExtraAttributes) Then
                            m_2parentnode = m_xmlnode.ParentNode
                            If pi2ParentNodeCount > 0 Then
                                i2ParentNodeCount = pi2ParentNodeCount - 1
                                For i2PCounter = 0 To i2ParentNodeCount
                                    m_2parentnode = m_2parentnode.ParentNode
                                Next
                            End If
                        End If
                        If b2ExtraInnerText Then
                            If m_2parentnode.InnerText <> "" Then
                                ayRow.Item(m_2parentnode.Name) = m_2parentnode.InnerText
                            Else
                                ayRow.Item(m_2parentnode.Name) = ""
                            End If
                        Else
                            Call SetValues(m_xmlnode, ayRow)
                        End If
                        If b2ExtraAttributes Then
                            i2 = m_2parentnode.Attributes.Count
                            For j2 = 0 To i2 - 1
                                If m_2parentnode.Attributes(j2).Value <> "" Then
                                    ayRow.Item(m_2parentnode.Name & m_2parentnode.Attributes(j2).Name) = m_2parentnode.Attributes(j2).Value
                                Else
                                    ayRow.Item(m_2parentnode.Name & m_2parentnode.Attributes(j2).Name) = ""
                                End If
                            Next
                        Else
                            Call SetValues(m_xmlnode, ayRow)
                        End If
                    End If
                    If pi3ParentNodeCount <> -1 Then
                        If (b3ExtraInnerText Or b3ExtraAttributes) Then
                            m_3parentnode = m_xmlnode.ParentNode
                            If pi3ParentNodeCount > 0 Then
                                i3ParentNodeCount = pi3ParentNodeCount - 1
                                For i3PCounter = 0 To i3ParentNodeCount
                                    m_3parentnode = m_3parentnode.ParentNode
                                Next
                            End If
                        End If
                        If b3ExtraInnerText Then
                            If m_3parentnode.InnerText <> "" Then
                                ayRow.Item(m_3parentnode.Name) = m_3parentnode.InnerText
                            Else
                                ayRow.Item(m_3parentnode.Name) = ""
                            End If
                        Else
                            Call SetValues(m_xmlnode, ayRow)
                        End If
                        If b3ExtraAttributes Then
                            i3 = m_3parentnode.Attributes.Count
                            For j3 = 0 To i3 - 1
                                If m_3parentnode.Attributes(j3).Value <> "" Then
                                    ayRow.Item(m_3parentnode.Name & m_3parentnode.Attributes(j3).Name) = m_3parentnode.Attributes(j3).Value
                                Else
                                    ayRow.Item(m_3parentnode.Name & m_3parentnode.Attributes(j3).Name) = ""
                                End If
                            Next
                        Else
                            Call SetValues(m_xmlnode, ayRow)
                        End If
                    End If
                Else
                    ' With level one off, only the node's own attributes and children are stored.
                    Call SetValues(m_xmlnode, ayRow)
                End If
                tmpDektop.Rows.Add(ayRow)
                ' Marks the row unchanged, so the returned table reports no pending changes.
                ayRow.AcceptChanges()
            Next
            ' Releases only the local reference. The filled table stays in rsCommonDetails and is
            ' what gets returned.
            tmpDektop = Nothing
            rsCommonDetails.TableName = "CommonDetails"
            dtDetailsData = rsCommonDetails
        Catch ex As Exception
            ' If an ancestor's value hits a column that does not exist, filling stops there and the error
            ' goes to the caller.
            dtDetailsData = rsCommonDetails
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Adds column names for the node's attributes, each prefixed with the node name. For each
    ''' child node in document order, it then adds the child's attribute columns and a column named
    ''' after the child. For example, BUILDING with attribute Name and child AREA gives
    ''' BUILDINGName, then AREA.
    ''' </summary>
    Private Sub setCreateColumn(ByVal m_node As System.Xml.XmlNode, ByVal myAL As ArrayList)
        Dim node1 As Object
        Dim strPTag As String
        Dim iAttributesCount As Integer
        strPTag = m_node.Name
        iAttributesCount = m_node.Attributes.Count
        For i As Integer = 0 To iAttributesCount - 1
            myAL.Add(strPTag & m_node.Attributes(i).Name)
        Next
        Dim strVal As String
        ' Children are enumerated late-bound as Object, and each one is expected to expose Name
        ' and Attributes.
        For Each node1 In m_node
            iAttributesCount = node1.Attributes.Count
            For j As Integer = 0 To iAttributesCount - 1
                myAL.Add(node1.Name & node1.Attributes(j).Name)
            Next
            strVal = node1.Name
            myAL.Add(strVal)
        Next
    End Sub
    ''' <summary>
    ''' Creates a new table with one string column per name, keeping list order. A repeated name,
    ''' such as two children with the same element name, raises DuplicateNameException, which is
    ''' swallowed so the name yields one column.
    ''' </summary>
    Private Sub Details(ByVal myAL As ArrayList)
        Try
            rsCommonDetails = New DataTable
            Dim iColl As Integer = myAL.Count
            For j As Integer = 0 To iColl - 1
                Try
                    rsCommonDetails.Columns.Add(New DataColumn(myAL.Item(j).ToString, Type.GetType("System.String")))
                Catch ExD As DuplicateNameException
                End Try
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes one row's values using the same naming as setCreateColumn: node name plus attribute
    ''' name for attributes, and the child's name for its inner text.
    ''' </summary>
    Private Sub SetValues(ByVal m_node As System.Xml.XmlNode, ByVal ayRow As DataRow)
        Dim strPTag As String
        Dim iAttributesCount As Integer
        Dim strVal As String
        strPTag = m_node.Name
        iAttributesCount = m_node.Attributes.Count
        For i As Integer = 0 To iAttributesCount - 1
            Try
                ' An attribute with no column (one the first node lacks) is skipped, as an
                ' unknown child is below.
                If (m_node.Attributes(i).Value <> "") Then
                    ayRow.Item(strPTag & m_node.Attributes(i).Name) = m_node.Attributes(i).Value
                Else
                    ayRow.Item(strPTag & m_node.Attributes(i).Name) = ""
                End If
            Catch Exp As ArgumentException
            End Try
        Next
        ' For each child, its attribute cells are written before its text cell.
        For Each node1 As Object In m_node
            Try
                strVal = node1.Name
                Dim iAttributesCount1 As Integer = node1.Attributes.Count
                For j As Integer = 0 To iAttributesCount1 - 1
                    If (node1.Attributes(j).Value <> "") Then
                        ayRow.Item(node1.Name & node1.Attributes(j).Name) = node1.Attributes(j).Value
                    Else
                        ayRow.Item(node1.Name & node1.Attributes(j).Name) = ""
                    End If
                Next
                ' When a child name repeats, the last one's text wins. An unknown child column
                ' skips the rest of that child only; the remaining children are still set.
                ayRow.Item(strVal) = node1.InnerText
            Catch Exp As ArgumentException
            End Try
        Next
    End Sub
End Class
