Imports BPAMS.Common.fnCommon
Imports clsEnums = RALNETEC.BPAMS.clsEnums
Imports System.Data
Imports RALNETEC.BPAMS
Imports RALNETEC.DataAccess
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports HRMS
Imports System.Text
Imports BPAMS.Common.BPAMSCommon
Imports seConfigBPAMS
Imports System.IO
Imports Telerik.WebControls

Public Class SanctionDetails
    Inherits System.Web.UI.Page
    Public ReadOnly Property ProposalId() As Integer
        Get
            Return Request.QueryString("iProposalId")
        End Get
    End Property
#Region "EnumController"

#End Region
    Public ReadOnly Property enPlotDetails() As Integer
        Get
            Return Request.QueryString("enPlotDetails")
        End Get
    End Property
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            If IsPostBack = False Then

                If enPlotDetails = 0 Then
                    bindTree(clsEnums.enPlotDetails.PD_Drawing)
                    ReadSanctionPlotDetails(clsEnums.enPlotDetails.PD_Drawing)
                    rdoDrawing.Checked = True
                    rdoAuthority.Visible = False
                Else
                    bindTree(enPlotDetails)
                    ReadSanctionPlotDetails(enPlotDetails)
                    If enPlotDetails = clsEnums.enPlotDetails.PD_Drawing Then
                        rdoDrawing.Checked = True
                    ElseIf enPlotDetails = clsEnums.enPlotDetails.PD_Authority Then
                        rdoAuthority.Checked = True
                    End If
                End If
                hidChallanId.Value = Session("challanid")
            End If
        Catch ex As Exception
            lblError.Text = "Contact to Adminitrator."
            clsFunctions.ErrorLog(Today, "BPAMS.Common", "SanctionDetails", "Page_Load", ex.Message)
        End Try
    End Sub

