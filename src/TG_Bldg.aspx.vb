Imports System.Data.SqlClient
Imports RALNETEC.BPAMS
Imports CSMsgFLow
Imports seConfigBPAMS
Imports System.Web.UI.WebControls
Imports System.Web.Script.Services
Imports System.Web.Services
Imports System.Xml
Partial Public Class TG_Bldg
    Inherits System.Web.UI.Page

    Dim iState As Integer
    Dim iDesignationID As Integer
    ''' <summary>
    ''' Read from the query string and converted to Integer on return; save_Click does not use this
    ''' property but reads hidPropopsalID, which Page_Load fills from it and may later replace.
    ''' </summary>
    Public ReadOnly Property ProposalId() As Integer
        Get
            Return Request.QueryString("iProposalId")
        End Get
    End Property
    ''' <summary>
    ''' Passed unchanged to the client through hdnSaveStatus on first load.
    ''' </summary>
    Public ReadOnly Property sSaveButton() As String
        Get
            Return Request.QueryString("sSaveButton")
        End Get
    End Property
    Public ReadOnly Property sOrgName() As String
        Get
            Return Request.QueryString("sOrgName")
        End Get
    End Property
    ''' <summary>
    ''' Values above 1 hide Add and Save; value 4 can show them again when ShwSavebtnInRejectCase is
    ''' set.
    ''' </summary>
    Public ReadOnly Property mode() As Integer
        Get
            Return Request.QueryString("mode")
        End Get
    End Property
    Public ReadOnly Property FlowType() As String
        Get
            Return Request.QueryString("FlowType")
        End Get
    End Property
    ''' <summary>
    ''' Chooses which window CloseWindowWithParentRelaod reloads before closing: the parent frame
    ''' when true, the opener otherwise.
    ''' </summary>
    Public ReadOnly Property bReloadFrame() As Boolean
        Get
            Return Request.QueryString("bReloadFrame")
        End Get
    End Property
    ''' <summary>
    ''' Val turns a missing or non-numeric value into 0, so only an explicit 1 hides Save on first
    ''' load.
    ''' </summary>
    Public ReadOnly Property hideSave() As Integer
        Get
            Return Val(Request.QueryString("hideSave"))
        End Get
    End Property
    ''' <summary>
    ''' A value of 3 hides both buttons for architects and license engineers.
    ''' </summary>
    Public ReadOnly Property iVal() As Integer
        Get
            Return Val(Request.QueryString("iVal"))
        End Get
    End Property
    Public ReadOnly Property MessageID() As Int32
        Get
            Return Val(Request.QueryString("iId"))
        End Get
    End Property
    Public ReadOnly Property sTrack() As String
        Get
            Return Request.QueryString("sTrack")
        End Get
    End Property
    ''' <summary>
    ''' Runs in two phases: the first-load block fills hidden fields and drop-down data, while the
    ''' designation block at the end runs on every request, postbacks and AJAX calls included, so
    ''' the button visibility that RadAjaxManager1_AjaxRequest checks before a delete is always
    ''' rebuilt from the current query string and session.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
        iDesignationID = CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationId))
        Dim objCALRERABuildingHead As New RALNETEC.BPAMS.CALRERABuildingHead
        Dim objMessage As New CSMsgFLow.Message
        ' The message named by the iId query value is loaded on every request because iState feeds
        ' the ChkProposalState rule below.
        objMessage.GetMessageById(Me.MessageID)
        iState = objMessage.State
        If Not IsPostBack Then

            hidmode.Value = Me.mode
            ' These flags are stored as exactly 1 or 0 because save_Click compares them with 1 to
            ' decide whether to read the TYP and BUA attributes.
            If Val(Config_Session.GetConfigValue("HideBuildingType")) = 1 Then
                hidBuildingType.Value = 1
            Else
                hidBuildingType.Value = 0
            End If
            If Val(Config_Session.GetConfigValue("BUAForBuilding")) = 1 Then
                hidBUAForBuilding.Value = 1
            Else
                hidBUAForBuilding.Value = 0
            End If
            hidsOrgName.Value = Me.sOrgName
            Me.hidPropopsalID.Value = Me.ProposalId
            hdnSaveStatus.Value = Me.sSaveButton
            Me.btnSave.Visible = True
            hdnValidateBuildingHeight.Value = Config_Session.GetConfigValue("ValidateBuildingHeight")
            hdnValidateBuildingFloors.Value = Config_Session.GetConfigValue("ValidateBuildingFloors")
            ' Both fillers write pipe-joined lists into hidden fields for client script rather
            ' than binding server controls.
            fillLandUse()
            FillTypeCombo()
            If Val(Me.ProposalId) > 0 Then

                objCALRERABuildingHead.GetBuildingHead(CLng(Me.ProposalId))


                ' A ProposalID of 0 after the lookup means no building head exists for this
                ' proposal, so the project details from TCDataSource are checked instead.
                If objCALRERABuildingHead.ProposalID = 0 Then ' TCMember
                    Dim objProjectDetails As New B_ProjectDetails
                    objProjectDetails.GetDetailById(B_ProjectDetails.enGetByID.ProposalID, Me.ProposalId, "TCDataSource")
                    If objProjectDetails.CaseType <> RALNETEC.BPAMS.clsEnums.enCaseType.NewCase Then
                        ' For any case type other than a new case, hidPropopsalID is changed, and
                        ' save_Click then uses this value for the plot lookup and for every saved
                        ' building's ProposalId.
                        Me.hidPropopsalID.Value = objProjectDetails.ProposalId
                        objCALRERABuildingHead.GetBuildingHead(objProjectDetails.ParentProposalId)
                    End If

                End If
                objCALRERABuildingHead = Nothing

            End If

            ' When MarginalOpenSpaceRequired is off, neither hidMOS nor hidShowHide is set here;
            ' when it is on, hidShowHide is 1 only if the proposal's CaseType appears in the
            ' MarginalOpenSpaceRequiredFor setting, and an empty result gives 0.
            If Val(Config_Session.GetConfigValue("MarginalOpenSpaceRequired")) = 1 Then
                Me.hidMOS.Value = 1
                Dim objPropA As New ProposalAppendixA
                Dim dtInfo As DataTable = objPropA.getProposalDetail(Me.ProposalId)
                Dim marginReq As String = Config_Session.GetConfigValue("MarginalOpenSpaceRequiredFor")
                If dtInfo IsNot Nothing AndAlso dtInfo.Rows.Count > 0 AndAlso BPAMSCommon.checkIDAvailable(CStr(dtInfo.Rows(0)("CaseType")), marginReq) = True Then
                    Me.hidShowHide.Value = 1
                Else
                    Me.hidShowHide.Value = 0
                End If
            End If
            ' These first-load rules do not settle the final state for architects and license
            ' engineers, because the designation block below runs afterwards and may make the
            ' buttons visible again.
            If Me.hideSave = 1 Then
                Me.btnSave.Visible = False
            End If
            If LCase(Me.FlowType) = "plinth" Or LCase(Me.FlowType) = "occupancy" Then
                Me.btnSave.Visible = False
                Me.btnAdd.Visible = False
            End If
            If Me.mode > 1 Then
                Me.btnSave.Visible = False
                Me.btnAdd.Visible = False
            End If
            If Val(Config_Session.GetConfigValue("ShowBldgNameInCaps")) > 0 Then
                lblerrbldgmsg.Text = "#Enter Building name in Capital letter."
                lblalertMsg.Visible = True
            Else
                lblalertMsg.Visible = False
            End If
        End If

        ' Decides visibility in a fixed order: mode above 1, then iVal 3, then plinth or occupancy
        ' flow, then the message-state check. For example, an architect with mode 1, iVal 0, no
        ' FlowType, ChkProposalState 1 and iState 2 gets both buttons hidden. Every other
        ' designation gets both hidden on every request.
        If iDesignationID = Val(Config_Session.GetConfigValue("ArchitectID")) Or iDesignationID = Val(Config_Session.GetConfigValue("LicenseEngineer")) Then
            If Me.mode > 1 Then
                Me.btnAdd.Visible = False
                Me.btnSave.Visible = False
            Else
                If Me.iVal = 3 Then
                    Me.btnAdd.Visible = False
                    Me.btnSave.Visible = False
                Else
                    If LCase(Me.FlowType) = "plinth" Or LCase(Me.FlowType) = "occupancy" Then
                        Me.btnSave.Visible = False
                        Me.btnAdd.Visible = False
                    Else
                        If Val(Config_Session.GetConfigValue("ChkProposalState")) > 0 Then
                            If iState = 0 Then
                                Me.btnAdd.Visible = True
                                Me.btnSave.Visible = True
                            Else
                                Me.btnAdd.Visible = False
                                Me.btnSave.Visible = False
                            End If
                        Else
                            Me.btnAdd.Visible = True
                            Me.btnSave.Visible = True
                        End If

                    End If
                End If
            End If
            ' This rule runs after the checks above. With mode 4, the mode-above-1 branch first
            ' hides the buttons and this branch then shows them again.
            If Val(Config_Session.GetConfigValue("ShwSavebtnInRejectCase")) > 0 Then
                If Me.mode = 4 Then
                    Me.btnAdd.Visible = True
                    Me.btnSave.Visible = True
                End If
            End If
        Else
            Me.btnSave.Visible = False
            Me.btnAdd.Visible = False
        End If

    End Sub
#Region "Drop Down Fillings"
    ''' <summary>
    ''' The first entry is a "Select" placeholder with key 0, and each list starts with a pipe. A
    ''' row with ID 5 and description Residential gives "|Select|Residential" and "|0|5", so the two
    ''' lists line up by position. A description that contains a pipe would put them out of step.
    ''' </summary>
    Private Sub fillLandUse()
        Dim dsMain As DataSet
        Dim objMisc As New BP_Misc
        Dim strM As String = "|Select"
        Dim strmK As String = "|0"
        dsMain = objMisc.GetLandUse(BP_Misc.enUseType.LandUse, "", -1)
        For iCount As Integer = 0 To dsMain.Tables(0).Rows.Count - 1
            strM += "|" + dsMain.Tables(0).Rows(iCount)("Description")
            strmK += "|" & dsMain.Tables(0).Rows(iCount)("ID").ToString
        Next
        hdnUseEnums.Value = strM
        hdnUseEnumKeys.Value = strmK
    End Sub
    ''' <summary>
    ''' Uses the same parallel pipe-list format as fillLandUse, built from the building-type enums
    ''' of the session's selected organisation, with MemberValue as the key.
    ''' </summary>
    Private Sub FillTypeCombo()
        Dim objOrgEnumConfigs As New clsOrgEnumConfigs
        Dim iLoop As Integer = 0

        Dim strM As String = "|Select"
        Dim strmK As String = "|0"
        objOrgEnumConfigs.GetEnums(CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.SelectedOrgId)), RALNETEC.BPAMS.clsEnums.enOrgEnumConfig.BuildingType)
        For Each objOrgEnumConfig As clsOrgEnumConfig In objOrgEnumConfigs
            strM = strM & "|" & objOrgEnumConfig.Description
            strmK = strmK & "|" & objOrgEnumConfig.MemberValue.ToString
        Next
        hdnTypeEnum.Value = strM
        hdntypeEnumKeys.Value = strmK
        objOrgEnumConfigs = Nothing
    End Sub
