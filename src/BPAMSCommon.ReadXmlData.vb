' Rebuilds a proposal's stored previous-sanction, building, floor, flat and discretion records
' from the Data.xml file produced for that proposal. ReadAndSaveXMLData first deletes the
' proposal's existing flat and previous-sanction rows. It then builds the file path from the
' proposal's appendix data and configuration, and loads the file through clsDATAXML. The plot
' details create one previous-sanction record, and the id it returns is used to find each floor's
' parent building, so plot, building and floor rows must be saved in that order. Flat rows and
' discretions are added after that. A failure is logged and its message returned; success returns
' Nothing.
#Region " Imports "
Imports System.Web.Configuration
Imports System.Web.HttpContext
Imports System.Web.HttpServerUtility
Imports System.IO
Imports RALNETEC.DataAccess
Imports RALNETEC.BPAMS
Imports seConfigBPAMS
Imports System.Web.UI.Page
Imports System.Object
Imports System.Web.UI.WebControls
#End Region

Partial Public Class BPAMSCommon

#Region "BPAMS . Code For TPA"

#Region "Read XML Data"
    ''' <summary>
    ''' Returns Nothing when it runs to the end, because no Return is reached on success, and
    ''' returns the exception message when anything in the outer Try throws, so callers can test the
    ''' result for Nothing. dScutinyDate becomes the CreatedOn of the previous-sanction record only;
    ''' the other records get Now. A missing Data.xml still leaves the flat and previous-sanction
    ''' rows deleted but keeps existing discretions, because the discretion delete runs only after
    ''' the file is found.
    ''' </summary>
    Public Function ReadAndSaveXMLData(ByVal sProposalId As String, ByVal dScutinyDate As Date) As String
        Try
            Dim LORRETORBuildingDetails As New LORRETORSanctBuildingFloor
            Dim listOfFlatDetails As DataSet
            Dim dsrevisecaseAutodcr As DataSet
            Dim objFlatRecordLocation As CoServer.VRecordLocation
            Dim BP_FlatDetails As New RALNETEC.BPAMS.BP_FlatDetails
            Dim dtFlatDetailsList As New DataTable
            ' Only the row count of this lookup is used: any flats already stored for the proposal
            ' are cleared, so the flats created from the XML further down do not sit beside older
            ' ones.
            dtFlatDetailsList = BP_FlatDetails.GetListOfFlatDetails(sProposalId, 0, -1, 0, 0, "")
            If dtFlatDetailsList.Rows.Count > 0 Then
                ' ProposalID must be set before Delete; the same BP_FlatDetails object is reused
                ' later to create the new flats.
                BP_FlatDetails.ProposalID = sProposalId
                BP_FlatDetails.Delete()
            End If

            ' Holds the id returned when the previous-sanction record is created; floor rows use
            ' it to find their parent building, and it stays 0 when the file has no plot row.
            Dim iPrevSanctionID As Long
            ' Shared index: it is still 0 when the plot section reads Rows(i), so those reads take
            ' the first row, and it is then reused as the loop counter for the building and floor
            ' sections.
            Dim i As Integer
            Dim LORRETORPreviousSanctionData As New LORRETORPreviousSanctionData
            ' Previous-sanction data for the proposal is removed before the file is even located,
            ' so each run starts from an empty set; nothing in this method restores it if a later
            ' step fails.
            LORRETORPreviousSanctionData.DeletePreviousSanactionData(sProposalId, -1)

            Dim objProposalAppendixA As New ProposalAppendixA
            ' Loads the appendix record that supplies the folder name, run key, VP number, case
            ' type and revision used to build the file path.
            objProposalAppendixA.getCALRERAProposalAppendixA(1, sProposalId)

            Dim strLocationOfFile As String
            Dim strFileName As String
            Dim strAutoDCRCaseRevNo As String

            If Not (objProposalAppendixA Is Nothing) Then
                With objProposalAppendixA
                    ' The run key names the file's subfolder when present; otherwise VPNo is used.
                    ' Its slashes become underscores when the path is built.
                    If Trim(.AutoDCRRunKey) = "" Then
                        strLocationOfFile = .VPNo
                    Else
                        strLocationOfFile = .AutoDCRRunKey
                    End If

                    ' A revision is appended to the case-type folder only when it is non-blank and
                    ' greater than zero; otherwise strAutoDCRCaseRevNo stays Nothing, which
                    ' concatenates as empty text.
                    If (Not Trim(.RevNo) = "") AndAlso (.RevNo > 0) Then
                        strAutoDCRCaseRevNo = .RevNo
                    End If
                End With
            End If

            ' The folder is the case type's short name from XMLRead followed by the revision:
            ' revision 2 adds "2" after the short name, and revision 0 adds nothing.
            Dim strAutoDCRCaseTypeFolder As String = XMLRead.xmlreadShortName("CaseType", CType(objProposalAppendixA.CaseType, Integer)) & strAutoDCRCaseRevNo

            Dim strFolder As String = objProposalAppendixA.FolderName
            Dim strFileXML As String = "Data.xml"
            Dim strEncrypted As String
            Dim FilePath As String
            ' Despite its name, strEncrypted holds the IncludeFolderPath setting; a blank value
            ' selects the nested per-run layout, and any other value selects the file directly
            ' under the proposal folder.
            strEncrypted = Config_Session.GetConfigValue("IncludeFolderPath")
            If Trim(strEncrypted) = "" Then
                ' Example: folder name F, run key A/B and case-type folder S2 give the upload path
                ' followed by Proposal\F\A_B\S2\Data.xml.
                FilePath = Config_Session.UploadedFilePhysicalPath + "Proposal\" + strFolder + "\" + Replace(strLocationOfFile, "/", "_") + "\" + strAutoDCRCaseTypeFolder + "\Data.xml"
            Else
                ' The run key and case-type folder are left out here, so every run of the proposal
                ' reads the same file.
                FilePath = Config_Session.UploadedFilePhysicalPath + "Proposal\" + strFolder + "\Data.xml"
            End If

            Dim objDBXML As New clsDATAXML
            Dim trackDBXMLHandle As Object
            Dim errorDBXML As Object
            objDBXML.XMLFilePath = FilePath
            ' The file is loaded before the existence check below; the node checks and readers
            ' that follow all work on what objDBXML loaded.
            objDBXML.LoadXML()
            Dim oDoc As Object = New Object
            ' This late-bound COM document object is used only for the element lookup that guards
            ' the revise-case read.
            oDoc = Microsoft.VisualBasic.Interaction.CreateObject("Microsoft.XMLDOM")

            ' And does not short-circuit, so both operands are evaluated; the whole import runs
            ' only when the file exists on disk.
            If Not (objDBXML Is Nothing) And System.IO.File.Exists(FilePath) = True Then
                If objDBXML.chkNodeExists("REVISE_CASE_DETAILS_AUTODCR") = True Then
                    Dim oDBNodes As Object = oDoc.getElementsByTagName("REVISE_CASE_DETAILS_AUTODCR")
                    If Not (oDBNodes Is Nothing) Then
                        ' The returned DataSet carries a PLOTDETAILS table, of which only the
                        ' first row is read, and a BUILDINGDETAILS table with one row per
                        ' building.
                        dsrevisecaseAutodcr = objDBXML.readReviseDetailsAutoDCR("REVISE_CASE_DETAILS_AUTODCR", trackDBXMLHandle)
                        If (dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows.Count > 0) Then

                            ' Plot values fill the previous-sanction record. Val turns text into a
                            ' number and yields 0 for text with no leading digits; for example
                            ' "12.5 sqm" becomes 12.5.
                            With LORRETORPreviousSanctionData
                                .BuildingUseGroup = dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("PLOT_USE")
                                .ZoneName = dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("ZONE")
                                .GrossPlotAreaMini = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("GROSS_PLOT_AREA"))
                                .NetPlotArea = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("NET_PLOT_AREA"))
                                ' PERM_FSI is copied only when numeric; a non-numeric value leaves
                                ' PermissibleFSI at whatever the object already held.
                                If IsNumeric(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("PERM_FSI")) = True Then
                                    .PermissibleFSI = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("PERM_FSI"))
                                End If
                                .PermissibleFloorArea = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("PERM_BUP_AREA"))

                                .TDRArea = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("TDR_AREA"))
                                .TotalPermissibleFloorArea = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("TOT_PERM_BUP_AREA"))
                                .ProposedFloorArea = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("PROP_BUP_AREA"))
                                .ExcessBalcony = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("EXCESS_BALCONY"))
                                .ExistingFloorArea = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("EXISTING_BUA_AREA"))
                                .ConsideredMinAreaOfPlot = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("COVERAGE"))  ''Coverage is not in TP case
                                .TotalBuildUpArea = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("TOTAL_BUP_AREA"))    ''Build up area Added
                                .ResidentailFSIArea = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("RESI_FSI"))    ''Resi_FSI is not in TP case
                                .CommercialFSIArea = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("COMM_FSI"))    'comm_FSI
                                .IndustrialFSIArea = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("IND_FSI"))
                                .SpecialUseFSIArea = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("SPECIAL_FSI"))
                                .ConsumedFSI = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(0).Item("CONSUME_FSI"))
                                .RoadWidth = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(i).Item("ROAD_WIDTH"))
                                .AveragePlotWidth = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(i).Item("AVERAGEPLOTWIDTH"))
                                .AveragePlotDepth = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(i).Item("AVERAGEPLOTDEPTH"))
                                .FrontageArea = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(i).Item("Frontage"))

                                .OpenParking = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(i).Item("OPENPARKING"))
                                .SetbackArea = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(i).Item("Road_Setback_Area"))
                                .PermCoverage = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(i).Item("PERM_COVERAGE"))
                                .ExistingCoverage = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(i).Item("EXISTING_COVERAGE"))
                                ' These columns may be absent from the file; a missing column
                                ' makes Item throw, the exception is dropped and the remaining
                                ' assignments in this block are skipped.
                                Try
                                    .PlotSubUse = dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(i).Item("PLOT_SUBUSE")
                                    .PlotUseCode = dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(i).Item("PLOT_USECODE")
                                    .PlotSubUseCode = dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(i).Item("PLOT_SUBUSECODE")
                                    .TotalConstructedArea = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(i).Item("TOTALCONSTRUCTEDAREA"))
                                Catch ex As Exception

                                End Try

                                ' Same pattern as above, but the failure is logged with the column
                                ' names before the code goes on.
                                Try
                                    .LengthOfBuildWall = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(i).Item("LENGTH_OF_BWALL"))
                                    .HeightOfBuildWall = Val(dsrevisecaseAutodcr.Tables("PLOTDETAILS").Rows(i).Item("HEIGHT_OF_BWALL"))
                                Catch ex As Exception
                                    RALNETEC.DataAccess.clsFunctions.ErrorLog(Today, "BPAMS.Common", "ReadAndSaveXMLData", "LengthOfBuildWall,HeightOfBuildingWall", ex.Message)
                                End Try
                                ' The scrutiny date passed by the caller is recorded as the
                                ' creation date, while LastModified is the current time.
                                .CreatedOn = dScutinyDate
                                .LastModified = Now
                                .ProposalID = objProposalAppendixA.ProposalID
                                .CurrentActive = 2
                                ' The id returned here is kept in iPrevSanctionID for the floor
                                ' rows, which look up their parent building by it.
                                iPrevSanctionID = .CreatePreviousSanctionData

                            End With

                        End If
                    End If

                    ' Buildings are saved whenever the revise-case node exists, even when no plot
                    ' row was found.
                    If dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows.Count > 0 Then

                        ' A new object is used for each building row, so a field in the inner
                        ' Try that fails for a row stays at its default value.
                        Dim objSanctBuildingFloor As New LORRETORSanctBuildingFloor
                        For i = 0 To dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows.Count - 1
                            objSanctBuildingFloor = New LORRETORSanctBuildingFloor

                            With objSanctBuildingFloor
                                .UnitNo = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("ID"))
                                ' ConvertXMLString is applied to text fields such as names and
                                ' uses, while numeric fields go through Val.
                                .UnitName = ConvertXMLString(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("NAME"))
                                .NoOfPworks = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("NO_OF_PWORK"))
                                .Terrace = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("TERRACE"))
                                .Staircase = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("STAIRCASE"))
                                .Lift = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("LIFT"))
                                .Passage = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("PASSAGE"))
                                .Tenements = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("NO_OF_TENEMENTS"))
                                ' A null coverage is stored as "0"; any other value goes through
                                ' Val.
                                If IsDBNull(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("COVERAGE")) Then
                                    .Coverage = "0"
                                Else
                                    .Coverage = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("COVERAGE"))
                                End If
                                .BuildingHeight = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("HEIGHT"))
                                .ProposedResi = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("RESI_FSI"))
                                .ProposedCommercial = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("COMM_FSI"))
                                .ProposedIndustrial = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("IND_FSI"))
                                .ProposedSpecialUse = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("SPECIAL_FSI"))
                                .BalconyResi = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("RESI_BAL"))
                                .BalconyCommercial = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("COMM_BAL"))
                                .BalconyIndustrial = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("IND_BAL"))
                                .BalconySpecialUse = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("SPECIAL_BAL"))
                                .MarginFrontSide = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("FRONT"))
                                .MarginRearSide = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("REAR"))
                                .MarginSide1 = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("SIDE1"))
                                .Marginside2 = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("SIDE2"))

                                ' When the setPlinthId setting is "1", PlinthId is forced to -1;
                                ' otherwise the object's default is kept.
                                If Config_Session.GetConfigValue("setPlinthId") = "1" Then
                                    .PlinthId = -1
                                End If
                                ' Links the building to the previous-sanction record through that
                                ' object's PrevSanctionID property.
                                .PrevSanctionID = LORRETORPreviousSanctionData.PrevSanctionID
                                ' Marks the row as a building, which tells it apart from the floor
                                ' rows created below with enBuildingFloors.
                                .UnitType = LORRETORSanctBuildingFloor.enUnitType.enBuilding
                                .CreatedOn = Now()

                                ' Optional building columns: the first missing one ends the block,
                                ' so the fields after it keep their defaults for this row.
                                Try
                                    .BuildingUse = ConvertXMLString(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("BLDG_USE"))
                                    .BuildingSubUse = ConvertXMLString(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("BLDG_SUBUSE"))
                                    .FloorNo = ConvertXMLString(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("FLOOR_NO"))
                                    .NameOfPWork = dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("NAME_OF_PWORK")
                                    .CoveredParkingArea = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("COVEREDPARKINGAREA"))
                                    .WcNo = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("WC_NO"))
                                    .WC_NO_Existing = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("WC_NO_Existing"))
                                    .Proposed_Floors = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("Proposed_Floors"))
                                    .Existing_Floors = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("Existing_Floors"))
                                    .ProposedProfOffice = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("PROF_OFF"))

                                    .ExistingResi = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("EXISTING_RESI_FSI"))
                                    .ExistingCommercial = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("EXISTING_COMM_FSI"))
                                    .ExistingIndustrial = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("EXISTING_IND_FSI"))
                                    .ExistingSpecialUse = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("EXISTING_SPECIAL_FSI"))
                                    .ExistingProfOffice = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("EXISTING_PROF_OFF"))

                                    .ResiConstructArea = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("RESICONSTRUCTEDAREA"))
                                    .NonResiConstructArea = Val(dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("NONRESICONSTRUCTEDAREA"))

                                    .BuildingUseCode = dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("BLDG_USECODE")
                                    .BuildingSubUseCode = dsrevisecaseAutodcr.Tables("BUILDINGDETAILS").Rows(i).Item("BLDG_SUBUSECODE")
                                Catch ex As Exception

                                End Try


                            End With
                            ' Each building is saved before the next row is read; the floor
                            ' section below relies on these saved rows.
                            objSanctBuildingFloor.CreateSanctionBuildingDetails()
                        Next i
                    End If
                End If
                ' The same OCCUPATION_DETAILS node is read twice: this pass through
                ' readBuildingDetails yields per-floor rows, and the next pass through
                ' readOccupationDetails yields per-flat rows.
                If objDBXML.chkNodeExists("OCCUPATION_DETAILS") = True Then
                    listOfFlatDetails = objDBXML.readBuildingDetails("OCCUPATION_DETAILS", trackDBXMLHandle)
                    Dim objSanctBuildingFloor As New LORRETORSanctBuildingFloor
                    If listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows.Count > 0 Then
                        For i = 0 To listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows.Count - 1
                            ' A new object is used for each row, so a column that fails in
                            ' the inner Try leaves that field at its default value.
                            objSanctBuildingFloor = New LORRETORSanctBuildingFloor
                            With objSanctBuildingFloor

                                .UnitNo = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("BUILDINGNO"))
                                .UnitName = ConvertXMLString(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("FLOORNAME"))
                                .TotalPropArea = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("TotalPropArea"))
                                .TotalCarpetArea = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("TotalCarpetArea"))
                                .TotalBuildUpArea = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("TotalBUAArea"))
                                .TotalBalconyArea = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("TotalBalconyArea"))
                                ' The parent building is looked up from the previous-sanction id
                                ' and the floor's BUILDINGNO, so the buildings must already be
                                ' saved when this runs.
                                .ParentID = .GetBuildingID(iPrevSanctionID, Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("BUILDINGNO")))
                                ' Floors take the id returned by CreatePreviousSanctionData
                                ' directly, which is 0 when no plot row was saved.
                                .PrevSanctionID = iPrevSanctionID
                                .UnitType = LORRETORSanctBuildingFloor.enUnitType.enBuildingFloors
                                .CreatedOn = Now()

                                ' Optional floor columns, handled like the building block: the
                                ' first failure silently skips the rest.
                                Try
                                    .TotalSlab = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("SlabArea"))
                                    .TotalStair = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("Stair"))
                                    .TotalLift = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("Lift"))
                                    .BuildingUse = listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("BuildingUse")
                                    .BuildingHeight = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("FloorHeight"))
                                    .ProposedUse = listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("Floor_PROPOSEDUSE")
                                    .ExistingUse = listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("Floor_EXISTINGUSE")
                                    .ProposedResi = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("FLOORRESI_FSI"))
                                    .ProposedCommercial = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("FLOORCOMM_FSI"))
                                    .ProposedIndustrial = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("FLOORIND_FSI"))
                                    .ProposedSpecialUse = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("FLOORSPECIAL_FSI"))
                                    .ProposedProfOffice = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("FLOORPROF_OFF"))
                                    .ExistingResi = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("EXISTING_FLOORRESI_FSI"))
                                    .ExistingCommercial = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("EXISTING_FLOORCOMM_FSI"))
                                    .ExistingIndustrial = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("EXISTING_FLOORIND_FSI"))
                                    .ExistingSpecialUse = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("EXISTING_FLOORSPECIAL_FSI"))
                                    .ExistingProfOffice = Val(listOfFlatDetails.Tables("BUILDINGFLOORDETAILS").Rows(i).Item("EXISTING_FLOORPROF_OFF"))
                                Catch ex As Exception

                                End Try


                            End With
                            ' Saves one floor row per iteration, under the building found for its
                            ' ParentID.
                            objSanctBuildingFloor.CreateSanctionBuildingDetails()
                        Next i

                    End If

                End If

                'For flat details
                If objDBXML.chkNodeExists("OCCUPATION_DETAILS") = True Then
                    ' Every field, including FlatType on each branch, is reassigned on each pass,
                    ' so reusing the one BP_FlatDetails object does not carry values from one flat
                    ' to the next.
                    listOfFlatDetails = objDBXML.readOccupationDetails("OCCUPATION_DETAILS", trackDBXMLHandle)
                    If listOfFlatDetails.Tables("OCCUPATIONDETAILS").Rows.Count > 0 Then
                        For i = 0 To listOfFlatDetails.Tables("OCCUPATIONDETAILS").Rows.Count - 1

                            With BP_FlatDetails
                                .BuildingName = ConvertXMLString(listOfFlatDetails.Tables("OCCUPATIONDETAILS").Rows(i).Item("BuildingName"))
                                .FloorName = ConvertXMLString(listOfFlatDetails.Tables("OCCUPATIONDETAILS").Rows(i).Item("FLOORNAME"))
                                .FlatNo = ConvertXMLString(listOfFlatDetails.Tables("OCCUPATIONDETAILS").Rows(i).Item("NO"))
                                .ProposedArea = Val(listOfFlatDetails.Tables("OCCUPATIONDETAILS").Rows(i).Item("NetPropArea"))
                                .CarpetArea = Val(listOfFlatDetails.Tables("OCCUPATIONDETAILS").Rows(i).Item("CARPET_AREA"))
                                .BuildUpArea = Val(listOfFlatDetails.Tables("OCCUPATIONDETAILS").Rows(i).Item("BUA"))
                                .BalconyArea = Val(listOfFlatDetails.Tables("OCCUPATIONDETAILS").Rows(i).Item("BalconyArea"))
                                ' A null TYPE becomes a blank string and maps to enOthers.
                                Dim strFlatType As String = Trim(listOfFlatDetails.Tables("OCCUPATIONDETAILS").Rows(i).Item("TYPE").ToString())
                                If Not strFlatType = "" Then
                                    ' The comparison uses the upper-cased value, so "shop" and
                                    ' "Shop" both map to enShop and "Prof_Office" maps to
                                    ' enProfOffice; any unlisted text, such as "Villa", maps to
                                    ' enOthers.
                                    strFlatType = strFlatType.ToUpper
                                    If strFlatType = "FLAT" Then
                                        .FlatType = BP_FlatDetails.FlatTypeEnum.enFlat
                                    ElseIf strFlatType = "SHOP" Then
                                        .FlatType = BP_FlatDetails.FlatTypeEnum.enShop
                                    ElseIf strFlatType = "OFFICE" Then
                                        .FlatType = BP_FlatDetails.FlatTypeEnum.enOffice
                                    ElseIf strFlatType = "GODOWN" Then
                                        .FlatType = BP_FlatDetails.FlatTypeEnum.enGodown
                                    ElseIf strFlatType = "PROF_OFFICE" Then
                                        .FlatType = BP_FlatDetails.FlatTypeEnum.enProfOffice

                                    Else
                                        .FlatType = BP_FlatDetails.FlatTypeEnum.enOthers
                                    End If
                                Else
                                    .FlatType = BP_FlatDetails.FlatTypeEnum.enOthers
                                End If

                                ' Flats are attached to the appendix's ProposalID, while the
                                ' earlier delete used the sProposalId argument.
                                .ProposalID = objProposalAppendixA.ProposalID
                                .Create()


                            End With

                        Next i

                    End If
                End If

                '******Discretion*****

                Dim objDiscretion As New LORRETORDiscretion
                Dim discretionlist As New DataTable
                Dim dsDiscretion As DataSet
                ' Existing discretions are cleared only when the file was found, because this
                ' block sits inside the file-existence check; a proposal with no Data.xml keeps
                ' its old discretions.
                dsDiscretion = objDiscretion.getDiscretionAll(objProposalAppendixA.ProposalID, -1, 0, -1, -1)
                If dsDiscretion.Tables(0).Rows.Count > 0 Then  'For Record escaping
                    objDiscretion.DeleteDiscretion(objProposalAppendixA.ProposalID, -1)
                End If

                If objDBXML.chkNodeExists("DISCRETIONS") = True Then

                    ' readDESCRETIONS returns a DataTable directly, unlike the other readers here,
                    ' which return a DataSet.
                    discretionlist = objDBXML.readDESCRETIONS("DISCRETIONS", trackDBXMLHandle)
                    If discretionlist.Rows.Count > 0 Then
                        ' One objDiscretion is reused; its five fields are all reassigned before
                        ' each CreateDiscretion, so every XML row becomes its own record with Flag
                        ' 1.
                        With objDiscretion

                            For Each drDiscretion As DataRow In discretionlist.Rows

                                .DiscretionName = ConvertXMLString(drDiscretion.Item("NAME"))
                                .ProposalID = objProposalAppendixA.ProposalID
                                .Description = ConvertXMLString(drDiscretion.Item("DESCRIPTION"))
                                .Required = ConvertXMLString(drDiscretion.Item("REQDVAL"))
                                .Proposed = ConvertXMLString(drDiscretion.Item("PROPVAL"))
                                .Flag = 1
                                .CreateDiscretion()

                            Next

                        End With
                    End If

                End If
                '************************************************************************

            End If
        Catch ex As Exception
            ' Any unhandled failure lands here: it is logged with the current time and its message
            ' becomes the return value. Rows already deleted or created before the failure are
            ' left as they are.
            RALNETEC.DataAccess.clsFunctions.ErrorLog(Now, "BPAMS.Common", "BPAMSCommon", "ReadAndSaveXMLData =1", ex.Message)
            Return ex.Message
        Finally
        End Try

    End Function
#End Region
#End Region 'Code For TPA

End Class
