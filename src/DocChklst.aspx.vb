Imports RALNETEC.BPAMS
Imports seConfigBPAMS
Imports Telerik.WebControls
Imports CSMsgFLow

Partial Public Class DocChklst
    Inherits System.Web.UI.Page
#Region "Page Properties"
    ''' <summary>
    ''' Holds the State of the message loaded by MessageID on first load. A value of 0 keeps the
    ''' save button visible for architect and license-engineer designations; any other value hides
    ''' both buttons.
    ''' </summary>
    Private iStateval As Integer
    ''' <summary>
    ''' Read from the session on every request. On first load it is compared with the ArchitectID
    ''' and LicenseEngineer config values to decide whether the message state gates the save button.
    ''' </summary>
    Private iDesignationID As Integer
    ''' <summary>
    ''' Raw text of the ChangeDocumentLabelwithDept config value. Both Page_Load and Save parse it
    ''' the same way to rebuild the tab strip.
    ''' </summary>
    Private sChangeDocumentLabel As String

#End Region

#Region "Page Load"
    ''' <summary>
    ''' Runs on every request, but only the first GET builds the page. That pass rewrites the tabs
    ''' from config and seeds the hidden fields. It then resolves the user's role and renders the
    ''' checklist through loadDoc. Finally it labels and enables the action buttons. Later
    ''' interactions arrive through RadAjaxManager1_AjaxRequest and depend on the hidden fields
    ''' written here.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Page, "")
        ' Kept in a field because the first-load button logic below compares it with configured
        ' designation IDs.
        iDesignationID = CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationID))
        If Not IsPostBack Then
            Dim objProjDtls As New RALNETEC.BPAMS.B_ProjectDetails
            ' Copying the query-string case type into a hidden field lets loadDoc read it when it
            ' fetches attachment details.
            hidCaseType.Value = iCaseType
            hidDepartmentID.Value = CStr(Config_Session.SessionValue(Config_Session.enConfigKeys.DepartmentID))
            Dim iUserID As String = Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationID)
            Dim objDocMaster As New NT_DocumentMaster
            Dim dtDocCheckList As New DataTable
            Dim objmsg As New Message
            ' Tabs are reconfigured only when the config key exists and is non-empty. Otherwise
            ' the strip keeps its markup-defined tabs and hidClientSpecific stays unset.
            If Not (Config_Session.GetConfigValue("ChangeDocumentLabelwithDept") Is Nothing) Then
                sChangeDocumentLabel = Config_Session.GetConfigValue("ChangeDocumentLabelwithDept").ToString
                ' Val turns a missing or non-numeric ClientSpecific value into 0. loadDoc compares
                ' this field with 0 to switch on remark tooltips and the always-checked
                ' first-process checkboxes.
                hidClientSpecific.Value = Val(Config_Session.GetConfigValue("ClientSpecific"))
                If sChangeDocumentLabel <> "" Then
                    If sChangeDocumentLabel.Contains("#$#") = True Then
                        ' Tab entries are separated by "#$#". Each entry is "Text#x#Value%Dept".
                        ' For example, "Plans#a#2%1" gives tab text Plans, tab value 2 and Dept
                        ' attribute 1. Entry N is written into existing tab N, so the strip must
                        ' already hold at least as many tabs as there are entries.
                        Dim sArrTabs() As String = Split(sChangeDocumentLabel, "#$#")
                        If sArrTabs.Length > 0 Then
                            For iRow As Integer = 0 To sArrTabs.Length - 1
                                RadTabStrip1.Tabs(iRow).Visible = True
                                Dim sChangeDocName() As String = Split(sArrTabs(iRow), "%")
                                If sChangeDocName.Length > 0 Then
                                    ' The part before "%" needs three "#"-separated pieces. Index
                                    ' 0 becomes the tab text and index 2 the tab value.
                                    Dim sChangeVal() As String = sChangeDocName(0).Split("#")
                                    If sChangeVal.Length > 0 Then
                                        RadTabStrip1.Tabs(iRow).Value = sChangeVal(2)
                                        ' hidDoctype is overwritten on each pass, so after the
                                        ' loop it holds the last configured tab's value.
                                        hidDoctype.Value = RadTabStrip1.Tabs(iRow).Value
                                        RadTabStrip1.Tabs(iRow).Text = sChangeVal(0)
                                    End If
                                    ' The Dept attribute is stored on the tab itself. Page_Load
                                    ' and the LoadDocument AJAX branch later copy it into
                                    ' hidDocumentDeptid for whichever tab is selected.
                                    RadTabStrip1.Tabs(iRow).Attributes.Add("Dept", sChangeDocName(1))

                                    ' Probes whether the tab has any checklist rows across all
                                    ' departments (-1 where loadDoc passes the department). If the
                                    ' first query is empty, it retries with three later flags set
                                    ' to True. The tab is hidden only when both queries return
                                    ' nothing.
                                    dtDocCheckList = objDocMaster.GetDocumentCheckList(iCaseType, RadTabStrip1.Tabs(iRow).Value, ProposalId, False, 0, 0, -1, _
                                        "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, _
                                        False, True, -1, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
                                    If (dtDocCheckList.Rows.Count = 0) Then
                                        dtDocCheckList = objDocMaster.GetDocumentCheckList(iCaseType, RadTabStrip1.Tabs(iRow).Value, ProposalId, False, 0, 0, -1, _
                                            "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, _
                                            False, True, -1, False, True, False, True, 0, "", True, True, True, -1, -1, -1, "", -1, "", "", "").Tables(0)
                                        If (dtDocCheckList.Rows.Count = 0) Then

                                            RadTabStrip1.Tabs(iRow).Visible = False

                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Else
                    End If
                End If

            End If
            ' The first tab by index becomes the selected tab, even if the probe above hid it.
            RadTabStrip1.FindTabByText(RadTabStrip1.Tabs(0).Text).Selected = True
            ' The selected tab's Dept, value and text seed hidDocumentDeptid, hidDocProcessValue
            ' and hidDocProcessText. loadDoc, CheckRoleAssignment and the button captions all read
            ' these fields.
            hidDocumentDeptid.Value = RadTabStrip1.SelectedTab.Attributes("Dept")

            hidDocProcessValue.Value = RadTabStrip1.SelectedTab.Value
            hidDocProcessText.Value = RadTabStrip1.SelectedTab.Text
            hidProposalId.Value = ProposalId ''Hidden Field For Porposal Id
            Dim obj As New B_ProjectDetails
            ' Loads the project record so the submission count, proposal date and today's date,
            ' formatted by fnCommon.convertdate, reach the client through hidden fields.
            obj.GetDetailById(B_ProjectDetails.enGetByID.ProjectDetailsID, ProposalId, "TCDataSource")
            With obj
                hidResubmitcount.Value = .NoofSubmission
                hidProposalDate.Value = fnCommon.convertdate(.ProposalDate)

                hidTodaydate.Value = fnCommon.convertdate(Today.Date)

            End With
            ' The proposal status is fetched once here and passed to DocumentDetails below to
            ' decide how the receipt date and confirm button are shown.
            Dim status As New BP_Proposal_Status
            status.GetByProcessID(Val(ProposalId), "TCDataSource")

            ' Order matters. CheckRoleAssignment sets hidDesignation, which loadDoc branches on.
            ' loadDoc then sets hidObjection and may relabel btnSave1, and the caption logic below
            ' reads both.
            CheckRoleAssignment()
            loadDoc()
            ' The caption depends on the role: arc gets Submit, rcver gets Receive and vrfy gets
            ' Verify. When loadDoc set hidObjection to 1, most roles get "Raise Objection for ..."
            ' instead. Save checks whether the caption contains "Raise Objection" to choose its
            ' objection path, so the caption text drives behaviour.
            If hidDesignation.Value = "arc" Then
                btnSave1.InnerText = "Submit " & hidDocProcessText.Value
            ElseIf hidDesignation.Value = "rcver" Then
                btnSave1.InnerText = "Receive " & hidDocProcessText.Value
                If Val(hidObjection.Value) = 1 Then
                    ' With ClerkNotRaiseObjection above 0, a receiver keeps a Receive caption even
                    ' when hidObjection is 1.
                    If Val(Config_Session.GetConfigValue("ClerkNotRaiseObjection")) > 0 Then
                        btnSave1.InnerText = "Receive" & hidDocProcessText.Value
                    Else
                        btnSave1.InnerText = "Raise Objection for " & hidDocProcessText.Value
                    End If
                End If
            ElseIf hidDesignation.Value = "vrfy" Then
                btnSave1.InnerText = "Verify " & hidDocProcessText.Value
                If Val(hidObjection.Value) = 1 Then
                    btnSave1.InnerText = "Raise Objection for " & hidDocProcessText.Value
                End If
            Else 'For Other Departments
                If Val(hidObjection.Value) = 1 Then
                    btnSave1.InnerText = "Raise Objection for " & hidDocProcessText.Value
                End If
            End If
            ' Status mode, meaning VisibleToolBar equal to "status" after trimming and ignoring
            ' case, makes the page read-only. hidVisibleToolBar keeps the value so AJAX reloads
            ' skip re-captioning.
            If LCase(Trim(VisibleToolBar)) = "status" Then

                btnSave1.Disabled = True
                btnConfirmFile.Visible = False
                hidVisibleToolBar.Value = VisibleToolBar
            Else
                hidVisibleToolBar.Value = ""
                ' mode is a string compared with numbers, so "1" and "5" enable the button. Any
                ' other value, including a missing one, disables it and hides the confirm button.
                If mode = 1 Or mode = 5 Then
                    btnSave1.Disabled = False
                Else
                    btnSave1.Disabled = True
                    btnConfirmFile.Visible = False

                End If

            End If
            ' hideSave is Val of the query string, so only a numeric 1 hides the button at this
            ' point.
            If Me.hideSave = 1 Then
                btnSave1.Visible = False
            End If
            ' DocumentDetails runs after the visibility rules above. It can show btnConfirmFile
            ' again when no receipt date is recorded.
            DocumentDetails(status)
            ' iVal 3 hides both buttons. Otherwise the assignments below set btnSave1.Visible
            ' again, so they can override the hideSave check above.
            If Me.iVal = 3 Then
                btnSave1.Visible = False
                btnConfirmFile.Visible = False
            Else
                ' With ChkProposalState above 0, the architect and license-engineer designations
                ' see Save only while the message state is 0. Every designation, under either
                ' setting, loses Save and Confirm when FlowType is "occupancy", ignoring case.
                If (Val(Config_Session.GetConfigValue("ChkProposalState")) > 0) Then
                    If iDesignationID = Config_Session.GetConfigValue("ArchitectID") Or iDesignationID = Config_Session.GetConfigValue("LicenseEngineer") Then
                        objmsg.GetMessageById(MessageID)
                        iStateval = objmsg.State
                        If iStateval = 0 Then
                            btnSave1.Visible = True
                        Else
                            btnSave1.Visible = False
                            btnConfirmFile.Visible = False
                        End If

                    Else
                        If LCase(FlowType) = "occupancy" Then
                            btnSave1.Visible = False
                            btnConfirmFile.Visible = False
                        Else
                            btnSave1.Visible = True
                        End If
                    End If
                Else
                    If LCase(FlowType) = "occupancy" Then
                        btnSave1.Visible = False
                        btnConfirmFile.Visible = False
                    Else
                        btnSave1.Visible = True
                    End If

                End If
            End If


            ' For receivers with HideDocCalender above 0, the date picker is hidden and hidhidecal
            ' is set to 1 for the client. Confirm then stamps the current date instead of reading
            ' the picker.
            If (hidDesignation.Value = "rcver") Then
                If Val(Config_Session.GetConfigValue("HideDocCalender")) > 0 Then

                    DivDate.Visible = False
                    hidhidecal.Value = 1
                    txtProposalRecDate.Visible = False

                End If
            End If
        End If

    End Sub
#End Region

#Region "Request Method 'RadAjaxManager1_AjaxRequest'"
    ''' <summary>
    ''' Dispatches client AJAX calls by argument. LoadDocument re-renders the checklist for the tab
    ''' the client selected. SaveRemark, Confirm and Save perform their actions, and unknown
    ''' arguments do nothing. Any exception is shown in lblerror instead of failing the request.
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Try
            Select Case e.Argument
                Case "LoadDocument"
                    lblerror.Text = ""
                    ' Only the department id is refreshed from the selected tab.
                    ' hidDocProcessValue and hidDocProcessText are used as posted with this
                    ' request.
                    hidDocumentDeptid.Value = RadTabStrip1.SelectedTab.Attributes("Dept")

                    ' Unlike Page_Load, loadDoc runs before CheckRoleAssignment here. It therefore
                    ' branches on the hidDesignation value posted back from the previous render.
                    loadDoc()
                    CheckRoleAssignment()
                    ' Captions are rewritten only outside status mode, which Page_Load records by
                    ' leaving hidVisibleToolBar empty.
                    If hidVisibleToolBar.Value = "" Then
                        If hidDesignation.Value = "arc" Then
                            btnSave1.InnerText = "Submit " & hidDocProcessText.Value
                        ElseIf hidDesignation.Value = "rcver" Then
                            btnSave1.InnerText = "Receive " & hidDocProcessText.Value
                        ElseIf hidDesignation.Value = "vrfy" Then
                            ' With ChkDepartmentId above 0, a verifier can act on any tab.
                            ' Otherwise Save is enabled only when the user's session department
                            ' equals the selected tab's Dept.
                            If Val(Config_Session.GetConfigValue("ChkDepartmentId")) > 0 Then
                                btnSave1.Disabled = False
                                btnSave1.InnerText = "Verify " & hidDocProcessText.Value
                                If Val(hidObjection.Value) = 1 Then
                                    btnSave1.InnerText = "Raise Objection for " & hidDocProcessText.Value
                                End If
                            Else
                                If (hidDepartmentID.Value <> hidDocumentDeptid.Value) Then
                                    btnSave1.Disabled = True
                                Else
                                    btnSave1.Disabled = False
                                    btnSave1.InnerText = "Verify " & hidDocProcessText.Value
                                    If Val(hidObjection.Value) = 1 Then
                                        btnSave1.InnerText = "Raise Objection for " & hidDocProcessText.Value
                                    End If
                                End If

                            End If

                        End If
                    End If
                    ' For users whose department matches the RevenueDept config value, Save is
                    ' disabled while the proposal's OtherSubStatus is 2 or 3.
                    If (hidDepartmentID.Value = Config_Session.GetConfigValue("RevenueDept")) Then
                        Dim objPS As New BP_Proposal_Status
                        objPS.GetByProcessID(hidProposalId.Value, "TCDataSource")
                        If objPS.OtherSubStatus = 2 Or objPS.OtherSubStatus = 3 Then
                            btnSave1.Disabled = True
                        End If
                    End If
                Case "SaveRemark"
                    ' The document id comes from hidDocumentId and the remark text from
                    ' hidRemarks. Val turns a blank id into 0.
                    SaveRemark(Val(hidDocumentId.Value))
                Case "Confirm"
                    Confirm()
                Case "Save"
                    Save()
                Case Else
            End Select

        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub
#End Region

#Region "DocAttachedxyz_Click"
    ''' <summary>
    ''' A full postback whose file is chosen by the posted hidDocFilePath and hidDocFileName values.
    ''' </summary>
    Private Sub DocAttachedxyz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocAttachedxyz.Click
        Download()
    End Sub