#End Region
    ''' <summary>
    ''' A page method that client script can call by HTTP GET. When isOne is true, parentId is
    ''' replaced by 1. The description list and key list are joined with "^@^", for example
    ''' "|Select|Shop^@^|0|7".
    ''' </summary>
    <ScriptMethod(UseHttpGet:=True), WebMethod()> _
    Public Shared Function fillSubUse(ByVal parentId As Integer, ByVal isOne As Boolean) As String
        If isOne Then
            parentId = 1
        End If
        Dim dsMain As DataSet
        Dim objMisc As New BP_Misc
        dsMain = objMisc.GetMyDetailByParentId(parentId, "TCDataSource", -1)
        Dim strM As String = "|Select"
        Dim strmK As String = "|0"
        For iCount As Integer = 0 To dsMain.Tables(0).Rows.Count - 1
            strM += "|" + dsMain.Tables(0).Rows(iCount)("Description")
            strmK += "|" & dsMain.Tables(0).Rows(iCount)("ID").ToString
        Next
        Return strM & "^@^" & strmK
    End Function
    ''' <summary>
    ''' Saves the grid that client script serialises into hdnGridXML. A plot must already exist for
    ''' hidPropopsalID; if none does, the grid value is cleared and nothing is saved.
    ''' </summary>
    Protected Sub save_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim objPlots As New B_Colony_Plots
            objPlots.GetPlotDetails(0, Me.hidPropopsalID.Value, "TCDataSource")
            If objPlots.PlotID < 1 Then
                RadAjaxManager1.Alert("Please Save Plot Details First.")
                Me.hdnGridXML.Value = ""
                Exit Sub
            End If

            ' When floor details are enabled, a building whose new floor count is below its stored
            ' floor rows stops the whole save before any building is written.
            If Val(Config_Session.GetConfigValue("BuildingFloorDetails")) = 1 Then
                If Me.chkBuildingFloors() Then
                    RadAjaxManager1.Alert("Please delete building floor details.")
                    Exit Sub
                End If
            End If

            Dim XmlDoc As XmlDocument = New XmlDocument()
            ' With no resolver, the parser does not fetch external entities or DTDs named in the
            ' posted XML.
            XmlDoc.XmlResolver = Nothing
            XmlDoc.LoadXml(System.Web.HttpUtility.HtmlDecode(Me.hdnGridXML.Value))

            Dim buildingNodes As XmlNodeList = XmlDoc.GetElementsByTagName("B")
            Dim sGetXMLData As New XmlDocument
            Dim strMsg As String
            If buildingNodes.Count > 0 Then
                ' Only the child nodes of the first B element are read, one building per child
                ' element. A child that is not an element fails the cast and lands in the Catch
                ' block.
                For Each buildingNode As XmlElement In buildingNodes.Item(0)

                    Dim objProjBuilds As New B_ProjectBuildings
                    objProjBuilds.PlotId = objPlots.PlotID
                    objProjBuilds.ProposalId = Val(Me.hidPropopsalID.Value)
                    objProjBuilds.BuildingName = Trim(buildingNode.GetAttribute("Name"))
                    objProjBuilds.BuildingUse = Trim(buildingNode.GetAttribute("USE"))
                    objProjBuilds.BuildingSubUse = Trim(buildingNode.GetAttribute("SUSE"))
                    If Me.hidBuildingType.Value = 1 Then objProjBuilds.BuildingType = Trim(buildingNode.GetAttribute("TYP"))
                    If Me.hidBUAForBuilding.Value = 1 Then objProjBuilds.BuiltUpArea = Trim(buildingNode.GetAttribute("BUA"))
                    objProjBuilds.SeatingCapacity = Trim(buildingNode.GetAttribute("BED"))
                    ' An empty attribute becomes 0; any other trimmed text is converted implicitly
                    ' on assignment.
                    objProjBuilds.BuildingHeight = IIf(Trim(buildingNode.GetAttribute("HGT")) = "", 0, Trim(buildingNode.GetAttribute("HGT")))
                    objProjBuilds.NoofFloors = IIf(Trim(buildingNode.GetAttribute("FLR")) = "", 0, Trim(buildingNode.GetAttribute("FLR")))
                    objProjBuilds.NoOfWCs = IIf(Trim(buildingNode.GetAttribute("NWC")) = "", 0, Trim(buildingNode.GetAttribute("NWC")))


                    objProjBuilds.Margin_Front = IIf(Trim(buildingNode.GetAttribute("MF")) = "", 0, Trim(buildingNode.GetAttribute("MF")))
                    objProjBuilds.Margin_Rear = IIf(Trim(buildingNode.GetAttribute("MR")) = "", 0, Trim(buildingNode.GetAttribute("MR")))
                    objProjBuilds.Margin_Side1 = IIf(Trim(buildingNode.GetAttribute("MS1")) = "", 0, Trim(buildingNode.GetAttribute("MS1")))
                    objProjBuilds.Margin_Side2 = IIf(Trim(buildingNode.GetAttribute("MS2")) = "", 0, Trim(buildingNode.GetAttribute("MS2")))

                    ' A missing or zero BID, which Val reads as 0, inserts a new building; any
                    ' other value updates that building. strMsg holds the outcome of the last row
                    ' only.
                    If Val(buildingNode.GetAttribute("BID")) = 0 Then
                        objProjBuilds.Save()
                        strMsg = "Building Details are Saved."
                    Else
                        objProjBuilds.BuildingId = Trim(buildingNode.GetAttribute("BID"))
                        objProjBuilds.UpdateProjectBuildings()
                        strMsg = "Building Details are Updated."
                    End If

                Next
            End If
            Me.lblerr.Text = strMsg
            ' Client-side showbtn runs only after the loop completes without an exception.
            RadAjaxManager1.ResponseScripts.Add("Javascript:showbtn();")
        Catch ex As Exception
            ' Buildings saved before the failing row are not undone here; only the exception text
            ' is shown.
            Me.lblerr.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when any building in the posted grid has more stored floor rows than its new
    ''' FLR value. For example, BID 12 with 5 floor rows and FLR "3" gives 5 &gt; 3, so the result
    ''' is True. An empty, Nothing or "0" grid value, a disabled setting, or any exception all end
    ''' with the default return of False.
    ''' </summary>
    Public Function chkBuildingFloors() As Boolean
        Dim BuildingID As Integer
        Dim NoOfFloors As Integer
        Try
            If Val(Config_Session.GetConfigValue("BuildingFloorDetails")) = 1 Then
                Dim XmlDoc As XmlDocument = New XmlDocument()
                XmlDoc.XmlResolver = Nothing
                Dim sGridVal As String = Me.hdnGridXML.Value
                If sGridVal <> "" And sGridVal <> Nothing And sGridVal <> "0" Then
                    XmlDoc.LoadXml(System.Web.HttpUtility.HtmlDecode(Me.hdnGridXML.Value))
                    Dim buildingNodes As XmlNodeList = XmlDoc.GetElementsByTagName("B")
                    If buildingNodes.Count > 0 Then
                        For Each buildingNode As XmlElement In buildingNodes.Item(0)
                            ' New rows carry no BID, so their floors are looked up under building
                            ' id 0.
                            BuildingID = Val(Trim(buildingNode.GetAttribute("BID")))
                            NoOfFloors = Val(Trim(buildingNode.GetAttribute("FLR")))
                            Dim BuildingFloorDetail As New DataTable
                            Dim objProjBuildFloor As New B_ProjectBuildingFloors
                            BuildingFloorDetail = objProjBuildFloor.GetBuildingFloorsByBuildingId(BuildingID).Tables(0)
                            If BuildingFloorDetail.Rows.Count > NoOfFloors Then
                                Return True
                            End If
                        Next
                    End If
                End If
            Else
                Return False
            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' The script reloads either the parent frame or the opener, then closes the window. It is
    ''' registered under the key "End", so a second registration with that key during the same
    ''' request does not add a second script.
    ''' </summary>
    Private Sub CloseWindowWithParentRelaod(ByVal pobjPage As Page)
        Dim sCloseWindowRO As String = "<script language=javascript>"
        If Me.bReloadFrame Then
            sCloseWindowRO &= vbCrLf & "parent.window.location.reload();" & vbCrLf
        Else
            sCloseWindowRO &= vbCrLf & "window.opener.location.reload();" & vbCrLf
        End If
        sCloseWindowRO &= vbCrLf & "window.close();" & vbCrLf & "</script>"
        pobjPage.RegisterStartupScript("End", sCloseWindowRO)
    End Sub
    ''' <summary>
    ''' Page_Load runs before this event, so the visibility check on delete applies the same
    ''' designation, mode and state rules as the visible buttons. Any argument other than the two
    ''' handled here is ignored.
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Dim sAction As String = e.Argument
        If sAction = "AddBuilding" Then
            RadAjaxManager1.ResponseScripts.Add("javascript:clkAddBuilding();")
        ElseIf sAction = "DeleteBuilding" Then
            ' A delete runs only for a positive building id and only while both Add and Save are
            ' visible; otherwise nothing happens and no message is shown.
            If Val(hdnBuildingId.Value) > 0 AndAlso Me.btnAdd.Visible AndAlso Me.btnSave.Visible Then
                Dim objProjBuilds As New B_ProjectBuildings
                objProjBuilds.DeleteByID(Val(hdnBuildingId.Value))
                RadAjaxManager1.Alert("'" & hdnBuildingName.Value & "' building details deleted.")
            End If

        End If

    End Sub

End Class
