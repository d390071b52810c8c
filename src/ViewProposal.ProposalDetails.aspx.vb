' Builds the proposal view page by pointing its iframes at client pages, with query strings made
' from page fields, and by filling a spread grid with approved drawing attachments. Helpers read
' configuration strings split on '#', '$' or ',' to pick a department, a case type, or tabs to
' hide. Each iframe method removes any existing src before adding the new one, so a repeat call
' replaces the address instead of adding a second one. fillProposalDetails also updates the
' message flow and its target record when the page mode differs from the configured outward mode.
Option Explicit On
Imports BPAMS.Common.BPAMSCommon
Imports RALNETEC.BPAMS

Imports System.Data.OleDb
Imports CoUtility
Imports System.Web
Imports System.Web.UI.WebControls
Imports CoServer
Imports CSWorkFlow
Imports CSMsgFLow
Imports System.Transactions
Imports Telerik.Web.UI
Imports System.Web.UI
Imports FarPoint.Web.Spread


Partial Public Class ViewProposal
    Inherits System.Web.UI.Page

#Region "Style Sheet"

    ''' <summary>
    ''' Sets iDocDeptType from the proposal's project type. Type 14 takes the first '#' entry of
    ''' DocDeptIDForBPOth and type 35 takes the second; for example, config "12#15" with type 35
    ''' gives 15. Any other positive type, an empty config, or a proposal that is not found falls
    ''' back to the session department ID. A project type of zero or less with a non-empty config
    ''' leaves iDocDeptType unchanged.
    ''' </summary>
    Public Function proposalDeptID(ByVal ProposalId As Integer) As Integer

        Dim ConfigDocDeptID As String = seConfigBPAMS.Config_Session.GetConfigValue("DocDeptIDForBPOth")
        ' Only entries 0 and 1 are read, and only when the type is 14 or 35.
        Dim sConfigArrayDocDeptID As String() = Split(ConfigDocDeptID, "#")

        Dim objProjectDetails As B_ProjectDetails
        objProjectDetails = New B_ProjectDetails()
        objProjectDetails.GetDetailById(B_ProjectDetails.enGetByID.ProposalId, ProposalId, "TCDataSource")
        If objProjectDetails.ProposalId > 0 Then
            If seConfigBPAMS.Config_Session.GetConfigValue("DocDeptIDForBPOth") <> String.Empty Then
                If objProjectDetails.ProjectType > 0 Then
                    Select Case objProjectDetails.ProjectType
                        Case 14
                            iDocDeptType = sConfigArrayDocDeptID(0)
                        Case 35
                            iDocDeptType = sConfigArrayDocDeptID(1)
                        Case Else
                            iDocDeptType = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DepartmentID)
                    End Select
                End If
            Else
                iDocDeptType = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DepartmentID)
            End If
        Else
            iDocDeptType = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DepartmentID)
        End If
    End Function

    ''' <summary>
    ''' Climbs the location tree from the creating office to its parent and then to the grandparent.
    ''' The grandparent's ID is compared with the two configured estate office values. If it matches
    ''' one of them and the project case type is 1, that office's configured document process ID
    ''' replaces it. In every other case the project's own case type is returned.
    ''' </summary>
    Private Function ProposalCaseType(ByVal CreatedOfficeId As Integer, ByVal iProposalId As Long) As Integer

        Dim iCaseType As Integer
        Dim LocType As String

        Dim objProjectDetails As B_ProjectDetails = New B_ProjectDetails()
        objProjectDetails.GetDetailById(B_ProjectDetails.enGetByID.ProposalId, iProposalId, "TCDataSource")

        Dim objLocation As VRecordLocation = New VRecordLocation()

        Dim objLocationSub As VRecordLocation = New VRecordLocation()
        Dim objLocationHead As VRecordLocation = New VRecordLocation()


        objLocation.GetLocationById(CreatedOfficeId, "DataSource")
        objLocationSub.GetLocationById(objLocation.ParentID, "DataSource")

        If objLocationSub IsNot Nothing Then
            objLocationHead.GetLocationById(objLocationSub.ParentID, "DataSource")
            LocType = objLocationHead.ID
        End If

        If LocType = seConfigBPAMS.Config_Session.GetConfigValue("EstateOfficeFaridabad") Then
            If objProjectDetails.CaseType = 1 Then
                ' Val turns a missing or non-numeric config value into 0.
                iCaseType = Val(seConfigBPAMS.Config_Session.GetConfigValue("sDocumentProcessIDFaridabad"))
            Else
                iCaseType = objProjectDetails.CaseType
            End If
        ElseIf LocType = seConfigBPAMS.Config_Session.GetConfigValue("EstateOfficeGurgaon") Then
            If objProjectDetails.CaseType = 1 Then
                iCaseType = Val(seConfigBPAMS.Config_Session.GetConfigValue("sDocumentProcessIDGurgaon"))
            Else
                iCaseType = objProjectDetails.CaseType
            End If
        Else
            iCaseType = objProjectDetails.CaseType

        End If
        Return iCaseType
    End Function

    ''' <summary>
    ''' Shows either the new checklist iframe or the older panel, never both, because both are
    ''' hidden first and exactly one is made visible again.
    ''' </summary>
    Private Sub LoadDocumentChecklist()
        Try
            ifrmDocuments.Visible = False
            pnlDocControl.Visible = False
            Dim iLoadDocuments As Integer = Val(seConfigBPAMS.Config_Session.GetConfigValue("LoadNewDocumentChecklist"))
            ' Stores the flag in a hidden field so the client side can tell which checklist is in
            ' use.
            hidLoadDocumentValue.Value = iLoadDocuments
            If iLoadDocuments = 1 Then ' New Document Checklist
                ifrmDocuments.Visible = True
                Dim sPath As String = getClientPath("ViewProposal.aspx", 13, 3)
                If Trim(sPath) <> "" Then

                    Try
                        ifrmDocuments.Attributes.Remove("src")
                    Catch ex As Exception
                        lblerror.Text = ex.Message
                    End Try
                    ' Passes the proposal and case type as numbers through Val, so an empty hidden
                    ' field is sent as 0.
                    sPath = sPath & "?iProposalID=" & Val(hidProposalID.Text) & "&iCaseType=" & Val(hidCaseType.Value) & "&VisibleToolBar=" & VisibleToolBar & "&mode=" & Mode
                    ifrmDocuments.Attributes.Add("src", sPath)
                Else
                    ' With no configured path the iframe stays visible but is shrunk to 1px.
                    ifrmDocuments.Attributes.Add("height", "1px")
                End If
            Else
                pnlDocControl.Visible = True

            End If
        Catch ec As Exception
            lblerror.Text = ec.Message
        End Try

    End Sub
    ''' <summary>
    ''' Hides each '#'-separated tab whose text matches an entry exactly, for example "Fees#NOC"
    ''' hides both of those tabs.
    ''' </summary>
    Private Sub hideTabbyConfig(ByVal sHideTabConfig As String)
        If Not Trim(sHideTabConfig) = "" Then
            Dim saConfig As String() = sHideTabConfig.Split("#")
            For i As Integer = 0 To (saConfig.Length - 1)
                RadTabStrip1.FindTabByText(saConfig(i)).Visible = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Expects a config of the form "status#status$tab#tab". For example, "3#5$Fees#NOC" with
    ''' sStatus "5" hides the Fees and NOC tabs. The status is compared as a string, and any
    ''' exception (such as a config with no '$') is swallowed, so the tabs stay visible.
    ''' </summary>
    Private Sub hideTabsByStatus(ByVal sStatus As String, ByVal shideTabsByStatus As String)
        Try
            If Not Trim(shideTabsByStatus) = "" Then
                Dim saConfig As String() = shideTabsByStatus.Split("$")
                Dim sArrayStatusConfig = saConfig(0).Split("#")

                For i As Integer = 0 To (sArrayStatusConfig.Length - 1)
                    If sStatus = sArrayStatusConfig(i).ToString Then
                        ' The loop does not stop after a match, but a repeated match only hides
                        ' the same tabs again.
                        hideTabbyConfig(saConfig(1))
                    End If
                Next
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Returns True when sId's numeric value equals any entry of the comma-separated config list.
    ''' Both sides go through Val, so "07" matches "7", and a non-numeric id (0) matches any entry
    ''' that is 0 or non-numeric. A missing config gives False.
    ''' </summary>
    Private Function isIdinString(ByVal sId As String, ByVal sConfigName As String) As Boolean
        Dim bValue As Boolean = False
        Dim iId As Integer = Val(sId)

        If Not seConfigBPAMS.Config_Session.GetConfigValue(sConfigName) Is Nothing Then
            Dim saArray As String() = seConfigBPAMS.Config_Session.GetConfigValue(sConfigName).ToString.Split(",")
            If saArray.Length > 0 Then
                For i As Integer = 0 To (saArray.Length - 1)
                    If iId = Val(saArray(i)) Then
                        bValue = True
                        Exit For
                    Else
                        bValue = False
                    End If
                Next
            Else
                bValue = False
            End If
        End If
        Return bValue
    End Function

#End Region

#Region "Sub"


    ''' <summary>
    ''' Loads the client toolbar page with the full set of page state values.
    ''' </summary>
    Private Sub getClientToolBar()

        Dim sPath As String = getClientPath("ViewProposal.aspx", 13, 0)
        If Trim(sPath) <> "" Then

            Try
                IfrmToolBarClient.Attributes.Remove("src")
            Catch ex As Exception

            End Try
            ' Mode is appended straight after the configured path with no separator, so the
            ' configured path has to end where Mode's value belongs.
            sPath = sPath & Mode & "&iProposalId=" & hidProposalID.Text & "&FlowId=" & FlowId & "&Scrutiny=" & Scrutiny & "&VisibleToolBar=" & VisibleToolBar & "&sDocumentProcessID=" & sDocumentProcessID & "&iShowInprocessList=" & iShowInprocessList & "&iNewMsgId=" & iNewMsgId & "&iId=" & hidMsgID.Value & "&iProceedings=" & iProceedings & "&FileB=" & FileB & "&iBack=" & iBack & "&iEditFlag=" & EditFlag
            IfrmToolBarClient.Attributes.Add("src", sPath)

        Else
            ' With no configured path the toolbar iframe is collapsed to 1px.
            IfrmToolBarClient.Attributes.Add("height", "1px")
        End If


    End Sub

    ''' <summary>
    ''' Loads the basic file information page for the current message and proposal.
    ''' </summary>
    Private Sub fillFileInformation()
        Dim sPath As String
        Try
            IfBasic.Attributes.Remove("src")
        Catch ex As Exception

        End Try


        ' ShowMsg=1 is added unless VisibleToolBar is "STATUS" in any letter case.
        If UCase(VisibleToolBar) <> "STATUS" Then

            sPath = getClientPath("ViewProposal.aspx", 13, 2) & "?MessageId=" & hidMsgID.Value & "&iProposalID=" & hidProposalID.Text & "&FlowId=" & FlowId & "&ShowMsg=1" & "&mode=" & Mode

        Else
            sPath = getClientPath("ViewProposal.aspx", 13, 2) & "?MessageId=" & hidMsgID.Value & "&iProposalID=" & hidProposalID.Text & "&FlowId=" & FlowId & "&mode=" & Mode
        End If

        IfBasic.Attributes.Add("src", sPath)

    End Sub
    '--------------  End fillFileInformation ----------------
    Private Sub fillProposalDetails()
        Dim sPath As String
        Dim iMode As Integer
        Try
            IframeProposalInformation.Attributes.Remove("src")
        Catch ex As Exception

        End Try

        ' The message ID follows the configured path directly, so that path must end with the
        ' parameter name the ID fills.
        sPath = getClientPath("ViewProposal.aspx", 13, 1) & hidMsgID.Value & "&Mode=" & Mode
        IframeProposalInformation.Attributes.Add("src", sPath)
        ' OutwardMode falls back to 2 when the config value is missing, zero or non-numeric.
        If Val(seConfigBPAMS.Config_Session.GetConfigValue("OutwardMode")) > 0 Then
            iMode = CInt(seConfigBPAMS.Config_Session.GetConfigValue("OutwardMode"))
        Else
            iMode = 2
        End If


        ' Outside the outward mode, opening the page claims the flow. The flow is set to Blocked
        ' unless it is already BeingProcessed, which it keeps. The flow is saved first, and then
        ' its target is marked as an active responder and saved.
        If Not Mode = iMode Then

            Dim objFlowOwnership As New VMsgFlow(FlowId)
            With objFlowOwnership   'Block 
                If Not .FlowStatus = VFlow.Flow_Status.BeingProcessed Then
                    .FlowStatus = VFlow.Flow_Status.Blocked
                Else
                    .FlowStatus = VFlow.Flow_Status.BeingProcessed
                End If

                .Update()
            End With

            Dim objMsgTarget As VMsgFlowTarget
            objMsgTarget = New VMsgFlowTarget(FlowId)
            With objMsgTarget
                .ResponderActive = VMsgFlowTarget.ResponderStatus.Yes2
                .Update()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Points the plot iframe at a fixed relative page, passing the parent proposal and the edit
    ''' state.
    ''' </summary>
    Private Sub ShowPlotDetails(ByVal iParentProposalId As Integer)
        Try
            IframePlot.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        IframePlot.Attributes.Add("src", "../../../BpamsClient/NonTechScrutiny/PlotDetails.aspx?iProposalId=" & hidProposalID.Text & "&iVal=" & iValue & "&iParentProposalId=" & iParentProposalId & "&iProceedings=" & iProceedings & "&iEditFlag=" & EditFlag & "&iMode=" & Mode)

    End Sub
    Private Sub ShowExtractDetails(ByVal iParentProposalId As Integer)
        Dim sPath As String
        Try
            IframeExtract.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        ' A configured extract page is used when one exists; otherwise the fixed PlotExtract page
        ' gets the same query string.
        sPath = getClientPath("ViewProposal.aspx", 33, 0)

        If Trim(sPath) <> String.Empty Then
            sPath = sPath & "?iProposalId=" & hidProposalID.Text & "&iVal=" & iValue & "&iParentProposalId=" & iParentProposalId & "&iProceedings=" & iProceedings & "&iEditFlag=" & EditFlag & "&iMode=" & Mode
            IframeExtract.Attributes.Add("src", sPath)
        Else
            IframeExtract.Attributes.Add("src", "../../../BpamsClient/NonTechScrutiny/PlotExtract.aspx?iProposalId=" & hidProposalID.Text & "&iVal=" & iValue & "&iParentProposalId=" & iParentProposalId & "&iProceedings=" & iProceedings & "&iEditFlag=" & EditFlag & "&iMode=" & Mode)
        End If
    End Sub

    Private Sub ShowBuildingDetails(ByVal iParentProposalId As Integer)
        Dim sPath As String
        Try
            IframeBuilding.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        ' The proposal ID is appended directly to the path, so a configured path has to end with
        ' "iProposalId=", as the fallback does.
        sPath = getClientPath("AddProposal.aspx", 5, 2)
        If Trim(sPath) = "" Then
            sPath = "../BuildingDetailsSubmit.aspx?iProposalId="
        Else
            sPath = sPath
        End If
        IframeBuilding.Attributes.Add("src", sPath & hidProposalID.Text & "&iVal=" & iValue & "&iParentProposalId=" & iParentProposalId & "&iProceedings=" & iProceedings & "&iEditFlag=" & EditFlag & "&iMode=" & Mode)
    End Sub

    ''' <summary>
    ''' The NOC page receives only the proposal ID and iVal.
    ''' </summary>
    Private Sub ShowNOCDetails()
        Try
            IframeNoc.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        IframeNoc.Attributes.Add("src", "../../../BpamsClient/NOC/NocDetails.aspx?iProposalId=" & hidProposalID.Text & "&iVal=" & iValue)
    End Sub

    Private Sub ShowAttachmentDetails(ByVal iDWGStatus As Integer, Optional ByVal bFileNetShow As Boolean = False)
        Try
            ifrmAttachment.Attributes.Remove("src")
        Catch ex As Exception

        End Try

        ' The main attachment grid is always loaded read-only, with messages turned off.
        ifrmAttachment.Attributes.Add("src", "../AttachFile_Grid.aspx?iMessageId=" & hidMsgID.Value & "&iAttachCount=" & iAttachCount & "&iVal=" & "0" & "&bDisable=true" & "&iShowMessage=0 ")

        ' A second grid filtered to the Structural Drawing group is loaded only when
        ' IsStructuralDrawingShowHide is 1. The hidden field records 1 or 0 so the client side
        ' knows whether that grid is present.
        If Val(seConfigBPAMS.Config_Session.GetConfigValue("IsStructuralDrawingShowHide")) = 1 Then

            hidStructuralDwgShowHide.Value = 1
            Try
                ifrmAttachmentAdditional.Attributes.Remove("src")
            Catch ex As Exception

            End Try

            ifrmAttachmentAdditional.Attributes.Add("src", "../AttachFile_Grid.aspx?iMessageId=" & hidMsgID.Value & "&iAttachCount=" & iAttachCount & "&iVal=" & "0" & "&bDisable=true" & "&iShowMessage=0&GroupName=Structural Drawing&sType=structural&sRecordType=6&sRecordSubType=1")
        Else
            hidStructuralDwgShowHide.Value = 0
        End If

    End Sub


    ''' <summary>
    ''' Fills fpAttachment with one row per approved .DWG attachment of the message. Column 1 links
    ''' to Download with the row index, columns 4 and 7 hold the uploader and the timestamp, column
    ''' 8 holds the hidden attachment value, and column 9 gets a Reports link only when FolderName
    ''' is not blank. The spread height is set afterwards even when the query fails or returns no
    ''' rows.
    ''' </summary>
    Private Sub fillAttachmentDetails(ByVal iDWGStatus As Integer)
        Dim objMsgDoc As New VMsgDocument()
        Dim i, iUserId As Integer
        Dim objExp As New HRMS.Expert()
        Dim objCom As New fnCommon()
        Dim dtAtt As New DataTable()
        Dim iRecSrNo As Long
        Try
            ' The page passes the message ID with -1 and 0, sorts by AttachedOn, and filters on
            ' the ".DWG" extension.
            dtAtt = VMsgDocument.GetApprovedDrawing(hidMsgID.Value, -1, 0, "AttachedOn", False, ".DWG").Tables(0)
            If dtAtt.Rows.Count > 0 Then
                hidAttachedCnt.Text = dtAtt.Rows.Count

                Dim fpsheet As FarPoint.Web.Spread.SheetView
                fpsheet = fpAttachment.ActiveSheetView
                fpsheet.Rows.Count = dtAtt.Rows.Count
                fpsheet.RowHeader.Columns(0).Resizable = False

                For i = 0 To fpsheet.Rows.Count - 1
                    ' The row index itself is what Download receives, so client code relies on the
                    ' grid keeping the query's row order.
                    iRecSrNo = i
                    fpsheet.Cells(i, 0).CellType = New FarPoint.Web.Spread.ImageCellType("..\..\images\icons\txt.gif")
                    fpsheet.Cells(i, 1).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:Download(" & iRecSrNo & ")", "", "_self")
                    fpsheet.Cells(i, 1).Value = dtAtt.Rows(i).Item("AttachedFileName")
                    fpsheet.Cells(i, 2).Value = "Added By"
                    fpsheet.Cells(i, 3).Value = " :"
                    iUserId = dtAtt.Rows(i).Item("AttachedBy")
                    objExp = objExp.GetExpertByID(iUserId, "DataSource")
                    ' Expert names are stored with '$' between parts, which is turned into spaces
                    ' for display.
                    fpsheet.Cells(i, 4).Value = Replace(objExp.Name, "$", " ")
                    fpsheet.Cells(i, 5).Value = "Date"
                    fpsheet.Cells(i, 6).Value = " :"
                    fpsheet.Cells(i, 7).Value = objCom.convertdate(dtAtt.Rows(i).Item("AttachedOn")) & " " & FormatDateTime(dtAtt.Rows(i).Item("AttachedOn"), DateFormat.LongTime)
                    fpsheet.Cells(i, 8).Value = dtAtt.Rows(i).Item("Attachment")
                    fpsheet.Columns(8).Visible = False


                    If dtAtt.Rows(i).Item("FolderName").ToString.Trim <> "" Then
                        ' Backslashes are doubled and single quotes escaped so the folder name
                        ' stays a valid JavaScript string literal inside the link.
                        fpsheet.Cells(i, 9).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:Reports('" & dtAtt.Rows(i).Item("FolderName").ToString.Replace("\", "\\").Replace("'", "\'") & "')", "", "_self")
                        fpsheet.Cells(i, 9).Value = "Reports"
                    End If
                Next i

                ' For these drawing status values only the first row, the earliest in the order
                ' returned, is greyed and given a check icon.
                If iDWGStatus = 5 Or iDWGStatus = 7 Or iDWGStatus = 8 Or iDWGStatus = 11 Or iDWGStatus = 14 Then
                    fpsheet.Rows(0).BackColor = Drawing.Color.LightGray
                    fpsheet.Cells(0, 0).CellType = New FarPoint.Web.Spread.ImageCellType("..\..\images\icons\check.gif")
                End If
                fpsheet = Nothing
            End If

        Catch ex As Exception
            ' Errors are shown on the page instead of being raised, so the height adjustment below
            ' still runs.
            lblerror.Text = ex.Message


        End Try

        fnCommon.setExactSpreadHeight(fpAttachment, 0)
        objMsgDoc = Nothing
    End Sub


    '--------------  End fillAttachmentDetails ----------------

#End Region

End Class
