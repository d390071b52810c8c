Imports System.IO
Imports System.Xml
Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' Stores the scrutiny result of an AutoDCR Data.xml for a proposal: the plot data of
    ''' PLOT_DETAILS as a new LORRETORPreviousSanctionData row (the proposal's earlier rows are
    ''' replaced), the buildings of BLDG_DETAILS and the floors of OCCUPATION_DETAILS as its
    ''' LORRETORSanctBuildingFloor rows; the plot also as the proposal's drawing plot
    ''' (B_SanctionPlots, PlotDetailsType 1, replacing the earlier one) with the buildings as its
    ''' B_SanctionBuildings.
    ''' </summary>
    Public Class StoreDataXML

        ''' <summary>
        ''' Reads sDataXmlPath and stores its data for the proposal; a missing file stores nothing.
        ''' bPlot False skips the plot data, bBuildings False the buildings and floors; iDocType is
        ''' where the file came from (1 AutoDCR, XMLDocTypeNew.added_by_designer an upload).
        ''' </summary>
        Public Sub GetAllDataXML(ByVal oProposalID As Object, ByVal sDataXmlPath As String, Optional ByVal bPlot As Boolean = True,
                                 Optional ByVal bBuildings As Boolean = True, Optional ByVal iDocType As Integer = 1)
            ' A null or DBNull id becomes "" and then 0, and Val reads only the leading number, so
            ' "12abc" gives 12.
            Dim lProposalID As Long = CLng(Val(If(oProposalID Is Nothing OrElse IsDBNull(oProposalID), "", oProposalID.ToString)))
            ' Returns before anything is deleted when the id is 0 or less, the path is empty or
            ' the file is missing, so the proposal's stored data stays as it was.
            If lProposalID <= 0 OrElse String.IsNullOrEmpty(sDataXmlPath) OrElse Not File.Exists(sDataXmlPath) Then Exit Sub
            ' With no resolver, external resources that the file refers to are not fetched while
            ' it loads.
            Dim oDoc As New XmlDocument With {.XmlResolver = Nothing}
            ' Malformed XML throws here, before the delete below, so a bad file leaves the earlier
            ' sanction data in place.
            oDoc.Load(sDataXmlPath)

            Dim oSanction As New LORRETORPreviousSanctionData
            ' The proposal's earlier sanction rows are removed before the new row is created at
            ' 221, and this happens even when bPlot is False.
            oSanction.DeletePreviousSanactionData(lProposalID, -1)
            ' FirstElement also tests the root itself and ignores letter case, so PLOT_DETAILS may
            ' be the root or sit at any depth.
            Dim oPlot As XmlElement = FirstElement(oDoc.DocumentElement, "PLOT_DETAILS")
            With oSanction
                .ProposalID = lProposalID
                .CurrentActive = 2
                .CreatedOn = Now
                .LastModified = Now
                ' When bPlot is False or the file has no PLOT_DETAILS, the row is still created
                ' below, carrying only ProposalID, CurrentActive and the two dates.
                If bPlot AndAlso oPlot IsNot Nothing Then
                    ' A missing tag gives "" from Text and 0 from Number, so absent fields are
                    ' stored as empty or zero rather than failing.
                    .BuildingUseGroup = Text(oPlot, "PLOT_USE")
                    .ZoneName = Text(oPlot, "ZONE")
                    .GrossPlotAreaMini = Number(oPlot, "GROSS_PLOT_AREA")
                    .NetPlotArea = Number(oPlot, "NET_PLOT_AREA")
                    .PermissibleFSI = Number(oPlot, "PERM_FSI")
                    .PermissibleFloorArea = Number(oPlot, "PERM_BUP_AREA")
                    .TDRArea = Number(oPlot, "TDR_AREA")
                    .TotalPermissibleFloorArea = Number(oPlot, "TOT_PERM_BUP_AREA")
                    .ProposedFloorArea = Number(oPlot, "PROP_BUP_AREA")
                    .ExcessBalcony = Number(oPlot, "EXCESS_BALCONY")
                    .ExistingFloorArea = Number(oPlot, "EXISTING_BUA_AREA")
                    .ConsideredMinAreaOfPlot = Number(oPlot, "COVERAGE")
                    .TotalBuildUpArea = Number(oPlot, "TOTAL_BUP_AREA")
                    .ResidentailFSIArea = Number(oPlot, "RESI_FSI")
                    .CommercialFSIArea = Number(oPlot, "COMM_FSI")
                    .IndustrialFSIArea = Number(oPlot, "IND_FSI")
                    .SpecialUseFSIArea = Number(oPlot, "SPECIAL_FSI")
                    .ConsumedFSI = Number(oPlot, "CONSUME_FSI")
                    .RoadWidth = Number(oPlot, "ROAD_WIDTH")
                    .AveragePlotWidth = Number(oPlot, "AVERAGEPLOTWIDTH")
                    .AveragePlotDepth = Number(oPlot, "AVERAGEPLOTDEPTH")
                    .FrontageArea = Number(oPlot, "FRONTAGE")
                    .OpenParking = Number(oPlot, "OPENPARKING")
                    .SetbackArea = Number(oPlot, "ROAD_SETBACK_AREA")
                    .PermCoverage = Number(oPlot, "PERM_COVERAGE")
                    .ExistingCoverage = Number(oPlot, "EXISTING_COVERAGE")
                    .PlotSubUse = Text(oPlot, "PLOT_SUBUSE")
                    .PlotUseCode = Text(oPlot, "PLOT_USECODE")
                    .PlotSubUseCode = Text(oPlot, "PLOT_SUBUSECODE")
                    .TotalConstructedArea = Number(oPlot, "TOTALCONSTRUCTEDAREA")
                    .LengthOfBuildWall = Number(oPlot, "LENGTH_OF_BWALL")
                    .HeightOfBuildWall = Number(oPlot, "HEIGHT_OF_BWALL")
                End If
            End With
            ' The id returned here links every building and floor row created below through
            ' PrevSanctionID.
            Dim lPrevSanctionID As Long = oSanction.CreatePreviousSanctionData()
            Dim lPlotID As Long = 0
            ' lPlotID stays 0 when the plot is skipped, and that makes the B_SanctionBuildings
            ' insert at 282 skip as well.
            If bPlot AndAlso oPlot IsNot Nothing Then lPlotID = StorePlot(lProposalID, oPlot)
            ' With bBuildings False the plot rows are kept, but no building or floor rows are
            ' written.
            If Not bBuildings Then Exit Sub

            ' Buildings: the element children of BLDG_DETAILS, numbered from 1 in file order.
            Dim oBuildings As XmlElement = FirstElement(oDoc.DocumentElement, "BLDG_DETAILS")
            If oBuildings IsNot Nothing Then
                Dim iNo As Integer = 0
                ' ChildNodes also yields text and comment nodes, which the next line skips, so iNo
                ' counts only element children.
                For Each oBldg As XmlNode In oBuildings.ChildNodes
                    If Not TypeOf oBldg Is XmlElement Then Continue For
                    Dim e As XmlElement = CType(oBldg, XmlElement)
                    iNo += 1
                    Dim oRow As New LORRETORSanctBuildingFloor
                    With oRow
                        .PrevSanctionID = lPrevSanctionID
                        .UnitType = LORRETORSanctBuildingFloor.enUnitType.enBuilding
                        ' An ID element above 0 wins, otherwise the position is used; for example,
                        ' a second building with no ID gets 2, and one with ID 5 gets 5. Text
                        ' searches all descendants, so an ID element nested deeper inside the
                        ' building can also match.
                        .UnitNo = CLng(If(Number(e, "ID") > 0, Number(e, "ID"), iNo))
                        .UnitName = Text(e, "NAME")
                        .NoOfPworks = Number(e, "NO_OF_PWORK")
                        .NameOfPWork = Text(e, "NAME_OF_PWORK")
                        .FloorNo = Text(e, "FLOOR_NO")
                        .BuildingUse = Text(e, "BLDG_USE")
                        .BuildingSubUse = Text(e, "BLDG_SUBUSE")
                        .BuildingUseCode = Text(e, "BLDG_USECODE")
                        .BuildingSubUseCode = Text(e, "BLDG_SUBUSECODE")
                        .Coverage = Number(e, "COVERAGE")
                        .BuildingHeight = Number(e, "HEIGHT")
                        .Terrace = Number(e, "TERRACE")
                        .Staircase = Number(e, "STAIRCASE")
                        .Lift = Number(e, "LIFT")
                        .Passage = Number(e, "PASSAGE")
                        ' Falls back to NO_OF_TENEMS when NO_OF_TENEMENTS is missing, zero or
                        ' non-numeric.
                        .Tenements = If(Number(e, "NO_OF_TENEMENTS") > 0, Number(e, "NO_OF_TENEMENTS"), Number(e, "NO_OF_TENEMS"))
                        .CoveredParkingArea = Number(e, "COVEREDPARKINGAREA")
                        .WcNo = Number(e, "WC_NO")
                        .WC_NO_Existing = Number(e, "WC_NO_EXISTING")
                        .Proposed_Floors = Number(e, "PROPOSED_FLOORS")
                        .Existing_Floors = Number(e, "EXISTING_FLOORS")
                        .ResiConstructArea = Number(e, "RESICONSTRUCTEDAREA")
                        .NonResiConstructArea = Number(e, "NONRESICONSTRUCTEDAREA")
                        .ProposedResi = Number(e, "RESI_FSI")
                        .ProposedCommercial = Number(e, "COMM_FSI")
                        .ProposedIndustrial = Number(e, "IND_FSI")
                        .ProposedSpecialUse = Number(e, "SPECIAL_FSI")
                        .ProposedProfOffice = Number(e, "PROF_OFF")
                        .ExistingResi = Number(e, "EXISTING_RESI_FSI")
                        .ExistingCommercial = Number(e, "EXISTING_COMM_FSI")
                        .ExistingIndustrial = Number(e, "EXISTING_IND_FSI")
                        .ExistingSpecialUse = Number(e, "EXISTING_SPECIAL_FSI")
                        .ExistingProfOffice = Number(e, "EXISTING_PROF_OFF")
                        .BalconyResi = Number(e, "RESI_BAL")
                        .BalconyCommercial = Number(e, "COMM_BAL")
                        .BalconyIndustrial = Number(e, "IND_BAL")
                        .BalconySpecialUse = Number(e, "SPECIAL_BAL")
                        .MarginFrontSide = Number(e, "FRONT")
                        .MarginRearSide = Number(e, "REAR")
                        .MarginSide1 = Number(e, "SIDE1")
                        .Marginside2 = Number(e, "SIDE2")
                        .CreatedOn = Now
                    End With
                    ' The sanction building row is written first, independently of whether a
                    ' drawing plot exists.
                    oRow.CreateSanctionBuildingDetails()
                    If lPlotID > 0 Then
                        ' The margins go in as their raw trimmed text, not through Number, and
                        ' No_Of_Pworks becomes 1 when NO_OF_PWORK is missing or 0 or less.
                        Db.Execute("INSERT INTO B_SanctionBuildings (PlotId, Name, BuildingType, BuildingHeight, PWorkName, FrontMargin, RearMargin, " &
                            "Side1Margin, Side2Margin, No_Of_Pworks) VALUES (@p0, @p1, '0', @p2, @p3, @p4, @p5, @p6, @p7, @p8)", lPlotID, oRow.UnitName, oRow.BuildingHeight,
                            oRow.NameOfPWork, Text(e, "FRONT"), Text(e, "REAR"), Text(e, "SIDE1"), Text(e, "SIDE2"), If(oRow.NoOfPworks > 0, oRow.NoOfPworks, 1))
                    End If
                Next
            End If

            ' Floors: OCCUPATION_DETAILS / BUILDING / PWORK (ID = the building number) / FLOOR.
            Dim oOccupation As XmlElement = FirstElement(oDoc.DocumentElement, "OCCUPATION_DETAILS")
            If oOccupation IsNot Nothing Then
                Dim oFinder As New LORRETORSanctBuildingFloor
                ' GetElementsByTagName matches the name with its exact case and at any depth below
                ' OCCUPATION_DETAILS, unlike FirstElement, which ignores case.
                For Each oPwork As XmlNode In oOccupation.GetElementsByTagName("PWORK")
                    ' The building number is read from the PWORK's ID attribute, not from a child
                    ' element; an attribute that is missing or written in another case gives 0.
                    Dim lBuildingNo As Long = CLng(Val(If(oPwork.Attributes("ID") Is Nothing, "", oPwork.Attributes("ID").Value)))
                    ' The lookup takes the new sanction id and the number that the building loop
                    ' stores in UnitNo at 238. It runs once per PWORK, and all of that PWORK's
                    ' floors share the result.
                    Dim lParentID As Long = oFinder.GetBuildingID(lPrevSanctionID, lBuildingNo)
                    For Each oFloor As XmlNode In oPwork.ChildNodes
                        ' Only direct children named FLOOR, in any letter case, become rows; FLOOR
                        ' elements nested deeper are not read.
                        If Not TypeOf oFloor Is XmlElement OrElse UCase(oFloor.Name) <> "FLOOR" Then Continue For
                        Dim f As XmlElement = CType(oFloor, XmlElement)
                        Dim oRow As New LORRETORSanctBuildingFloor
                        With oRow
                            .PrevSanctionID = lPrevSanctionID
                            .UnitType = LORRETORSanctBuildingFloor.enUnitType.enBuildingFloors
                            .ParentID = lParentID
                            ' A floor's UnitNo is its building's number, not its position among
                            ' the floors.
                            .UnitNo = lBuildingNo
                            .UnitName = Text(f, "NAME")
                            .BuildingHeight = Number(f, "FLOORHEIGHT")
                            .TotalLift = Number(f, "FLOORLIFTAREA")
                            .TotalStair = Number(f, "FLOORSTAIRAREA")
                            .ProposedUse = Text(f, "PROPOSEDUSE")
                            .ExistingUse = Text(f, "EXISTINGUSE")
                            .ProposedResi = Number(f, "FLOORRESI_FSI")
                            .ProposedCommercial = Number(f, "FLOORCOMM_FSI")
                            .ProposedIndustrial = Number(f, "FLOORIND_FSI")
                            .ProposedSpecialUse = Number(f, "FLOORSPECIAL_FSI")
                            .ProposedProfOffice = Number(f, "FLOORPROF_OFF")
                            .ExistingResi = Number(f, "EXISTING_FLOORRESI_FSI")
                            .ExistingCommercial = Number(f, "EXISTING_FLOORCOMM_FSI")
                            .ExistingIndustrial = Number(f, "EXISTING_FLOORIND_FSI")
                            .ExistingSpecialUse = Number(f, "EXISTING_FLOORSPECIAL_FSI")
                            .ExistingProfOffice = Number(f, "EXISTING_FLOORPROF_OFF")
                            .CreatedOn = Now
                        End With
                        ' Each floor is written as its own row, in file order within each PWORK.
                        oRow.CreateSanctionBuildingDetails()
                    Next
                Next
            End If
        End Sub

        ''' <summary>Stores PLOT_DETAILS as the proposal's drawing plot (B_SanctionPlots, PlotDetailsType 1) in place of the earlier one with its buildings; returns its PlotID.</summary>
        Private Shared Function StorePlot(ByVal lProposalID As Long, ByVal oPlot As XmlElement) As Long
            ' Both the delete and the insert use the drawing plot type, so only the drawing plot
            ' is replaced.
            Dim iDrawing As Integer = clsEnums.enPlotDetails.PD_Drawing
            Dim oPlots As New B_SanctionPlots
            ' The earlier drawing plot and its buildings are removed first, so a stored Data.xml
            ' keeps one drawing plot for the proposal.
            oPlots.DeleteplotData(lProposalID, iDrawing)
            ' The use codes go through Number here, while the sanction row stores them as text, so
            ' "12A" is stored as 12 here. The new PlotID is returned for the building inserts.
            Return Db.Insert("INSERT INTO B_SanctionPlots (ProposalId, PlotDetailsType, PlotUse, PlotSubUse, GrossPlotArea, NetPlotArea, " &
                "Average_PlotWidth, Average_PlotDepth, TotalCoverage, Excess_Balacony, Perm_FSI, Consume_FSI, PROP_BUA) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12)",
                lProposalID, iDrawing, Number(oPlot, "PLOT_USECODE"), Number(oPlot, "PLOT_SUBUSECODE"), Number(oPlot, "GROSS_PLOT_AREA"), Number(oPlot, "NET_PLOT_AREA"),
                Number(oPlot, "AVERAGEPLOTWIDTH"), Number(oPlot, "AVERAGEPLOTDEPTH"), Number(oPlot, "COVERAGE"), Number(oPlot, "EXCESS_BALCONY"), Number(oPlot, "PERM_FSI"),
                Number(oPlot, "CONSUME_FSI"), Number(oPlot, "PROP_BUP_AREA"))
        End Function

        ''' <summary>The first element of that name (any letter case) at or below oScope.</summary>
        Private Shared Function FirstElement(ByVal oScope As XmlElement, ByVal sName As String) As XmlElement
            ' Text does not make this check, so it relies on callers passing elements that exist.
            If oScope Is Nothing Then Return Nothing
            ' The scope itself is tested first, so a search started at the root can return the
            ' root.
            If String.Equals(oScope.Name, sName, StringComparison.OrdinalIgnoreCase) Then Return oScope
            ' The search is depth-first in document order, so a match inside an earlier sibling's
            ' subtree is returned before any later sibling is examined.
            For Each oChild As XmlNode In oScope.ChildNodes
                If TypeOf oChild Is XmlElement Then
                    Dim oFound As XmlElement = FirstElement(CType(oChild, XmlElement), sName)
                    If oFound IsNot Nothing Then Return oFound
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>The text of the first descendant element of that name; "" when there is none.</summary>
        Private Shared Function Text(ByVal oScope As XmlElement, ByVal sName As String) As String
            ' Only elements below oScope are searched, never oScope itself, so an element cannot
            ' find its own name.
            For Each oChild As XmlNode In oScope.ChildNodes
                If TypeOf oChild Is XmlElement Then
                    Dim oFound As XmlElement = FirstElement(CType(oChild, XmlElement), sName)
                    ' InnerText joins the text of all nested elements, so a match that has
                    ' children returns their text run together, then trimmed.
                    If oFound IsNot Nothing Then Return Trim(oFound.InnerText)
                End If
            Next
            Return ""
        End Function

        ''' <summary>The leading number of Text (0 when there is none).</summary>
        Private Shared Function Number(ByVal oScope As XmlElement, ByVal sName As String) As Double
            ' Val reads digits up to the first character it cannot use and skips spaces, so "12.5
            ' sqm" gives 12.5, "1,234" gives 1, "1 2" gives 12, and "" or "abc" gives 0.
            Return Val(Text(oScope, sName))
        End Function
    End Class
End Namespace
