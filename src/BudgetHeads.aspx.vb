Imports System.Web.UI.WebControls
Imports System.Web.UI

Public Class BudgetHeads
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Proposal loaded when the DataBaseUsed setting is not "NEW"; Page_Load refills it on every
    ''' request so SaveChallan can read its file number, owner, architect and department.
    ''' </summary>
    Dim objProposalAppendixA As RALNETEC.BPAMS.ProposalAppendixA
    Dim objProposal As New RALNETEC.BPAMS.B_ProjectDetails
    ''' <summary>
    ''' Records which proposal source Page_Load loaded: 1 means objProposal (project details) and 0
    ''' means objProposalAppendixA. SaveChallan reads it to pick the same object, so Page_Load must
    ''' run first, which it does because load precedes the AJAX event.
    ''' </summary>
    Private idbVal As Integer
    Private sCssClass As String

    Public ReadOnly Property MessageId() As Integer
        Get
            Return CInt(Request.QueryString("iMsgID"))
        End Get
    End Property
    Public ReadOnly Property PropopsalID() As Integer
        Get
            Return CInt(Request.QueryString("iID"))
        End Get
    End Property
    ''' <summary>
    ''' A missing or empty iChallanID gives 0, and callers treat 0 as "use Session("challanid")"
    ''' instead.
    ''' </summary>
    Public ReadOnly Property ChallanID() As Integer
        Get
            If Request.QueryString("iChallanID") Is Nothing Or Request.QueryString("iChallanID") = "" Then Return 0
            Return CInt(Request.QueryString("iChallanID"))
        End Get
    End Property
    Public ReadOnly Property iVal() As Integer
        Get
            Return CInt(Request.QueryString("iVal"))
        End Get
    End Property
    Public ReadOnly Property sModule() As String
        Get
            Return Request.QueryString("sModule")
        End Get
    End Property

    Public ReadOnly Property sType() As String
        Get
            Return Request.QueryString("sType")
        End Get
    End Property

    Public ReadOnly Property challantype() As String
        Get
            Return Request.QueryString("challantype")
        End Get
    End Property


    ''' <summary>
    ''' Runs on every request, AJAX postbacks included, so the proposal is reloaded before
    ''' RadAjaxManager1_AjaxRequest needs it. The list setup below the IsPostBack check happens only
    ''' on the first GET.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            seConfigBPAMS.Web.Config.IniPage(Page, "")
            lblChallan.Text = seConfigBPAMS.Config_Session.GetConfigValue("ChallanNo")
            Try
                ' A blank setting and any value other than "NEW" both load Appendix A. The test
                ' trims and upper-cases, so " new " also counts as NEW.
                If Not seConfigBPAMS.Config_Session.GetConfigValue("DataBaseUsed") = "" Then
                    If Trim(UCase(seConfigBPAMS.Config_Session.GetConfigValue("DataBaseUsed"))) = "NEW" Then
                        objProposal = New RALNETEC.BPAMS.B_ProjectDetails
                        objProposal.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProjectID, PropopsalID, "TCDataSource")
                        idbVal = 1
                    Else
                        objProposalAppendixA = New RALNETEC.BPAMS.ProposalAppendixA
                        objProposalAppendixA.getCALRERAProposalAppendixA(1, PropopsalID)
                        idbVal = 0
                    End If
                Else
                    objProposalAppendixA = New RALNETEC.BPAMS.ProposalAppendixA
                    objProposalAppendixA.getCALRERAProposalAppendixA(1, PropopsalID)
                    idbVal = 0
                End If
            Catch ex As Exception
                lblError.Text = ex.Message
            End Try

            If Not IsPostBack Then
                sCssClass = "smallfont"
                ' Both list boxes use "smallfont" unless BudgetHeadCssClass is configured.
                If Not seConfigBPAMS.Config_Session.GetConfigValue("BudgetHeadCssClass") = "" Then
                    sCssClass = seConfigBPAMS.Config_Session.GetConfigValue("BudgetHeadCssClass")
                End If
                cboAvailableBudgetHeads.Attributes.Add("class", sCssClass)
                cboSelectedBudgetHeads.Attributes.Add("class", sCssClass)

                ''Fill All Budget Heads
                FillAllBudgetHeads()

                ' iVal = 1 opens an existing challan, so its number and current heads are shown
                ' alongside the full list.
                If iVal = 1 Then ''''' Processing Already Existing Challan (Edit Mode)
                    GetChallanNO()
                    FillChallanRelatedBudgetHeads()
                End If

                ' The raw setting goes into a hidden field for the page. When it is exactly "1"
                ' after trimming, the BudgetIDs already on unpaid challans for this proposal are
                ' collected into hidCreatedBudgetHead.
                hidStopDuplicate.Value = Trim(seConfigBPAMS.Config_Session.GetConfigValue("StopDuplicateBudgetHeadChallanCreation"))
                If Trim(hidStopDuplicate.Value) = "1" Then
                    Dim objProposalChallanHeads As New RALNETEC.BPAMS.B_ProposalChallanHeads
                    Dim dsBudgetHead As New DataSet
                    dsBudgetHead = objProposalChallanHeads.GetUnpaidChallanBudgetHead(PropopsalID, "")
                    If Not dsBudgetHead Is Nothing AndAlso dsBudgetHead.Tables(0).Rows.Count > 0 Then
                        GetChallanBudgetHead(dsBudgetHead)
                    End If
                End If

            End If
        Catch ex As Exception
            lblError.Text = ex.Message
        End Try
    End Sub