#End Region

#Region "Load Check List Documents"
    ''' <summary>
    ''' Builds the checklist for the selected tab as one HTML string in litMenus. Each document gets
    ''' a header row with checkboxes and action links, plus a hidden panel with its remarks, files
    ''' and a remark box. The method also fills hidAllDocumentId and hidIsAttached and sets
    ''' hidObjection, which Save and the caption logic read. Each document costs several database
    ''' calls.
    ''' </summary>
    Private Sub loadDoc()

        Dim objDocMaster As New NT_DocumentMaster
        Dim dtDocCheckList, dt As New DataTable
        Dim objDocRemarks As New B_DocumentRemarks
        Dim dtDocumentRemarks As DataTable
        Dim remarks As String = ""
        Dim dtRemarks As New DataTable
        Dim bflag As Boolean = True
        ' The first query filters by the tab's department. If it returns nothing, a retry sets
        ' three later flags to True. bflag then becomes False, which suppresses all receive and
        ' verify checkboxes below.
        dtDocCheckList = objDocMaster.GetDocumentCheckList(iCaseType, hidDocProcessValue.Value, ProposalId, False, 0, 0, -1, _
                               "SortId", System.Windows.Forms.SortOrder.Ascending, _
                                False, True, Val(hidDocumentDeptid.Value), False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
        If (dtDocCheckList.Rows.Count = 0) Then
            dtDocCheckList = objDocMaster.GetDocumentCheckList(iCaseType, hidDocProcessValue.Value, ProposalId, False, 0, 0, -1, _
                               "SortId", System.Windows.Forms.SortOrder.Ascending, _
                                False, True, Val(hidDocumentDeptid.Value), False, True, False, True, 0, "", True, True, True, -1, -1, -1, "", -1, "", "", "").Tables(0)
            bflag = False
        End If

        ' Both lists are rebuilt each render with a leading comma. For example, documents 12 and
        ' 15 give ",12,15".
        hidAllDocumentId.Value = ""
        hidIsAttached.Value = ""
        litMenus.Text = ""
        If (dtDocCheckList.Rows.Count > 0) Then
            For Each dr As DataRow In dtDocCheckList.Rows
                hidAllDocumentId.Value = hidAllDocumentId.Value & "," & dr("DocumentID")
                ' All three branches emit the same opening div and header table. Only the content
                ' that follows varies by role.
                If hidDesignation.Value <> "arc" Then
                    If (dr("AttachedFlag") = 1) Then
                        remarks = remarks & "<div id='category_Doc" & dr("DocumentID") & "'>"
                        remarks = remarks & "<div><table class='maintitle' width='100%'><tr height='0px'><td width='2%'></td><td width='82%'></td><td width='16%'></td></tr>"
                    Else
                        remarks = remarks & "<div id='category_Doc" & dr("DocumentID") & "'>"
                        remarks = remarks & "<div><table class='maintitle' width='100%'><tr height='0px'><td width='2%'></td><td width='82%'></td><td width='16%'></td></tr>"
                    End If
                Else
                    remarks = remarks & "<div id='category_Doc" & dr("DocumentID") & "'>"
                    remarks = remarks & "<div><table class='maintitle' width='100%'><tr height='0px'><td width='2%'></td><td width='82%'></td><td width='16%'></td></tr>"
                End If
                ' Attached documents with a non-empty Attachment value add "DocumentID-Attachment"
                ' to hidIsAttached. Save splits each entry on the first "-" only, so the
                ' attachment text may itself contain hyphens.
                If (dr("AttachedFlag") = 1) Then
                    If (dr("Attachment") <> String.Empty) Then
                        hidIsAttached.Value = hidIsAttached.Value & "," & dr("DocumentID") & "-" & dr("Attachment")

                    End If

                End If
                remarks = remarks & "<tr><td valign='top' height='20px'>"
                ' Applicants get editable checkboxes. In client-specific mode on tab value 1 they
                ' are always pre-checked; otherwise AttachedFlag decides. Every other role gets a
                ' disabled checkbox that only mirrors AttachedFlag.
                If (hidDesignation.Value = "arc") Then

                    If (hidClientSpecific.Value > 0) Then
                        If (hidDocProcessValue.Value = 1) Then
                            remarks = remarks & "<input id='Checkbox" & dr("DocumentID") & "' type='checkbox' checked='checked' checked='checked'/></td>"
                        Else
                            If dr("AttachedFlag") = 1 Then
                                remarks = remarks & "<input id='Checkbox" & dr("DocumentID") & "' type='checkbox' checked='checked'/></td>"
                            Else
                                remarks = remarks & "<input id='Checkbox" & dr("DocumentID") & "' type='checkbox' /></td>"
                            End If
                        End If
                    Else
                        If (dr("AttachedFlag") = 1) Then
                            remarks = remarks & "<input id='Checkbox" & dr("DocumentID") & "' type='checkbox' checked='checked'/></td>"

                        Else

                            remarks = remarks & "<input id='Checkbox" & dr("DocumentID") & "' type='checkbox' /></td>"

                        End If
                    End If
                Else 'For Architect/Other Depart,ent
                    If (dr("AttachedFlag") = 1) Then
                        remarks = remarks & "<input id='Checkbox" & dr("DocumentID") & "' type='checkbox' checked='checked' disabled='disabled' /></td>"
                    Else
                        remarks = remarks & "<input id='Checkbox" & dr("DocumentID") & "' type='checkbox' disabled='disabled'/></td>"
                    End If
                End If

                ' In client-specific mode, each existing remark adds "Name -> text" to a tooltip,
                ' joined by " , ". The tooltip is HTML-encoded into the title attribute, and the
                ' document name turns red. Without remarks, or outside this mode, the name is
                ' plain.
                If Val(hidClientSpecific.Value) > 0 Then
                    dtDocumentRemarks = objDocRemarks.GetDocumentRemarks(ProposalId, dr("DocumentID"), -1).Tables(0)
                    Dim dtrs As Integer = 0
                    Dim drimages As String = String.Empty
                    If (dtDocumentRemarks.Rows.Count > 0) Then

                        For dtrs = 0 To dtDocumentRemarks.Rows.Count - 1
                            If drimages = String.Empty Then
                                drimages = GetPerson(dtDocumentRemarks.Rows(dtrs).Item("RemarkBy")) & " -> " & dtDocumentRemarks.Rows(dtrs).Item("Remarks")
                            Else
                                drimages = drimages & " , " & GetPerson(dtDocumentRemarks.Rows(dtrs).Item("RemarkBy")) & " -> " & dtDocumentRemarks.Rows(dtrs).Item("Remarks")
                            End If

                        Next
                        remarks = remarks & "<a class='3DHeader' onclick='CollapsePanel(" & dr("DocumentID") & ");' href='#'><td style='color:Red'>" & dr("DocumentName") & " &nbsp;&nbsp;<img src='img/remarks.png' style='cursor:hand' title='" & Server.HtmlEncode(drimages) & "' /></td></a>"
                    Else
                        remarks = remarks & "<a class='3DHeader' onclick='CollapsePanel(" & dr("DocumentID") & ");' href='#'><td>" & dr("DocumentName") & "</td></a>"
                    End If
                Else
                    remarks = remarks & "<a class='3DHeader' onclick='CollapsePanel(" & dr("DocumentID") & ");' href='#'><td>" & dr("DocumentName") & "</td></a>"

                End If

                remarks = remarks & "<td class='smallfontRt'>"
                Dim objAttachment As New NT_DocumentAttachment()
                ' Fetches the files attached to this document. dt is reused below for both the
                ' link choice and the file list.
                dt = objAttachment.GetAttachmentDetails(ProposalId, dr("DocumentID"), Me.hidCaseType.Value, -1).Tables(0)

                ' Outside status mode, applicants with files get View Files and Attach More links;
                ' the order flips when mode is "1" and iVal is 2. Without files, they get Attach
                ' Files only if AttachedFlag is 1.
                If hidDesignation.Value = "arc" And LCase(Trim(VisibleToolBar)) <> "status" Then
                    If (dt.Rows.Count > 0) Then


                        If mode = "1" And iVal = "2" Then
                            remarks = remarks & "<a href='#' class='myLink' onclick='javascript:CollapsePanel(" & dr("DocumentID") & ");' style='cursor:hand'>View Files |</a>"
                            remarks = remarks & "<a href='#' class='myLink' onclick='javascript:clkAddAttachment(" & dr("DocumentID") & ");' style='cursor:hand'>Attach More</a>"

                        Else
                            remarks = remarks & "<a href='#' class='myLink' onclick='javascript:clkAddAttachment(" & dr("DocumentID") & ");' style='cursor:hand'>Attach More</a>&nbsp;|&nbsp;"
                            remarks = remarks & "<a href='#' class='myLink' onclick='javascript:CollapsePanel(" & dr("DocumentID") & ");' style='cursor:hand'>View Files </a>"


                        End If

                    Else
                        If dr("AttachedFlag") = 1 Then
                            remarks = remarks & "<a href='#' class='myLink' onclick='javascript:clkAddAttachment(" & dr("DocumentID") & ");' style='cursor:hand'>Attach Files</a>"
                        End If
                    End If

                End If
                ' Non-applicants get an add-remark icon on attached documents, except in status
                ' mode.
                If hidDesignation.Value <> "arc" Then
                    If (dr("AttachedFlag") = 1) Then
                        If LCase(Trim(VisibleToolBar)) <> "status" Then
                            remarks = remarks + "<img src='img/addRemarks.png' style='cursor:hand' alt='Click Add Remarks' title='Click to Add Remarks' "
                            remarks = remarks & "onclick='javascript:clkAddRemarks(" & dr("DocumentID") & ");'/>"
                        End If

                    End If


                    ' Receive and verify checkboxes appear only when the department-filtered query
                    ' returned rows (bflag True).
                    If bflag Then
                        If (dr("AttachedFlag") = 1) Then
                            If (dr("ValidateFlag") = 1) Then
                                Dim objDocMasterVerification As New NT_DocumentMaster
                                Dim dtDocVerification As New DataTable
                                Dim dtDocVerificationTemp As New DataTable
                                ' Two checklist queries differ only in one flag. Equal row counts
                                ' set hidObjection to "1", and unequal counts set "0". For
                                ' example, 5 and 5 give "1", while 5 and 4 give "0". The value is
                                ' overwritten for each document that reaches this branch, so the
                                ' last such document decides it.
                                dtDocVerificationTemp = objDocMasterVerification.GetDocumentCheckList(iCaseType, hidDocProcessValue.Value, ProposalId, False, 0, 0, -1, _
                        "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, _
                         True, True, Val(hidDocumentDeptid.Value), False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
                                dtDocVerification = objDocMasterVerification.GetDocumentCheckList(iCaseType, hidDocProcessValue.Value, ProposalId, False, 0, 0, -1, _
              "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, _
               True, True, Val(hidDocumentDeptid.Value), True, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
                                If (dtDocVerificationTemp.Rows.Count = dtDocVerification.Rows.Count) Then
                                    hidObjection.Value = "1"
                                Else
                                    hidObjection.Value = "0"
                                End If
                                Dim dtDocVerificationFlag As New DataTable
                                ' A third query decides the receive checkbox. An empty result
                                ' gives a checked, disabled ChkRcv for receivers, plus an
                                ' objection checkbox. Rows give a checked, editable ChkRcv for any
                                ' role.
                                dtDocVerificationFlag = objDocMasterVerification.GetDocumentCheckList(iCaseType, hidDocProcessValue.Value, ProposalId, False, 0, 0, -1, _
                                                            "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, _
                                                             True, True, Val(hidDocumentDeptid.Value), True, False, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
                                If (dtDocVerificationFlag.Rows.Count = 0) Then

                                    If hidDesignation.Value = "rcver" Then
                                        remarks = remarks & "<input id='ChkRcv" & dr("DocumentID") & "' type='checkbox' checked='checked' disabled='disabled'  />"
                                        ' With InwardNotRaiseObjection above 0, receivers get no
                                        ' objection checkbox and the caption is left alone.
                                        If (Val(Config_Session.GetConfigValue("InwardNotRaiseObjection")) > 0) Then
                                            remarks = remarks & ""
                                        Else
                                            If (dr("ObjectionRequire") = 1) Then
                                                remarks = remarks & "<input id='chkObjection" & dr("DocumentID") & "' type='checkbox' checked='checked'/>"
                                            Else
                                                remarks = remarks & "<input id='chkObjection" & dr("DocumentID") & "' type='checkbox' />"
                                                ' An unticked objection box switches the caption to
                                                ' Raise Objection. Save then takes its objection
                                                ' path for this user.
                                                btnSave1.InnerText = "Raise Objection for " & hidDocProcessText.Value
                                            End If
                                        End If

                                    End If

                                Else
                                    remarks = remarks & "<input id='ChkRcv" & dr("DocumentID") & "' type='checkbox' checked='checked' />"
                                End If

                                objDocMasterVerification = Nothing
                                dtDocVerificationFlag = Nothing
                                dtDocVerification = Nothing
                                dtDocVerificationTemp = Nothing

                            Else

                                ' Documents whose ValidateFlag is not 1 give receivers an
                                ' unchecked ChkRcv and reset hidObjection to "0".
                                If hidDesignation.Value = "rcver" Then
                                    hidObjection.Value = "0"
                                    remarks = remarks & "&nbsp;<input id='ChkRcv" & dr("DocumentID") & "' type='checkbox' />&nbsp;"
                                End If
                            End If
                        End If
                        ' Non-receivers follow a parallel check driven by VerifiedFlag, using
                        ' different flag positions in the same three-query pattern as above.
                        If hidDesignation.Value <> "rcver" Then
                            If (dr("AttachedFlag") = 1) Then
                                If (dr("VerifiedFlag") = 1) Then
                                    Dim objDocMasterVerification As New NT_DocumentMaster
                                    Dim dtDocVerification As New DataTable
                                    Dim dtDocVerificationTemp As New DataTable
                                    dtDocVerificationTemp = objDocMasterVerification.GetDocumentCheckList(iCaseType, hidDocProcessValue.Value, ProposalId, False, 0, 0, -1, _
                            "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, _
                             True, True, Val(hidDocumentDeptid.Value), False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
                                    dtDocVerification = objDocMasterVerification.GetDocumentCheckList(iCaseType, hidDocProcessValue.Value, ProposalId, False, 0, 0, -1, _
                  "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, _
                   True, True, Val(hidDocumentDeptid.Value), False, True, True, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
                                    If (dtDocVerificationTemp.Rows.Count = dtDocVerification.Rows.Count) Then
                                        hidObjection.Value = "1"
                                    Else
                                        hidObjection.Value = "0"
                                    End If
                                    Dim dtDocVerificationFlag As New DataTable
                                    dtDocVerificationFlag = objDocMasterVerification.GetDocumentCheckList(iCaseType, hidDocProcessValue.Value, ProposalId, False, 0, 0, -1, _
                                                                "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, _
                                                                 True, True, Val(hidDocumentDeptid.Value), False, True, True, False, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
                                    If (dtDocVerificationFlag.Rows.Count = 0) Then
                                        ' Only verifiers get the disabled, pre-checked chkVerify.
                                        ' Every non-receiver in this branch gets an objection
                                        ' checkbox, pre-checked when ObjectionRequire is 1.
                                        If (hidDesignation.Value = "vrfy") Then
                                            remarks = remarks & "<input id='chkVerify" & dr("DocumentID") & "' type='checkbox' checked='checked' disabled='disabled'  />"
                                        End If
                                        If (dr("ObjectionRequire") = 1) Then
                                            remarks = remarks & "<input id='chkObjection" & dr("DocumentID") & "' type='checkbox' checked='checked'/>"
                                        Else
                                            remarks = remarks & "<input id='chkObjection" & dr("DocumentID") & "' type='checkbox' />"
                                            btnSave1.InnerText = "Raise Objection for " & hidDocProcessText.Value
                                        End If

                                    Else
                                        remarks = remarks & "<input id='chkVerify" & dr("DocumentID") & "' type='checkbox' checked='checked' />"
                                    End If

                                    objDocMasterVerification = Nothing
                                    dtDocVerificationFlag = Nothing
                                    dtDocVerification = Nothing
                                    dtDocVerificationTemp = Nothing

                                Else
                                    ' Only verifiers get an unchecked chkVerify here. hidObjection
                                    ' still resets to "0" for every role reaching this branch.
                                    If hidDesignation.Value <> "vrfy" Then
                                    Else
                                        remarks = remarks & "<input id='chkVerify" & dr("DocumentID") & "' type='checkbox' />"
                                    End If


                                    hidObjection.Value = "0"

                                End If
                            End If
                        End If
                    End If

                End If

                ' The detail panel table tbl<DocumentID> starts with class hide, and CollapsePanel
                ' toggles it. The left column holds remarks and the right column holds attached
                ' files.
                remarks = remarks & "</td></tr></table>"
                remarks = remarks & "<div class='ipsBox table_wrap'><div  class='post_block'>"
                remarks = remarks & "<table id='tbl" & dr("DocumentID") & "' class='hide' width='100%' summary='" & dr("DocumentName") & "'>"
                remarks = remarks & "<tr height='0px'><td width='60%'></td><td width='40%'></td></tr>"
                remarks = remarks & "<tr><td valign='top'><table width='100%' class='post_block'>"
                ' Remarks are fetched again for the panel, independently of the tooltip query
                ' above. Every row costs another GetPerson lookup.
                dtRemarks = objDocRemarks.GetDocumentRemarks(ProposalId, dr("DocumentID"), -1).Tables(0)
                Dim drow As Integer = 0
                If (dtRemarks.Rows.Count > 0) Then
                    For drow = 0 To dtRemarks.Rows.Count - 1
                        remarks = remarks & "<tr>"
                        remarks = remarks & "<td colspan='3'>"
                        remarks = remarks & "<img src='img/f_icon_read.png' />"
                        remarks = remarks & "<i>" & GetPerson(dtRemarks.Rows(drow).Item("RemarkBy"))
                        remarks = remarks & ":  on " & dtRemarks.Rows(drow).Item("RemarkDate")
                        remarks = remarks & " </i><ul class='post_body'><li class='desc lighter blend_links'>"
                        ' Only the remark text is HTML-encoded. The author name and date are
                        ' inserted as returned.
                        remarks = remarks & Server.HtmlEncode(Convert.ToString(dtRemarks.Rows(drow).Item("Remarks"))) & "</li>"
                        remarks = remarks & "</ul></td></tr>"
                    Next
                End If
                remarks = remarks & "</table></td><td valign='top' class='post_block'><table width='100%'>"
                ' Attachment
                Dim i As Integer = 0
                Dim iDocumentId As Integer
                If dt.Rows.Count > 0 Then

                    For i = 0 To dt.Rows.Count - 1
                        ' The id is built by string concatenation of the document id and the file
                        ' index, then converted to Integer. For example, document 12 and file 3
                        ' give "123", which becomes 123. That number names the hidDocFileName123
                        ' and hidDocFilePath123 inputs and is passed to clkDownload(123).
                        iDocumentId = dr("DocumentID") & i
                        remarks = remarks + "<tr><td width='15%'></td><td width='80%'></td><td width='5%'></td></tr><tr><td></td>"
                        ' File names and paths are HTML-encoded into hidden inputs so the client
                        ' can post them back for Download.
                        remarks = remarks + "<td valign='top' align='left'><input id='hidDocFileName" & CStr(iDocumentId) & "' type='hidden' runat='server' value='" & Server.HtmlEncode(Convert.ToString(dt.Rows(i).Item("AttachedFileName"))) & "' />"
                        remarks = remarks + "<input id='hidDocFilePath" & CStr(iDocumentId) & "' type='hidden' runat='server' value='" & Server.HtmlEncode(Convert.ToString(dt.Rows(i).Item("AttachmentPath"))) & "'/>"
                        remarks = remarks + "<img src='img/attach.gif'/><a href='#' class='post_content' "
                        remarks = remarks + "onclick='javascript:clkDownload(" + CStr(iDocumentId) + ");'>"
                        remarks = remarks & Server.HtmlEncode(Convert.ToString(dt.Rows(i).Item("AttachedFileName")))
                        remarks = remarks & "</a></td></tr><tr><td height='15px'></td></tr>"
                    Next
                End If
                remarks = remarks + "</table></td></tr><tr><td class='hide' colspan='3' id='dv" & dr("DocumentID") & "'>"
                ' Hidden remark entry row for this document. The textarea reports its length
                ' through checkWordLen, and clkSubmit sends the remark.
                remarks = remarks & "<textarea id='txtArea" & dr("DocumentID") & "' cols='60' rows='4' onkeyup='checkWordLen(this, " & dr("DocumentID") & ");'></textarea> "
                remarks = remarks + "<span id='display_count" & dr("DocumentID") & "' class='Console'>0 Characters</span>"

                remarks = remarks & "&nbsp;&nbsp;<img alt='Submit' title='Submit' src='img/btn1.bmp' onclick='clkSubmit(" & dr("DocumentID") & ")' id='btn" & dr("DocumentID") & "' /></td></tr>"
                remarks = remarks & "</table>"
                remarks = remarks & "</div></div><br /></div></div>"
            Next

        Else
            ' When neither query returns rows, the tab whose value equals hidDocProcessValue is
            ' hidden. litMenus stays cleared.
            RadTabStrip1.FindTabByValue(hidDocProcessValue.Value).Visible = False
        End If
        ' litMenus was cleared above, so a blank result leaves the list empty.
        If Trim(remarks) <> String.Empty Then
            litMenus.Text = remarks
        End If
        If bflag = False Then
        End If


    End Sub

#End Region

#Region "Save Remarks"
    ''' <summary>
    ''' Looks up remarks by the current session user for this proposal and document. If any exist it
    ''' calls Update, otherwise Save, keeping one remark per user and document. It then re-renders
    ''' the checklist so the new remark appears.
    ''' </summary>
    Private Sub SaveRemark(ByVal iDocumentId As Integer)
        Try
            Dim objDocRemarks As New B_DocumentRemarks
            Dim dt As New DataTable
            dt = objDocRemarks.GetDocumentRemarks(ProposalId, iDocumentId, CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.UserID))).Tables(0)
            With objDocRemarks
                .DocumentID = iDocumentId
                .ProposalID = ProposalId
                .RemarkBy = CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.UserID))
                ' Only the date is stored, with no time part.
                .RemarkDate = Today.Date
                .Remarks = hidRemarks.Value
            End With
            ' If the lookup returns no table, nothing is written, but loadDoc still runs.
            If Not dt Is Nothing Then
                If dt.Rows.Count > 0 Then
                    objDocRemarks.Update()
                Else
                    objDocRemarks.Save()
                End If
            End If

            loadDoc()
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try

    End Sub
