' Reads a case revision from the DOM held in objXML into two DataTables and returns them together
' in a new DataSet. The one method finds the first element with the requested tag and copies the
' fields of its PLOT_DETAILS child into a single row of rsPlotDetails. It then walks each
' BLDG_DETAIL under BLDG_DETAILS and adds a row to rsBuildingDetails for every entry inside a
' MARGIN or MARGINS element. Building values are gathered in locals as their elements are met, so
' each margin row carries only what was read before its margin block. CreateRecordSet is called
' before any row is written, and the building row count is passed back through pvBldgCount.
Partial Public Class clsDATAXML

#Region "Case Revision"

    ''' <summary>
    ''' Builds the result in two passes over the same root element: first the plot fields into one
    ''' PLOTDETAILS row, then one BUILDINGDETAILS row per margin entry. pvBldgCount receives the
    ''' building table's row count after the second pass. If no element has the tag psNodeName,
    ''' item(0) is Nothing and reading its childNodes throws, so callers must pass a tag that
    ''' exists.
    ''' </summary>
    Public Function readReviseCaseDetails(ByVal psNodeName As String, ByRef pvBldgCount As Object) As DataSet

        Dim objNodeList As MSXML2.IXMLDOMNodeList

        Dim objChildNode As MSXML2.IXMLDOMNode
        Dim objNode1 As MSXML2.IXMLDOMNode
        Dim objSubNode As MSXML2.IXMLDOMNode
        Dim nslMargin As MSXML2.IXMLDOMNode
        Dim objNodePlot As MSXML2.IXMLDOMNode
        Dim nslNode As MSXML2.IXMLDOMNode
        ' Only the first element with this tag is read; any later elements with the same tag are
        ' ignored by both passes below.
        objNodeList = objXML.getElementsByTagName(psNodeName)

        Dim dsDetails As DataSet, drPlotDetails As DataRow

        Dim txtAreaFromDocument As String, txtNetPlotArea As String, txtZone As String, txtBulidingUse As String, txtAreaOfPWork As String
        Dim txtDeductionRoadAcquirArea As String, txtDeductionDPRoad As String, txtDeductionExistsRoad As String, txtDeductionReservArea As String, txtDeductionAmenityArea As String, txtDeductionOpenSpaceArea As String, txtDeductionInternalRoad As String, txtDeductionPropAccessRoad As String, txtDeductionTransformerArea As String, txtDeductionOther As String
        Dim txtAdditionRoadAcquirArea As String, txtAdditionDPRoad As String, txtAdditionExistsRoad As String, txtAdditionReservArea As String, txtAdditionAmenityArea As String, txtAdditionOpenSpaceArea As String, txtAdditionInternalRoad As String, txtAdditionPropAccessRoad As String, txtAdditionTransformerArea As String, txtAdditionOther As String
        Dim txtAdditionExistingFloorArea As String, txtDeductionRoadSetbackArea As String, txtTDRArea As String
        Dim txtExcessBal As String, txtPrevPermFloorArea As String, txtPermBuildUpArea As String, txtPervPropArea As String, txtPrevPermFSI As String, txtPrevConsumeFSI As String, txtResiFSI As String, txtCommFSI As String, txtIndFSI As String, txtSpecialFSI As String, txtCoverage As String, _
        txtPermCoverage As String, txtExistingCoverage As String, txtPlotUseSubCode As String, txtPlotUseGroup As String, txtPlotUseCode As String, txtTotConstructedArea As String
        Dim txtName As String, intNoOfPWork As Short, txtNameOfPWork As String, txtFloorNo As String, txtBulidingUse_BLDG As String, txtCoverage_BLDG As String, _
        txtHeight As String, txtTerrace As String, txtStaircase As String, txtLift As String, txtPassage As String, txtNoOfTeniments As String, txtProfOff As String, _
        txtCommFSI_BLDG As String, txtResiFSI_BLDG As String, txtIndFSI_BLDG As String, txtSpecialFSI_BLDG As String, _
        txtExistingCommFSI As String, txtExistingProfOff As String, txtExistingResiFSI As String, txtExistingIndFSI As String, txtExistingSpecialFSI As String, txtCommBAL As String, txtResiBAL As String, _
        txtIndBAL As String, txtSpecialBAL As String
        Dim booContinue As Boolean, booContinueFSI As Boolean, booContinueBAL As Boolean, booContinueMargin As Boolean
        Dim txtID As String

        ' When several PLOT_DETAILS children exist, the last one wins because the loop keeps
        ' overwriting objNodePlot. If there is none, objNodePlot stays Nothing and the loop over
        ' its childNodes below throws.
        For Each objChildNode In objNodeList.item(0).childNodes
            If objChildNode.nodeName = "PLOT_DETAILS" Then
                objNodePlot = objChildNode
            End If
        Next

        ' Called before either table is touched, because every write below goes to rsPlotDetails
        ' or rsBuildingDetails.
        CreateRecordSet()

        With rsPlotDetails

            ' Exactly one plot row is produced per call; repeated plot elements overwrite the same
            ' local variable, so the last occurrence of a name is the one stored.
            drPlotDetails = .NewRow
            drPlotDetails.BeginEdit()

            ' Children whose names match no Case are skipped. Any field whose element is absent
            ' keeps its declared value of Nothing and is written to the row that way.
            For Each nslNode In objNodePlot.childNodes

                ' Upper-casing makes top-level plot names case-insensitive, so <Zone> and <ZONE>
                ' both fill txtZone.
                Select Case UCase(nslNode.nodeName)

                    Case "BLDG_USE"
                        txtBulidingUse = nslNode.text
                    Case "BLDG_STRUCTURE"
                        txtAreaOfPWork = nslNode.text
                    Case "GROSS_PLOT_AREA"
                        txtAreaFromDocument = nslNode.text
                    Case "NET_PLOT_AREA"
                        txtNetPlotArea = nslNode.text
                    Case "ZONE"
                        txtZone = nslNode.text
                    Case "DEDUCTION"

                        For Each objNode1 In nslNode.childNodes
                            ' This Select compares names exactly, so DEDUCTION children must
                            ' be written as named here. The ADDITION block below upper-cases
                            ' its names first.
                            Select Case objNode1.nodeName
                                Case "ROAD_ACQUIR_AREA"
                                    txtDeductionRoadAcquirArea = objNode1.text
                                Case "DP_ROAD"
                                    txtDeductionDPRoad = objNode1.text
                                Case "EXISTS_ROAD"
                                    txtDeductionExistsRoad = objNode1.text
                                Case "RESERV_AREA"
                                    txtDeductionReservArea = objNode1.text
                                Case "AMENITY_AREA"
                                    txtDeductionAmenityArea = objNode1.text
                                Case "OPEN_SPACE_AREA"
                                    txtDeductionOpenSpaceArea = objNode1.text
                                Case "INTERNAL_ROAD"
                                    txtDeductionInternalRoad = objNode1.text
                                Case "PROPACCESS_ROAD"
                                    txtDeductionPropAccessRoad = objNode1.text
                                Case "TRANSFORMER_AREA"
                                    txtDeductionTransformerArea = objNode1.text
                                ' Only an "Areas" child whose AName attribute equals "Road Setback
                                ' Area (RW)" is kept. An Areas element without AName makes
                                ' getNamedItem return Nothing, and reading .text on it throws,
                                ' which stops the whole method. With two matching Areas elements,
                                ' the second one's text is stored.
                                Case "Areas"
                                    If objNode1.attributes.getNamedItem("AName").text = "Road Setback Area (RW)" Then txtDeductionRoadSetbackArea = objNode1.text
                                Case "OTHER"
                                    txtDeductionOther = objNode1.text
                            End Select
                        Next
                    ' ADDITION has no "Areas" case, so road setback values appear only under
                    ' DEDUCTION.
                    Case "ADDITION"
                        For Each objNode1 In nslNode.childNodes
                            ' Because of UCase, <dp_road> and <DP_ROAD> both fill
                            ' txtAdditionDPRoad.
                            Select Case UCase(objNode1.nodeName)
                                Case "ROAD_ACQUIR_AREA"
                                    txtAdditionRoadAcquirArea = objNode1.text
                                Case "DP_ROAD"
                                    txtAdditionDPRoad = objNode1.text
                                Case "EXISTS_ROAD"
                                    txtAdditionExistsRoad = objNode1.text
                                Case "RESERV_AREA"
                                    txtAdditionReservArea = objNode1.text
                                Case "AMENITY_AREA"
                                    txtAdditionAmenityArea = objNode1.text
                                Case "OPEN_SPACE_AREA"
                                    txtAdditionOpenSpaceArea = objNode1.text
                                Case "INTERNAL_ROAD"
                                    txtAdditionInternalRoad = objNode1.text
                                Case "PROPACCESS_ROAD"
                                    txtAdditionPropAccessRoad = objNode1.text
                                Case "TRANSFORMER_AREA"
                                    txtAdditionTransformerArea = objNode1.text
                                Case "OTHER"
                                    txtAdditionOther = objNode1.text
                            End Select
                        Next
                    Case "TDR_AREA"
                        txtTDRArea = nslNode.text
                    Case "PREV_EXCESS_BAL"
                        txtExcessBal = nslNode.text
                    Case "PREV_PERM_FLOOR_AREA"
                        txtPrevPermFloorArea = nslNode.text
                    Case "PERM_BUP_AREA"
                        txtPermBuildUpArea = nslNode.text
                    Case "PERV_PROP_AREA"
                        txtPervPropArea = nslNode.text
                    Case "EXISTING_FLOOR_AREA"
                        ' Although the variable name says Addition, this value comes from a
                        ' top-level EXISTING_FLOOR_AREA element and is written to the
                        ' EXISTING_FLOOR_AREA column.
                        txtAdditionExistingFloorArea = nslNode.text
                    Case "PREV_PERM_FSI"
                        txtPrevPermFSI = nslNode.text
                    Case "PREV_CONSUME_FSI"
                        txtPrevConsumeFSI = nslNode.text
                    Case "RESI_FSI"
                        txtResiFSI = nslNode.text
                    Case "COMM_FSI"
                        txtCommFSI = nslNode.text
                    Case "IND_FSI"
                        txtIndFSI = nslNode.text
                    Case "SPECIAL_FSI"
                        txtSpecialFSI = nslNode.text
                    Case "COVERAGE"
                        txtCoverage = nslNode.text
                    Case "PERM_COVERAGE"
                        txtPermCoverage = nslNode.text
                    Case "EXISTING_COVERAGE"
                        txtExistingCoverage = nslNode.text
                    Case "PLOT_SUBUSE"
                        ' Variable names here do not follow the element names, for example
                        ' PLOT_SUBUSECODE goes into txtPlotUseGroup. The write-back below uses the
                        ' element name as the column name, so the values still reach matching
                        ' columns.
                        txtPlotUseSubCode = nslNode.text
                    Case "PLOT_SUBUSECODE"
                        txtPlotUseGroup = nslNode.text
                    Case "PLOT_USECODE"
                        txtPlotUseCode = nslNode.text
                    Case "TOTALCONSTRUCTEDAREA"
                        txtTotConstructedArea = nslNode.text
                End Select
            Next

            ' Each column has the same name as its source element, except that DEDUCTION and
            ' ADDITION children get a DEDUCTION_ or ADDITION_ prefix and the setback value goes to
            ' Road_Setback_Area. Renaming a column here means renaming it wherever CreateRecordSet
            ' defines the table.
            drPlotDetails("BLDG_USE") = txtBulidingUse
            drPlotDetails("BLDG_STRUCTURE") = txtAreaOfPWork
            drPlotDetails("GROSS_PLOT_AREA") = txtAreaFromDocument
            drPlotDetails("NET_PLOT_AREA") = txtNetPlotArea
            drPlotDetails("ZONE") = txtZone
            drPlotDetails("DEDUCTION_ROAD_ACQUIR_AREA") = txtDeductionRoadAcquirArea
            drPlotDetails("DEDUCTION_DP_ROAD") = txtDeductionDPRoad
            drPlotDetails("DEDUCTION_EXISTS_ROAD") = txtDeductionExistsRoad
            drPlotDetails("DEDUCTION_RESERV_AREA") = txtDeductionReservArea
            drPlotDetails("DEDUCTION_AMENITY_AREA") = txtDeductionAmenityArea

            drPlotDetails("DEDUCTION_OPEN_SPACE_AREA") = txtDeductionOpenSpaceArea
            drPlotDetails("DEDUCTION_INTERNAL_ROAD") = txtDeductionInternalRoad
            drPlotDetails("DEDUCTION_PROPACCESS_ROAD") = txtDeductionPropAccessRoad
            drPlotDetails("DEDUCTION_TRANSFORMER_AREA") = txtDeductionTransformerArea
            drPlotDetails("DEDUCTION_OTHER") = txtDeductionOther
            drPlotDetails("Road_Setback_Area") = txtDeductionRoadSetbackArea

            drPlotDetails("ADDITION_ROAD_ACQUIR_AREA") = txtAdditionRoadAcquirArea
            drPlotDetails("ADDITION_DP_ROAD") = txtAdditionDPRoad
            drPlotDetails("ADDITION_EXISTS_ROAD") = txtAdditionExistsRoad
            drPlotDetails("ADDITION_RESERV_AREA") = txtAdditionReservArea
            drPlotDetails("ADDITION_AMENITY_AREA") = txtAdditionAmenityArea

            drPlotDetails("ADDITION_OPEN_SPACE_AREA") = txtAdditionOpenSpaceArea
            drPlotDetails("ADDITION_INTERNAL_ROAD") = txtAdditionInternalRoad
            drPlotDetails("ADDITION_PROPACCESS_ROAD") = txtAdditionPropAccessRoad
            drPlotDetails("ADDITION_TRANSFORMER_AREA") = txtAdditionTransformerArea
            drPlotDetails("ADDITION_OTHER") = txtAdditionOther

            drPlotDetails("TDR_AREA") = txtTDRArea
            drPlotDetails("PREV_EXCESS_BAL") = txtExcessBal
            drPlotDetails("PREV_PERM_FLOOR_AREA") = txtPrevPermFloorArea

            drPlotDetails("PERM_BUP_AREA") = txtPermBuildUpArea
            drPlotDetails("PERV_PROP_AREA") = txtPervPropArea
            drPlotDetails("EXISTING_FLOOR_AREA") = txtAdditionExistingFloorArea
            drPlotDetails("PREV_PERM_FSI") = txtPrevPermFSI
            drPlotDetails("PREV_CONSUME_FSI") = txtPrevConsumeFSI
            drPlotDetails("RESI_FSI") = txtResiFSI
            drPlotDetails("COMM_FSI") = txtCommFSI
            drPlotDetails("IND_FSI") = txtIndFSI
            drPlotDetails("SPECIAL_FSI") = txtSpecialFSI
            drPlotDetails("COVERAGE") = txtCoverage
            drPlotDetails("PERM_COVERAGE") = txtPermCoverage
            drPlotDetails("EXISTING_COVERAGE") = txtExistingCoverage
            drPlotDetails("PLOT_SUBUSE") = txtPlotUseSubCode
            drPlotDetails("PLOT_SUBUSECODE") = txtPlotUseGroup
            drPlotDetails("PLOT_USECODE") = txtPlotUseCode
            drPlotDetails("TOTALCONSTRUCTEDAREA") = txtTotConstructedArea


            ' AcceptChanges right after Add ends the edit begun with BeginEdit and marks the row
            ' Unchanged, so the table reports no pending inserts for it.
            .Rows.Add(drPlotDetails)
            drPlotDetails.AcceptChanges()

        End With

        ' objNodePlot is reused. If there is no BLDG_DETAILS child, it still points at
        ' PLOT_DETAILS, which normally has no BLDG_DETAIL children, so no building rows are added.
        For Each objChildNode In objNodeList.item(0).childNodes
            If objChildNode.nodeName = "BLDG_DETAILS" Then
                objNodePlot = objChildNode
            End If
        Next

        ' The same DataRow variable is reused to build each building row below.
        drPlotDetails = Nothing

        Dim rsBuilding As DataTable
        ' rsBuilding and rsBuildingDetails refer to the same DataTable, so rows added through
        ' rsBuilding are the ones counted and returned later.
        rsBuilding = rsBuildingDetails

        ' The building variables, except NO_OF_PWORK, are cleared at the start of each
        ' BLDG_DETAIL element, so an omitted element leaves its value unset.
        For Each nslNode In objNodePlot.childNodes

            ' Only BLDG_DETAIL children are processed; every other child of BLDG_DETAILS is
            ' skipped.
            If UCase(nslNode.nodeName) = "BLDG_DETAIL" Then
                ' intNoOfPWork is not reset here. If the first building gives NO_OF_PWORK 2 and
                ' the second omits it, the second building's margin rows are still written, with
                ' NO_OF_PWORK 2.
                txtName = Nothing : txtNameOfPWork = Nothing : txtFloorNo = Nothing : txtBulidingUse_BLDG = Nothing : txtCoverage_BLDG = Nothing : txtHeight = Nothing
                txtTerrace = Nothing : txtStaircase = Nothing : txtLift = Nothing : txtPassage = Nothing : txtNoOfTeniments = Nothing : txtProfOff = Nothing
                txtCommFSI_BLDG = Nothing : txtResiFSI_BLDG = Nothing : txtIndFSI_BLDG = Nothing : txtSpecialFSI_BLDG = Nothing
                txtExistingCommFSI = Nothing : txtExistingProfOff = Nothing : txtExistingResiFSI = Nothing : txtExistingIndFSI = Nothing : txtExistingSpecialFSI = Nothing
                txtResiBAL = Nothing : txtCommBAL = Nothing : txtIndBAL = Nothing : txtSpecialBAL = Nothing
                ' Children are handled in document order, and a margin block copies the building
                ' values already read. If HEIGHT comes after MARGIN in the same BLDG_DETAIL, that
                ' building's margin rows get Nothing for HEIGHT.
                For Each objNode1 In nslNode.childNodes
                    booContinue = False

                    Select Case UCase(objNode1.nodeName)
                        Case "NAME"
                            txtName = objNode1.text

                        Case "NO_OF_PWORK"
                            ' Val reads the leading number, so "3 floors" gives 3 and "abc" gives
                            ' 0, which later suppresses margin rows. The Double is then rounded
                            ' into a Short, so "2.5" becomes 2 by banker's rounding, and values
                            ' above 32767 overflow.
                            intNoOfPWork = Val(objNode1.text)

                        Case "NAME_OF_PWORK"
                            txtNameOfPWork = objNode1.text

                        Case "FLOOR_NO"
                            txtFloorNo = objNode1.text
                        Case "BLDG_USE"
                            txtBulidingUse_BLDG = objNode1.text
                        Case "COVERAGE"
                            txtCoverage_BLDG = objNode1.text
                        Case "HEIGHT"
                            txtHeight = objNode1.text
                        Case "TERRACE"
                            txtTerrace = objNode1.text
                        Case "STAIRCASE"
                            txtStaircase = objNode1.text
                        Case "LIFT"
                            txtLift = objNode1.text
                        Case "PASSAGE"
                            txtPassage = objNode1.text
                        ' Both spellings fill the same variable; if a building has both, the later
                        ' one in the document is kept.
                        Case "NO_OF_TENEMS"
                            txtNoOfTeniments = objNode1.text
                        Case "NO_OF_TENEMENTS"
                            txtNoOfTeniments = objNode1.text
                        Case "PROP_FSI"
                            ' Any exception while reading PROP_FSI children is swallowed. Values
                            ' read before the failure stay set, and the remaining children are not
                            ' read.
                            Try
                                For Each objSubNode In objNode1.childNodes
                                    booContinueFSI = False
                                    Select Case UCase(objSubNode.nodeName)
                                        Case "COMM_FSI"
                                            txtCommFSI_BLDG = objSubNode.text
                                        Case "RESI_FSI"
                                            txtResiFSI_BLDG = objSubNode.text
                                        Case "IND_FSI"
                                            txtIndFSI_BLDG = objSubNode.text
                                        Case "SPECIAL_FSI"
                                            txtSpecialFSI_BLDG = objSubNode.text
                                        Case "PROF_OFF"
                                            ' PROF_OFF is read from inside PROP_FSI, not from the
                                            ' BLDG_DETAIL level.
                                            txtProfOff = objSubNode.text
                                        Case "EXISTING_COMM_FSI"
                                            txtExistingCommFSI = objSubNode.text
                                        Case "EXISTING_PROF_OFF"
                                            txtExistingProfOff = objSubNode.text
                                        Case "EXISTING_RESI_FSI"
                                            txtExistingResiFSI = objSubNode.text
                                        Case "EXISTING_IND_FSI"
                                            txtExistingIndFSI = objSubNode.text
                                        Case "EXISTING_SPECIAL_FSI"
                                            txtExistingSpecialFSI = objSubNode.text
                                    End Select

                                Next

                            Catch ex As Exception
                            End Try

                        Case "BALCONY"
                            ' As with PROP_FSI, unknown BALCONY children are ignored, and
                            ' missing ones stay unset.
                            For Each objSubNode In objNode1.childNodes
                                booContinueBAL = False
                                Select Case UCase(objSubNode.nodeName)
                                    Case "RESI_BAL"
                                        txtResiBAL = objSubNode.text
                                    Case "COMM_BAL"
                                        txtCommBAL = objSubNode.text
                                    Case "IND_BAL"
                                        txtIndBAL = objSubNode.text
                                    Case "SPECIAL_BAL"
                                        txtSpecialBAL = objSubNode.text
                                End Select
                            Next

                        ' Rows are created only when intNoOfPWork is positive at the moment this
                        ' element is reached. NO_OF_PWORK must therefore appear before MARGIN, or
                        ' must carry over from an earlier building.
                        Case "MARGIN"
                            If intNoOfPWork > 0 Then
                                If UCase(objNode1.nodeName) = "MARGIN" Then
                                    ' One row is added per child of MARGIN. A margin block with
                                    ' three children yields three rows that share the same
                                    ' building values and differ only in ID and margin fields.
                                    For Each objSubNode In objNode1.childNodes
                                        ' A new row is taken from rsBuilding for each margin
                                        ' entry, so the plot row stored earlier is not affected.
                                        drPlotDetails = rsBuilding.NewRow
                                        drPlotDetails.BeginEdit()

                                        ' In a MARGIN block, a blank ID is stored as "0". Each
                                        ' child here
                                        ' must be an element with an ID attribute, because
                                        ' getNamedItem returns Nothing when the attribute is
                                        ' absent and .text then throws.
                                        If Trim(objSubNode.attributes.getNamedItem("ID").text) <> "" Then
                                            txtID = objSubNode.attributes.getNamedItem("ID").text
                                        Else
                                            txtID = "0"
                                        End If
                                        ' ID is stored as the raw attribute text. An ID of " "
                                        ' trims to empty and becomes "0", while " 5 " is stored
                                        ' untrimmed with its spaces.
                                        drPlotDetails("ID") = txtID
                                        drPlotDetails("NAME") = txtName
                                        drPlotDetails("NO_OF_PWORK") = intNoOfPWork
                                        drPlotDetails("FLOOR_NO") = txtFloorNo
                                        drPlotDetails("BLDG_USE") = txtBulidingUse_BLDG
                                        drPlotDetails("COVERAGE") = txtCoverage_BLDG
                                        drPlotDetails("HEIGHT") = txtHeight
                                        drPlotDetails("TERRACE") = txtTerrace
                                        drPlotDetails("STAIRCASE") = txtStaircase
                                        drPlotDetails("LIFT") = txtLift
                                        drPlotDetails("PASSAGE") = txtPassage
                                        drPlotDetails("NO_OF_TENEMENTS") = txtNoOfTeniments

                                        drPlotDetails("COMM_FSI") = txtCommFSI_BLDG
                                        drPlotDetails("RESI_FSI") = txtResiFSI_BLDG
                                        drPlotDetails("IND_FSI") = txtIndFSI_BLDG
                                        drPlotDetails("SPECIAL_FSI") = txtSpecialFSI_BLDG
                                        ' If any of these columns is missing from the table, the
                                        ' first failing assignment throws and the rest of this
                                        ' block is skipped. The row is still added with the fields
                                        ' set before it.
                                        Try
                                            drPlotDetails("PROF_OFF") = txtProfOff
                                            drPlotDetails("EXISTING_COMM_FSI") = txtExistingCommFSI
                                            drPlotDetails("EXISTING_PROF_OFF") = txtExistingProfOff
                                            drPlotDetails("EXISTING_RESI_FSI") = txtExistingResiFSI
                                            drPlotDetails("EXISTING_IND_FSI") = txtExistingIndFSI
                                            drPlotDetails("EXISTING_SPECIAL_FSI") = txtExistingSpecialFSI

                                        Catch ex As Exception

                                        End Try

                                        ' Balcony values come only from a BALCONY element that
                                        ' came earlier in this BLDG_DETAIL; otherwise they are
                                        ' Nothing, having been cleared at the start of the
                                        ' building.
                                        drPlotDetails("RESI_BAL") = txtResiBAL
                                        drPlotDetails("COMM_BAL") = txtCommBAL
                                        drPlotDetails("IND_BAL") = txtIndBAL
                                        drPlotDetails("SPECIAL_BAL") = txtSpecialBAL

                                        ' Only PWORKNAME, FRONT, SIDE1, SIDE2 and REAR children
                                        ' set fields; any other child of a margin entry is
                                        ' ignored.
                                        For Each nslMargin In objSubNode.childNodes
                                            booContinueMargin = False
                                            Select Case UCase(nslMargin.nodeName)
                                                Case "PWORKNAME", "FRONT", "SIDE1", "SIDE2", "REAR"
                                                    booContinueMargin = True

                                            End Select

                                            If booContinueMargin = True Then
                                                ' PWORKNAME is the only margin child whose column
                                                ' name differs from its element name. The
                                                ' NAME_OF_PWORK column is filled only from here.
                                                If UCase(nslMargin.nodeName) = "PWORKNAME" Then
                                                    drPlotDetails("NAME_OF_PWORK") = nslMargin.text
                                                Else
                                                    ' The column name is the upper-cased element name,
                                                    ' so <Side1> writes the SIDE1 column. The table must
                                                    ' have a column with that exact name.
                                                    drPlotDetails(UCase(nslMargin.nodeName)) = nslMargin.text
                                                End If
                                            End If
                                        Next
                                        ' Added and then accepted like the plot row, so every
                                        ' building row ends in the Unchanged state.
                                        rsBuilding.Rows.Add(drPlotDetails)
                                        drPlotDetails.AcceptChanges()
                                    Next
                                End If
                            End If
                        Case "MARGINS"
                            ' This branch takes the same path as MARGIN.
                            If intNoOfPWork > 0 Then
                                If UCase(objNode1.nodeName) = "MARGINS" Then
                                    ' One row per child of MARGINS, with the same ID requirement
                                    ' as in the MARGIN branch.
                                    For Each objSubNode In objNode1.childNodes
                                        drPlotDetails = rsBuilding.NewRow
                                        drPlotDetails.BeginEdit()

                                        ' As in the MARGIN branch, a blank ID in a MARGINS
                                        ' block is stored as "0".
                                        If Trim(objSubNode.attributes.getNamedItem("ID").text) <> "" Then
                                            txtID = objSubNode.attributes.getNamedItem("ID").text
                                        Else
                                            txtID = "0"
                                        End If
                                        ' Building-level values copied here are the same snapshot
                                        ' used by the MARGIN branch: whatever was read earlier in
                                        ' this BLDG_DETAIL.
                                        drPlotDetails("ID") = txtID
                                        drPlotDetails("NAME") = txtName
                                        drPlotDetails("NO_OF_PWORK") = intNoOfPWork
                                        drPlotDetails("FLOOR_NO") = txtFloorNo
                                        drPlotDetails("BLDG_USE") = txtBulidingUse_BLDG
                                        drPlotDetails("COVERAGE") = txtCoverage_BLDG
                                        drPlotDetails("HEIGHT") = txtHeight
                                        drPlotDetails("TERRACE") = txtTerrace
                                        drPlotDetails("STAIRCASE") = txtStaircase
                                        drPlotDetails("LIFT") = txtLift
                                        drPlotDetails("PASSAGE") = txtPassage
                                        drPlotDetails("NO_OF_TENEMENTS") = txtNoOfTeniments


                                        drPlotDetails("COMM_FSI") = txtCommFSI_BLDG
                                        drPlotDetails("RESI_FSI") = txtResiFSI_BLDG
                                        drPlotDetails("IND_FSI") = txtIndFSI_BLDG
                                        drPlotDetails("SPECIAL_FSI") = txtSpecialFSI_BLDG
                                        ' As in the MARGIN branch, a missing column stops the
                                        ' remaining assignments in this block but not the row.
                                        Try
                                            drPlotDetails("PROF_OFF") = txtProfOff
                                            drPlotDetails("EXISTING_COMM_FSI") = txtExistingCommFSI
                                            drPlotDetails("EXISTING_PROF_OFF") = txtExistingProfOff
                                            drPlotDetails("EXISTING_RESI_FSI") = txtExistingResiFSI
                                            drPlotDetails("EXISTING_IND_FSI") = txtExistingIndFSI
                                            drPlotDetails("EXISTING_SPECIAL_FSI") = txtExistingSpecialFSI

                                        Catch ex As Exception

                                        End Try

                                        drPlotDetails("RESI_BAL") = txtResiBAL
                                        drPlotDetails("COMM_BAL") = txtCommBAL
                                        drPlotDetails("IND_BAL") = txtIndBAL
                                        drPlotDetails("SPECIAL_BAL") = txtSpecialBAL

                                        ' The same filter as in MARGIN: only the five listed
                                        ' margin children write columns.
                                        For Each nslMargin In objSubNode.childNodes
                                            booContinueMargin = False
                                            Select Case UCase(nslMargin.nodeName)
                                                Case "PWORKNAME", "FRONT", "SIDE1", "SIDE2", "REAR"
                                                    booContinueMargin = True

                                            End Select

                                            If booContinueMargin = True Then
                                                If UCase(nslMargin.nodeName) = "PWORKNAME" Then
                                                    drPlotDetails("NAME_OF_PWORK") = nslMargin.text
                                                Else
                                                    drPlotDetails(UCase(nslMargin.nodeName)) = nslMargin.text
                                                End If
                                            End If
                                        Next
                                        ' Each MARGINS entry adds one accepted row, so a building
                                        ' may contribute rows from both MARGIN and MARGINS blocks.
                                        rsBuilding.Rows.Add(drPlotDetails)
                                        drPlotDetails.AcceptChanges()
                                    Next
                                End If
                            End If
                    End Select
                Next

            End If

        Next nslNode

        ' Only the alias is released; the table it pointed to is still referenced by
        ' rsBuildingDetails and goes into the DataSet.
        rsBuilding = Nothing
        ' This counts building rows, not buildings: two BLDG_DETAIL elements with three margin
        ' entries each add six rows.
        pvBldgCount = rsBuildingDetails.Rows.Count

        ' These names are the keys callers use to find the tables in the returned DataSet.
        rsPlotDetails.TableName = "PLOTDETAILS"
        rsBuildingDetails.TableName = "BUILDINGDETAILS"
        dsDetails = New DataSet

        ' DataSet.Tables.Add throws if a table already belongs to another DataSet, so both tables
        ' must be free when this line runs.
        dsDetails.Tables.Add(rsPlotDetails)
        dsDetails.Tables.Add(rsBuildingDetails)

        ' Assigning to the function name sets the return value; the method ends right after.
        readReviseCaseDetails = dsDetails
    End Function

#End Region

End Class