#Region "Fill All Budget Heads in Listbox"
    ''' <summary>
    ''' Rebuilds the available-heads list from the budget master. For either piflag value, the
    ''' description filter is the trimmed, upper-cased search box text, or "All" when that is blank.
    ''' The budget type comes from sType, again "All" when blank.
    ''' </summary>
    Private Sub FillAllBudgetHeads(Optional ByVal piflag As Int16 = 1)
        Try
            Dim objMstBudgetHeads As New RALNETEC.BPAMS.B_MstBudgetHeads
            Dim objDt As New DataTable
            Dim sBdgType As String
            Dim sDescription As String
            If piflag = 2 Then
                If Not Trim(UCase(txtBudgetHead.Text)) = "" Then
                    sDescription = Trim(UCase(txtBudgetHead.Text))
                Else
                    sDescription = "All"
                End If
            Else
                If Not Trim(UCase(txtBudgetHead.Text)) = "" Then
                    sDescription = Trim(UCase(txtBudgetHead.Text))
                Else
                    sDescription = "All"
                End If
            End If

            If Trim(sType) = "" Then
                sBdgType = "All"
            Else
                sBdgType = Trim(sType)
            End If
            ' Rows come back sorted by SortID ascending, so the list order follows SortID.
            objDt = objMstBudgetHeads.GetBudgetMaster("ALL", sDescription, -1, sBdgType, "ALL", -1, " SortID ", System.Windows.Forms.SortOrder.Ascending, False, "0", "", "", -1, -1).Tables(0)
            If Not objDt Is Nothing Then
                ' With no matching rows, the existing items and any error text are left untouched.
                If objDt.Rows.Count > 0 Then
                    lblError.Text = ""
                    With cboAvailableBudgetHeads
                        .Items.Clear()
                        ' Items are inserted at the row index right after Clear, so Items(iCount)
                        ' below addresses the item just added.
                        For iCount As Integer = 0 To objDt.Rows.Count - 1
                            ' Child heads (ParentId > 0) are indented with " - " and shown brown.
                            ' Top-level calculated heads are blue, and the rest keep the default
                            ' colour.
                            If objDt.Rows(iCount).Item("ParentId") > 0 Then
                                .Items.Insert(iCount, "  -  " & objDt.Rows(iCount).Item("Description"))
                                .Items(iCount).Attributes.Add("style", "color:brown")
                            Else
                                If objDt.Rows(iCount).Item("iscalculated") = True Then
                                    .Items.Insert(iCount, objDt.Rows(iCount).Item("Description"))
                                    .Items(iCount).Attributes.Add("style", "color:blue")
                                Else
                                    .Items.Insert(iCount, objDt.Rows(iCount).Item("Description"))
                                End If
                            End If
                            ' The item value is the master ID; the client-side selection lists
                            ' depend on this.
                            .Items(iCount).Value = objDt.Rows(iCount).Item("ID")
                            ' Tooltip and AltText use AltText when it is non-blank, falling back
                            ' to Description.
                            If Trim(objDt.Rows(iCount).Item("AltText")) = "" Then
                                .Items(iCount).Attributes.Add("AltText", objDt.Rows(iCount).Item("Description"))
                                .Items(iCount).Attributes.Add("title", objDt.Rows(iCount).Item("Description"))
                            Else
                                .Items(iCount).Attributes.Add("AltText", objDt.Rows(iCount).Item("AltText"))
                                .Items(iCount).Attributes.Add("title", objDt.Rows(iCount).Item("AltText"))
                            End If
                        Next
                    End With
                End If
            End If
            objMstBudgetHeads = Nothing
            objDt = Nothing
        Catch ex As Exception
            lblError.Text = ex.Message
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Shows the challan number for the ChallanID in the query string only, with no session
    ''' fallback. It also keeps the number in Session("objchallanNo").
    ''' </summary>
    Private Sub GetChallanNO()
        Dim objProposalChallan As New RALNETEC.BPAMS.B_ProposalChallans
        Dim oDt As New DataTable
        oDt = objProposalChallan.GetChallanByChallanID(ChallanID, -1, "ALL", -1, "", System.Windows.Forms.SortOrder.Ascending).Tables(0)
        If Not oDt Is Nothing Then
            If oDt.Rows.Count > 0 Then
                lblChallanNo.Text = CStr(oDt.Rows(0).Item("challanno"))
                Session("objchallanNo") = lblChallanNo.Text
            End If
        End If
        objProposalChallan = Nothing
        oDt = Nothing
    End Sub

    ''' <summary>
    ''' Fills the selected-heads list with the heads already attached to the challan, sorted by
    ''' Description.
    ''' </summary>
    Private Sub FillChallanRelatedBudgetHeads()
        Try
            Dim oDt As New DataTable
            Dim sChallnBdgHds As String
            Dim objProposalChallanHeads As New RALNETEC.BPAMS.B_ProposalChallanHeads
            Dim iChallanID As Integer
            ' With no iChallanID in the query, the ID saved by an earlier SaveChallan in this
            ' session is used.
            If ChallanID = 0 Then
                iChallanID = CInt(Session("challanid"))
            Else
                iChallanID = ChallanID
            End If
            oDt = objProposalChallanHeads.GetAllChallanBudgetHeads(iChallanID, "Description", System.Windows.Forms.SortOrder.Ascending, "ALL", "All", False, "", "", -1).Tables(0)
            If Not oDt Is Nothing And oDt.Rows.Count > 0 Then
                With cboSelectedBudgetHeads
                    .Items.Clear()
                    For iCount As Integer = 0 To oDt.Rows.Count - 1
                        .Items.Insert(iCount, oDt.Rows(iCount).Item("Description"))
                        ' Selected items carry BudgetID as their value, which is what
                        ' RemoveBudgetHead looks up by.
                        .Items(iCount).Value = oDt.Rows(iCount).Item("BudgetID")
                        sChallnBdgHds = sChallnBdgHds + "," & oDt.Rows(iCount).Item("ID")
                    Next
                End With
            End If
            If Len(sChallnBdgHds) > 0 Then
                sChallnBdgHds = sChallnBdgHds.Remove(0, 1)
            End If
            objProposalChallanHeads = Nothing
            oDt = Nothing
        Catch ex As Exception
            lblError.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Single entry point for client AJAX calls, chosen by the argument string. "MouseMove" and
    ''' unknown arguments do nothing, and any exception is shown in lblError.
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Try
            Select Case e.Argument
                Case "savechallan"
                    SaveChallan()
                Case "removebudgethead"
                    ' The ID of the head to delete arrives through the hidDelBudgetHead text box,
                    ' not the argument.
                    Call RemoveBudgetHead(CLng(hidDelBudgetHead.Text))
                Case "search"
                    ' Flag 2 marks a search request; the filter itself comes from txtBudgetHead.
                    Call FillAllBudgetHeads(2)
                Case "MouseMove"

                Case Else

            End Select
        Catch ex As Exception
            lblError.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Gathers file number, owner and architect from whichever proposal object Page_Load loaded. In
    ''' new mode it creates the challan header; in either mode it then attaches the comma-separated
    ''' BudgetIDs posted in txtBudgetHeads. Exceptions end up in lblError.
    ''' </summary>
    Private Sub SaveChallan()
        Dim objProposalChallanHeads As New RALNETEC.BPAMS.B_ProposalChallanHeads
        Dim objProposalChallan As New RALNETEC.BPAMS.B_ProposalChallans
        Dim objCommonFunc As New fnCommon
        Dim sApplicationFileNo As String
        Dim sOwnerName As String
        Dim sArchitectname As String
        Dim deptArchitect As String
        Dim lChallanID As Long
        Dim objExpert As HRMS.Expert

        If idbVal = 0 Then
            ' The file number is VPNo when present, otherwise TempNo.
            If Not Trim(objProposalAppendixA.VPNo) = "" Then
                sApplicationFileNo = Trim(objProposalAppendixA.VPNo)
            Else
                sApplicationFileNo = Trim(objProposalAppendixA.TempNo)
            End If
            sOwnerName = objProposalAppendixA.OwnerFName
            sArchitectname = objProposalAppendixA.ArchitectTypeName
        Else
            If Not Trim(objProposal.FileNo) = "" Then
                sApplicationFileNo = Trim(objProposal.FileNo)
            Else
                sApplicationFileNo = Trim(objProposal.TempNo)
            End If
            deptArchitect = UCase(Trim(objProposal.CaseDept))
            objExpert = New HRMS.Expert
            ' The architect name comes from the applicant's expert record, with "$" replaced by
            ' spaces, so "A$B" becomes "A B".
            objExpert.GetExpertByID(objProposal.ApplicantId, "DataSource")
            If Not objExpert Is Nothing Then
                sArchitectname = Replace(objExpert.Name, "$", " ")
            End If
            sOwnerName = objProposal.OwnerName
        End If


        Try
            If iVal = 0 Then '''' iVal is 0 for creating a new challan
                With objProposalChallan
                    .ProposalID = PropopsalID
                    If (PropopsalID > 0) Then
                        ' The property address is looked up only for a positive proposal ID.
                        .Address = BPAMSCommon.getPropoertyAddress(CStr(PropopsalID))
                    End If
                    ' Users whose class equals the DCRCellID setting get a scrutiny challan with
                    ' the BDC numbering sequence. Everyone else gets the development sequence,
                    ' with the type taken from the challantype query value.
                    If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserClass) = Val(seConfigBPAMS.Config_Session.GetConfigValue("DCRCellID")) Then
                        .ChallanNo = BPAMSCommon.GenerateNumber(seConfigBPAMS.clsDocNumber.enDocumentList.BeldatoBDCChallan)
                        .ChallanType = RALNETEC.BPAMS.clsEnums.enChallanType.Scrutiny
                    Else
                        .ChallanNo = BPAMSCommon.GenerateNumber(seConfigBPAMS.clsDocNumber.enDocumentList.BeldatoDevelopmentChallan)
                        Dim enChlnType As Integer
                        ' Matching: "general" must be exact lower case, "reg" and "cancellation"
                        ' are case-insensitive, blank means general, and anything else stores -1.
                        ' So "General" yields -1.
                        If Trim(challantype) = "general" Then
                            enChlnType = RALNETEC.BPAMS.clsEnums.enChallanType.GeneralChallan
                        ElseIf Trim(LCase(challantype)) = "reg" Then
                            enChlnType = RALNETEC.BPAMS.clsEnums.enChallanType.reregChallan
                        ElseIf Trim(LCase(challantype)) = "cancellation" Then
                            enChlnType = RALNETEC.BPAMS.clsEnums.enChallanType.Cancellation
                        ElseIf Trim(challantype) = "" Then
                            enChlnType = RALNETEC.BPAMS.clsEnums.enChallanType.GeneralChallan
                        Else
                            enChlnType = -1
                        End If
                        .ChallanType = enChlnType
                    End If
                    ' GetHashCode on the enum yields its underlying integer, which is what gets
                    ' stored.
                    .ChallanStatus = RALNETEC.BPAMS.clsEnums.enChallanStatus.FillUpStart.GetHashCode
                    .CreatedOn = Now
                    .Challandate = Now
                    .TotalAmountBySystem = CDbl(0)
                    .CreatorClsId = RALNETEC.BPAMS.clsEnums.enUserType.DistrictCheckingCell
                    .CreatorId = CLng(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.HasEmpCode))
                    .PrevPaidAmount = CDbl(0)
                    .TotalAmountByAuthority = CDbl(0)
                    .FileNo = sApplicationFileNo
                    If idbVal = 0 Then
                        .DeptType = UCase(Trim(objProposalAppendixA.CaseDept))
                    Else
                        .DeptType = deptArchitect
                    End If
                    .OwnerName = sOwnerName
                    .ArchitectName = sArchitectname
                    .CreateChallan()
                    ' The new ID is read only after CreateChallan has run.
                    lChallanID = objProposalChallan.ChallanId
                End With
            Else
                If ChallanID = 0 Then
                    lChallanID = CLng(Session("challanid"))
                Else
                    lChallanID = ChallanID
                End If
            End If
            ' Saving the ID in the session and the hidden field lets later requests without
            ' iChallanID (remove, refresh) work on the same challan.
            Session("challanid") = lChallanID
            hidChallanId.Value = CStr(lChallanID)
            ' Heads are attached only when a positive challan ID exists.
            If lChallanID > 0 Then
                If iVal = 0 Then
                    Dim arBudgetHeads() As String
                    ' Each comma-separated entry must parse as an integer. For example, "3,7"
                    ' creates heads 3 and 7. An empty or non-numeric entry throws at CInt, leaving
                    ' earlier entries saved and the message in lblError.
                    arBudgetHeads = Split(Me.txtBudgetHeads.Text, ",")
                    For Each sBudgetHead As String In arBudgetHeads
                        Dim iBudgetHead As Integer = CInt(sBudgetHead)
                        With objProposalChallanHeads
                            .AmountByAuthority = 0
                            .AmountBySystem = 0
                            .BudgetID = iBudgetHead
                            .ChallanID = CInt(lChallanID)
                            .CreateChallanBudgetHeads()
                        End With
                    Next
                ElseIf iVal = 1 Then
                    ' Reset by the inner loop on each submitted head; True means the head is
                    ' already on the challan.
                    Dim sHead As Boolean = False
                    Dim dsMstBudgetHeads As New RALNETEC.BPAMS.B_ProposalChallanHeads
                    Dim dsChldBdgHd As DataSet
                    dsChldBdgHd = dsMstBudgetHeads.GetAllChallanBudgetHeads(lChallanID, "Description", System.Windows.Forms.SortOrder.Ascending, "ALL", "All", False, "", "", -1)
                    If dsChldBdgHd.Tables(0).Rows.Count > 0 Then
                        Dim arBudgetHeads() As String
                        arBudgetHeads = Split(txtBudgetHeads.Text, ",")
                        For Each sBudgetHead As String In arBudgetHeads
                            Dim iBudgetHead As Integer = CInt(sBudgetHead)
                            ' Stops at the first row with the same BudgetID. For example, with
                            ' existing heads 3 and 5 and submitted "3,8", only 8 is created.
                            For iRowCount As Integer = 0 To dsChldBdgHd.Tables(0).Rows.Count - 1
                                If iBudgetHead = dsChldBdgHd.Tables(0).Rows(iRowCount).Item("BudgetID") Then
                                    sHead = True
                                    Exit For
                                Else
                                    sHead = False
                                End If
                            Next
                            If sHead = False Then
                                With objProposalChallanHeads
                                    .AmountByAuthority = 0
                                    .AmountBySystem = 0
                                    .BudgetID = iBudgetHead
                                    .ChallanID = CInt(lChallanID)
                                    .CreateChallanBudgetHeads()
                                End With
                            End If
                        Next
                    Else
                        ' A challan with no heads yet gets every submitted head, as in new mode.
                        Dim arBudgetHeads() As String
                        arBudgetHeads = Split(txtBudgetHeads.Text, ",")
                        For Each sBudgetHead As String In arBudgetHeads
                            Dim iBudgetHead As Integer = CInt(sBudgetHead)
                            With objProposalChallanHeads
                                .AmountByAuthority = 0
                                .AmountBySystem = 0
                                .BudgetID = iBudgetHead
                                .ChallanID = CInt(lChallanID)
                                .CreateChallanBudgetHeads()
                            End With
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            lblError.Text = ex.Message
        End Try
        objProposalChallan = Nothing
        objProposalChallanHeads = Nothing
    End Sub

    ''' <summary>
    ''' Deletes the head from the challan stored in the database, then drops it from the selected
    ''' list. The available list is rebuilt afterwards, still filtered by any current search text.
    ''' </summary>
    Private Sub RemoveBudgetHead(ByVal plBudgetHeadid As Long)
        Dim objProposalChallanHeads As New RALNETEC.BPAMS.B_ProposalChallanHeads
        Dim lChallanId As Long
        ' The query-string ID wins when positive; otherwise the session ID from SaveChallan is
        ' used.
        If ChallanID > 0 Then
            lChallanId = ChallanID
        Else
            lChallanId = CLng(Session("challanid"))
        End If
        objProposalChallanHeads.RemoveBudgetHeadsFromChallan(lChallanId, plBudgetHeadid)
        cboSelectedBudgetHeads.Items.Remove(cboSelectedBudgetHeads.Items.FindByValue(CStr(plBudgetHeadid)))
        objProposalChallanHeads = Nothing
        Call FillAllBudgetHeads()
    End Sub

    ''' <summary>
    ''' Appends each row's BudgetID to hidCreatedBudgetHead, comma-separated, keeping any value
    ''' already there. For example, an empty field and rows 2 and 6 give "2,6".
    ''' </summary>
    Private Sub GetChallanBudgetHead(ByVal DSB_ProposalChallanHeads As DataSet)
        For iCounter As Integer = 0 To DSB_ProposalChallanHeads.Tables(0).Rows.Count - 1
            If Trim(hidCreatedBudgetHead.Value) = "" Then
                hidCreatedBudgetHead.Value = DSB_ProposalChallanHeads.Tables(0).Rows(iCounter).Item("BudgetID")
            Else
                hidCreatedBudgetHead.Value = Trim(hidCreatedBudgetHead.Value) + "," + Trim(CStr(DSB_ProposalChallanHeads.Tables(0).Rows(iCounter).Item("BudgetID")))
            End If
        Next
    End Sub


End Class