#End Region

#Region "Get Person Name"
    'Load Persn Name
    Private Function GetPerson(ByVal iPersonId As Integer) As String
        ' Returns the expert's name with every "$" replaced by a space; for example, "A$B" becomes
        ' "A B". If the lookup throws, the exception is swallowed and the function returns
        ' Nothing.
        Try
            Dim objUser As New HRMS.Expert

            objUser.GetExpertByID(iPersonId, "DataSource")

            If Not objUser Is Nothing Then

                Return Replace(objUser.Name, "$", " ")
            End If
            Return "-"

        Catch ex As Exception

        End Try


    End Function
#End Region

#Region "Download File"
    ''' <summary>
    ''' Streams a document file to the browser. It prefers a copy under the proposal's Documents
    ''' folder and falls back to the uploaded-file root plus the posted relative path. A file is
    ''' sent only if it exists and resolves inside that root. Otherwise a radalert reports it
    ''' missing. Response.End stops the rest of the page.
    ''' </summary>
    Public Sub Download()


        'sPath - Source Physical Path
        'sNewPath - Destination Physical Path
        Dim sNewPath As String, sPath As String

        'sproposalPath - Relative Path
        Dim sproposalPath As String
        ' The proposal-relative folder is appended to the physical upload root below.
        sproposalPath = BPAMSCommon.getFilePath(ProposalId)

        'hidDocFilePath - Relative File Path
        'hidDocFileName - File Name
        Dim sFile As String, sRelPath As String, sNewFile As String, sNewRelPath As String
        Dim sFileLoad As String = Config_Session.UploadedFilePhysicalPath()

        sRelPath = hidDocFilePath.Value
        sFile = hidDocFileName.Value

        Try
            'Getting New Physical Path
            sNewRelPath = sproposalPath & "\Documents"
            sNewPath = sFileLoad & sNewRelPath
            Try
                'Checking for Destination Physical Folder
                If Not System.IO.Directory.Exists(sNewPath) Then
                    'Creating Physical Path
                    System.IO.Directory.CreateDirectory(sNewPath)
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

        ' For example, root R, proposal folder \P and file a.pdf give R\P\Documents\a.pdf. This
        ' path is used only when it lies inside R and the file exists.
        sNewFile = sNewPath & "\" & sFile
        'Checking for file in destination physical path
        If IsInsideFolder(sFileLoad, sNewFile) AndAlso System.IO.File.Exists(sNewFile) Then
            sPath = sNewFile
        Else
            'Taking the source path
            sPath = sFileLoad & sRelPath
        End If
        Dim download As New System.IO.FileInfo(sPath)

        ' The final path is checked again after FileInfo resolves it. The fallback path built from
        ' the posted relative path has had no check before this point.
        If download.Exists AndAlso IsInsideFolder(sFileLoad, download.FullName) Then


            Response.Clear()
            ' The header uses the posted file name as given. Content-Length comes from the file on
            ' disk.
            Response.AddHeader("Content-Disposition", "attachment; filename=" + sFile)
            Response.AddHeader("Content-Length", download.Length.ToString())
            Response.ContentType = "application/octet-stream"
            Response.WriteFile(download.FullName)
            Response.End()
        Else
            RadAjaxManager1.ResponseScripts.Add("radalert('File Does not Exist!', 200, 100, 'Alert', null, null)")
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the candidate's full path starts with the base's full path plus a
    ''' trailing separator, ignoring case. Adding the separator stops a base of "X\Up" from matching
    ''' "X\Upload\f". An empty base resolves to the current directory. Any exception, such as an
    ''' invalid path, gives False.
    ''' </summary>
    Private Function IsInsideFolder(ByVal sBase As String, ByVal sCandidate As String) As Boolean
        Try
            Dim sRoot As String = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(sBase), ".", sBase))
            If Not sRoot.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
                sRoot = sRoot & System.IO.Path.DirectorySeparatorChar
            End If
            Dim sFull As String = System.IO.Path.GetFullPath(sCandidate)
            Return sFull.StartsWith(sRoot, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "Confirm"
    ''' <summary>
    ''' Marks the proposal's documents as received by setting DocSubStatus to 1 and a receive date.
    ''' The date is now when HideDocCalender is above 0, otherwise the date entered in
    ''' txtProposalRecDate. The method refreshes the date controls through DocumentDetails and
    ''' re-enables Save.
    ''' </summary>
    Private Sub Confirm()
        Dim ObjBPStatus As BP_Proposal_Status
        Try
            Dim strTime As String
            strTime = Now.ToShortTimeString.ToString
            ObjBPStatus = New BP_Proposal_Status
            With ObjBPStatus
                If Val(Config_Session.GetConfigValue("HideDocCalender")) > 0 Then
                    ' The existing status row is loaded first, so Update writes back its other
                    ' fields. The drawing and site sub-status values are reassigned from the same
                    ' object.
                    .GetByProcessID(Val(ProposalId), "TCDataSource")
                    .ProposalID = Val(ProposalId)
                    .DocSubStatus = 1
                    .DocReceiveDate = Date.Now
                    .DwgSubStatus = ObjBPStatus.DwgSubStatus
                    .SiteSubStatus = ObjBPStatus.SiteSubStatus
                    ' In calendar-hidden mode the stamped date is shown in lblDate and copied into
                    ' the text box for the client.
                    hidDate.Value = fnCommon.convertdate(.DocReceiveDate)
                    lblDate.Text = fnCommon.convertdate(.DocReceiveDate)
                    lblDate.Visible = True

                    txtProposalRecDate.Value = fnCommon.convertdate(Date.Now)
                    .Update()

                    btnConfirmFile.Visible = False
                    tdReceivedOn3.Visible = False
                Else
                    .GetByProcessID(Val(ProposalId), "TCDataSource")
                    .ProposalID = Val(ProposalId)
                    .DocSubStatus = 1
                    ' The entered text is passed through fnCommon.convertdate before being stored
                    ' as the receive date.
                    .DocReceiveDate = fnCommon.convertdate(txtProposalRecDate.Value)
                    .DwgSubStatus = ObjBPStatus.DwgSubStatus
                    .SiteSubStatus = ObjBPStatus.SiteSubStatus

                    .Update()


                    btnConfirmFile.Visible = False
                    tdReceivedOn3.Visible = False
                    txtProposalRecDate.Value = fnCommon.convertdate(.DocReceiveDate)
                    lblDate.Text = fnCommon.convertdate(.DocReceiveDate)
                    lblDate.Visible = False
                    btnConfirmFile.Visible = False
                    tdReceivedOn3.Style.Add("display", "none")


                End If
            End With
            lblerror.Text = "Documents Received!"

            ' DocumentDetails sees DocSubStatus 1, so it takes the received branch and hides the
            ' confirm button.
            DocumentDetails(ObjBPStatus)
            btnSave1.Disabled = False
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub
#End Region

#Region "Document Details"
    ''' <summary>
    ''' Shows receipt state for a proposal status. A DocSubStatus of 0 or 4 sets hidFileNotReceived
    ''' to 1 and leaves the controls unchanged. Any other value shows the stored receive date and
    ''' hides the date input and confirm button. When the calendar is in use and the date's year is
    ''' 1900, the input and confirm button stay visible instead.
    ''' </summary>
    Private Sub DocumentDetails(ByVal objBPS As BP_Proposal_Status)

        Dim today As Date = Date.Today.Date
        ' Reset on every call, so hidFileNotReceived reflects only the status passed in.
        hidFileNotReceived.Value = 0
        If (objBPS.DocSubStatus = 0 Or objBPS.DocSubStatus = 4) Then
            hidFileNotReceived.Value = 1
            If hidDesignation.Value = "rcver" Then


            End If
        Else
            If Val(Config_Session.GetConfigValue("HideDocCalender")) > 0 Then
                btnConfirmFile.Visible = False
                txtProposalRecDate.Value = fnCommon.convertdate(objBPS.DocReceiveDate)
                hidDate.Value = fnCommon.convertdate(objBPS.DocReceiveDate)
                tdReceivedOn3.Style.Add("display", "none")
                lblDate.Visible = True
                lblDate.Text = fnCommon.convertdate(objBPS.DocReceiveDate)
            Else


                btnConfirmFile.Visible = False
                txtProposalRecDate.Value = fnCommon.convertdate(objBPS.DocReceiveDate)
                hidDate.Value = fnCommon.convertdate(objBPS.DocReceiveDate)
                tdReceivedOn3.Style.Add("display", "none")
                lblDate.Visible = True
                ' A year of 1900 reopens the date cell and shows the confirm button instead of the
                ' label. Save writes #1/1/1900# into its date argument.
                If (Year(objBPS.DocReceiveDate) = 1900) Then
                    btnConfirmFile.Visible = True
                    tdReceivedOn3.Style.Add("display", "")
                    lblDate.Visible = False
                Else
                    lblDate.Text = fnCommon.convertdate(objBPS.DocReceiveDate)
                    btnConfirmFile.Visible = False
                    tdReceivedOn3.Style.Add("display", "none")
                End If

            End If
        End If
    End Sub
#End Region

#Region "Check Document Verification Checkmark Roles"
    ''' <summary>
    ''' Maps the session designation to a role code in hidDesignation. Applicant IDs and
    ''' license-engineer IDs map to "arc", which hides the receipt table. DocumentRecvDesignationId
    ''' maps to "rcver". Membership in the DocumentVerifyDesignationId list maps to "vrfy". Anything
    ''' else maps to "". The checks run in that order, so the first match wins.
    ''' </summary>
    Private Sub CheckRoleAssignment()

        Dim Designation As Integer = CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationID))
        Dim ifDocVerify As Boolean
        ' The config value is a comma-separated list of designation IDs. Each entry is compared
        ' with the integer designation, for example "4,7" with 7, which makes the user a verifier.
        Dim arrVerifyDesgn() As String = Split(Config_Session.GetConfigValue("DocumentVerifyDesignationId"), ",")
        Dim iRow As Integer
        If arrVerifyDesgn.Length > 0 Then
            For iRow = 0 To arrVerifyDesgn.Length - 1
                If arrVerifyDesgn(iRow) = Designation Then
                    ifDocVerify = True
                End If
            Next
        End If
        If (BPAMSCommon.checkIDAvailable(Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationID), Config_Session.GetConfigValue("ApplicantIDs"))) Then
            tblDocRcv.Visible = False
            hidDesignation.Value = "arc"
        Else
            If BPAMSCommon.checkIDAvailable(Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationID), Config_Session.GetConfigValue("LicenseEngineerIDs")) Then
                tblDocRcv.Visible = False
                hidDesignation.Value = "arc"
            Else
                If Designation = Val(Config_Session.GetConfigValue("DocumentRecvDesignationId")) Then
                    hidDesignation.Value = "rcver"
                    ' Receivers and unmatched users get client calls to setControl with the
                    ' checkbox id prefixes used in loadDoc's markup.
                    RadAjaxManager1.ResponseScripts.Add("setControl('Checkbox');")
                Else
                    If ifDocVerify = True Then
                        hidDesignation.Value = "vrfy"
                    Else
                        RadAjaxManager1.ResponseScripts.Add("setControl('Checkbox', 'ChkRcv','chkVerify');")
                        hidDesignation.Value = ""
                    End If
                End If
            End If
        End If

        If hidDesignation.Value = "arc" Then
            ' For applicants on tab value 2 with Dept 1 and a positive proposal id, any
            ' conditional document list from the site-visit details is sent to the client. The
            ' list goes to setConditionalDocument, followed by clkSave(1).
            If (hidDocProcessValue.Value = 2 And hidDocumentDeptid.Value = 1 And ProposalId > 0) Then
                Dim objSiteVisitDetails As New BP_SiteVisitDetails
                Dim sDocumentList As String = Trim(objSiteVisitDetails.getConditionalDocumentList(ProposalId, 0, 0, 0))

                If sDocumentList <> String.Empty Then
                    RadAjaxManager1.ResponseScripts.Add("setConditionalDocument('Checkbox', '" & sDocumentList & "');")
                    RadAjaxManager1.ResponseScripts.Add("clkSave(1);")
                End If
            End If
        End If

    End Sub
