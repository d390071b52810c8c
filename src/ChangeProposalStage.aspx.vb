' Lets a user look up an approved proposal by its file number and move it back to the in-process
' stage. An Ajax request with the argument "get" loads the proposal's details and its demand notes
' into labels and the fpChallanInfo grid. An Ajax request with "change" repeats the same checks
' against fresh data and, if they pass, deletes the unpaid demand notes, resets the proposal's
' status and approval date, and resubmits its message-flow document. The change is blocked when
' the proposal is not approved, when its message mode is "2" (reported as a final permission
' letter), or when a demand note under the configured budget heads is paid. The hidden fields
' hiddenProposalStage and hiddenChallanStatus carry these check results between methods, and
' btnChangeStage.Disabled and lblError report the outcome.
Imports CSMsgFLow
Imports RALNETEC.BPAMS
Imports System.Web.UI.WebControls

Partial Public Class ChangeProposalStage
    Inherits System.Web.UI.Page

#Region "Page Load"
    ''' <summary>
    ''' Runs on every request, Ajax callbacks included. The configuration setup comes first because
    ''' the session config lookups used below and in the other methods read from it.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            '----------Initialize Configuration Setting File------------
            seConfigBPAMS.Web.Config.IniPage(Page, "")
            '----------Initialize Common Class---------
            Dim oCommon As New fnCommon

            Call fnCommon.SetSpreadHeaders(fpChallanInfo.ActiveSheetView)
            If Not IsPostBack Then
                lblFileNotext.Text = "Enter " + seConfigBPAMS.Config_Session.GetConfigValue("BCPNo")
                ' The button starts disabled on first load and is enabled only by Displaydetails
                ' once a proposal has been found.
                btnChangeStage.Disabled = True

            End If
        Catch ex As Exception
            ' A setup failure is shown in the error label instead of breaking the page.
            lblError.Text = ex.Message
        End Try


    End Sub
#End Region

#Region "Get Proposal Information"
    ''' <summary>
    ''' Handles the "get" request. The "GetValueFrom" setting chooses the path: only "blank" does
    ''' any work, while "enum", "xml" and any other value leave the page unchanged.
    ''' </summary>
    Private Sub GetProposalInfo()
        Dim msDataSource As String = seConfigBPAMS.Config_Session.GetConfigValue("GetValueFrom")
        Dim iProposalId As Integer
        Dim objProposalAppendixA As RALNETEC.BPAMS.ProposalAppendixA
        Select Case LCase(msDataSource)
            Case "blank"
                ' Displaydetails returns 0 when no proposal matches, so the demand-note grid is
                ' filled only for a real ID.
                iProposalId = CInt(Displaydetails())
                If iProposalId > 0 Then
                    Call DisplayChallanInfo(iProposalId)

                End If
                Exit Select
            Case "enum"
                Return
            Case "xml"
                Exit Select
        End Select
    End Sub
#End Region

#Region "Display Proposal Details"
    ''' <summary>
    ''' Fills the detail labels for the proposal whose file number is in txtFileNo and returns its
    ''' ID, or 0 if none matches. The button is enabled first, then the not-found path, each
    ''' blocking rule and the Catch disable it again. It therefore ends enabled only for an approved
    ''' proposal that is not in final-letter mode, and DisplayChallanInfo may still disable it
    ''' afterwards.
    ''' </summary>
    Public Function Displaydetails() As Long

        '----------Initialize Common Class---------
        Dim oCommon As New fnCommon
        Dim oProposalAppendixA As New RALNETEC.BPAMS.ProposalAppendixA
        Dim oCalreraUtility As New DataTable
        Dim ProposalId As Long
        btnChangeStage.Disabled = False
        Try
            lblError.Text = ""
            Dim sProposalId As String = Trim(UCase(txtFileNo.Text))
            ProposalId = GetProposalid()
            If ProposalId > 0 Then
                With oProposalAppendixA
                    Call .getCALRERAProposalAppendixA(1, ProposalId)
                    If Not oProposalAppendixA Is Nothing Then
                        With oProposalAppendixA
                            lblPELNETIXNoHead.Text = seConfigBPAMS.Config_Session.GetConfigValue("BCPNo")
                            ' The VP number is preferred; the temporary number is shown only when
                            ' the VP number is blank.
                            If Trim(.VPNo) <> "" Then
                                lblFileno.Text = .VPNo
                            Else
                                lblFileno.Text = .TempNo
                            End If
                            lblDate.Text = oCommon.convertdate(.ProposalDate)
                            lblPinNo.Text = .PropUniqueID
                            ' The trimmed text is compared numerically with each integer case, so
                            ' " 2" shows "Addition/Alteration". Text that is not a number makes
                            ' the comparison throw, which ends in the Catch below.
                            Select Case Trim(.CaseType)
                                Case 1 : lblCasetype.Text = "New Construction"
                                Case 2 : lblCasetype.Text = "Addition/Alteration"
                                Case 3 : lblCasetype.Text = "Renewal/Revalidation"
                                Case 4 : lblCasetype.Text = "Compounding"
                                Case 5 : lblCasetype.Text = "Demolition"
                                Case 6 : lblCasetype.Text = "Re-construction"
                                Case 7 : lblCasetype.Text = "Sub-division of Land"
                                Case 8 : lblCasetype.Text = "Other"
                                Case Else : lblCasetype.Text = "--"
                            End Select

                            Select Case Trim(.ProposalType)
                                Case 1 : lblProposaltype.Text = "Residential"
                                Case 2 : lblProposaltype.Text = "Commercial"
                                Case 3 : lblProposaltype.Text = "Residential / Commercial"
                                Case 4 : lblProposaltype.Text = "Office Staff Quaters"
                                Case 5 : lblProposaltype.Text = "Industrial"
                                Case 6 : lblProposaltype.Text = "Public/Semi Public (Institutional)"
                                Case 7 : lblProposaltype.Text = "Utility Services"
                                Case Else : lblProposaltype.Text = "--"
                            End Select
                            ' Example: CaseDept "A" with PahMName "B" shows "A+B". A blank
                            ' department shows "---" even when the other name is set.
                            If Trim(.CaseDept) <> "" Then
                                lblPermissiontype.Text = Trim(.CaseDept)
                                If Trim(.PahMName) <> "" Then
                                    lblPermissiontype.Text = lblPermissiontype.Text & "+" & Trim(.PahMName)
                                End If
                            Else
                                lblPermissiontype.Text = "---"
                            End If
                            Select Case Trim(.ProposedProject)
                                Case 1 : lblProposedProject.Text = "Building Plan"
                                Case 2 : lblProposedProject.Text = "Layout Plan"
                                Case Else : lblProposedProject.Text = "--"
                            End Select

                            Select Case Trim(.CaseSubType)
                                Case 1 : lblTenancy.Text = "Lease hold"
                                Case 2 : lblTenancy.Text = "Free hold"
                                Case 3 : lblTenancy.Text = "Sitiban"
                                Case Else : lblTenancy.Text = "--"
                            End Select

                            ' Status 2 is split by CurrentStage 1 to 3. A status with no case
                            ' here, such as 7, leaves the label's previous text in place.
                            Select Case Trim(.ProposalStatus)
                                Case 1
                                    lblProposalstatus.Text = "Scrutiny Pending"
                                Case 2
                                    If .CurrentStage = 1 Then
                                        lblProposalstatus.Text = "Rejected (Objection)"
                                    ElseIf .CurrentStage = 2 Then
                                        lblProposalstatus.Text = "Rejected (Show Cause)"
                                    ElseIf .CurrentStage = 3 Then
                                        lblProposalstatus.Text = "Rejected (Final Rejection)"
                                    Else
                                        lblProposalstatus.Text = "Rejected"
                                    End If
                                Case 3
                                    lblProposalstatus.Text = "Approved"
                                Case 4
                                    lblProposalstatus.Text = "In Process"
                                Case 8
                                    lblProposalstatus.Text = "Stop Permission"
                                Case 5
                                    lblProposalstatus.Text = "Compliance Pending"
                                Case 6
                                    lblProposalstatus.Text = "Rejected (Initial Scrutiny Failed)"
                            End Select
                            ' Cleared before GetMessageMode so a value from an earlier lookup
                            ' cannot trigger the final-letter check, because GetMessageMode writes
                            ' it only for some message states.
                            hiddenProposalStage.Value = ""
                            Call GetMessageMode(.DocID)
                            ' The approval check is tested before the final-letter check, so only
                            ' one of the two messages is shown.
                            If Trim(.ProposalStatus) <> "3" Then
                                lblError.Text = "This proposal is not yet approved, you can not change it's stage to inprocess"
                                btnChangeStage.Disabled = True
                            ElseIf hiddenProposalStage.Value = "2" Then
                                lblError.Text = "Final Permission Letter is issued for this proposal, change of stage is not allowed"
                                btnChangeStage.Disabled = True

                            End If
                        End With
                    End If
                End With
            Else
                btnChangeStage.Disabled = True
            End If
        Catch ex As Exception
            lblError.Text = ex.Message
            btnChangeStage.Disabled = True
        End Try
        ' The ID is returned even when the Catch ran, so the caller may still load demand notes
        ' for it.
        Return ProposalId
    End Function
