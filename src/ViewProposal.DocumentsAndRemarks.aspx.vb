Imports RALNETEC.BPAMS
Imports seConfigBPAMS.Config_Session
Imports System
Imports System.Data
Imports CoUtility
Imports CoServer
Imports System.Web.UI.WebControls
Imports System.Web.UI.Control
Imports CSWorkFlow
Imports System.Web.UI
Imports FarPoint.Web.Spread
Imports System.Web.UI.HtmlControls
Imports System.Drawing.Color
Imports HRMS

Partial Public Class ViewProposal
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Pushes one set of settings onto each document checklist on the page: the mandatory, optional
    ''' and all-documents lists always, and the NOC and affidavit lists only when their config flags
    ''' equal 1. The order matters because later steps overwrite earlier ones: the disable columns
    ''' are reset after the knowledge-partner check, and iCaseType may be rewritten after the
    ''' mandatory list has taken its copy. Afterwards, the optional, affidavit and NOC lists are
    ''' hidden when no document types are configured for them.
    ''' </summary>
    Private Sub fillDocumentCheck(ByVal iProposalId As String, ByVal iCaseType As String, ByVal IsPropsalChkRequired As Boolean)
        Dim proposalid As Integer
        proposalid = proposalDeptID(hidProposalID.Text)
        ' Val keeps only the leading numeric part of the text, so a blank proposal ID becomes 0
        ' rather than raising an error.
        DocumentChecklistMandatory.ProposalId = Val(iProposalId)
        DocumentChecklistMandatory.DeptID = iDocDeptType
        DocumentChecklistOptional.ProposalId = Val(iProposalId)
        DocumentChecklistOptional.DeptID = iDocDeptType
        DocumentChecklistAll.ProposalId = Val(iProposalId)
        DocumentChecklistAll.DeptID = iDocDeptType
        DocumentChecklistMandatory.IsPropsalChkRequired = IsPropsalChkRequired
        DocumentChecklistOptional.IsPropsalChkRequired = IsPropsalChkRequired
        DocumentChecklistAll.IsPropsalChkRequired = IsPropsalChkRequired
        ' Any config value other than 1, including a blank one, leaves the NOC control untouched
        ' here and in every later block guarded by this flag.
        If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
            DocumentChecklistNOC.ProposalId = Val(iProposalId)
            DocumentChecklistNOC.IsPropsalChkRequired = IsPropsalChkRequired
            DocumentChecklistNOC.DeptID = iDocDeptType
        End If
        If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
            DocumentChecklistAffi.ProposalId = Val(iProposalId)
            DocumentChecklistAffi.IsPropsalChkRequired = IsPropsalChkRequired
            DocumentChecklistAffi.DeptID = iDocDeptType
        End If
        ' A blank shared column setting falls back to the default visible columns "0,1,2,3,9,11"
        ' on every enabled checklist; otherwise the same custom list is copied to all of them.
        If sDocVisibleColumn = "" Then
            DocumentChecklistMandatory.VisibleColumn = "0,1,2,3,9,11"
            DocumentChecklistOptional.VisibleColumn = "0,1,2,3,9,11"
            DocumentChecklistAll.VisibleColumn = "0,1,2,3,9,11"
            If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
                DocumentChecklistNOC.VisibleColumn = "0,1,2,3,9,11"
            End If
            If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
                DocumentChecklistAffi.VisibleColumn = "0,1,2,3,9,11"
            End If
        Else
            DocumentChecklistMandatory.VisibleColumn = sDocVisibleColumn
            DocumentChecklistOptional.VisibleColumn = sDocVisibleColumn
            DocumentChecklistAll.VisibleColumn = sDocVisibleColumn
            If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
                DocumentChecklistNOC.VisibleColumn = sDocVisibleColumn
            End If
            If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
                DocumentChecklistAffi.VisibleColumn = sDocVisibleColumn
            End If
        End If
        ' By default only column 0 is disabled; a non-blank shared setting replaces that for every
        ' enabled list.
        If sDocDisableColumn = "" Then
            DocumentChecklistMandatory.DisableColumn = "0"
            DocumentChecklistOptional.DisableColumn = "0"
            DocumentChecklistAll.DisableColumn = "0"
            If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
                DocumentChecklistNOC.DisableColumn = "0"
            End If
            If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
                DocumentChecklistAffi.DisableColumn = "0"
            End If
        Else
            DocumentChecklistMandatory.DisableColumn = sDocDisableColumn
            DocumentChecklistOptional.DisableColumn = sDocDisableColumn
            DocumentChecklistAll.DisableColumn = sDocDisableColumn
            If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
                DocumentChecklistNOC.DisableColumn = sDocDisableColumn
            End If
            If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
                DocumentChecklistAffi.DisableColumn = sDocDisableColumn
            End If
        End If
        ' This must run after the default/custom block above, because state "3" overrides either
        ' result with an empty disable list, leaving no column disabled.
        If hidDocumentState.Value = "3" Then 'hidDocumentState  = Knowledge Partener
            DocumentChecklistMandatory.DisableColumn = ""
            DocumentChecklistOptional.DisableColumn = ""
            DocumentChecklistAll.DisableColumn = ""
            If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
                DocumentChecklistNOC.DisableColumn = ""
            End If
            If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
                DocumentChecklistAffi.DisableColumn = ""
            End If
        End If

        ' The configured font size is copied only when it is non-blank after trimming; the
        ' all-documents list is not assigned one in this method.
        Dim sFontSize As String = GetConfigValue("DocumentFont_Size").Trim
        If sFontSize <> "" Then
            DocumentChecklistMandatory.DocNameFont_Size = sFontSize
            DocumentChecklistOptional.DocNameFont_Size = sFontSize
            If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
                DocumentChecklistNOC.DocNameFont_Size = sFontSize
            End If
            If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
                DocumentChecklistAffi.DocNameFont_Size = sFontSize
            End If
        End If

        ' The mandatory list takes the case type before the substitution below, so it keeps case
        ' type 2 even when the other lists are moved to 1.
        DocumentChecklistMandatory.Casetype = iCaseType
        ' Example: with iCaseType "2" and DefaultDocProcessId "1", the optional, all, NOC and
        ' affidavit lists and the three lookups below all use case type 1.
        If iCaseType = 2 Then
            If Val(GetConfigValue("DefaultDocProcessId")) = 1 Then
                iCaseType = 1
            End If
        End If
        DocumentChecklistOptional.Casetype = iCaseType
        DocumentChecklistAll.Casetype = iCaseType
        If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
            DocumentChecklistNOC.Casetype = iCaseType
        End If
        If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
            DocumentChecklistAffi.Casetype = iCaseType
        End If
        DocumentChecklistMandatory.cssClassGrid = "smallfont"
        DocumentChecklistOptional.cssClassGrid = "smallfont"
        DocumentChecklistAll.cssClassGrid = "smallfont"
        If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
            DocumentChecklistNOC.cssClassGrid = "smallfont"
        End If
        If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
            DocumentChecklistAffi.cssClassGrid = "smallfont"
        End If
        ' The lookup asks for optional document types for the (possibly substituted) case type and
        ' department, sorted ascending by document ID, group and sort order. It only decides
        ' visibility; the rows themselves are not used.
        Dim oDocuMaster As New NT_DocumentMaster
        Dim dtdocMaster As New DataTable
        dtdocMaster = oDocuMaster.GetDocumentCheckList(iCaseType, NT_DocumentMaster.DocumentType.Optional_Document, -1, False, 0, 0, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, iDocDeptType, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
        If Not dtdocMaster Is Nothing Then
            If dtdocMaster.Rows.Count = 0 Then
                'document types not configured
                DocumentChecklistOptional.Visible = False
            End If
        Else
            DocumentChecklistOptional.Visible = False
        End If

        ' This check and the NOC check below run whatever the config flags say, so either control
        ' can be hidden even when its flag left it otherwise unset.
        oDocuMaster = New NT_DocumentMaster
        dtdocMaster = New DataTable
        dtdocMaster = oDocuMaster.GetDocumentCheckList(iCaseType, NT_DocumentMaster.DocumentType.Affidavit_Document, -1, False, 0, 0, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, iDocDeptType, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
        If Not dtdocMaster Is Nothing Then
            If dtdocMaster.Rows.Count = 0 Then
                'document types not configured
                DocumentChecklistAffi.Visible = False
            End If
        Else
            DocumentChecklistAffi.Visible = False
        End If

        oDocuMaster = New NT_DocumentMaster
        dtdocMaster = New DataTable
        dtdocMaster = oDocuMaster.GetDocumentCheckList(iCaseType, NT_DocumentMaster.DocumentType.NOC_Document, -1, False, 0, 0, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, iDocDeptType, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "").Tables(0)
        If Not dtdocMaster Is Nothing Then
            If dtdocMaster.Rows.Count = 0 Then
                'document types not configured
                DocumentChecklistNOC.Visible = False
            End If
        Else
            DocumentChecklistNOC.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Prepares every checklist to download the attachments of one row, then triggers the download
    ''' on the list picked by hidFindDocIsMorO.
    ''' </summary>
    Private Sub DocAttachedxyz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocAttachedxyz.Click
        Dim DocumentChecklist1 As New DocumentChecklist
        DocumentChecklist1.ProposalId = Val(hidProposalID.Text)
        DocumentChecklist1.DocAttachRowID = hidDocAttachRowID.Text
        Dim oBProjectDetails As New B_ProjectDetails
        ' The case type is read fresh from the project details of the current message, and the
        ' DefaultDocProcessId substitution used in fillDocumentCheck is not applied here.
        oBProjectDetails.GetDetailById(B_ProjectDetails.enGetByID.GetByMsgID, hidMsgID.Value, "TCDataSource")
        DocumentChecklistMandatory.Casetype = oBProjectDetails.CaseType
        DocumentChecklistMandatory.DocAttachRowID = hidDocAttachRowID.Text
        DocumentChecklistOptional.Casetype = oBProjectDetails.CaseType
        DocumentChecklistOptional.DocAttachRowID = hidDocAttachRowID.Text
        DocumentChecklistAll.Casetype = oBProjectDetails.CaseType
        DocumentChecklistAll.DocAttachRowID = hidDocAttachRowID.Text
        If Val(GetConfigValue("IsNOCDocRequired")) = 1 Then
            DocumentChecklistNOC.Casetype = oBProjectDetails.CaseType
            DocumentChecklistNOC.DocAttachRowID = hidDocAttachRowID.Text
        End If
        If Val(GetConfigValue("IsAffidDocRequired")) = 1 Then
            DocumentChecklistAffi.Casetype = oBProjectDetails.CaseType
            DocumentChecklistAffi.DocAttachRowID = hidDocAttachRowID.Text
        End If
        ' Values 1 to 5 select the mandatory, optional, all, NOC or affidavit list in that order;
        ' any other value downloads nothing. Value 4 or 5 calls the NOC or affidavit list even
        ' when its config flag left its settings unassigned above.
        If hidFindDocIsMorO.Text = 1 Then
            DocumentChecklistMandatory.DownloadAttachedFiles()
        ElseIf hidFindDocIsMorO.Text = 2 Then
            DocumentChecklistOptional.DownloadAttachedFiles()
        ElseIf hidFindDocIsMorO.Text = 3 Then
            DocumentChecklistAll.DownloadAttachedFiles()
        ElseIf hidFindDocIsMorO.Text = 4 Then
            DocumentChecklistNOC.DownloadAttachedFiles()
        ElseIf hidFindDocIsMorO.Text = 5 Then
            DocumentChecklistAffi.DownloadAttachedFiles()
        End If
    End Sub
    ''' <summary>
    ''' Points the two flow frames at a page that shows the message flow, using the message that
    ''' matches the proceedings mode.
    ''' </summary>
    Private Sub fillProposalFlow()
        ' Removing src first keeps a later Add from meeting an existing key; any failure here is
        ' ignored.
        Try
            'For TC only open
            fpProposalFlow.Attributes.Remove("src")
            fpProposalFlowGrid.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        Dim url As String
        url = BPAMSCommon.getClientPath("ViewProposal.aspx", 25, 1)
        ' When a client path is configured and the page is not in proceedings mode, only
        ' fpProposalFlow is given a source, carrying the message, file message and proposal IDs.
        ' fpProposalFlowGrid keeps no src in that case.
        If Trim(url) <> "" And iProceedings <> 1 Then
            url = url & "?MessageId=" & hidMsgID.Value & "&iFileBMsgId=" & iNewMsgId & "&iProposalId=" & Val(hidProposalID.Text)
            fpProposalFlow.Attributes.Add("src", url)
        Else
            ' Proceedings mode (iProceedings = 1) tracks iNewMsgId; otherwise the message in
            ' hidMsgID is shown.
            If iProceedings = 1 Then
                fpProposalFlow.Attributes.Add("src", "../flowPage.aspx?MessageId=" & iNewMsgId)
                fpProposalFlowGrid.Attributes.Add("src", "../flowPage.aspx?MessageId=" & iNewMsgId)
            Else
                fpProposalFlow.Attributes.Add("src", "../flowPage.aspx?MessageId=" & hidMsgID.Value)
                fpProposalFlowGrid.Attributes.Add("src", "../flowPage.aspx?MessageId=" & hidMsgID.Value)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the user remarks sheet, one row per flow step of the current message whose remarks
    ''' are not a single space. Each row holds sender name, designation, inward date and the remark
    ''' text.
    ''' </summary>
    Private Sub fillUserRemarks()
        Dim oCommon As New fnCommon
        Dim expertDesignation As String
        Dim oExpert As New Expert
        Dim oDesignation As New Designation
        Dim alMsgFlow As New ArrayList
        Dim oVMsgFlow As New VMsgFlow
        Dim iRow As Integer
        ' The message ID is chosen by the same proceedings rule used in fillProposalFlow, so the
        ' remarks match the flow frames.
        If iProceedings = 1 Then
            alMsgFlow = VMsgFlow.GetFlowOfMessage(iNewMsgId)
        Else
            alMsgFlow = VMsgFlow.GetFlowOfMessage(hidMsgID.Value)
        End If
        If alMsgFlow.Count > 0 Then
            For i = 0 To alMsgFlow.Count - 1
                ' Each entry is reloaded through its FlowId to get the full record with remarks,
                ' sender, date and language.
                Dim vFlow As New VMsgFlow(alMsgFlow(i).FlowId)
                If Not vFlow Is Nothing Then
                    With vFlow
                        ' Only the exact value " " is skipped; an empty string still produces a
                        ' row.
                        If .Remarks <> " " Then
                            'For rejected user remarks
                            fpsUserRemarks.Rows.Add(fpsUserRemarks.Rows.Count, 1)
                            iRow = fpsUserRemarks.Rows.Count - 1
                            '-----Getting Remarks Sender Information----
                            oExpert = New HRMS.Expert().GetExpertByID(vFlow.MsgFlowSrcId, "DataSource")
                            If Not oExpert Is Nothing Then
                                expertDesignation = ""
                                ' A failed designation lookup is swallowed and leaves the
                                ' designation empty, so the cell shows "()".
                                Try
                                    oDesignation = New Designation().GetDesignationByID(oExpert.DesignationID)
                                    If Not oDesignation Is Nothing Then
                                        expertDesignation = oDesignation.DesignationName
                                    End If
                                Catch ex As Exception
                                End Try
                                ' Stored names use "$" as a separator, so "$" becomes a space for
                                ' display.
                                fpsUserRemarks.Cells(iRow, 0).Value = Replace(oExpert.Name, "$", " ")
                                fpsUserRemarks.Cells(iRow, 1).Value = ":"
                                fpsUserRemarks.Cells(iRow, 2).Value = "(" & expertDesignation & ")"
                                fpsUserRemarks.Cells(iRow, 3).Value = "-"

                                fpsUserRemarks.Cells(iRow, 4).Value = Format(vFlow.InwardDate, "dd/MM/yyyy")
                            End If
                            ' English remarks use Verdana 8 pt. Other languages use
                            ' ConditionFont_Size in the form Name_Size, for example "Arial_10",
                            ' which gives font Arial at 10 pt.
                            If vFlow.LanguageType = VFlow.enLanguageType.English Then
                                fpsUserRemarks.Cells(iRow, 5).Font.Name = "Verdana"
                                fpsUserRemarks.Cells(iRow, 5).Font.Size = FontUnit.Point(8)
                            Else
                                If Not GetConfigValue("ConditionFont_Size") Is Nothing Then
                                    Dim strFontSize As String = GetConfigValue("ConditionFont_Size")
                                    If strFontSize.Trim <> "" Then
                                        ' Values of three characters or fewer, and values that do
                                        ' not split into exactly two parts on "_", leave the cell
                                        ' font unchanged.
                                        If strFontSize.Length > 3 Then
                                            Dim containerArr() As String = strFontSize.Split("_")

                                            If containerArr.Length = 2 Then
                                                fpsUserRemarks.Cells(iRow, 5).Font.Name = containerArr(0).ToString()
                                                fpsUserRemarks.Cells(iRow, 5).Font.Size = FontUnit.Point(Val(containerArr(1).ToString()))
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            fpsUserRemarks.Cells(iRow, 5).Value = vFlow.Remarks
                        End If
                    End With
                End If
            Next
        End If
        ' An empty sheet is hidden and replaced by the "No User Remarks" text.
        If fpsUserRemarks.Rows.Count < 1 Then
            lblRemarks.Text = "No User Remarks"
            fpsUserRemarks.Visible = False
        End If
        ' The remarks column is widened to 400, and columns 6 to 8 are hidden whatever the row
        ' count.
        fpsUserRemarks.Columns(5).Width = 400
        fpsUserRemarks.Columns(6).Visible = False
        fpsUserRemarks.Columns(7).Visible = False
        fpsUserRemarks.Columns(8).Visible = False
        fnCommon.setExactSpreadHeight(fpsUserRemarks, 0)
        oCommon = Nothing
        oExpert = Nothing
        oDesignation = Nothing
        oVMsgFlow = Nothing
    End Sub

    ''' <summary>
    ''' Fills the rejection remarks sheet from the proposal's status history, ordered by submission
    ''' count. Each row shows the name and the drawing, document and site sub-status text with their
    ''' remarks, plus other remarks.
    ''' </summary>
    Private Sub fillRejectionRemarks(ByVal sProposalID As Integer)
        fnCommon.InitSpreadHeaders(FpRejectionRemarks.ActiveSheetView)
        Dim dtUserRemarks As New DataTable
        Dim iRow As Integer
        Dim oHistory As New BP_Proposal_StatusHistory
        dtUserRemarks = oHistory.GetProposalStatusHistory(sProposalID, 0, "", "", "", -1, -1, " submissioncount ", False).Tables(0)
        With FpRejectionRemarks
            If dtUserRemarks.Rows.Count > 0 Then
                For i = 0 To dtUserRemarks.Rows.Count - 1
                    ' The data row read is the index of the sheet's newest row. Table rows and
                    ' sheet rows therefore line up one to one while the sheet starts with no rows.
                    FpRejectionRemarks.Rows.Add(FpRejectionRemarks.Rows.Count, 1)
                    iRow = FpRejectionRemarks.Rows.Count - 1
                    .Cells(iRow, 0).Value = dtUserRemarks.Rows(iRow)("Name").ToString.Replace("$", " ")
                    ' Numeric sub-status codes are turned into text by the three lookup functions
                    ' below; codes without a message show "-".
                    .Cells(iRow, 1).Value = Drawingstatusvalue(dtUserRemarks.Rows(iRow)("DwgSubStatus"))
                    .Cells(iRow, 2).Value = dtUserRemarks.Rows(iRow)("DwgRemarks")
                    .Cells(iRow, 3).Value = DocStatus(dtUserRemarks.Rows(iRow)("DocSubStatus"))
                    .Cells(iRow, 4).Value = dtUserRemarks.Rows(iRow)("DocRemarks")
                    .Cells(iRow, 5).Value = SiteStatus(dtUserRemarks.Rows(iRow)("SiteSubStatus"))
                    .Cells(iRow, 6).Value = dtUserRemarks.Rows(iRow)("SiteVisitRemarks")
                    .Cells(iRow, 7).Value = dtUserRemarks.Rows(iRow)("OtherRemarks")
                Next
                ' The "no remarks" label is hidden when rows exist; otherwise it gets the text and
                ' the sheet itself is hidden.
                lblRRemarks.Visible = False
            Else
                lblRRemarks.Text = "No Rejection Remarks"
                FpRejectionRemarks.Visible = False
            End If
        End With
        ' The sheet height is fitted to its rows, with 30 passed as the extra value; the user
        ' remarks sheet passes 0.
        fnCommon.setExactSpreadHeight(FpRejectionRemarks, 30)
        oHistory = Nothing
    End Sub

    ''' <summary>
    ''' Maps a drawing sub-status code to display text. Example: "6" matches Case 6 and returns
    ''' "Drawing Rejected". Only codes 0, 3, 6, 9, 10 and 12 have messages; all other codes,
    ''' including unknown ones, return "-".
    ''' </summary>
    Public Function Drawingstatusvalue(ByVal sDrawingStatus As String) As String
        Dim StatusValue As String
        StatusValue = sDrawingStatus
        ' The string is compared with numeric case labels, so "6" matches Case 6 through VB's
        ' implicit conversion.
        Select Case StatusValue
            Case 0
                sDrawingStatus = "Drawing Not Attached"
            Case 1
                sDrawingStatus = "-"
            Case 2
                sDrawingStatus = "-"
            Case 3
                sDrawingStatus = "Drawing Not Informat"
            Case 4
                sDrawingStatus = "-"
            Case 5
                sDrawingStatus = "-"
            Case 6
                sDrawingStatus = "Drawing Rejected"
            Case 7
                sDrawingStatus = "-"
            Case 8
                sDrawingStatus = "-"
            Case 9
                sDrawingStatus = "Conversion CanNot Done"
            Case 10
                sDrawingStatus = "Scrutiny CanNot Done"
            Case 11
                sDrawingStatus = "-"
            Case 12
                sDrawingStatus = "Failed In Rules"
            Case 13
                sDrawingStatus = "-"
            Case Else
                sDrawingStatus = "-"
        End Select
        Return sDrawingStatus
    End Function

    ''' <summary>
    ''' Maps a document sub-status code to text. Only 0 (not received) and 2 (not valid) give a
    ''' message; 1, 3 and any other value give "-".
    ''' </summary>
    Private Function DocStatus(ByVal sDocStatus As String) As String
        Dim StatusValue As String
        StatusValue = sDocStatus
        Select Case StatusValue
            Case 0
                sDocStatus = "Document Not Recieve"
            Case 1
                sDocStatus = "-"
            Case 2
                sDocStatus = "Document Not Valid"
            Case 3
                sDocStatus = "-"
            Case Else
                sDocStatus = "-"
        End Select
        Return sDocStatus
    End Function

    ''' <summary>
    ''' Maps a site sub-status code to text. Only code 1 reports a rejected site visit; 0, 2 and
    ''' every other value give "-".
    ''' </summary>
    Private Function SiteStatus(ByVal sSiteStatus As String) As String
        Dim StatusValue As String
        StatusValue = sSiteStatus
        Select Case StatusValue
            Case 0
                sSiteStatus = "-"
            Case 1
                sSiteStatus = "Sitevisit Rejected"
            Case 2
                sSiteStatus = "-"
            Case Else
                sSiteStatus = "-"
        End Select
        Return sSiteStatus
    End Function
End Class
