' Builds the proposal view page from configuration, the user's designation and the page properties
' VisibleToolBar, Mode, Scrutiny and DrawingState. Each request sets up the page and toolbar and
' applies the visibility flags that must hold on every request. Only the first request loads the
' proposal and its BP_Proposal_Status record, fills the tabs and decides which toolbars,
' attachment panels and save buttons appear. Edit state lives in hidDocumentState, iValue and the
' save buttons, and later checks overwrite earlier ones, so the order of the checks decides the
' result. Any exception stops the remaining steps and shows its message in lblerror.
Imports RALNETEC.DigitalSignature.CSWorkFlow.BeanMessage
Imports seConfigBPAMS
Imports System.Xml
Imports System.Web
Imports System.Data
Imports System.Data.SqlClient
Imports System.Object
Imports System.Convert
Imports RALNETEC.DigitalSignature.CSWorkFlow
Imports RALNETEC.DigitalSignature.CSMsgFLow
Imports RALNETEC.BPAMS
Partial Class ViewProposal
    Inherits System.Web.UI.Page


    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        Try
            ' Page initialisation runs before anything else reads session or config values; the
            ' toolbar then takes the session's access rights and its icon folder under the
            ' configured image path.
            seConfigBPAMS.Web.Config.IniPage(Page, "")
            seTbGeneral.AccessRight = Config_Session.AccessRights
            seTbGeneral.ImagePath = Config_Session.ImagePath() + "icons"


            ' This runs on every request, including postbacks, so the additional attachment frame
            ' and its hidden flag are reapplied each time. Any config value other than 1
            ' (including a missing one, which Val turns into 0) hides it.
            If (Val(Config_Session.GetConfigValue("IsStructuralDrawingShowHide")) = 1) Then
                hidStructuralDwgShowHide.Value = 1
                ifrmAttachmentAdditional.Visible = True
            Else
                hidStructuralDwgShowHide.Value = 0
                ifrmAttachmentAdditional.Visible = False
            End If

            ' Everything in this block runs only on the first request. Postbacks keep whatever the
            ' controls held from that request.
            If Not IsPostBack Then

                Dim sFileNetAttachFiles As String = ""
                Dim bFileNetAttach As Boolean = False

                FlowId = iFlowId
                hidMsgID.Value = MessageId
                ' When isPReditect is "1", the flow id comes from getFlowID() instead of the
                ' iFlowId property.
                If isPReditect = "1" Then
                    FlowId = getFlowID()
                End If

                lblRRemarks.Visible = False

                hidDesignationID.Value = Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationId)
                hidOrgShortName.Value = Config_Session.SessionValue(Config_Session.enConfigKeys.Organization)
                hidHideRadioYesNoDocumentCheck.Value = Val(Config_Session.GetConfigValue("iHideYesNoDocument"))
                hidHideProposalFlowFpTab.Value = Val(Config_Session.GetConfigValue("iHideProposalflowFpSpreadTab"))
                Dim sChangeProposalFlowText As String = Trim(Config_Session.GetConfigValue("ChangeProposalFlowTabName"))
                If Not String.IsNullOrEmpty(sChangeProposalFlowText) Then
                    TabProposalFlow.Text = sChangeProposalFlowText
                End If

                Dim sinviteRemark As String = Trim(Config_Session.GetConfigValue("IncludeObjectionRemarkTemplate"))
                If (String.IsNullOrEmpty(sinviteRemark) <> "1") Then
                    trOnlyRejectionRemarkSupporting.Style.Add("display", "block")
                    trOnlyRejectionRemarkUsingTreeGrid.Style.Add("display", "block")
                End If
                Dim sChangeProposalDetailText As String = Config_Session.GetConfigValue("AddProposalTabName")
                ' The first tab is renamed only when the configured text is not blank, so an empty
                ' setting keeps the markup text.
                If (Trim(sChangeProposalDetailText) <> "") Then
                    RadTabStrip1.Tabs(0).Text = sChangeProposalDetailText
                End If
                If Val(Config_Session.GetConfigValue("SetClientDocumentChecklistProperty")) = 1 Then
                    BPAMSCommon.SetDocumentChecklistProperty(DocumentChecklistMandatory)
                    BPAMSCommon.SetDocumentChecklistProperty(DocumentChecklistOptional)
                    BPAMSCommon.SetDocumentChecklistProperty(DocumentChecklistNOC)
                    BPAMSCommon.SetDocumentChecklistProperty(DocumentChecklistAffi)
                End If
                hideTabbyConfig(Config_Session.GetConfigValue("HideTabs"))
                Dim sTextPaymentDetailstab As String = Config_Session.GetConfigValue("sTextPaymentDetailsTab")
                ' FindTabByText must find a tab whose text is exactly "Payment Details". If
                ' hideTabbyConfig has already renamed it, or the tab does not exist, the rename is
                ' skipped without an error.
                If (Trim(sTextPaymentDetailstab) <> "") And RadTabStrip1.FindTabByText("Payment Details") IsNot Nothing Then
                    RadTabStrip1.FindTabByText("Payment Details").Text = sTextPaymentDetailstab
                End If
                ' sErr is HTML-encoded before it is shown. The exception message in the outer
                ' catch is not.
                If sErr <> "" Then
                    lblerror.Text = Server.HtmlEncode(sErr)
                End If
                ' The ManDoc, OptDoc and AllDoc flags are matched after trimming and upper-casing,
                ' so " yes" also counts. These lines only ever show the panels and never hide
                ' them.
                If Trim(UCase(ManDoc)) = "YES" Then
                    pnlManDoc.Visible = True
                End If
                If Trim(UCase(OptDoc)) = "YES" Then
                    pnlOptDoc.Visible = True
                End If
                If Trim(UCase(AllDoc)) = "YES" Then
                    pnlAllDoc.Visible = True
                End If
                Dim proposal As New B_ProjectDetails
                ' The proposal is looked up with hidMsgID's value under the ProposalId lookup
                ' kind. Everything below reads ids and dates from this object.
                proposal.GetDetailById(B_ProjectDetails.enGetByID.ProposalId, hidMsgID.Value, "TCDataSource")

                Dim sMessageState As String
                With proposal

                    hidProposalID.Text = .ProposalId

                    buildingDet.iProposalid = .ProposalId
                    buildingDet.iEditFlag = EditFlag
                    buildingDet.iValMode = ival
                    ' The save button on the building details starts hidden. Only the designation
                    ' check below can show it.
                    buildingDet.iHideSaveButton = 1
                    ' The proposal id stays in session only while the first-load steps run.
                    ' Page_Load clears it again after the first-load block, on every request.
                    Config_Session.SessionValue(Config_Session.enConfigKeys.piProposalId) = hidProposalID.Text

                    hidProposalDate.Value = fnCommon.convertdate(.ProposalDate)
                    hidTodaydate.Value = fnCommon.convertdate(Today.Date)
                    ' Every "/" in the temporary number becomes "_". For example, "A/12/7" gives
                    ' "A_12_7".
                    hidAttachmentNumber.Value = Replace(proposal.TempNo, "/", "_", 1, -1, CompareMethod.Binary)

                    sMessageState = .GetMessageState(.DocId)

                    ' This is one of six designation checks in this method that compare against
                    ' the same six configured ids. For those designations, message state "2" or
                    ' "3" keeps the building-details save hidden, and any other state shows it.
                    ' Every other designation keeps the hidden value set above.
                    If hidDesignationID.Value = Val(Config_Session.GetConfigValue("ArchitectID")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("LicenseEngineer")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("StructuralEngineer")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("SupervisorID")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("FirmDesgID")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("SupervisorIID")) Then
                        If Trim(sMessageState) = "3" Or Trim(sMessageState) = "2" Then
                            buildingDet.iHideSaveButton = 1
                        Else
                            buildingDet.iHideSaveButton = 0
                        End If
                    End If
                End With

                ' STATUS mode hides the building-details save button whatever the designation
                ' check decided.
                If UCase(VisibleToolBar) = "STATUS" Then
                    buildingDet.iHideSaveButton = 1
                End If

                Dim G_BP_Proposal_Status As New RALNETEC.BPAMS.BP_Proposal_Status
                ' This status record is the source for DCR remarks, the drawing state, the
                ' document sub-status and the attachment details used further down.
                G_BP_Proposal_Status.GetByProcessID(Val(hidProposalID.Text), "TCDataSource")
                If Val(Config_Session.GetConfigValue("iHideShowDCRCellRemarks")) = 1 Then
                    fillDCRRemarks(G_BP_Proposal_Status.DwgRemark)
                    tabDCRCellRejectionRemark.Visible = True
                Else
                    tabDCRCellRejectionRemark.Visible = False
                End If


                ' An explicitly supplied sDrawingState wins. Otherwise the drawing sub-status
                ' stored for the proposal is used.
                If sDrawingState = String.Empty Then
                    DrawingState = G_BP_Proposal_Status.DwgSubStatus
                Else
                    DrawingState = sDrawingState
                End If


                ' The format is "TabText#DepartmentId|TabText#DepartmentId". For example, "Payment
                ' Details#4|NOC#7" hides "Payment Details" for department 4 and "NOC" for
                ' department 7. Entries without "#" are skipped, and so is a tab text that matches
                ' no tab exactly.
                If Trim(Config_Session.GetConfigValue("HideTabsByDept")) <> "" Then
                    Dim sHideTabsByDept As String = Config_Session.GetConfigValue("HideTabsByDept")
                    Dim arrHideTabsByDept = sHideTabsByDept.Split("|")
                    If arrHideTabsByDept.Length > 0 Then
                        For i = 0 To arrHideTabsByDept.Length - 1
                            Dim arrHideTabsByDeptDetails = arrHideTabsByDept(i).Split("#")
                            If arrHideTabsByDeptDetails.Length > 1 Then
                                If (Config_Session.SessionValue(Config_Session.enConfigKeys.DeapertmentID) = arrHideTabsByDeptDetails(1)) AndAlso RadTabStrip1.FindTabByText(arrHideTabsByDeptDetails(0)) IsNot Nothing Then
                                    RadTabStrip1.FindTabByText(arrHideTabsByDeptDetails(0)).Visible = False
                                End If
                            End If
                        Next
                    End If
                End If
                ' Hiding tabs by message state applies only to the six configured designations.
                If hidDesignationID.Value = Val(Config_Session.GetConfigValue("ArchitectID")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("LicenseEngineer")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("StructuralEngineer")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("SupervisorID")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("FirmDesgID")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("SupervisorIID")) Then
                    hideTabsByStatus(sMessageState, Config_Session.GetConfigValue("HideTabsByStatus"))
                End If
                Dim sMultipleAttachFiles As String = Config_Session.GetConfigValue("MultipleAttachFiles")

                ' In VB, comparing a String with Nothing treats Nothing as "", so both a missing
                ' value and an empty value skip this block. Only "true" after trimming and
                ' lower-casing turns multiple attachments on.
                If sMultipleAttachFiles <> Nothing Then
                    If sMultipleAttachFiles.Trim().ToLower() = "true" Then
                        DocumentChecklistMandatory.bMultipleAttachFiles = True
                        DocumentChecklistOptional.bMultipleAttachFiles = True
                        ' The NOC and affidavit checklists get the flag only when their document
                        ' types are required by config.
                        If Val(Config_Session.GetConfigValue("IsNOCDocRequired")) = 1 Then
                            DocumentChecklistNOC.bMultipleAttachFiles = True
                        End If

                        If Val(Config_Session.GetConfigValue("IsAffidDocRequired")) = 1 Then
                            DocumentChecklistAffi.bMultipleAttachFiles = True
                        End If
                    End If
                End If

                ' The FileNet setting follows the same Nothing-or-empty and "true" rule.
                ' bFileNetAttach is reset further down when the editable drawing-attachment UI is
                ' shown.
                sFileNetAttachFiles = Config_Session.GetConfigValue("FileNetAttachFiles")

                If sFileNetAttachFiles <> Nothing Then
                    If sFileNetAttachFiles.Trim().ToLower() = "true" Then
                        DocumentChecklistMandatory.bFileNetAttachFiles = True
                        DocumentChecklistOptional.bFileNetAttachFiles = True
                        bFileNetAttach = True
                        btnGetFolder.Visible = True
                        If Val(Config_Session.GetConfigValue("IsNOCDocRequired")) = 1 Then
                            DocumentChecklistNOC.bFileNetAttachFiles = True
                        End If

                        If Val(Config_Session.GetConfigValue("IsAffidDocRequired")) = 1 Then
                            DocumentChecklistAffi.bFileNetAttachFiles = True
                        End If
                    End If
                End If

                fnCommon.SetSpreadHeaders(fpChallanInformation.ActiveSheetView)
                ' The certification label appears only for the architect designation, and only
                ' when the Org config equals one exact value.
                If (hidDesignationID.Value = Val(Config_Session.GetConfigValue("ArchitectID"))) Then
                    If Config_Session.GetConfigValue("Org") IsNot Nothing Then
                        If Config_Session.GetConfigValue("Org") = "DLH_ELRONIX" Then
                            lblMsg.Visible = True
                            lblMsg.Text = "I hereby certify that the above details are correct and there is no misrepresentation of facts in the drawing and documents so submitted."
                        End If
                    End If
                End If

                ' The designation lists are checked in order: receive, then verify, then attach. A
                ' designation found in more than one list gets the first match. Receivers lose
                ' btnSave1 while the document sub-status is 0. A designation in none of the lists
                ' gets state "0" and no save buttons.
                If isIdinString(hidDesignationID.Value, "DocumentRecvDesignationId") Then
                    hidDocumentState.Value = "1"
                    If G_BP_Proposal_Status.DocSubStatus = 0 Then btnSave1.Visible = False
                ElseIf isIdinString(hidDesignationID.Value, "DocumentVerifyDesignationId") Then
                    hidDocumentState.Value = "2"
                    btnSave1.Value = "Verify Documents"
                ElseIf isIdinString(hidDesignationID.Value, "DocumentAttachDesignationId") Then
                    hidDocumentState.Value = "3"
                Else
                    hidDocumentState.Value = "0"
                    btnSave.Visible = False
                    btnSave1.Visible = False
                End If

                ' And binds tighter than Or in VB, so the STATUS test here only qualifies the
                ' SupervisorIID comparison. The STATUS block below forces iValue to 3 anyway. The
                ' six designations get 2, or 3 when Mode is 3, and everyone else gets 3.
                If hidDesignationID.Value = Val(Config_Session.GetConfigValue("ArchitectID")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("LicenseEngineer")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("StructuralEngineer")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("SupervisorID")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("FirmDesgID")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("SupervisorIID")) And Not (UCase(VisibleToolBar) = "STATUS") Then
                    iValue = 2
                    If Mode = 3 Then
                        iValue = 3
                    End If
                Else
                    iValue = 3
                End If

                If UCase(VisibleToolBar) = "STATUS" Then
                    hidDocumentState.Value = "0"
                    btnSave.Visible = False
                    btnSave1.Visible = False
                    iValue = 3
                End If

                ' Any Mode other than 1 overrides the document state decided above and removes
                ' both save buttons.
                If Mode <> 1 Then
                    hidDocumentState.Value = "0"
                    btnSave.Visible = False
                    btnSave1.Visible = False
                End If

                ' Toolbar modes: NO hides every toolbar and save button. STATUS uses the general
                ' toolbar. HISTORY and any other value use the client toolbar frame.
                If UCase(VisibleToolBar) = "NO" Then
                    IfrmToolBarClient.Visible = False
                    tdblack1.Visible = False
                    tdblack.Visible = False
                    seTbGeneral.Visible = False
                    btnSave.Visible = False
                    btnSave1.Visible = False

                ElseIf UCase(VisibleToolBar) = "STATUS" Then
                    tdblack1.Visible = True
                    tdblack.Visible = True
                    seTbGeneral.Visible = True

                    ' With iBack = 1, the third toolbar item becomes a Back button that calls
                    ' clkBack(). Config can still hide that same item later in STATUS mode.
                    If iBack = 1 Then
                        seTbGeneral.Items(2).ToolTip = "Back"
                        seTbGeneral.Items(2).Text = "Back"
                        seTbGeneral.Items(2).Icons = "Back.gif"
                        seTbGeneral.Items(2).OnClickCall = "javascript:clkBack()"
                    End If

                    ' The site-report path ends with the proposal id, and it is used only when the
                    ' client path is not blank.
                    Dim sSiteInspectionReportPath As String = BPAMSCommon.getClientPath("ViewProposal.aspx", 25, 0)
                    If (sSiteInspectionReportPath.Trim <> "") Then
                        hidSiteReportPath.Value = sSiteInspectionReportPath + hidProposalID.Text
                        Try
                            Dim B_ProjectSiteVisits As New B_ProjectSiteVisits
                            Dim DsTable As DataSet
                            ' Visits are requested ordered by VisitedOn, and only the first row is
                            ' checked. A visit year after 2000 shows toolbar item 1, and an
                            ' earlier year hides it. With no rows, the item keeps its current
                            ' visibility.
                            DsTable = B_ProjectSiteVisits.GetDetailsByProposalId(Val(hidProposalID.Text), B_ProjectSiteVisits.enStatus.NA, -1, "", " VisitedOn ", False)
                            If DsTable.Tables(0).Rows.Count > 0 Then
                                Dim visitedDate As DateTime = CDate(DsTable.Tables(0).Rows(0)("VisitedOn"))
                                If visitedDate.Year > 2000 Then
                                    seTbGeneral.Items(1).Visible = True
                                Else
                                    seTbGeneral.Items(1).Visible = False
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    End If

                    ' With ShowClientToolbar set to "1", STATUS mode swaps the general toolbar for
                    ' the client toolbar frame.
                    If Config_Session.GetConfigValue("ShowClientToolbar") = "1" Then
                        seTbGeneral.Visible = False
                        IfrmToolBarClient.Visible = True
                        getClientToolBar()
                    Else
                        IfrmToolBarClient.Visible = False
                    End If
                ElseIf UCase(VisibleToolBar) = "HISTORY" Then
                    seTbGeneral.Visible = False
                    IfrmToolBarClient.Visible = True
                    getClientToolBar()
                Else
                    seTbGeneral.Visible = False
                    IfrmToolBarClient.Visible = True
                    getClientToolBar()
                End If

                hidCaseType.Value = proposal.CaseType
                LoadDocumentChecklist()


                ' All drawing-attachment controls start hidden, and the branches below switch on
                ' either the editable set or the read-only tab.
                btnSaveAttachDwg.Visible = False
                btnSaveAttachDWGFile.Visible = False
                tabAutoDcrFile.Visible = False
                ifrmAttachment.Visible = False
                trAttachFram.Visible = False
                If UCase(VisibleToolBar) <> "STATUS" Then
                    If hidDesignationID.Value = Val(Config_Session.GetConfigValue("ArchitectID")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("LicenseEngineer")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("StructuralEngineer")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("SupervisorID")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("FirmDesgID")) Or hidDesignationID.Value = Val(Config_Session.GetConfigValue("SupervisorIID")) Then
                        ' The editable attachment UI appears only when the mode is not STATUS, the
                        ' user has one of the six designations, Scrutiny is 0 and Mode is 1. It
                        ' also turns off the FileNet view so the two UIs are not shown together.
                        ' Every other case gets the read-only DCR file tab.
                        If Scrutiny = 0 And Mode = 1 Then
                            btnSaveAttachDwg.Visible = True
                            btnSaveAttachDWGFile.Visible = True
                            ifrmAttachment.Visible = True
                            trAttachFram.Visible = True
                            ShowAttachmentDetails(G_BP_Proposal_Status.DwgSubStatus, True)
                            bFileNetAttach = False
                        Else
                            tabAutoDcrFile.Visible = True
                            fillAttachmentDetails(G_BP_Proposal_Status.DwgSubStatus)
                        End If
                    Else
                        tabAutoDcrFile.Visible = True
                        fillAttachmentDetails(G_BP_Proposal_Status.DwgSubStatus)
                    End If
                Else
                    tabAutoDcrFile.Visible = True
                    fillAttachmentDetails(G_BP_Proposal_Status.DwgSubStatus)
                End If

                ' When FileNet attachments are still active, they replace the DCR tab and the
                ' attachment frame.
                If bFileNetAttach Then
                    tabAutoDcrFile.Visible = False
                    ifrmAttachment.Visible = False
                    trAttachFram.Visible = False
                    btnShowFilnetDrawings.Visible = True
                    trFilenetAttachments.Visible = True

                Else
                    trFilenetAttachments.Visible = False
                End If

                ' Contains matches any state with a "5" in it, so "15" also sets iValue to 3.
                If DrawingState.Contains("5") Then iValue = 3
                ' Drawing states 3, 9, 10 and 12 make the page read-only last of all, overriding
                ' the document-state and save-button choices made earlier.
                If DrawingState = "3" Or DrawingState = "9" Or DrawingState = "10" Or DrawingState = "12" Then
                    iValue = 3
                    hidDocumentState.Value = "0"
                    btnSave.Visible = False
                    btnSave1.Visible = False
                End If



                fillFileInformation()
                fillProposalDetails()

                If (Config_Session.GetConfigValue("LoadDocumentsFor") <> String.Empty) Then

                    Dim loadDocumentFor As String = Config_Session.GetConfigValue("LoadDocumentsFor")
                    ' LoadDocumentsFor picks how the checklist's case type is found. A missing or
                    ' empty value falls through to the plain case type of the proposal.
                    Select Case loadDocumentFor
                        Case "PlotDetails"
                            Dim PlotProposalStatus As New RALNETEC.BPAMS.BP_Proposal_Status
                            PlotProposalStatus.GetByProcessID(Val(hidProposalID.Text), "TCDataSource")
                            Dim isSkipDoc As Boolean
                            ' Document sub-status 4 is passed as the skip flag to
                            ' fillDocumentCheck.
                            If (PlotProposalStatus.DocSubStatus = 4) Then
                                isSkipDoc = True
                            Else
                                isSkipDoc = False
                            End If
                            Dim BP_Colony_Plots As New RALNETEC.BPAMS.B_Colony_Plots
                            BP_Colony_Plots.GetPlotDetails(0, Val(hidProposalID.Text), "TCDataSource")
                            ' The checklist loads only when plot details have been saved with a
                            ' location type above 0. Location type 2 maps to "2" and every other
                            ' positive type maps to "1". Without saved plot details, Tab4 is
                            ' disabled with a hint to save them first.
                            If BP_Colony_Plots.ProposalId > 0 Then
                                If BP_Colony_Plots.LocationType > 0 Then
                                    If (BP_Colony_Plots.LocationType <> 2) Then
                                        fillDocumentCheck(Val(hidProposalID.Text), "1", isSkipDoc)
                                    Else
                                        fillDocumentCheck(Val(hidProposalID.Text), "2", isSkipDoc)
                                    End If
                                Else
                                    Tab4.Enabled = False
                                    Tab4.ToolTip = "Please Save Plot Details First."
                                End If
                            Else
                                Tab4.Enabled = False
                                Tab4.ToolTip = "Please Save Plot Details First."
                            End If
                        Case "CaseType"
                            ' Here the case type is recomputed from the creating office and the
                            ' proposal id, and the hidden field is overwritten before the
                            ' checklist is filled.
                            hidCaseType.Value = ProposalCaseType(proposal.CreatedOfficeId, Val(hidProposalID.Text))
                            fillDocumentCheck(hidProposalID.Text, Val(hidCaseType.Value), False)
                        Case Else
                            fillDocumentCheck(hidProposalID.Text, hidCaseType.Value, False)
                    End Select

                Else
                    fillDocumentCheck(hidProposalID.Text, hidCaseType.Value, False)
                End If


                fillProposalFlow()
                fillUserRemarks()
                fillRejectionRemarks(Val(hidProposalID.Text))
                ShowPlotDetails(proposal.ParentProposalId)
                ShowExtractDetails(proposal.ParentProposalId)
                ShowBuildingDetails(proposal.ParentProposalId)
                ShowNOCDetails()
                DocumentDetails(G_BP_Proposal_Status)
                hidPath.Text = proposal.FolderPath
                ' With this config set to "true", payments are shown by the grid user control
                ' through its XML and web-service paths, and the spread is hidden. Any other value
                ' fills the spread and hides the control.
                If Config_Session.GetConfigValue("UseTreeGridUserControlForPaymentDetailsTab") = "true" Then
                    fpChallanInformation.Visible = False
                    ucPaymentList.Proposalid = iProposalID
                    ucPaymentList.XMLPath = "../../DataServices/PaymentList.xml"
                    ucPaymentList.ServicePath = "../../DataServices/WS_PaymentList.asmx"
                Else
                    fillPaymentDetails()
                    ucPaymentList.Visible = False
                End If
            End If
            ' Runs on every request, so the session never keeps the proposal id past this page
            ' load.
            Config_Session.SessionValue(Config_Session.enConfigKeys.piProposalId) = ""

            ' The hidden field is updated only when the key exists, so a missing key leaves
            ' whatever value it held before.
            If Not Config_Session.GetConfigValue("AtLeatOneManDocAttach") Is Nothing Then
                hidAtLeatOneManDocAttach.Value = Config_Session.GetConfigValue("AtLeatOneManDocAttach")
            End If

            ' The NOC and affidavit panels follow their config flags on every request,
            ' independently of the first-load checklist flags.
            If Val(Config_Session.GetConfigValue("IsNOCDocRequired")) = 1 Then
                pnlNOCDoc.Visible = True
            Else
                pnlNOCDoc.Visible = False
            End If
            If Val(Config_Session.GetConfigValue("IsAffidDocRequired")) = 1 Then
                pnlAffDoc.Visible = True
            Else
                pnlAffDoc.Visible = False
            End If
            If UCase(VisibleToolBar) = "STATUS" Then
                ' In STATUS mode, HideCloseOnStatus hides the third toolbar item, which may
                ' already be the Back button set on first load.
                If Val(Config_Session.GetConfigValue("HideCloseOnStatus")) = 1 Then
                    seTbGeneral.Items(2).Visible = False
                End If
                ' The add-document path ends with the proposal id taken from hidProposalID.
                If Val(Config_Session.GetConfigValue("HideCloseOnAddDoc")) = 1 Then
                    hidAddDocPath.Value = BPAMSCommon.getClientPath("AdditioalDocument", 27, 0) & hidProposalID.Text

                    seBtnAddDoc.Visible = True
                End If
            End If



        Catch ex As Exception
            ' Any exception ends Page_Load here. Steps after the failing one, including clearing
            ' the session proposal id, do not run.
            lblerror.Text = ex.Message
        End Try
    End Sub
End Class