#End Region

#Region "Display Challan Details"
    ''' <summary>
    ''' Loads the proposal's demand notes, filtered by the heads in "BudgetHeadsforproposalstage",
    ''' into fpChallanInfo, one row per record. It also records in hiddenChallanStatus whether any
    ''' of them is paid. ChangeStage depends on that flag being current, which is why it calls this
    ''' method again just before deleting anything.
    ''' </summary>
    Private Sub DisplayChallanInfo(ByVal iProposalid As Long)

        Dim dsSearchData As New DataSet
        Dim dsfilter As New DataSet
        Dim oChallan As RALNETEC.BPAMS.CALRERAChallan
        Dim sHeads As String = seConfigBPAMS.Config_Session.GetConfigValue("BudgetHeadsforproposalstage")
        ' Reset on every call so the flag reflects only this lookup. Any paid row among the
        ' configured budget heads, or a failure while reading them, sets it to "1", and that
        ' blocks the change.
        hiddenChallanStatus.Value = "0"
        Try
            oChallan = New RALNETEC.BPAMS.CALRERAChallan
            dsSearchData = oChallan.GetChallanRecord(iProposalid, -1, "ALL", "ALL", #1/1/1900#, #1/1/1900#, 2, "", System.Windows.Forms.SortOrder.Ascending, -1, "", sHeads, False, 1, "0", 0, "")
            If Not dsSearchData Is Nothing Then
                If dsSearchData.Tables.Count > 0 Then
                    If dsSearchData.Tables(0).Rows.Count > 0 Then

                        ' The grid is sized to the result first so every row index used below
                        ' exists; each row's Tag keeps its ChallanID.
                        fpChallanInfo.Rows.Count = dsSearchData.Tables(0).Rows.Count
                        With fpChallanInfo
                            For i As Integer = 0 To dsSearchData.Tables(0).Rows.Count - 1
                                .Rows(i).Tag = dsSearchData.Tables(0).Rows(i)("ChallanID")
                                .Cells(i, 0).Text = IIf(dsSearchData.Tables(0).Rows(i)("ChallanNo").trim.length = 0, "-", dsSearchData.Tables(0).Rows(i)("ChallanNo"))
                                ' Example: 1234567.5 is shown as "1,234,567.50".
                                .Cells(i, 1).Text = Format(CDbl(dsSearchData.Tables(0).Rows(i)("TotalChallanAmount")), "##,###,##0.00")
                                If dsSearchData.Tables(0).Rows(i)("ChallanStatus") = 1 Then
                                    .Cells(i, 2).Text = "Paid"
                                    hiddenChallanStatus.Value = "1"
                                    .Rows(i).Font.Bold = True
                                    .Rows(i).Font.Size = FontUnit.Point(8)
                                    .Rows(i).Font.Name = "Verdana"
                                    .Rows(i).ForeColor = Drawing.Color.Red
                                Else
                                    .Cells(i, 2).Text = "UnPaid"
                                    ' The error is cleared only while the button is enabled, so a
                                    ' blocking message from Displaydetails survives an unpaid row.
                                    If Not btnChangeStage.Disabled Then lblError.Text = ""
                                End If
                                ' GetDescription runs its own queries, so each demand note adds
                                ' further database calls.
                                .Cells(i, 3).Text = GetDescription(dsSearchData.Tables(0).Rows(i)("challanid"))
                            Next
                        End With
                    Else
                        ' Only an empty table clears the grid; a missing dataset or table leaves
                        ' the previous rows shown.
                        fpChallanInfo.Rows.Count = 0
                    End If
                End If
            End If
            ' Checked after the loop, so one paid row anywhere in the result blocks the change.
            If hiddenChallanStatus.Value = "1" Then
                lblError.Text = "Demand Note(s) created and paid for this proposal, change status is not allowed"
                btnChangeStage.Disabled = True

            End If
        Catch ex As Exception
            lblError.Text = ex.Message
            ' A failed lookup sets the same flag as a paid note, so ChangeStage stops when the
            ' lookup fails.
            hiddenChallanStatus.Value = "1"
            btnChangeStage.Disabled = True
        End Try
        oChallan = Nothing
        dsSearchData = Nothing
    End Sub
#End Region

#Region "Ajax Request"
    ''' <summary>
    ''' The client's argument is compared in lower case; arguments other than "get" and "change" are
    ''' ignored.
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Select Case LCase(e.Argument)
            Case "get"
                GetProposalInfo()
            Case "change"
                ' The change runs only for the proposal on display. The typed file number must
                ' equal the shown VP or temporary number, ignoring case and surrounding spaces.
                If (UCase(Trim(txtFileNo.Text)) = UCase(Trim(lblFileno.Text))) Then
                    Call ChangeStage()
                Else
                    lblError.Text = "Please Get proposal Details first!!!"
                    btnChangeStage.Disabled = True
                End If


        End Select
    End Sub
#End Region

#Region "Check where the Proposal is present Draft/ Final "
    ''' <summary>
    ''' Loads the message-flow record for the proposal's document and shows "[Draft]" or "[Final]"
    ''' in lblProposalStage. hiddenProposalStage is written only when the message is Created or
    ''' Revised; in any other state it keeps the value the caller set, which is why both callers
    ''' clear it first.
    ''' </summary>
    Private Sub GetMessageMode(ByVal iDocid As Long)
        Dim oMsg As New CSMsgFLow.Message
        oMsg.GetMessageById(iDocid)
        lblProposalStage.Text = "---"
        If oMsg.State = clsMsgCommon.MsgState.Created Or oMsg.State = clsMsgCommon.MsgState.Revised Then
            lblProposalStage.Text = " [Draft]"
            If Not oMsg Is Nothing Then
                hiddenProposalStage.Value = CStr(oMsg.MessageMode())
                If oMsg.MessageMode() = CSMsgFLow.Message.enMessageMode.Notice_Final Then
                    lblProposalStage.Text = "[Final]"
                End If

            End If
        End If
        oMsg = Nothing
    End Sub
#End Region

#Region "Get Description"
    ''' <summary>
    ''' Builds the budget-head description shown for one demand note. Example: detail rows with
    ''' ParentID 12 and Amount 50, ParentID 15 and Amount 0, and ParentID 20 and Amount 10 give
    ''' "12,20", which is passed to GetBudgetMaster; the first Description in that descending SortID
    ''' result is returned. With no positive amount, or no master row found, "---" is returned.
    ''' </summary>
    Function GetDescription(ByVal iChallanid As Integer)

        Dim sDescription As String
        Dim oBudgetMasterChallan As New RALNETEC.BPAMS.CALRERABudgetChallanDetails
        Dim dsbudgetmasterfilter As New DataSet
        Dim i As Integer
        Dim sBudgetHeadDescription As String = "---"

        dsbudgetmasterfilter = oBudgetMasterChallan.GetBudgetMasterChallan("ALL", "ALL", -1, "ALL", "ALL", -1, " SortID ", iChallanid, System.Windows.Forms.SortOrder.Ascending, False, False, False)
        If dsbudgetmasterfilter.Tables(0).Rows.Count > 0 Then
            For i = 0 To dsbudgetmasterfilter.Tables(0).Rows.Count - 1
                If dsbudgetmasterfilter.Tables(0).Rows(i)("Amount") > 0 Then
                    sDescription = sDescription & dsbudgetmasterfilter.Tables(0).Rows(i)("ParentID") & ","
                End If
            Next
            ' sDescription starts as Nothing, so when no amount is positive it is still empty here
            ' and the placeholder is returned.
            If String.IsNullOrEmpty(sDescription) Then Return sBudgetHeadDescription
            sDescription = sDescription.TrimEnd(","c)
            ' When the only collected ParentID is "0", the first detail row's ID is looked up
            ' instead, with 0 rather than -1 as the sixth argument. A list such as "0,0" takes the
            ' other branch.
            If Trim(sDescription) = "0" Then
                dsbudgetmasterfilter = oBudgetMasterChallan.GetBudgetMaster(dsbudgetmasterfilter.Tables(0).Rows(0)("ID"), "ALL", -1, "ALL", "ALL", 0, " SortID ", System.Windows.Forms.SortOrder.Descending)

            Else
                dsbudgetmasterfilter = oBudgetMasterChallan.GetBudgetMaster(sDescription, "ALL", -1, "ALL", "ALL", -1, " SortID ", System.Windows.Forms.SortOrder.Descending)
            End If

            If dsbudgetmasterfilter.Tables(0).Rows.Count > 0 Then

                sBudgetHeadDescription = Trim(dsbudgetmasterfilter.Tables(0).Rows(0)("Description"))

            End If
        End If
        Return sBudgetHeadDescription
    End Function

#End Region

#Region "Change Stage"
    ''' <summary>
    ''' Performs the stage change for the proposal on display. It repeats every check from the "get"
    ''' path against fresh data, in order: approval status, message mode, then paid demand notes.
    ''' Each failure exits before anything is changed, and the proposal and its document are updated
    ''' only when deleteChallan returns True.
    ''' </summary>
    Private Sub ChangeStage()
        Dim iProposalid As Long
        Dim bDeleteChallan As Boolean
        iProposalid = GetProposalid()
        If iProposalid > 0 Then
            Dim oCurrentProposal As New RALNETEC.BPAMS.ProposalAppendixA
            oCurrentProposal.getCALRERAProposalAppendixA(1, iProposalid)
            If Trim(oCurrentProposal.ProposalStatus) <> "3" Then
                lblError.Text = "This proposal is not yet approved, you can not change it's stage to inprocess"
                btnChangeStage.Disabled = True
                Exit Sub
            End If
            ' Cleared so only this call's GetMessageMode result is tested.
            hiddenProposalStage.Value = ""
            Call GetMessageMode(oCurrentProposal.DocID)
            If hiddenProposalStage.Value = "2" Then
                lblError.Text = "Final Permission Letter is issued for this proposal, change of stage is not allowed"
                btnChangeStage.Disabled = True
                Exit Sub
            End If
            ' Reloads the grid and refreshes hiddenChallanStatus. When the flag is set,
            ' DisplayChallanInfo has already shown the message and disabled the button.
            Call DisplayChallanInfo(iProposalid)
            If hiddenChallanStatus.Value = "1" Then
                Exit Sub
            End If
            ' Deletion comes after all checks, so no demand note is removed from a proposal that
            ' would be refused anyway.
            bDeleteChallan = deleteChallan(iProposalid)
            If bDeleteChallan = True Then
                Dim odocument As New CSMsgFLow.VMsgDocument
                Dim oproposalAppendix As New RALNETEC.BPAMS.ProposalAppendixA
                Dim oCommon As New fnCommon
                With oproposalAppendix
                    ' The proposal is read again after the deletions. It is saved with status "4",
                    ' which Displaydetails shows as "In Process", and its approval date is reset
                    ' to 01/01/1900.
                    .getCALRERAProposalAppendixA(1, iProposalid)
                    .ApprovalDate = "01/01/1900"
                    .ProposalStatus = "4"
                    .updateProposalAnnexureA()
                    ' The proposal's document is fetched by DocID and saved as Submitted, in
                    ' default message mode, with the proposal's ArchitectID as its source.
                    odocument = odocument.GetDocumentById(.DocID, 0)
                    odocument.MsgSrcClsId = 5
                    odocument.MsgSrcId = .ArchitectID
                    odocument.State = CSMsgFLow.clsMsgCommon.MsgState.Submitted
                    odocument.MessageMode = CSMsgFLow.Message.enMessageMode.[Default]
                    odocument.MessageManagementChanged = True
                    odocument.Update()
                    lblProposalStage.Text = "---"
                    lblProposalstatus.Text = "In Process"
                    lblError.Text = "Proposal moved to In Process/ Complied by Architect list."
                End With
                oCommon = Nothing
            End If
        End If
    End Sub
#End Region

#Region "Get Proposal id"
    ''' <summary>
    ''' Searches proposals by the trimmed, upper-cased text in txtFileNo and returns the proposalid
    ''' of the first row. When nothing matches it returns 0 and shows "File No. Not Present".
    ''' Displaydetails and ChangeStage both call it, so each works from the current text box value
    ''' rather than a stored ID.
    ''' </summary>
    Public Function GetProposalid() As Long
        '----------Initialize Common Class---------
        Dim oCommon As New fnCommon
        Dim oProposalAppendixA As New RALNETEC.BPAMS.ProposalAppendixA
        Dim oCalreraUtility As New DataTable
        Dim ProposalId As Long = 0
        Dim sBCPno As String = Trim(UCase(txtFileNo.Text))
        oCalreraUtility = oProposalAppendixA.getProposalbyBCPNo(sBCPno, -1, -1, "", 0, "Msg.MsgCreateDt", False, -1).Tables(0)
        If Not oCalreraUtility Is Nothing Then
            If oCalreraUtility.Rows.Count > 0 Then
                ProposalId = CLng(oCalreraUtility.Rows(0)("proposalid"))

            Else
                lblError.Text = "File No. Not Present"
            End If
        Else
            lblError.Text = "File No. Not Present"

        End If
        Return ProposalId
    End Function
#End Region

#Region "Delete the Unpaid Challan"
    ''' <summary>
    ''' Deletes the proposal's unpaid demand notes when the "challandeletionmode" setting is "1";
    ''' any other mode reports that the notes must be removed first and returns False. It returns
    ''' True only when the mode-"1" pass finishes. A paid row, a failed delete or an exception
    ''' leaves the result False, and ChangeStage then changes nothing.
    ''' </summary>
    Public Function deleteChallan(ByVal iProposalid As Long) As Boolean
        Dim sMode As String
        Dim dsSearchData As New DataSet
        Dim oChallan As RALNETEC.BPAMS.CALRERAChallan
        Dim sHeads As String = seConfigBPAMS.Config_Session.GetConfigValue("BudgetHeadsforproposalstage")
        sMode = seConfigBPAMS.Config_Session.GetConfigValue("challandeletionmode")
        Try
            Select Case LCase(sMode)
                Case "1"
                    oChallan = New RALNETEC.BPAMS.CALRERAChallan
                    ' Unlike the lookup in DisplayChallanInfo, this one does not pass the
                    ' configured heads list and uses 0 instead of 2 as the seventh argument. The
                    ' rows it deletes can therefore differ from the rows shown in the grid.
                    dsSearchData = oChallan.GetChallanRecord(iProposalid, -1, "ALL", "ALL", #1/1/1900#, #1/1/1900#, 0, "", System.Windows.Forms.SortOrder.Ascending, -1, "", "", False, 1, "0", 0, "")
                    If Not dsSearchData Is Nothing Then
                        If dsSearchData.Tables.Count > 0 Then
                            If dsSearchData.Tables(0).Rows.Count > 0 Then
                                ' Each returned row is checked and deleted, by its
                                ' challan number.
                                For i As Integer = 0 To dsSearchData.Tables(0).Rows.Count - 1
                                ' A paid row stops the loop at once, and Exit Function returns the
                                ' default False. Notes deleted before that row stay deleted.
                                If dsSearchData.Tables(0).Rows(i)("ChallanStatus") = 1 Then
                                    lblError.Text = "This Demand Note(s) is Paid, You Can not Delete this."
                                    Exit Function
                                Else
                                    If oChallan.DeleteUnPaidChallan(dsSearchData.Tables(0).Rows(i)("challanno")) = True Then
                                        ' The grid is reloaded after each successful delete so it
                                        ' shows what remains.
                                        DisplayChallanInfo(iProposalid)
                                    Else
                                        lblError.Text = "Demand Note(s) Not Deleted!!!"
                                        Return False
                                    End If
                                End If
                                Next
                            Else


                            End If
                        End If
                    End If

                    ' True is returned for any mode "1" pass that throws no exception, including
                    ' when no rows are found.
                    Return True
                Case Else
                    lblError.Text = "Demand Note(s) created for this proposal, change stage is allowed only after deleting the demand note(s)."
                    Return False
            End Select

        Catch ex As Exception
            ' After an exception the function reaches its end without a Return, so it gives False.
            lblError.Text = ex.Message
        End Try
        oChallan = Nothing
        dsSearchData = Nothing
    End Function
#End Region

End Class