#Region "TreeView For SanctionDetails"
    Private Sub bindTree(ByVal ePlotEnum As clsEnums.enPlotDetails)
        Try
            trReadyRecknorRate.Visible = False

            If ePlotEnum = clsEnums.enPlotDetails.PD_Authority Then
                trReadyRecknorRate.Visible = True
            End If

            tvBuildingDetails.Nodes.Clear()

            Dim sBuild As StringBuilder
            sBuild = New StringBuilder()

            Dim poSanctionBuildings As B_SanctionBuildings
            poSanctionBuildings = New B_SanctionBuildings()
            Dim poSanctionBuildingUse As B_SanctionBuildingUse
            poSanctionBuildingUse = New B_SanctionBuildingUse()
            Dim poSanctionFloors As B_SanctionFloors
            poSanctionFloors = New B_SanctionFloors()
            Dim poSanctionPlots As B_SanctionPlots
            poSanctionPlots = New B_SanctionPlots()
            Dim pdtBuildings As DataSet
            pdtBuildings = New DataSet()
            Dim pdtBuildingUses As DataSet
            pdtBuildingUses = New DataSet()
            Dim pdtFloors As DataSet
            pdtFloors = New DataSet()
            poSanctionPlots.GetSanctionPlots(ProposalId, ePlotEnum)
            Dim plotID As Integer = poSanctionPlots.PlotID
            Dim NoOfBuildings As Integer = 0
            Dim NoOfBuildingUses As Integer = 0
            Dim NoOfFlats As Integer = 0
            If plotID > 0 Then
                sBuild.Append("<Tree>")
                sBuild.Append(" <Node Text='Buildings' Expanded='True' Value='-1' ImageUrl='../../BPAMS.Common/images/Building/Work.jpg'>")
                'Fetching Building from DB and populating In Tree
                If ePlotEnum = clsEnums.enPlotDetails.PD_Authority Then
                    pdtBuildings = poSanctionBuildings.GetSantionBuildings(plotID, B_SanctionBuildings.enBuildStatus.Final, , "Desc")
                Else
                    pdtBuildings = poSanctionBuildings.GetSantionBuildings(plotID, , , "Desc")
                End If

                Dim BuildingRow As DataRow
                Dim sUse As String
                Dim sUseImage As String
                For Each BuildingRow In pdtBuildings.Tables(0).Rows
                    If BuildingRow("No_Of_Pworks") <> 0 Then
                        sBuild.Append(" <Node Text='" & System.Security.SecurityElement.Escape(Replace(BuildingRow("Name"), "&", " ")) & "' Expanded='True' Value='" & BuildingRow("BuildingId") & "' ImageUrl='../../BPAMS.Common/images/Building/building.jpg'>")

                        'Fetching BuildingUse from DB and populating In Tree

                        pdtBuildingUses = poSanctionBuildingUse.GetSantionBuildingUse(CInt(Val(BuildingRow("BuildingId"))))
                        Dim BuildingUseRow As DataRow
                        For Each BuildingUseRow In pdtBuildingUses.Tables(0).Rows
                            sUse = getNameUSe(BuildingUseRow("BuildingUse"), BP_Misc.enUseType.Use)
                            sUseImage = getUseImagePath(sUse)
                            sBuild.Append("<Node Text='" & System.Security.SecurityElement.Escape(sUse) & "' Value='" & BuildingUseRow("BuildingUseId") & "' ImageUrl='" & System.Security.SecurityElement.Escape(sUseImage) & "'>")
                            If ePlotEnum = clsEnums.enPlotDetails.PD_Authority Then
                                pdtFloors = poSanctionFloors.GetBuildingFloors(BuildingUseRow("BuildingId"), B_SanctionBuildings.enBuildStatus.Final, BuildingUseRow("BuildingUseId"), "Asc")
                            Else
                                pdtFloors = poSanctionFloors.GetBuildingFloors(BuildingUseRow("BuildingId"), , BuildingUseRow("BuildingUseId"), "Asc")
                            End If
                            Dim FloorRow As DataRow
                            For Each FloorRow In pdtFloors.Tables(0).Rows
                                sBuild.Append(" <Node Text='" & System.Security.SecurityElement.Escape(Convert.ToString(FloorRow("FloorName"))) & "' Value='" & FloorRow("FloorID") & "' ImageUrl='../../BPAMS.Common/images/Building/Flats/icon_corporate.gif'/>")

                                NoOfFlats = NoOfFlats + 1

                            Next
                            sBuild.Append("</Node>")
                            NoOfBuildingUses = NoOfBuildingUses + 1
                        Next
                        sBuild.Append("</Node>")

                    End If
                    NoOfBuildings = NoOfBuildings + 1
                Next
                sBuild.Append("</Node>")
                sBuild.Append("</Tree>")
                tvBuildingDetails.LoadXmlString(sBuild.ToString())
                tvBuildingDetails.CollapseAllNodes()

            End If
            If Config_Session.GetConfigValue("DataBaseUsed").ToString().Trim().ToLower() = "new" Then
                Dim pdtProjectDetails As B_ProjectDetails
                pdtProjectDetails = New B_ProjectDetails()
                pdtProjectDetails.GetDetailById(B_ProjectDetails.enGetByID.ProposalId, ProposalId, "TCDataSource")
                If Trim(pdtProjectDetails.FileNo) = "" Then
                    lblFileNo.Text = pdtProjectDetails.TempNo
                Else
                    lblFileNo.Text = pdtProjectDetails.FileNo
                End If

                If pdtProjectDetails.ApprovedOn.Year <> 1900 Then
                    lblDateSanction.Text = convertdate(pdtProjectDetails.ApprovedOn)
                Else
                    lblDateSanction.Text = "-"
                End If

                lblAuthName.Text = "-"
                If pdtProjectDetails.ApprovedByID > 0 Then
                    Dim oApprover As HRMS.Expert
                    oApprover = New HRMS.Expert()
                    oApprover.GetByID(CLng(pdtProjectDetails.ApprovedByID))

                    If Not (oApprover Is Nothing) Then
                        lblAuthName.Text = Replace(oApprover.Name, "$", " ")
                    End If
                End If
            Else
                Dim oProposalAppendixA As ProposalAppendixA
                oProposalAppendixA = New ProposalAppendixA()
                oProposalAppendixA.getCALRERAProposalAppendixA(1, ProposalId)

                lblFileNo.Text = "-"
                If Trim(oProposalAppendixA.VPNo) = "" Then
                    lblFileNo.Text = oProposalAppendixA.TempNo
                Else
                    lblFileNo.Text = oProposalAppendixA.VPNo
                End If

                lblDateSanction.Text = "-"
                If oProposalAppendixA.ApprovalDate.Year <> "1900" Then
                    lblDateSanction.Text = convertdate(oProposalAppendixA.ApprovalDate)
                End If

                lblAuthName.Text = "-"
                If oProposalAppendixA.ApprovedById > 0 Then
                    Dim oApprover As HRMS.Expert
                    oApprover = New HRMS.Expert()
                    oApprover.GetByID(oProposalAppendixA.ApprovedById)

                    If Not (oApprover Is Nothing) Then
                        lblAuthName.Text = Replace(oApprover.Name, "$", " ")
                    End If
                End If
            End If

            If NoOfBuildings <> 0 Then
                lblBuildings.Text = NoOfBuildings
            Else
                lblBuildings.Text = "-"
            End If

            If NoOfBuildingUses <> 0 Then
                lblBuildingUse.Text = NoOfBuildingUses
            Else
                lblBuildingUse.Text = "-"
            End If
            If NoOfFlats <> 0 Then
                lblUnits.Text = NoOfFlats
            Else
                lblUnits.Text = "-"
            End If
        Catch ex As Exception
            lblError.Text = "Contact to Adminitrator."
            clsFunctions.ErrorLog(Today, "BPAMS.Common", "SanctionDetails", "bindTree", ex.Message)
        End Try
    End Sub