#End Region

#Region "Save Verified Document"
    ''' <summary>
    ''' Save Document Checklist with Verification Flag
    ''' Updated on : 12/04/2013
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Save()
        ' Saves the checklist posted in HidSaveDocData. Records are separated by "#" and fields by
        ' ",". Field 0 is the document id and field 1 a flag; fields 2 to 4 fill further
        ' SaveDocmentCheckList arguments when present. For example, "12,1,1,0#15,0" gives two
        ' records. The write path for each record depends on hidVerifyObjectionIDs, the role and
        ' whether the caption contains Raise Objection.
        Dim objDocument As New NT_DocumentMaster
        Dim dtDocCheckList As New DataTable
        Dim bChkflag As Boolean = False
        Dim sComment As String = ""
        Dim sMessage As String = ""
        If HidSaveDocData.Value.Length > 0 Then
            Dim DocSplitMain() As String = HidSaveDocData.Value.Split("#")
            If DocSplitMain.Length > 0 Then
                For Document As Integer = 0 To DocSplitMain.Length - 1
                    Dim DocSplitChild() As String = DocSplitMain(Document).Split(",")
                    If DocSplitChild.Length > 1 Then
                        ' Records whose flag is 1 first look up a comment from hidIsAttached by
                        ' document id. Only the applicant path passes it on.
                        If DocSplitChild(1) = 1 Then
                            If Trim(hidIsAttached.Value) <> String.Empty Then
                                Dim DocSplitTemp() As String = hidIsAttached.Value.Split(",")
                                If DocSplitTemp.Length > 0 Then
                                    For DocRemark As Integer = 0 To DocSplitTemp.Length - 1
                                        If DocSplitTemp(DocRemark) <> String.Empty Then
                                            ' The split is limited to two parts, so "12-a-b.pdf"
                                            ' becomes "12" and "a-b.pdf".
                                            Dim DocSplitInner() As String = DocSplitTemp(DocRemark).Split(New Char() {"-"c}, 2)
                                            If DocSplitInner.Length > 0 Then
                                                If Val(DocSplitChild(0)) = DocSplitInner(0) Then
                                                    sComment = DocSplitInner(1)
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                            ' When hidVerifyObjectionIDs is "1", a record needs five fields, and
                            ' fields 3 and 4 are saved directly, whatever the role. Shorter
                            ' records are skipped.
                            If hidVerifyObjectionIDs.Value = "1" Then 'configsetting is Designation and Res 
                                If DocSplitChild.Length > 4 Then
                                    objDocument.SaveDocmentCheckList(ProposalId, Val(DocSplitChild(0)), Val(DocSplitChild(1)), Val(DocSplitChild(3)), 0, iCaseType, _
        Val(DocSplitChild(2)), Val(hidDocumentDeptid.Value), 0, "", "", "", "", 0, 0, Val(DocSplitChild(4)), 0, 0, 0, "", #1/1/1900#, "")
                                    bChkflag = True
                                End If

                            Else
                                ' Receivers not raising objections need field 2 above 0; otherwise
                                ' they get the prompt message. In client-specific mode, each
                                ' configured tab is searched for this document id, and one write
                                ' is made per matching row using that row's VerifiedFlag.
                                ' Otherwise the verify argument is 0.
                                If hidDesignation.Value = "rcver" Then
                                    If Not (btnSave1.InnerText.Contains("Raise Objection")) Then 'Later if Not Raise objection
                                        If DocSplitChild.Length > 2 Then 'Later if
                                            If Val(DocSplitChild(2)) > 0 Then
                                                If Val(Config_Session.GetConfigValue("ClientSpecific")) > 0 Then
                                                    If Not (Config_Session.GetConfigValue("ChangeDocumentLabelwithDept") Is Nothing) Then
                                                        sChangeDocumentLabel = Config_Session.GetConfigValue("ChangeDocumentLabelwithDept").ToString
                                                        If sChangeDocumentLabel <> "" Then
                                                            If sChangeDocumentLabel.Contains("#$#") = True Then
                                                                Dim sArrTabs() As String = Split(sChangeDocumentLabel, "#$#")
                                                                If sArrTabs.Length > 0 Then
                                                                    For iRow As Integer = 0 To sArrTabs.Length - 1
                                                                        ' Re-parsing the tab config here also makes every
                                                                        ' configured tab visible again in the AJAX response.
                                                                        RadTabStrip1.Tabs(iRow).Visible = True
                                                                        Dim sChangeDocName() As String = Split(sArrTabs(iRow), "%")
                                                                        If sChangeDocName.Length > 0 Then
                                                                            Dim sChangeVal() As String = sChangeDocName(0).Split("#")
                                                                            If sChangeVal.Length > 0 Then
                                                                                RadTabStrip1.Tabs(iRow).Value = sChangeVal(2)
                                                                                hidDoctype.Value = RadTabStrip1.Tabs(iRow).Value
                                                                                RadTabStrip1.Tabs(iRow).Text = sChangeVal(0)
                                                                            End If
                                                                            RadTabStrip1.Tabs(iRow).Attributes.Add("Dept", sChangeDocName(1))
                                                                            dtDocCheckList = objDocument.GetDocumentCheckList(iCaseType, RadTabStrip1.Tabs(iRow).Value, ProposalId, False, 0, 0, Val(DocSplitChild(0)), _
                                                                                    "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, _
                                                                                    False, True, -1, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
                                                                            If dtDocCheckList.Rows.Count > 0 Then
                                                                                Dim iChangeDocFlag As Integer
                                                                                For iChangeDocRow As Integer = 0 To dtDocCheckList.Rows.Count - 1

                                                                                    iChangeDocFlag = dtDocCheckList.Rows(iChangeDocRow).Item("VerifiedFlag")
                                                                                    objDocument.SaveDocmentCheckList(ProposalId, Val(DocSplitChild(0)), Val(DocSplitChild(1)), iChangeDocFlag, 0, iCaseType, _
                                                                                        Val(DocSplitChild(2)), Val(hidDocumentDeptid.Value), 0, "", "", "", "", 0, 0, 0, 0, 0, 0, "", #1/1/1900#, "")
                                                                                Next
                                                                            End If


                                                                        End If
                                                                    Next
                                                                End If
                                                            End If


                                                        End If

                                                    End If
                                                Else
                                                    objDocument.SaveDocmentCheckList(ProposalId, Val(DocSplitChild(0)), Val(DocSplitChild(1)), 0, 0, iCaseType, _
                                                   Val(DocSplitChild(2)), Val(hidDocumentDeptid.Value), 0, "", "", "", "", 0, 0, 0, 0, 0, 0, "", #1/1/1900#, "")
                                                End If
                                                bChkflag = True
                                                sMessage = "Document(s) Recieved!"
                                            Else
                                                sMessage = "Please Select to Receive Attached Document(s)"

                                            End If
                                        End If


                                    Else
                                        ' Receivers on the objection caption need five fields.
                                        ' Field 4 fills the argument the other paths leave at 0.
                                        If DocSplitChild.Length > 4 Then
                                            objDocument.SaveDocmentCheckList(ProposalId, Val(DocSplitChild(0)), Val(DocSplitChild(1)), Val(DocSplitChild(3)), 0, iCaseType, _
                                                  Val(DocSplitChild(2)), Val(hidDocumentDeptid.Value), 0, "", "", "", "", 0, 0, Val(DocSplitChild(4)), 0, 0, 0, "", #1/1/1900#, "")
                                            bChkflag = True
                                            sMessage = "Objection raised on selected documents."
                                        End If
                                    End If

                                Else
                                    ' Verifiers need field 3 above 0 to verify. On the objection
                                    ' caption they need five fields, as receivers do.
                                    If hidDesignation.Value = "vrfy" Then
                                        If Not (btnSave1.InnerText.Contains("Raise Objection")) Then  'Later if Not Raise objection
                                            If DocSplitChild.Length > 3 Then
                                                If Val(DocSplitChild(3)) > 0 Then
                                                    objDocument.SaveDocmentCheckList(ProposalId, Val(DocSplitChild(0)), Val(DocSplitChild(1)), Val(DocSplitChild(3)), 0, iCaseType, _
                                                         Val(DocSplitChild(2)), Val(hidDocumentDeptid.Value), 0, "", "", "", "", 0, 0, 0, 0, 0, 0, "", #1/1/1900#, "")

                                                    bChkflag = True
                                                    sMessage = "Document(s) Verified!"
                                                Else
                                                    sMessage = "Please Select to Verify Attached Document(s)"

                                                End If

                                            End If

                                        Else
                                            If DocSplitChild.Length > 4 Then
                                                objDocument.SaveDocmentCheckList(ProposalId, Val(DocSplitChild(0)), Val(DocSplitChild(1)), Val(DocSplitChild(3)), 0, iCaseType, _
                                               Val(DocSplitChild(2)), Val(hidDocumentDeptid.Value), 0, "", "", "", "", 0, 0, Val(DocSplitChild(4)), 0, 0, 0, "", #1/1/1900#, "")

                                                bChkflag = True
                                                sMessage = "Objection raised on selected documents."
                                            End If


                                        End If
                                    Else
                                        ' Applicants save the document with verify arguments of 0
                                        ' and pass the attachment text found above as the comment.
                                        If hidDesignation.Value = "arc" Then

                                            objDocument.SaveDocmentCheckList(ProposalId, Val(DocSplitChild(0)), Val(DocSplitChild(1)), 0, 0, iCaseType, _
                                              0, Val(hidDocumentDeptid.Value), 0, "", "", sComment, "", 0, 0, 0, 0, 0, 0, "", #1/1/1900#, "")
                                            sMessage = "Document(s) Saved Successfully!"
                                            bChkflag = True
                                        Else
                                            If DocSplitChild.Length > 4 Then
                                                objDocument.SaveDocmentCheckList(ProposalId, Val(DocSplitChild(0)), Val(DocSplitChild(1)), Val(DocSplitChild(3)), 0, iCaseType, _
                                                        Val(DocSplitChild(2)), Val(hidDocumentDeptid.Value), 0, "", "", "", "", 0, 0, Val(DocSplitChild(4)), 0, 0, 0, "", #1/1/1900#, "")

                                                bChkflag = True
                                                sMessage = "Document(s) Saved Successfully!"
                                            Else
                                                'updated 09/04/2013 Non architect layers 
                                                objDocument.SaveDocmentCheckList(ProposalId, Val(DocSplitChild(0)), Val(DocSplitChild(1)), Val(If(DocSplitChild.Length > 3, DocSplitChild(3), "")), 0, iCaseType, _
                                                      Val(If(DocSplitChild.Length > 2, DocSplitChild(2), "")), Val(hidDocumentDeptid.Value), 0, "", "", "", "", 0, 0, 0, 0, 0, 0, "", #1/1/1900#, "")
                                                bChkflag = True
                                                sMessage = "Document(s) Saved Successfully!"

                                            End If

                                        End If
                                    End If
                                End If
                            End If

                        Else


                            ' Records whose flag is not 1 are saved as plain documents when field
                            ' 1 is 0. Otherwise, unless HidSaveFlag is set, a prompt message is
                            ' recorded that depends on whether the user is an applicant.
                            If Trim(Val(DocSplitChild(1))) = 0 Then
                                ''insert normal document
                                objDocument.SaveDocmentCheckList(ProposalId, Val(DocSplitChild(0)), Val(DocSplitChild(1)), 0, 0, iCaseType, _
                                 0, Val(hidDocumentDeptid.Value), 0, " ", " ", sComment, " ", 0, 0, 0, 0, 0, 0, "", #1/1/1900#, "")
                                bChkflag = True
                                sMessage = "Document(s) Saved Successfully!"
                            Else
                                If Val(HidSaveFlag.Value) = 0 Then
                                    If hidDesignation.Value = "arc" Then
                                        sMessage = "Please Select Document(s)!"
                                    Else
                                        sMessage = "No Document(s) Attached!"
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                ' If any record was written, the last message is shown unless HidSaveFlag is above
                ' 0, and the checklist is re-rendered. If nothing was written, any recorded
                ' message is shown instead.
                If bChkflag Then
                    If Val(HidSaveFlag.Value) > 0 Then

                    Else
                        ' The message is inserted inside single quotes in the radalert script.
                        RadAjaxManager1.ResponseScripts.Add("radalert('" & sMessage & "', 300, 100, 'Alert', null, null)")
                    End If

                    loadDoc()
                Else
                    If sMessage IsNot String.Empty Then
                        RadAjaxManager1.ResponseScripts.Add("radalert('" & sMessage & "', 300, 100, 'Alert', null, null)")
                    End If
                End If

            Else 'HidSaveDocData.Value='#'
                RadAjaxManager1.ResponseScripts.Add("radalert('Please Select Document(s)!', 300, 100, 'Alert', null, null)")

            End If
        Else 'HidSaveDocData.Value='String.Empty
            RadAjaxManager1.ResponseScripts.Add("radalert('Please Select Document(s)!', 300, 100, 'Alert', null, null)")
        End If

        objDocument = Nothing
        ' Clearing the posted data means a later request does not save the same records again.
        HidSaveDocData.Value = ""
    End Sub

#End Region
#Region "Request Parameters"

    ''' <summary>
    ''' The Integer properties here use implicit conversion: a missing value gives 0 and non-numeric
    ''' text raises a conversion error. The properties using Val give 0 for non-numeric text.
    ''' </summary>
    Public ReadOnly Property ProposalId() As Integer
        Get
            Return Request.QueryString("iProposalID")
        End Get
    End Property
    Public ReadOnly Property iCaseType() As Integer
        Get
            Return Request.QueryString("iCaseType")
        End Get
    End Property
    Public ReadOnly Property VisibleToolBar() As String
        Get
            Return Request.QueryString("VisibleToolBar")
        End Get
    End Property
    ''' <summary>
    ''' Returned as a string. Page_Load compares it with 1 and 5 and loadDoc with "1", converting as
    ''' needed.
    ''' </summary>
    Public ReadOnly Property mode() As String
        Get
            Return Request.QueryString("mode")
        End Get
    End Property

    Public ReadOnly Property hideSave() As Integer
        Get
            Return Val(Request.QueryString("hideSave"))
        End Get
    End Property
    Public ReadOnly Property iVal() As Integer
        Get
            Return Val(Request.QueryString("iVal"))
        End Get
    End Property
    Public ReadOnly Property FlowType() As String
        Get
            Return Request.QueryString("FlowType")
        End Get
    End Property
    Public ReadOnly Property MessageID() As Integer
        Get
            ' Reads the iId parameter. Page_Load passes it to Message.GetMessageById to fetch the
            ' state stored in iStateval.
            Return Val(Request.QueryString("iId"))
        End Get
    End Property

#End Region

End Class
