' Turns one element of the XML document held in objXML into a DataSet of two tables: one row of
' plot figures and a set of building rows. The plot pass walks the PLOT_DETAILS child and keeps
' each recognised node's text in a local string. It then writes every column, using "0" or ""
' where a node was absent. The building pass walks BLDG_DETAILS and gathers each BLDG_DETAIL's
' fields. It writes one row for every child of that building's MARGIN or MARGINS node, copying the
' gathered fields plus that child's margin values. Both passes fill rsPlotDetails and
' rsBuildingDetails after a call to CreateRecordSetForRevCaseAutoDCR, and the building row count
' goes back through a ByRef argument.
Imports System.Resources

Partial Public Class clsDATAXML

#Region "Reading Revise Scrutiny Details"
    ''' <summary>
    ''' Reads the element named psNodeName and returns its figures as the PLOTDETAILS and
    ''' BUILDINGDETAILS tables of a new DataSet. pvBldgCount is set to the row count of
    ''' BUILDINGDETAILS, which counts margin entries rather than BLDG_DETAIL elements. Values reach
    ''' the rows as the XML text, unparsed, except NO_OF_PWORK.
    ''' </summary>
    Public Function readReviseDetailsAutoDCR(ByVal psNodeName As String, ByRef pvBldgCount As Object) As System.Data.DataSet
        Dim vNodeList As MSXML2.IXMLDOMNodeList
        Dim vReviseNode As MSXML2.IXMLDOMNode
        Dim vTblReviseNode As MSXML2.IXMLDOMNode
        Dim vTblValue1 As MSXML2.IXMLDOMNode
        Dim vTblValue2 As MSXML2.IXMLDOMNode

        ' Each ls string starts as Nothing. The write-out below uses Nothing to tell an absent
        ' node from one that was read, so giving these strings initial values would replace every
        ' column default with that value.
        Dim lsValue, lsNodeName, lsBldgName, lsH, lsBusinessCode, lsParkFloors, lsFrontEnd, lsRoadW, lsTower As String
        Dim lsBldgUse, lsBldgUseDesc, lsBldgSubUse, lsBldgSubUseDesc As String
        Dim lsBldgHeight, lsWings, lsVDCRNO, lsBldgNo As String
        Dim lsScrutinyNo, lsAppSchedNo, lsModeServiceID As String
        Dim lsAddRoadAcqArea, lsAddRoadArea, lsAddExistRoadArea, lsAddRsrvArea, lsAddDCRArea As String
        Dim lsAddOpenArea, lsAddIntRoadArea, lsAddIntAccessRoadArea, lsAddPotentialArea, lsAddTransArea As String
        Dim lsDedRoadAcqArea, lsDedRoadArea, lsDedExistRoadArea, lsDedRsrvArea, lsDedDCRArea As String
        Dim lsDedOpenArea, lsDedIntRoadArea, lsDedIntAccessRoadArea, lsDedPotentialArea, lsDedTransArea, lsDedOther, lsAddOther As String

        Dim lsAddMarginArea As String

        Dim lsTotalArea As String
        Dim lsNetPlotArea, lsGrossPlotArea As String
        Dim lsNorm As String
        Dim dccNo As String
        Dim lsPlotUse, lsPlotStruc, lsZone As String
        Dim lsTotalExistArea, lsTotalPerBua, lsPermExistBuildupArea, lsPropBuildupArea, lsExistBuildupArea, lsTotalPermBuildupArea As String
        Dim lsPermCons, lsExistCons As String 'lsTotalPerBua: in DB table
        Dim lsPermCoverage, lsExistCoverage, lsNoOfBldgs, lsProposedNoOfBuildings As String
        Dim lsPlotArea, lsPlotSubUse, lsPlotSubUseCode, lsPlotUseCode As String
        Dim lsBuildUpArea, lsDeduction, lsTotalParking, lsRechargingPit, lsTotalPermBua, lsAllowPermBua, lsExcessRGE As String
        Dim lsRGEArea, lsTotalBuildupArea, lsTotalConstructed, lsCommArea, lsIndArea, lsOffArea, lsResArea, lsOthersArea As String

        Dim lsExistingResi, lsExistingOff, lsExistingIndus, lsExistingComm, lsExistingOthers, lsCovComm, lsCovInd As String
        Dim lsCovOff, lsCovRes, lsCovOthers, lsAllComm, lsAllInd, lsAllOff, lsAllRes, lsAllOthers As String
        Dim lsBuildingName, lsUse, lsArea, lsResiUse, lsCommUse, lsIndUse, lsOthersUse, lsCommFSI, lsResiFSI, lsindustFSI, lsSpecialFSI As String
        Dim lsTotalFSI, lsUseCode, lsSubUseCode, lsCommOffFSI, lsExistResiFSI, lsTotExistFSI, lsExtCommOffFSI, lsExtCommFSI As String
        Dim lsTotalCovInd, lsTotalRGE, lsTotalFSIConsumed, lsMarginType As String


        Dim vRdSecedBuildingType As MSXML2.IXMLDOMNodeList
        Dim vRdSecedBuildingTypeNode As MSXML2.IXMLDOMNode
        Dim vMarginType As MSXML2.IXMLDOMNode
        ' Set for each margin child to say whether its name is one of the five names copied into
        ' the row.
        Dim lbMarginField As Boolean

        Dim lsResiBal, lsCommBal, lsIndBal, lsSpecBal As String
        Dim lsResiCons, lsResiConArea, lsNonResiConArea As String


        Dim lsAddSB As String

        Dim lsVName, lsNoFloor, lsVArea, lsArea1, lsVProposed, lsVExisting, lsCoveredPark, lsNoOfWC, lsPWCExisting As String
        Dim lsDesc, lsHeight, lsTerrace, lsPassage, lsStaircase, lsLift, lsTenNo, lsBalconyArea As String
        Dim ldAreaCal As Double, lsCommType As String

        Dim lsTotTransArea As String
        Dim lsOpenParking As String
        Dim lsFrontage As String

        ' Holds NO_OF_PWORK as a Short. It is not cleared with the other building fields, so a
        ' BLDG_DETAIL without NO_OF_PWORK keeps the previous building's count. Until some building
        ' sets it, it stays 0, which suppresses margin rows.
        Dim lnNoPWorkName As Short
        Dim lsPWorkName As String
        Dim lsPWorkFlag As String

        ' Collects every element with this tag anywhere in the document. Only item(0), the first
        ' in document order, is read below.
        vNodeList = objXML.getElementsByTagName(psNodeName)

        Dim vPlotDetails As MSXML2.IXMLDOMNode
        Dim vDetailNode As MSXML2.IXMLDOMNode

        ' Scans the direct children for PLOT_DETAILS. If several exist the last one wins, because
        ' the loop does not stop at the first match.
        For Each vDetailNode In vNodeList.item(0).childNodes
            If vDetailNode.nodeName = "PLOT_DETAILS" Then
                vPlotDetails = vDetailNode
            End If
        Next

        ' Runs before any row is taken from rsPlotDetails or rsBuildingDetails, which the rest of
        ' the method fills and returns.
        CreateRecordSetForRevCaseAutoDCR()

        Dim rowPD As DataRow
        ' There is one plot row per call. BeginEdit holds its changes until AcceptChanges further
        ' down ends the edit.
        rowPD = rsPlotDetails.NewRow
        rowPD.BeginEdit()

        ' Each child's text is taken whole, including the text of any descendants. A name seen
        ' twice overwrites the earlier value, so the last occurrence wins.
        For Each vReviseNode In vPlotDetails.childNodes
            lsValue = vReviseNode.text

            ' Names are upper-cased so that PLOT_USE and plot_use both match. The DEDUCTION
            ' children below are compared without this.
            lsNodeName = UCase(vReviseNode.nodeName)

            Select Case lsNodeName

                ' The text of PLOT_USE is held in lsPlotUseCode and written to the PLOT_USE
                ' column. PLOT_USECODE goes through lsUseCode instead.
                Case "PLOT_USE"
                    lsPlotUseCode = vReviseNode.text

                Case "PLOT_STRUCTURE"
                    lsPlotStruc = vReviseNode.text

                ' GROSS_PLOT_AREA and NET_PLOT_AREA are copied as given. Nothing here relates the
                ' net figure to the gross figure or to the deduction and addition areas.
                Case "GROSS_PLOT_AREA"
                    lsGrossPlotArea = vReviseNode.text

                Case "NET_PLOT_AREA"
                    lsNetPlotArea = vReviseNode.text

                Case "ZONE"
                    lsZone = vReviseNode.text

                ' Unlike ADDITION, these child names are matched exactly as written. A lower-case
                ' road_acquir_area would be skipped and its column left at "0".
                Case "DEDUCTION"
                    For Each vTblReviseNode In vReviseNode.childNodes
                        Select Case vTblReviseNode.nodeName
                            Case "ROAD_ACQUIR_AREA"
                                lsDedRoadAcqArea = vTblReviseNode.text
                            Case "DP_ROAD"
                                lsDedRoadArea = vTblReviseNode.text
                            Case "EXISTS_ROAD"
                                lsDedExistRoadArea = vTblReviseNode.text
                            Case "RESERV_AREA"
                                lsDedRsrvArea = vTblReviseNode.text
                            Case "AMENITY_AREA"
                                lsDedDCRArea = vTblReviseNode.text
                            Case "OPEN_SPACE_AREA"
                                lsDedOpenArea = vTblReviseNode.text
                            Case "INTERNAL_ROAD"
                                lsDedIntRoadArea = vTblReviseNode.text
                            Case "PROPACCESS_ROAD"
                                lsDedIntAccessRoadArea = vTblReviseNode.text
                            Case "TRANSFORMER_AREA"
                                lsDedTransArea = vTblReviseNode.text
                            ' Matches only a child named exactly Areas whose AName attribute reads
                            ' Road Setback Area (RW). Its text goes to the Road_Setback_Area
                            ' column, and other Areas children are ignored. Every Areas child
                            ' needs an AName attribute, because getNamedItem returns Nothing when
                            ' the attribute is missing and .text is then read from it.
                            Case "Areas"
                                If vTblReviseNode.attributes.getNamedItem("AName").text = "Road Setback Area (RW)" Then
                                    lsAddSB = vTblReviseNode.text
                                End If

                            ' OTHER under DEDUCTION reaches DEDUCTION_OTHER through
                            ' lsDedPotentialArea. The plot-level TDR_AREA uses lsAddPotentialArea.
                            Case "OTHER"
                                lsDedPotentialArea = vTblReviseNode.text

                        End Select
                    Next

                ' Uses the same child names as DEDUCTION apart from Areas, but upper-cased first.
                ' OTHER here fills ADDITION_OTHER.
                Case "ADDITION"
                    For Each vTblReviseNode In vReviseNode.childNodes
                        Select Case UCase(vTblReviseNode.nodeName)
                            Case "ROAD_ACQUIR_AREA"
                                lsAddRoadAcqArea = vTblReviseNode.text
                            Case "DP_ROAD"
                                lsAddRoadArea = vTblReviseNode.text
                            Case "EXISTS_ROAD"
                                lsAddExistRoadArea = vTblReviseNode.text
                            Case "RESERV_AREA"
                                lsAddRsrvArea = vTblReviseNode.text    'lsAddRsrvArea of Notices
                            Case "AMENITY_AREA"
                                lsAddDCRArea = vTblReviseNode.text
                            Case "OPEN_SPACE_AREA"
                                lsAddOpenArea = vTblReviseNode.text
                            Case "INTERNAL_ROAD"
                                lsAddIntRoadArea = vTblReviseNode.text
                            Case "PROPACCESS_ROAD"
                                lsAddIntAccessRoadArea = vTblReviseNode.text
                            Case "TRANSFORMER_AREA"
                                lsAddTransArea = vTblReviseNode.text
                            Case "OTHER"
                                lsAddOther = vTblReviseNode.text
                        End Select
                    Next

                ' TDR_AREA sits directly under PLOT_DETAILS, not inside ADDITION, and is written
                ' to the TDR_AREA column.
                Case "TDR_AREA"
                    lsAddPotentialArea = vReviseNode.text

                Case "EXCESS_BALCONY"
                    lsBalconyArea = vReviseNode.text

                ' The four built-up figures are kept apart. TOT_PERM_BUP_AREA, PERM_BUP_AREA,
                ' PROP_BUP_AREA and EXISTING_BUA_AREA each fill the column of the same name,
                ' through lsTotalPermBuildupArea, lsPermExistBuildupArea, lsPropBuildupArea and
                ' lsExistBuildupArea.
                Case "TOT_PERM_BUP_AREA"
                    lsTotalPermBuildupArea = vReviseNode.text

                Case "PERM_BUP_AREA"
                    lsPermExistBuildupArea = vReviseNode.text

                Case "PROP_BUP_AREA"
                    lsPropBuildupArea = vReviseNode.text

                Case "EXISTING_BUA_AREA"
                    lsExistBuildupArea = vReviseNode.text

                ' PERM_FSI is held in lsPermCons and CONSUME_FSI in lsTotalFSIConsumed, each
                ' written to the column named after its node.
                Case "PERM_FSI"
                    lsPermCons = vReviseNode.text

                Case "CONSUME_FSI"
                    lsTotalFSIConsumed = vReviseNode.text

                ' Plot-level RESI_FSI, COMM_FSI, IND_FSI and SPECIAL_FSI go through lsResiUse,
                ' lsCommUse, lsIndUse and lsOthersUse. The same names inside a building's PROP_FSI
                ' fill different variables.
                Case "RESI_FSI"
                    lsResiUse = vReviseNode.text

                Case "COMM_FSI"
                    lsCommUse = vReviseNode.text

                Case "IND_FSI"
                    lsIndUse = vReviseNode.text

                Case "SPECIAL_FSI"
                    lsOthersUse = vReviseNode.text

                ' Plot-level COVERAGE fills the plot row only. A COVERAGE node inside a
                ' BLDG_DETAIL is a separate value, read later for the building rows.
                Case "COVERAGE"
                    lsTotalCovInd = vReviseNode.text

                Case "TOTAL_BUP_AREA"
                    lsTotalBuildupArea = vReviseNode.text

                Case "PERM_COVERAGE"
                    lsPermCoverage = vReviseNode.text

                Case "EXISTING_COVERAGE"
                    lsExistCoverage = vReviseNode.text

                Case "PLOT_SUBUSE"
                    lsPlotSubUse = vReviseNode.text         'Plot Use NOT of Substructure.

                Case "PLOT_SUBUSECODE"
                    lsPlotSubUseCode = vReviseNode.text

                Case "PLOT_USECODE"
                    lsUseCode = vReviseNode.text

                Case "TOTALCONSTRUCTEDAREA"
                    lsTotalConstructed = vReviseNode.text

                Case "TOTAL_PARKING"
                    lsTotalParking = vReviseNode.text

                Case "RECHARGING_PIT"
                    lsRechargingPit = vReviseNode.text

                Case "ROAD_WIDTH"
                    lsRoadW = vReviseNode.text

                ' AVERAGEPLOTWIDTH and AVERAGEPLOTDEPTH pass through lsFrontEnd and lsH into
                ' columns named after the nodes.
                Case "AVERAGEPLOTWIDTH"
                    lsFrontEnd = vReviseNode.text

                Case "AVERAGEPLOTDEPTH"
                    lsH = vReviseNode.text

                Case "FRONTAGE"
                    lsFrontage = vReviseNode.text

                Case "OPENPARKING"
                    lsOpenParking = vReviseNode.text

            End Select
        Next

        ' This is the write-out rule for every column below. A node never seen leaves its string
        ' Nothing, which gives the default: "" for text-like columns and "0" for areas and counts.
        ' A node that was present but empty yields "", not "0", because the text of an empty
        ' element is an empty string. For example, <NET_PLOT_AREA/> stores "" while a missing
        ' NET_PLOT_AREA stores "0".
        If Not lsPlotUseCode Is Nothing Then rowPD("PLOT_USE") = lsPlotUseCode Else rowPD("PLOT_USE") = ""

        If Not lsPlotStruc Is Nothing Then rowPD("PLOT_STRUCTURE") = lsPlotStruc Else rowPD("PLOT_STRUCTURE") = ""

        If Not lsGrossPlotArea Is Nothing Then rowPD("GROSS_PLOT_AREA") = lsGrossPlotArea Else rowPD("GROSS_PLOT_AREA") = "0"

        If Not lsNetPlotArea Is Nothing Then rowPD("NET_PLOT_AREA") = lsNetPlotArea Else rowPD("NET_PLOT_AREA") = "0"

        If Not lsZone Is Nothing Then rowPD("ZONE") = lsZone Else rowPD("ZONE") = ""

        'Deduction Area

        If Not lsDedRoadAcqArea Is Nothing Then rowPD("DEDUCTION_ROAD_ACQUIR_AREA") = lsDedRoadAcqArea Else rowPD("DEDUCTION_ROAD_ACQUIR_AREA") = "0"

        If Not lsDedRoadArea Is Nothing Then rowPD("DEDUCTION_DP_ROAD") = lsDedRoadArea Else rowPD("DEDUCTION_DP_ROAD") = "0"

        If Not lsDedExistRoadArea Is Nothing Then rowPD("DEDUCTION_EXISTS_ROAD") = lsDedExistRoadArea Else rowPD("DEDUCTION_EXISTS_ROAD") = "0"

        If Not lsDedRsrvArea Is Nothing Then rowPD("DEDUCTION_RESERV_AREA") = lsDedRsrvArea Else rowPD("DEDUCTION_RESERV_AREA") = "0"

        If Not lsDedDCRArea Is Nothing Then rowPD("DEDUCTION_AMENITY_AREA") = lsDedDCRArea Else rowPD("DEDUCTION_AMENITY_AREA") = "0"

        If Not lsDedOpenArea Is Nothing Then rowPD("DEDUCTION_OPEN_SPACE_AREA") = lsDedOpenArea Else rowPD("DEDUCTION_OPEN_SPACE_AREA") = "0"

        If Not lsDedIntRoadArea Is Nothing Then rowPD("DEDUCTION_INTERNAL_ROAD") = lsDedIntRoadArea Else rowPD("DEDUCTION_INTERNAL_ROAD") = "0"

        If Not lsDedIntAccessRoadArea Is Nothing Then rowPD("DEDUCTION_PROPACCESS_ROAD") = lsDedIntAccessRoadArea Else rowPD("DEDUCTION_PROPACCESS_ROAD") = "0"

        If Not lsDedTransArea Is Nothing Then rowPD("DEDUCTION_TRANSFORMER_AREA") = lsDedTransArea Else rowPD("DEDUCTION_TRANSFORMER_AREA") = "0"

        If Not lsDedPotentialArea Is Nothing Then rowPD("DEDUCTION_OTHER") = lsDedPotentialArea Else rowPD("DEDUCTION_OTHER") = "0"

        'Added
        If Not lsAddSB Is Nothing Then rowPD("Road_Setback_Area") = lsAddSB Else rowPD("Road_Setback_Area") = "0"


        'Addition Area

        If Not lsAddRoadAcqArea Is Nothing Then rowPD("ADDITION_ROAD_ACQUIR_AREA") = lsAddRoadAcqArea Else rowPD("ADDITION_ROAD_ACQUIR_AREA") = "0"

        If Not lsAddRoadArea Is Nothing Then rowPD("ADDITION_DP_ROAD") = lsAddRoadArea Else rowPD("ADDITION_DP_ROAD") = "0"

        If Not lsAddExistRoadArea Is Nothing Then rowPD("ADDITION_EXISTS_ROAD") = lsAddExistRoadArea Else rowPD("ADDITION_EXISTS_ROAD") = "0"

        If Not lsAddRsrvArea Is Nothing Then rowPD("ADDITION_RESERV_AREA") = lsAddRsrvArea Else rowPD("ADDITION_RESERV_AREA") = "0"

        If Not lsAddDCRArea Is Nothing Then rowPD("ADDITION_AMENITY_AREA") = lsAddDCRArea Else rowPD("ADDITION_AMENITY_AREA") = "0"

        If Not lsAddOpenArea Is Nothing Then rowPD("ADDITION_OPEN_SPACE_AREA") = lsAddOpenArea Else rowPD("ADDITION_OPEN_SPACE_AREA") = "0"

        If Not lsAddIntRoadArea Is Nothing Then rowPD("ADDITION_INTERNAL_ROAD") = lsAddIntRoadArea Else rowPD("ADDITION_INTERNAL_ROAD") = "0"

        If Not lsAddIntAccessRoadArea Is Nothing Then rowPD("ADDITION_PROPACCESS_ROAD") = lsAddIntAccessRoadArea Else rowPD("ADDITION_PROPACCESS_ROAD") = "0"

        If Not lsAddTransArea Is Nothing Then rowPD("ADDITION_TRANSFORMER_AREA") = lsAddTransArea Else rowPD("ADDITION_TRANSFORMER_AREA") = "0"

        If Not lsAddOther Is Nothing Then rowPD("ADDITION_OTHER") = lsAddOther Else rowPD("ADDITION_OTHER") = "0"

        ' Filled from the plot-level TDR_AREA node captured in the loop above.
        If Not lsAddPotentialArea Is Nothing Then rowPD("TDR_AREA") = lsAddPotentialArea Else rowPD("TDR_AREA") = "0"

        If Not lsBalconyArea Is Nothing Then rowPD("EXCESS_BALCONY") = lsBalconyArea Else rowPD("EXCESS_BALCONY") = "0"

        If Not lsTotalPermBuildupArea Is Nothing Then rowPD("TOT_PERM_BUP_AREA") = lsTotalPermBuildupArea Else rowPD("TOT_PERM_BUP_AREA") = "0"

        If Not lsPermExistBuildupArea Is Nothing Then rowPD("PERM_BUP_AREA") = lsPermExistBuildupArea Else rowPD("PERM_BUP_AREA") = "0"

        If Not lsPropBuildupArea Is Nothing Then rowPD("PROP_BUP_AREA") = lsPropBuildupArea Else rowPD("PROP_BUP_AREA") = "0"

        If Not lsExistBuildupArea Is Nothing Then rowPD("EXISTING_BUA_AREA") = lsExistBuildupArea Else rowPD("EXISTING_BUA_AREA") = "0"

        If Not lsPermCons Is Nothing Then rowPD("PERM_FSI") = lsPermCons Else rowPD("PERM_FSI") = "0"

        If Not lsTotalBuildupArea Is Nothing Then rowPD("TOTAL_BUP_AREA") = lsTotalBuildupArea Else rowPD("TOTAL_BUP_AREA") = "0"

        If Not lsTotalFSIConsumed Is Nothing Then rowPD("CONSUME_FSI") = lsTotalFSIConsumed Else rowPD("CONSUME_FSI") = "0"

        If Not lsCommUse Is Nothing Then rowPD("COMM_FSI") = lsCommUse Else rowPD("COMM_FSI") = "0"

        If Not lsResiUse Is Nothing Then rowPD("RESI_FSI") = lsResiUse Else rowPD("RESI_FSI") = "0"

        If Not lsIndUse Is Nothing Then rowPD("IND_FSI") = lsIndUse Else rowPD("IND_FSI") = "0"

        If Not lsOthersUse Is Nothing Then rowPD("SPECIAL_FSI") = lsOthersUse Else rowPD("SPECIAL_FSI") = "0"

        If Not lsTotalCovInd Is Nothing Then rowPD("COVERAGE") = lsTotalCovInd Else rowPD("COVERAGE") = "0"

        If Not lsPermCoverage Is Nothing Then rowPD("PERM_COVERAGE") = lsPermCoverage Else rowPD("PERM_COVERAGE") = "0"

        If Not lsExistCoverage Is Nothing Then rowPD("EXISTING_COVERAGE") = lsExistCoverage Else rowPD("EXISTING_COVERAGE") = "0"

        If Not lsPlotSubUse Is Nothing Then rowPD("PLOT_SUBUSE") = lsPlotSubUse Else rowPD("PLOT_SUBUSE") = ""

        If Not lsUseCode Is Nothing Then rowPD("PLOT_USECODE") = lsUseCode Else rowPD("PLOT_USECODE") = ""

        If Not lsPlotSubUseCode Is Nothing Then rowPD("PLOT_SUBUSECODE") = lsPlotSubUseCode Else rowPD("PLOT_SUBUSECODE") = ""

        ' TOTALCONSTRUCTEDAREA defaults to "" rather than "0", unlike the area columns around it.
        If Not lsTotalConstructed Is Nothing Then rowPD("TOTALCONSTRUCTEDAREA") = lsTotalConstructed Else rowPD("TOTALCONSTRUCTEDAREA") = ""

        If Not lsTotalParking Is Nothing Then rowPD("TOTAL_PARKING") = lsTotalParking Else rowPD("TOTAL_PARKING") = "0"

        If Not lsRechargingPit Is Nothing Then rowPD("RECHARGING_PIT") = lsRechargingPit Else rowPD("RECHARGING_PIT") = "0"

        If Not lsRoadW Is Nothing Then rowPD("ROAD_WIDTH") = lsRoadW Else rowPD("ROAD_WIDTH") = "0"

        If Not lsFrontEnd Is Nothing Then rowPD("AVERAGEPLOTWIDTH") = lsFrontEnd Else rowPD("AVERAGEPLOTWIDTH") = "0"

        If Not lsH Is Nothing Then rowPD("AVERAGEPLOTDEPTH") = lsH Else rowPD("AVERAGEPLOTDEPTH") = "0"

        ' Frontage, like Road_Setback_Area, is written in mixed case. DataRow lookup by column
        ' name falls back to a case-insensitive match when no column has that exact case.
        If Not lsFrontage Is Nothing Then rowPD("Frontage") = lsFrontage Else rowPD("Frontage") = "0"

        If Not lsOpenParking Is Nothing Then rowPD("OPENPARKING") = lsOpenParking Else rowPD("OPENPARKING") = "0"

        ' Adds the single plot row. AcceptChanges then ends the edit begun above and marks the row
        ' Unchanged, so the returned table holds it as loaded data rather than a pending insert.
        rsPlotDetails.Rows.Add(rowPD)
        rowPD.AcceptChanges()


        ' Reuses vPlotDetails for the BLDG_DETAILS node, and the last such child wins. If there is
        ' none, vPlotDetails still points at PLOT_DETAILS, and the loop below looks there for
        ' BLDG_DETAIL children instead.
        For Each vDetailNode In vNodeList.item(0).childNodes
            If vDetailNode.nodeName = "BLDG_DETAILS" Then
                vPlotDetails = vDetailNode
            End If
        Next

        Dim rowBD As DataRow
        rowBD = Nothing

        ' Only children named BLDG_DETAIL, in any case, are read. Other children of BLDG_DETAILS
        ' are skipped.
        For Each vBldgDetailsNode As MSXML2.IXMLDOMNode In vPlotDetails.childNodes
            If UCase(vBldgDetailsNode.nodeName) = "BLDG_DETAIL" Then
                ' This row is only a starting value. Every row that reaches the table is created
                ' afresh inside the MARGIN or MARGINS branch, so a building with neither node, or
                ' with lnNoPWorkName at 0, adds no rows.
                rowBD = rsBuildingDetails.NewRow
                rowBD.BeginEdit()

                ' lnNoPWorkName and lsBldgNo are left out of this reset, so both can carry a value
                ' over from the previous building.
                lsVName = Nothing : lsPWorkName = Nothing : lsNoFloor = Nothing : lsUse = Nothing : lsCommType = Nothing : lsAllComm = Nothing
                lsHeight = Nothing : lsTerrace = Nothing : lsStaircase = Nothing : lsLift = Nothing : lsPassage = Nothing : lsTenNo = Nothing
                lsCoveredPark = Nothing : lsNoOfWC = Nothing : lsVProposed = Nothing : lsVExisting = Nothing : lsPWCExisting = Nothing
                lsBldgUse = Nothing : lsBldgSubUse = Nothing : lsResiConArea = Nothing : lsNonResiConArea = Nothing
                lsCommArea = Nothing : lsResArea = Nothing : lsIndArea = Nothing : lsOthersArea = Nothing : lsOffArea = Nothing
                lsExistingComm = Nothing : lsExistingOff = Nothing : lsExistingResi = Nothing : lsExistingIndus = Nothing : lsExistingOthers = Nothing
                lsResiBal = Nothing : lsCommBal = Nothing : lsIndBal = Nothing : lsSpecBal = Nothing

                'Table BldgBasicDetls Start

                For Each ControlNode As MSXML2.IXMLDOMNode In vBldgDetailsNode.childNodes
                    ' The ls variables filled in this loop are cleared at the start of each
                    ' BLDG_DETAIL element. A building that omits a node therefore gets the column
                    ' default. Margin rows are built at the moment the MARGIN or MARGINS node is
                    ' reached, so only nodes that come before it in the same BLDG_DETAIL reach
                    ' those rows. Nodes after it do not reach them.
                    lsValue = ControlNode.text
                    lsNodeName = UCase(ControlNode.nodeName)

                    Select Case lsNodeName

                        ' NAME is the building name copied into every margin row of this building.
                        Case "NAME"
                            lsVName = ControlNode.text

                        Case "NO_OF_PWORK"
                            ' Val reads the leading number and ignores the rest, so "3 works"
                            ' gives 3 and text without leading digits gives 0. The resulting
                            ' Double is rounded into a Short, so "2.6" gives 3, and a value above
                            ' 32767 raises an overflow exception.
                            lnNoPWorkName = Val(ControlNode.text)

                        Case "NAME_OF_PWORK"
                            lsPWorkName = ControlNode.text

                        Case "FLOOR_NO"
                            lsNoFloor = ControlNode.text

                        Case "BLDG_USE"
                            lsUse = ControlNode.text

                        ' BLDG_SUBUSE text is held in lsCommType and written to BLDG_SUBUSE.
                        ' BLDG_USECODE and BLDG_SUBUSECODE go through lsBldgUse and lsBldgSubUse.
                        Case "BLDG_SUBUSE"
                            lsCommType = ControlNode.text

                        ' Building-level COVERAGE goes through lsAllComm to the building row's
                        ' COVERAGE column.
                        Case "COVERAGE"
                            lsAllComm = ControlNode.text

                        Case "HEIGHT"
                            lsHeight = ControlNode.text

                        Case "TERRACE"
                            lsTerrace = ControlNode.text

                        Case "STAIRCASE"
                            lsStaircase = ControlNode.text

                        Case "LIFT"
                            lsLift = ControlNode.text

                        Case "PASSAGE"
                            lsPassage = ControlNode.text

                        ' Both spellings fill the same value. If both appear, the later one wins,
                        ' and the row column is always NO_OF_TENEMENTS.
                        Case "NO_OF_TENEMS", "NO_OF_TENEMENTS"
                            lsTenNo = ControlNode.text

                        Case "COVEREDPARKINGAREA"
                            lsCoveredPark = ControlNode.text


                        Case "WC_NO"
                            lsNoOfWC = ControlNode.text

                        ' PROPOSED_FLOORS and EXISTING_FLOORS default to "0" when absent, while
                        ' FLOOR_NO defaults to "".
                        Case "PROPOSED_FLOORS"
                            lsVProposed = ControlNode.text

                        Case "EXISTING_FLOORS"
                            lsVExisting = ControlNode.text

                        Case "WC_NO_EXISTING"
                            lsPWCExisting = ControlNode.text

                        Case "BLDG_USECODE"
                            lsBldgUse = ControlNode.text

                        Case "BLDG_SUBUSECODE"
                            lsBldgSubUse = ControlNode.text

                        Case "RESICONSTRUCTEDAREA"
                            lsResiConArea = ControlNode.text

                        Case "NONRESICONSTRUCTEDAREA"
                            lsNonResiConArea = ControlNode.text

                        Case "PROP_FSI"
                            ' Any exception while reading the PROP_FSI children is discarded.
                            ' Fields read before it keep their new values, and the rest keep
                            ' whatever they held before within this building.
                            Try

                                ' Each child name is upper-cased and routed to one of ten strings.
                                ' PROF_OFF and the EXISTING_ figures later fill the columns of the
                                ' same names.
                                For Each vTblValue1 In ControlNode.childNodes

                                    lsValue = vTblValue1.text

                                    lsNodeName = UCase(vTblValue1.nodeName)


                                    Select Case lsNodeName

                                        Case "COMM_FSI"
                                            lsCommArea = vTblValue1.text

                                        Case "RESI_FSI"
                                            lsResArea = vTblValue1.text

                                        Case "IND_FSI"
                                            lsIndArea = vTblValue1.text

                                        Case "SPECIAL_FSI"
                                            lsOthersArea = vTblValue1.text

                                        Case "PROF_OFF"
                                            lsOffArea = vTblValue1.text

                                        Case "EXISTING_COMM_FSI"
                                            lsExistingComm = vTblValue1.text			' case of Retail

                                        Case "EXISTING_PROF_OFF"
                                            lsExistingOff = vTblValue1.text

                                        Case "EXISTING_RESI_FSI"
                                            lsExistingResi = vTblValue1.text

                                        Case "EXISTING_IND_FSI"
                                            lsExistingIndus = vTblValue1.text

                                        Case "EXISTING_SPECIAL_FSI"
                                            lsExistingOthers = vTblValue1.text

                                    End Select

                                Next

                            Catch ex As Exception

                            End Try

                        ' The four balcony strings are filled here. Unlike PROP_FSI, this loop is
                        ' not wrapped in Try, so any exception in it propagates to the caller.
                        Case "BALCONY"

                            For Each vTblValue1 In ControlNode.childNodes

                                lsValue = vTblValue1.text

                                lsNodeName = UCase(vTblValue1.nodeName)

                                Select Case lsNodeName

                                    Case "RESI_BAL"
                                        lsResiBal = vTblValue1.text

                                    Case "COMM_BAL"
                                        lsCommBal = vTblValue1.text

                                    Case "IND_BAL"
                                        lsIndBal = vTblValue1.text

                                    Case "SPECIAL_BAL"
                                        lsSpecBal = vTblValue1.text

                                End Select

                            Next

                        Case "MARGIN"
                            ' The test uses whatever lnNoPWorkName holds at this moment. A value
                            ' of 0 or less skips all margin rows for this node. Because the count
                            ' is not reset per building, a building without NO_OF_PWORK reuses the
                            ' previous building's count.
                            If lnNoPWorkName > 0 Then
                                If UCase(ControlNode.nodeName) = "MARGIN" Then
                                    ' Each child is one margin entry and yields one added row,
                                    ' carrying the building's fields plus that entry's margin
                                    ' values. Three children give three rows.
                                    For Each vTblValue1 In ControlNode.childNodes 'Take CHILD nodes
                                        vTblValue2 = vTblValue1
                                        rowBD = rsBuildingDetails.NewRow
                                        rowBD.BeginEdit()


                                        ' The ID is trimmed only for the emptiness test. A
                                        ' non-blank ID is stored as written, so " 5 " keeps its
                                        ' spaces, while a blank or all-space ID becomes "0". Each
                                        ' child needs an ID attribute, because getNamedItem
                                        ' returns Nothing when it is absent.
                                        If Not Trim(vTblValue2.attributes.getNamedItem("ID").text) = "" Then

                                            lsBldgNo = vTblValue2.attributes.getNamedItem("ID").text

                                        Else
                                            lsBldgNo = "0"
                                        End If
                                        rowBD("ID") = lsBldgNo


                                        ' Each building-level string is written with the same
                                        ' Nothing test as the plot row. Rows from one MARGIN node
                                        ' therefore share these values and differ only in ID and
                                        ' the margin columns.
                                        If Not lsVName Is Nothing Then rowBD("NAME") = lsVName Else rowBD("NAME") = ""

                                        ' The count written is the Short read from NO_OF_PWORK,
                                        ' possibly set by an earlier building.
                                        rowBD("NO_OF_PWORK") = lnNoPWorkName

                                        If Not lsNoFloor Is Nothing Then rowBD("FLOOR_NO") = lsNoFloor Else rowBD("FLOOR_NO") = ""


                                        If Not lsCoveredPark Is Nothing Then rowBD("COVEREDPARKINGAREA") = lsCoveredPark Else rowBD("COVEREDPARKINGAREA") = "0"

                                        If Not lsNoOfWC Is Nothing Then rowBD("WC_NO") = lsNoOfWC Else rowBD("WC_NO") = "0"

                                        If Not lsVProposed Is Nothing Then rowBD("PROPOSED_FLOORS") = lsVProposed Else rowBD("PROPOSED_FLOORS") = "0"

                                        If Not lsVExisting Is Nothing Then rowBD("EXISTING_FLOORS") = lsVExisting Else rowBD("EXISTING_FLOORS") = "0"

                                        If Not lsPWCExisting Is Nothing Then rowBD("WC_NO_EXISTING") = lsPWCExisting Else rowBD("WC_NO_EXISTING") = "0"

                                        If Not lsBldgUse Is Nothing Then rowBD("BLDG_USECODE") = lsBldgUse Else rowBD("BLDG_USECODE") = ""

                                        If Not lsBldgSubUse Is Nothing Then rowBD("BLDG_SUBUSECODE") = lsBldgSubUse Else rowBD("BLDG_SUBUSECODE") = ""

                                        ' These two constructed-area columns default to "" rather
                                        ' than "0".
                                        If Not lsResiConArea Is Nothing Then rowBD("RESICONSTRUCTEDAREA") = lsResiConArea Else rowBD("RESICONSTRUCTEDAREA") = ""

                                        If Not lsNonResiConArea Is Nothing Then rowBD("NONRESICONSTRUCTEDAREA") = lsNonResiConArea Else rowBD("NONRESICONSTRUCTEDAREA") = ""

                                        If Not lsUse Is Nothing Then rowBD("BLDG_USE") = lsUse Else rowBD("BLDG_USE") = ""

                                        If Not lsCommType Is Nothing Then rowBD("BLDG_SUBUSE") = lsCommType Else rowBD("BLDG_SUBUSE") = ""

                                        If Not lsAllComm Is Nothing Then rowBD("COVERAGE") = lsAllComm Else rowBD("COVERAGE") = "0"

                                        If Not lsHeight Is Nothing Then rowBD("HEIGHT") = lsHeight Else rowBD("HEIGHT") = "0"

                                        If Not lsTerrace Is Nothing Then rowBD("TERRACE") = lsTerrace Else rowBD("TERRACE") = "0"

                                        If Not lsStaircase Is Nothing Then rowBD("STAIRCASE") = lsStaircase Else rowBD("STAIRCASE") = "0"

                                        If Not lsLift Is Nothing Then rowBD("LIFT") = lsLift Else rowBD("LIFT") = "0"

                                        If Not lsPassage Is Nothing Then rowBD("PASSAGE") = lsPassage Else rowBD("PASSAGE") = "0"

                                        If Not lsTenNo Is Nothing Then rowBD("NO_OF_TENEMENTS") = lsTenNo Else rowBD("NO_OF_TENEMENTS") = "0"

                                        If Not lsCommArea Is Nothing Then rowBD("COMM_FSI") = lsCommArea Else rowBD("COMM_FSI") = "0"

                                        If Not lsResArea Is Nothing Then rowBD("RESI_FSI") = lsResArea Else rowBD("RESI_FSI") = "0"

                                        If Not lsIndArea Is Nothing Then rowBD("IND_FSI") = lsIndArea Else rowBD("IND_FSI") = "0"

                                        If Not lsOthersArea Is Nothing Then rowBD("SPECIAL_FSI") = lsOthersArea Else rowBD("SPECIAL_FSI") = "0"

                                        ' If any assignment in this block throws, for example
                                        ' because rsBuildingDetails has no such column, the rest
                                        ' of the block is skipped. Those columns stay as NewRow
                                        ' created them, and the row is still added below.
                                        Try

                                            If Not lsOffArea Is Nothing Then rowBD("PROF_OFF") = lsOffArea Else rowBD("PROF_OFF") = "0"

                                            If Not lsExistingComm Is Nothing Then rowBD("EXISTING_COMM_FSI") = lsExistingComm Else rowBD("EXISTING_COMM_FSI") = "0"

                                            If Not lsExistingOff Is Nothing Then rowBD("EXISTING_PROF_OFF") = lsExistingOff Else rowBD("EXISTING_PROF_OFF") = "0"

                                            If Not lsExistingResi Is Nothing Then rowBD("EXISTING_RESI_FSI") = lsExistingResi Else rowBD("EXISTING_RESI_FSI") = "0"

                                            If Not lsExistingIndus Is Nothing Then rowBD("EXISTING_IND_FSI") = lsExistingIndus Else rowBD("EXISTING_IND_FSI") = "0"

                                            If Not lsExistingOthers Is Nothing Then rowBD("EXISTING_SPECIAL_FSI") = lsExistingOthers Else rowBD("EXISTING_SPECIAL_FSI") = "0"

                                        Catch ex As Exception

                                        End Try

                                        ' The balcony columns sit outside the Try, so a failure
                                        ' here is not swallowed.
                                        If Not lsResiBal Is Nothing Then rowBD("RESI_BAL") = lsResiBal Else rowBD("RESI_BAL") = "0"

                                        If Not lsCommBal Is Nothing Then rowBD("COMM_BAL") = lsCommBal Else rowBD("COMM_BAL") = "0"

                                        If Not lsIndBal Is Nothing Then rowBD("IND_BAL") = lsIndBal Else rowBD("IND_BAL") = "0"

                                        If Not lsSpecBal Is Nothing Then rowBD("SPECIAL_BAL") = lsSpecBal Else rowBD("SPECIAL_BAL") = "0"

                                        ' Copies the margin child's own children. Only PWORKNAME,
                                        ' FRONT, SIDE1, SIDE2 and REAR, in any case, are used, and
                                        ' anything else is ignored. A repeated name overwrites the
                                        ' earlier one in the same row.
                                        For Each vRdSecedBuildingTypeNode In vTblValue1.childNodes
                                            lbMarginField = False
                                            Select Case UCase(vRdSecedBuildingTypeNode.nodeName)
                                                Case "PWORKNAME", "FRONT", "SIDE1", "SIDE2", "REAR"
                                                    lbMarginField = True
                                            End Select

                                            If lbMarginField Then
                                                If UCase(vRdSecedBuildingTypeNode.nodeName) = "PWORKNAME" Then
                                                    ' PWORKNAME maps to the NAME_OF_PWORK column, which
                                                    ' is filled only here. The other four names become
                                                    ' their own upper-cased column names, so the table
                                                    ' needs FRONT, SIDE1, SIDE2 and REAR columns.
                                                    rowBD("NAME_OF_PWORK") = vRdSecedBuildingTypeNode.text
                                                Else
                                                    rowBD(UCase(vRdSecedBuildingTypeNode.nodeName)) = vRdSecedBuildingTypeNode.text
                                                End If
                                            End If

                                        Next

                                        ' Each row is added and accepted inside the loop, one per
                                        ' margin child. Rows from earlier children stay in
                                        ' rsBuildingDetails even if a later child raises an
                                        ' exception.
                                        rsBuildingDetails.Rows.Add(rowBD)
                                        rowBD.AcceptChanges()
                                    Next
                                End If
                            End If

                        ' Repeats the MARGIN branch field for field. The only difference is how a
                        ' blank ID is handled.
                        Case "MARGINS"
                            If lnNoPWorkName > 0 Then
                                If UCase(ControlNode.nodeName) = "MARGINS" Then

                                    For Each vTblValue1 In ControlNode.childNodes

                                        vTblValue2 = vTblValue1

                                        rowBD = rsBuildingDetails.NewRow
                                        rowBD.BeginEdit()

                                        ' Unlike the MARGIN branch, a blank ID does not become
                                        ' "0". lsBldgNo keeps its last value, which may come from
                                        ' an earlier margin child or an earlier building, because
                                        ' it is never reset. For example, IDs 7, blank, blank give
                                        ' 7, 7, 7.
                                        If Not Trim(vTblValue2.attributes.getNamedItem("ID").text) = "" Then lsBldgNo = vTblValue2.attributes.getNamedItem("ID").text

                                        rowBD("ID") = lsBldgNo

                                        If Not lsVName Is Nothing Then rowBD("NAME") = lsVName Else rowBD("NAME") = ""

                                        rowBD("NO_OF_PWORK") = lnNoPWorkName

                                        If Not lsNoFloor Is Nothing Then rowBD("FLOOR_NO") = lsNoFloor Else rowBD("FLOOR_NO") = ""


                                        If Not lsCoveredPark Is Nothing Then rowBD("COVEREDPARKINGAREA") = lsCoveredPark Else rowBD("COVEREDPARKINGAREA") = "0"

                                        If Not lsNoOfWC Is Nothing Then rowBD("WC_NO") = lsNoOfWC Else rowBD("WC_NO") = "0"

                                        If Not lsVProposed Is Nothing Then rowBD("PROPOSED_FLOORS") = lsVProposed Else rowBD("PROPOSED_FLOORS") = "0"

                                        If Not lsVExisting Is Nothing Then rowBD("EXISTING_FLOORS") = lsVExisting Else rowBD("EXISTING_FLOORS") = "0"

                                        If Not lsPWCExisting Is Nothing Then rowBD("WC_NO_EXISTING") = lsPWCExisting Else rowBD("WC_NO_EXISTING") = "0"

                                        If Not lsBldgUse Is Nothing Then rowBD("BLDG_USECODE") = lsBldgUse Else rowBD("BLDG_USECODE") = ""

                                        If Not lsBldgSubUse Is Nothing Then rowBD("BLDG_SUBUSECODE") = lsBldgSubUse Else rowBD("BLDG_SUBUSECODE") = ""

                                        If Not lsResiConArea Is Nothing Then rowBD("RESICONSTRUCTEDAREA") = lsResiConArea Else rowBD("RESICONSTRUCTEDAREA") = ""

                                        If Not lsNonResiConArea Is Nothing Then rowBD("NONRESICONSTRUCTEDAREA") = lsNonResiConArea Else rowBD("NONRESICONSTRUCTEDAREA") = ""

                                        If Not lsUse Is Nothing Then rowBD("BLDG_USE") = lsUse Else rowBD("BLDG_USE") = ""

                                        If Not lsCommType Is Nothing Then rowBD("BLDG_SUBUSE") = lsCommType Else rowBD("BLDG_SUBUSE") = ""

                                        If Not lsAllComm Is Nothing Then rowBD("COVERAGE") = lsAllComm Else rowBD("COVERAGE") = "0"

                                        If Not lsHeight Is Nothing Then rowBD("HEIGHT") = lsHeight Else rowBD("HEIGHT") = "0"

                                        If Not lsTerrace Is Nothing Then rowBD("TERRACE") = lsTerrace Else rowBD("TERRACE") = "0"

                                        If Not lsStaircase Is Nothing Then rowBD("STAIRCASE") = lsStaircase Else rowBD("STAIRCASE") = "0"

                                        If Not lsLift Is Nothing Then rowBD("LIFT") = lsLift Else rowBD("LIFT") = "0"

                                        If Not lsPassage Is Nothing Then rowBD("PASSAGE") = lsPassage Else rowBD("PASSAGE") = "0"

                                        If Not lsTenNo Is Nothing Then rowBD("NO_OF_TENEMENTS") = lsTenNo Else rowBD("NO_OF_TENEMENTS") = "0"

                                        If Not lsCommArea Is Nothing Then rowBD("COMM_FSI") = lsCommArea Else rowBD("COMM_FSI") = "0"

                                        If Not lsResArea Is Nothing Then rowBD("RESI_FSI") = lsResArea Else rowBD("RESI_FSI") = "0"

                                        If Not lsIndArea Is Nothing Then rowBD("IND_FSI") = lsIndArea Else rowBD("IND_FSI") = "0"

                                        If Not lsOthersArea Is Nothing Then rowBD("SPECIAL_FSI") = lsOthersArea Else rowBD("SPECIAL_FSI") = "0"

                                        ' Exceptions here are swallowed in the same way as in the
                                        ' MARGIN branch, and the row is still added.
                                        Try

                                            If Not lsOffArea Is Nothing Then rowBD("PROF_OFF") = lsOffArea Else rowBD("PROF_OFF") = "0"

                                            If Not lsExistingComm Is Nothing Then rowBD("EXISTING_COMM_FSI") = lsExistingComm Else rowBD("EXISTING_COMM_FSI") = "0"

                                            If Not lsExistingOff Is Nothing Then rowBD("EXISTING_PROF_OFF") = lsExistingOff Else rowBD("EXISTING_PROF_OFF") = "0"

                                            If Not lsExistingResi Is Nothing Then rowBD("EXISTING_RESI_FSI") = lsExistingResi Else rowBD("EXISTING_RESI_FSI") = "0"

                                            If Not lsExistingIndus Is Nothing Then rowBD("EXISTING_IND_FSI") = lsExistingIndus Else rowBD("EXISTING_IND_FSI") = "0"

                                            If Not lsExistingOthers Is Nothing Then rowBD("EXISTING_SPECIAL_FSI") = lsExistingOthers Else rowBD("EXISTING_SPECIAL_FSI") = "0"

                                        Catch ex As Exception

                                        End Try

                                        If Not lsResiBal Is Nothing Then rowBD("RESI_BAL") = lsResiBal Else rowBD("RESI_BAL") = "0"

                                        If Not lsCommBal Is Nothing Then rowBD("COMM_BAL") = lsCommBal Else rowBD("COMM_BAL") = "0"

                                        If Not lsIndBal Is Nothing Then rowBD("IND_BAL") = lsIndBal Else rowBD("IND_BAL") = "0"

                                        If Not lsSpecBal Is Nothing Then rowBD("SPECIAL_BAL") = lsSpecBal Else rowBD("SPECIAL_BAL") = "0"

                                        For Each vRdSecedBuildingTypeNode In vTblValue1.childNodes
                                            lbMarginField = False
                                            Select Case UCase(vRdSecedBuildingTypeNode.nodeName)
                                                Case "PWORKNAME", "FRONT", "SIDE1", "SIDE2", "REAR"
                                                    lbMarginField = True
                                            End Select

                                            If lbMarginField Then
                                                If UCase(vRdSecedBuildingTypeNode.nodeName) = "PWORKNAME" Then
                                                    rowBD("NAME_OF_PWORK") = vRdSecedBuildingTypeNode.text
                                                Else
                                                    rowBD(UCase(vRdSecedBuildingTypeNode.nodeName)) = vRdSecedBuildingTypeNode.text
                                                End If
                                            End If

                                        Next

                                        rsBuildingDetails.Rows.Add(rowBD)
                                        rowBD.AcceptChanges()
                                    Next
                                End If
                            End If

                    End Select

                Next

            End If

        Next

        ' Counts the margin rows added above, not the buildings. For example, two buildings with 3
        ' and 2 margin children give 5, and a building whose margins were skipped adds nothing.
        pvBldgCount = rsBuildingDetails.Rows.Count

        '------------------------------------------------------------------

        rsPlotDetails.TableName = "PLOTDETAILS"

        ' These names are the keys callers use, such as ds.Tables("BUILDINGDETAILS"). They must
        ' differ from each other for both tables to sit in one DataSet.
        rsBuildingDetails.TableName = "BUILDINGDETAILS"

        Dim ds As New DataSet

        ' A DataTable can belong to only one DataSet, so Tables.Add throws if either table is
        ' already held by another DataSet when this runs.
        ds.Tables.Add(rsPlotDetails)

        ds.Tables.Add(rsBuildingDetails)

        ' The DataSet holds the same table objects as rsPlotDetails and rsBuildingDetails, not
        ' copies, so later changes made through those fields show up in it.
        Return ds
    End Function


    'End of readReviseDetails
#End Region


End Class