#End Region

#Region "Bind SancitionDetails Grid"
    Private Sub BindGrid(ByVal selectedUnitId As Integer, ByVal buildingType As Integer, Optional ByVal selectedParentUnitId As Integer = 0)
        Dim poSanctionPlots As B_SanctionPlots

        poSanctionPlots = New B_SanctionPlots()
        Dim ePlotEnum As clsEnums.enPlotDetails = clsEnums.enPlotDetails.PD_Drawing
        If rdoAuthority.Checked Then
            ePlotEnum = clsEnums.enPlotDetails.PD_Authority
        End If
        poSanctionPlots.GetSanctionPlots(ProposalId, ePlotEnum)

        Dim plotID As Integer = poSanctionPlots.PlotID
        Dim oSanctionUnits As B_SanctionUnits
        oSanctionUnits = New B_SanctionUnits()

        Dim oSanctionFloor As B_SanctionFloors
        oSanctionFloor = New B_SanctionFloors()

        Dim oSanctionBuildings As B_SanctionBuildings
        oSanctionBuildings = New B_SanctionBuildings()

        Dim oSanctionBuildingUse As B_SanctionBuildingUse
        oSanctionBuildingUse = New B_SanctionBuildingUse()

        If buildingType = 0 Then
            hidBuildingId.Value = ""
            hidBuildingUseId.Value = ""
            hidFloorId.Value = ""
            Dim pdtSanctionBuilding As DataSet
            pdtSanctionBuilding = New DataSet()
            If ePlotEnum = clsEnums.enPlotDetails.PD_Authority Then
                pdtSanctionBuilding = oSanctionBuildings.GetSantionBuildings(plotID, B_SanctionBuildings.enBuildStatus.Final, , "Desc")
            Else
                pdtSanctionBuilding = oSanctionBuildings.GetSantionBuildings(plotID, , , "Desc")
            End If
            If Not (pdtSanctionBuilding Is Nothing) Then
                Dim col As DataColumn
                col = New DataColumn("BuildingTypeName")
                col.DataType = System.Type.GetType("System.String")
                pdtSanctionBuilding.Tables(0).Columns.Add(col)
                Dim iCount As Integer
                For iCount = 0 To pdtSanctionBuilding.Tables(0).Rows.Count - 1

                    If pdtSanctionBuilding.Tables(0).Rows(iCount)("BuildingType") <> 0 Then
                        Dim sBuildingTypeName As String = "-"
                        Try
                            Dim oEnumObj As clsOrgEnumConfig
                            oEnumObj = New clsOrgEnumConfig()
                            Try
                                oEnumObj.GetMyDetail(Config_Session.SessionValue(Config_Session.enConfigKeys.OrgID), GetType(clsEnums.enBuildingType), pdtSanctionBuilding.Tables(0).Rows(iCount)("BuildingType"), "TCDataSource")

                            Catch ex As Exception
                                oEnumObj.GetMyDetail(1, GetType(clsEnums.enBuildingType), pdtSanctionBuilding.Tables(0).Rows(iCount)("BuildingType"), "TCDataSource")

                            End Try
                            sBuildingTypeName = oEnumObj.Description
                            oEnumObj = Nothing
                        Catch ex As Exception
                            pdtSanctionBuilding.Tables(0).Rows(iCount)("BuildingTypeName") = "-"
                        End Try
                        pdtSanctionBuilding.Tables(0).Rows(iCount)("BuildingTypeName") = sBuildingTypeName
                    Else
                        pdtSanctionBuilding.Tables(0).Rows(iCount)("BuildingTypeName") = "-"
                    End If
                Next
            End If
            lvBuildingDetails.DataSource = pdtSanctionBuilding
            lvBuildingDetails.DataBind()
            lvBuildingDetails.Visible = True
            lvBuildingUseDetails.Visible = False
            lvFlatDetails.Visible = False
            lvFloorDetails.Visible = False
        ElseIf buildingType = 1 Then

            Dim pdtSanctionBuildingUse As DataSet
            pdtSanctionBuildingUse = New DataSet()
            pdtSanctionBuildingUse = oSanctionBuildingUse.GetSantionBuildingUse(selectedUnitId)
            hidBuildingId.Value = selectedUnitId
            hidBuildingUseId.Value = ""
            hidFloorId.Value = ""

            Dim BuildingUse As DataColumn
            BuildingUse = New DataColumn("BuildingUseName")
            BuildingUse.DataType = System.Type.GetType("System.String")
            pdtSanctionBuildingUse.Tables(0).Columns.Add(BuildingUse)

            Dim BuildingSubuse As DataColumn
            BuildingSubuse = New DataColumn("BuildingSubUseName")
            BuildingSubuse.DataType = System.Type.GetType("System.String")
            pdtSanctionBuildingUse.Tables(0).Columns.Add(BuildingSubuse)
            Dim j As Integer

            For j = 0 To pdtSanctionBuildingUse.Tables(0).Rows.Count - 1
                If (pdtSanctionBuildingUse.Tables(0).Rows(j)("BuildingUse")) <> 0 Then
                    pdtSanctionBuildingUse.Tables(0).Rows(j)("BuildingUseName") = getNameUSe(pdtSanctionBuildingUse.Tables(0).Rows(j)("BuildingUse"), BP_Misc.enUseType.Use)
                Else
                    pdtSanctionBuildingUse.Tables(0).Rows(j)("BuildingUseName") = "-"
                End If

                If (pdtSanctionBuildingUse.Tables(0).Rows(j)("BuildingSubUse")) <> 0 Then
                    pdtSanctionBuildingUse.Tables(0).Rows(j)("BuildingSubUseName") = getNameUSe(pdtSanctionBuildingUse.Tables(0).Rows(j)("BuildingSubUse"), BP_Misc.enUseType.SubUse)
                Else
                    pdtSanctionBuildingUse.Tables(0).Rows(j)("BuildingSubUseName") = "-"
                End If
            Next
            lvBuildingUseDetails.DataSource = pdtSanctionBuildingUse
            lvBuildingUseDetails.DataBind()
            lvBuildingUseDetails.Visible = True
            lvFlatDetails.Visible = False
            lvBuildingDetails.Visible = False
            lvFloorDetails.Visible = False
        ElseIf buildingType = 2 Then

            Dim pdtSanctionFloor As DataSet
            pdtSanctionFloor = New DataSet()

            pdtSanctionFloor = oSanctionFloor.GetBuildingFloors(selectedParentUnitId, , selectedUnitId, "Asc")

            lvFloorDetails.DataSource = pdtSanctionFloor
            lvFloorDetails.DataBind()
            lvBuildingUseDetails.Visible = False
            lvFloorDetails.Visible = True
            lvFlatDetails.Visible = False
            lvBuildingDetails.Visible = False

            hidBuildingId.Value = selectedParentUnitId
            hidBuildingUseId.Value = selectedUnitId
            hidFloorId.Value = ""

        ElseIf buildingType = 3 Then
            lvFlatDetails.DataSource = oSanctionUnits.GetUnitsOnFloor(selectedUnitId)
            lvFlatDetails.DataBind()
            lvFlatDetails.Visible = True
            lvBuildingUseDetails.Visible = False
            lvBuildingDetails.Visible = False
            lvFloorDetails.Visible = False
            hidFloorId.Value = selectedUnitId
        End If

    End Sub
#End Region

#Region "Sanction PlotDetails"
    Private Sub ReadSanctionPlotDetails(ByVal ePlotEnum As clsEnums.enPlotDetails)
        Dim poSanctionPlots As B_SanctionPlots
        poSanctionPlots = New B_SanctionPlots()
        poSanctionPlots.GetSanctionPlots(ProposalId, ePlotEnum)
        With poSanctionPlots
            txtPLOTSUSE.Text = getNameUSe(.PlotUse, BP_Misc.enUseType.Use)
            txtPLOTSUBUSE.Text = getNameUSe(.PlotSubUse, BP_Misc.enUseType.SubUse)
            txtGROSSPLOTAREA.Text = .GrossPlotArea
            txtNETPLOTAREA.Text = .NetPlotArea
            txtBALANCEPLOTAREA.Text = .BalancePlotArea
            txtNETPLOTAREA_PLUS_ADDITION.Text = .NetPlotArea_Plus_Addition
            txtAVERAGE_PLOTWIDTH.Text = .Average_PlotWidth
            txtAVERAGE_PLOTDEPTH.Text = .Average_PlotDepth
            txtINETRNAL_ROADAREA.Text = .Internal_RoadArea
            txtTOTALCOVERAGE.Text = .TotalCoverage
            txtEXCESS_COVERAGE.Text = .Excess_Coverage
            txtEXCESS_TENEMENT.Text = .Excess_Tenement
            txtEXCESS_BALCONY.Text = .Excess_Balacony
            txtCLUBHOUSE_AREA.Text = .ClubHouse_Area
            txtSLUM_TDRAREA.Text = .Slum_TDRArea
            txtAMENITY_TDRAREA.Text = .Amenity_TDRArea
            txtEXISTING_STRUCTUREAREA.Text = .Existing_StructureArea
            txtSURRENDERED_AREA.Text = .Surrendered_Area
            txtTEMPORARYCONSTAREA.Text = .TemporaryConstArea
            txtEXTRAFSI.Text = .ExtraFSI
            txtProposedFSI.Text = .PROP_FSI
            txtADDITIONALFSI.Text = .AdditionalFSI
            txtHARDSHIP_AREA.Text = .Hardship_Area
            txtSUBSTRUCTURE_NO.Text = .SubStructure_No
            txtSUBSTRUCTURE_AREA.Text = .SubStructure_Area
            txtPODIUM.Text = .Podium
            txtINDUNIT_NO.Text = .IndUnit_No
            txtCONSUME_FSI.Text = .Consume_FSI
            txtPERM_FSI.Text = .Perm_FSI
            txtEXISTING_FSI.Text = .Existing_FSI
            txtAMENITY_AREA.Text = .Amenity_Area
            txtOPENSPACE_AREA.Text = .Openspace_Area
            txtDPROAD_AREA.Text = .DPRoad_Area
            txtROADWIDENING_AREA.Text = .Roadwidening_Area
            txtProposedBUA.Text = .PROP_BUA
            txtRESERVATION_AREA.Text = .Reservation_Area
            txtVSHAFTHARDSHIP_AREA.Text = .Vshafthardship_Area
            txtBASEMENTSTORE.Text = .BasementStore
            txtTOTAL_BASEMENTAREA.Text = .Total_BasementArea
            txtTOTAL_PARKINGAREA.Text = .TotalParkingArea
            txtReadyRecknorRate.Text = .ReadyRecknorRate
        End With

    End Sub
#End Region

#Region "Returns URL of Image on basis of EnumValue of FlatType"

    'Function For Image of bottomgrid

    Function getImage(ByVal flatType As Integer) As String

        Dim sPath As String
        Select Case (flatType)
            Case 0
                sPath = "Parking/Parking.jpg"
            Case 1
                sPath = "FLAT/Flat.jpg"
            Case 2
                sPath = "SHOP/Shop.gif"
            Case 3
                sPath = "OFFICE/office.jpg"
            Case 4
                sPath = "ProfOFFICE/ProfOFFICE.jpg"
            Case 5
                sPath = "Godown/Godown.jpg"
            Case Else
                sPath = "FLAT/Flat.jpg"
        End Select

        Return "../../BPAMS.Common/images/Building/" & sPath
    End Function
#End Region
    'Function For Image of BuildingUse
    Function getUseImagePath(ByVal sBuildingUse As String) As String
        Dim sPath As String
        Dim sFullPath As String
        sPath = "/Building/Buildings/" & sBuildingUse & "/" & sBuildingUse & ".jpg"
        sFullPath = Config_Session.ImagePhysicalPath() & sPath
        If Not (File.Exists(sFullPath)) Then
            sPath = "../../BPAMS.Common/images/Building/Buildings/Commercial/Commercial.jpg"
        Else
            sPath = "../../BPAMS.Common/images" & sPath
        End If
        Return sPath
    End Function

    Protected Sub tvBuildingDetails_NodeClick(ByVal o As Object, ByVal e As Telerik.WebControls.RadTreeNodeEventArgs) Handles tvBuildingDetails.NodeClick
        hfSelectedTab.Value = "1"
        Dim nodepath As String
        nodepath = e.NodeClicked.FullPath

        Dim selectedPath As String = ""
        For Each path As String In nodepath.Split("/"c)
            If path = e.NodeClicked.Text Then
                selectedPath = selectedPath + "<span style ='color:#FF8000'>" + Server.HtmlEncode(path) + " </span> "
            Else
                selectedPath = selectedPath + "<span style ='color:#990000'>" + Server.HtmlEncode(path) + " </span><span style ='color:#990000;font-size:7px;'>>></span> "
            End If
        Next

        lblSelectedNode.InnerHtml = selectedPath

        If (e.NodeClicked.ImageUrl.Contains("images/Building/Work.jpg")) Then

            BindGrid(e.NodeClicked.Value, 0)

        ElseIf (e.NodeClicked.ImageUrl.Contains("images/Building/building.jpg")) Then

            BindGrid(e.NodeClicked.Value, 1)

        ElseIf (e.NodeClicked.ImageUrl.Contains("Building/Buildings")) Then

            BindGrid(e.NodeClicked.Value, 2, e.NodeClicked.Parent.Value)

        ElseIf (e.NodeClicked.ImageUrl.Contains("Building/Flats")) Then

            BindGrid(e.NodeClicked.Value, 3)

        End If

    End Sub

    Private Sub lvFlatDetails_PagePropertiesChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFlatDetails.PagePropertiesChanged
        hfSelectedTab.Value = "1"
        BindGrid(Val(hidFloorId.Value), 3, 0)

    End Sub

    Protected Sub lvFloorDetails_PagePropertiesChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFloorDetails.PagePropertiesChanged
        BindGrid(Val(hidBuildingUseId.Value), 2, Val(hidBuildingId.Value))
    End Sub

    Protected Sub lvBuildingUseDetails_PagePropertiesChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvBuildingUseDetails.PagePropertiesChanged
        BindGrid(Val(hidBuildingId.Value), 1, 0)

    End Sub
    Public Function TruncateString(ByVal source As String) As String
        If source.Length > 20 Then
            source = source.Substring(0, 20) + "..."
        End If
        Return source
    End Function

    Private Sub rdoDrawing_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoDrawing.CheckedChanged
        Try
            Dim sBuild As StringBuilder
            sBuild = New StringBuilder()
            sBuild.Append("<Tree>")
            sBuild.Append(" <Node Text='Buildings' Expanded='True' Value='-1' ImageUrl='../../BPAMS.Common/images/Building/Work.jpg'>")
            sBuild.Append("</Node>")
            sBuild.Append("</Tree>")
            tvBuildingDetails.LoadXmlString(sBuild.ToString())
            tvBuildingDetails.CollapseAllNodes()
            bindTree(clsEnums.enPlotDetails.PD_Drawing)
            ReadSanctionPlotDetails(clsEnums.enPlotDetails.PD_Drawing)
        Catch ex As Exception
            lblError.Text = "Contact to Adminitrator."
            clsFunctions.ErrorLog(Today, "BPAMS.Common", "SanctionDetails", "rdoDrawing_CheckedChanged", ex.Message)
        End Try
    End Sub

    Private Sub rdoAuthority_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoAuthority.CheckedChanged
        Dim sBuild As StringBuilder
        sBuild = New StringBuilder()
        sBuild.Append("<Tree>")
        sBuild.Append(" <Node Text='Buildings' Expanded='True' Value='-1' ImageUrl='../../BPAMS.Common/images/Building/Work.jpg'>")
        sBuild.Append("</Node>")
        sBuild.Append("</Tree>")
        tvBuildingDetails.LoadXmlString(sBuild.ToString())
        tvBuildingDetails.CollapseAllNodes()
        bindTree(clsEnums.enPlotDetails.PD_Authority)
        ReadSanctionPlotDetails(clsEnums.enPlotDetails.PD_Authority)
    End Sub

End Class
