' Sets up this page's toolbar from the proposal's drawing state, fills the remark grids, and
' points the embedded frames at their pages. setToolbar applies buttons in layers: a fixed default
' set, then buttons for the drawing state, then overrides from page fields (iBack, Scrutiny,
' btnClose, sPriorityFlag) and config settings, so later steps win. It also decides whether the
' client toolbar frame is loaded, through CheckClientToolbarAvaibility and getClientToolBar. The
' remark methods parse a delimited string or load flow and status-history records into spread
' grids. The frame methods build URLs from config entries, and fillProposalDetails also updates
' the current flow's status records.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices.Marshal
Imports System.Windows.Forms
Imports RALNETEC.BPAMS
Imports RALNETEC.BPAMS.BusinessProcess
Imports CoUtility
Imports CSWorkFlow
Imports CoServer
Imports SEPL.Web
Imports System.Collections.Generic
Imports seConfigBPAMS
Imports SEPL.Utils.Notification
Imports System.IO
Imports System.Web.HttpApplication
Imports SEPL.CoServers.ProposalApplicantInfo
Imports CoServer.SecurityServer
Imports seCommon
Imports System.Data
Imports BPAMS.Common.BPAMSCommon


Partial Public Class ViewDcrCell
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Toolbar items are addressed only by index, so the order of items in the toolbar markup must
    ''' match these indexes. By default only items 2, 9 and 10 are shown.
    ''' </summary>
    Private Sub setToolbar(ByVal sDrawingState As String)
        ''conditional Tool bar uses
        seTB.Items(0).Visible = False
        seTB.Items(1).Visible = False
        seTB.Items(2).Visible = True
        seTB.Items(3).Visible = False

        seTB.Items(4).Visible = False
        seTB.Items(5).Visible = False
        seTB.Items(6).Visible = False
        seTB.Items(7).Visible = False
        seTB.Items(8).Visible = False
        seTB.Items(9).Visible = True
        seTB.Items(10).Visible = True
        seTB.Items(11).Visible = False
        seTB.Items(12).Visible = False

        ' When iBack is 1, no state buttons are added and item 9 is hidden. Otherwise the state
        ' case adds its buttons on top of the defaults.
        If iBack <> 1 Then
            ' The state arrives as a string but is matched against numeric cases, so text such as
            ' "2" selects Case 2. States 6 and values above 8 add no buttons.
            Select Case sDrawingState
                Case 1
                    seTB.Items(5).Visible = True
                    seTB.Items(7).Visible = True

                Case 2
                    seTB.Items(0).Visible = True  'scrutiny Done
                    seTB.Items(1).Visible = True  'Conversion Done

                    seTB.Items(5).Visible = True  ' Upload Dxf Files

                    ' The organisation short name is trimmed and compared exactly, including case.
                    If Trim(hidOrgShortName.Value) = "MFS" Then
                        seTB.Items(3).Visible = True ' upload PDF files
                    End If
                Case 3
                    seTB.Items(5).Visible = True
                    seTB.Items(9).Visible = False
                Case 4
                    If iBack <> 1 Then
                        seTB.Items(0).Visible = True 'scrutiny Done
                        seTB.Items(1).Visible = True  'Conversion Done
                        seTB.Items(5).Visible = True  ' Upload Dxf Files
                        seTB.Items(6).Visible = True ' Visible Drawing Complete Tool
                    Else
                        seTB.Items(9).Visible = False
                    End If
                Case 5 ' Visible Drawing Complete Tool
                    seTB.Items(6).Visible = True
                    seTB.Items(8).Visible = True

                    ' Val gives 0 for an empty or non-numeric setting, so item 13 appears only
                    ' when the setting starts with a positive number.
                    If Val(Config_Session.GetConfigValue("ShowChargesEstimate")) > 0 Then
                        seTB.Items(13).Visible = True
                    End If

                Case 7
                    seTB.Items(3).Visible = True
                    seTB.Items(4).Visible = True
                    seTB.Items(11).Visible = True
                    '' Change done on 03 Dec 2015
                    If Val(Config_Session.GetConfigValue("ChkPrintingFeesOnResubmit")) > 0 Then
                        ' Item 12 is hidden only on one path: the setting is positive, the
                        ' previous sanction's use group is residential (compared in upper case),
                        ' the gross plot area is below 100, and the proposal has a reservation ID
                        ' above 0. For example, residential with area 80 and reservation 0 shows
                        ' the item.
                        Dim PrvData As LORRETORPreviousSanctionData = New LORRETORPreviousSanctionData()
                        PrvData.GetPreviousSanctionData(hidProposalID.Value, 0)
                        If UCase(PrvData.BuildingUseGroup) = "RESIDENTIAL" Then
                            If PrvData.GrossPlotAreaMini < 100 Then
                                Dim objPropAppendixA As ProposalAppendixA = New ProposalAppendixA()
                                objPropAppendixA.getCALRERAProposalAppendixA(1, hidProposalID.Value)
                                If objPropAppendixA.ReservationID > 0 Then
                                    seTB.Items(12).Visible = False
                                Else
                                    seTB.Items(12).Visible = True
                                End If
                            Else
                                seTB.Items(12).Visible = True
                            End If
                        Else
                            seTB.Items(12).Visible = True
                        End If
                    Else
                        seTB.Items(12).Visible = True
                    End If
                Case 8
                    seTB.Items(4).Visible = True
                    seTB.Items(11).Visible = False 'PrintingDownloadPDFS
            End Select

        Else
            ' Going back hides item 9 no matter what the drawing state is.
            seTB.Items(9).Visible = False
        End If

        'If submitted then not show toolbar
        If Scrutiny = 0 Then
            ' This runs after the state cases, so Scrutiny = 0 hides item 9 even when a state case
            ' showed it.
            seTB.Items(9).Visible = False

        End If

        'If QueryString Button of "Close" is Available then Open Close button Otherwise Back Button Open 
        If btnClose = 1 Then
            ' With btnClose = 1, item 10 keeps its position but gets the close text, icon and
            ' client-side click script in place of the default back action.
            seTB.Items(10).Text = "Close"
            seTB.Items(10).Icons = "Close.gif"
            seTB.Items(10).OnClickCall = "javascript:clkClose()"
        End If
        ' Item 0 is hidden again here, so it ends hidden even in states 2 and 4, which showed it.
        seTB.Items(0).Visible = False

        ' The helper always puts "$$" between its two parts, so the split gives at least two
        ' parts. Part 0 is "Yes" or "No" and part 1 is the client path.
        Dim astrCientPath() As String = Split(CheckClientToolbarAvaibility(), "$$")
        If astrCientPath.Length > 0 Then
            If astrCientPath(0) = "Yes" Then
                ' This is a substring test on the path text, so state "1" also matches a path that
                ' contains "10" or "12".
                If astrCientPath(1).Contains(sDrawingState) Then
                    getClientToolBar()
                Else
                    TrToolClient.Visible = False
                End If
            Else
                TrToolClient.Visible = False
            End If
        Else
            TrToolClient.Visible = False
        End If

        ' The setting is kept in a hidden field, which renders it to the page and lets the
        ' comparison below read it.
        hidHowMany.Value = Config_Session.GetConfigValue("HowMany")

        'We have added this button's visibility check based on ListOrder here
        If Not sPriorityFlag = "" Then
            'Here, in sPriorityFlag checking value is grether than How Many 'Process Immediate' only visible otherwise not visible

            If (CInt(Val(sPriorityFlag)) > CInt(Val(hidHowMany.Value))) Then
                If seTB.Items(1).Visible = True Then
                    seTB.Items(1).Visible = False
                    seTB.Items(9).Visible = False
                End If
            End If
        End If

        Dim sConfigValue As String
        sConfigValue = Config_Session.GetConfigValue("UploadPDFfile")
        ' In Visual Basic, comparing a string with Nothing treats Nothing as empty, so an empty
        ' setting is skipped the same way as a missing one. These config checks run last, so they
        ' override any state case.
        If sConfigValue <> Nothing Then
            If sConfigValue.Trim.ToLower = "no" Then
                'This case is Only for CALRERA because the CALRERA require the "Upload PDF file" functionality 
                'For other Organization "Upload PDF file" functionality is Mandatory
                seTB.Items(3).Visible = False
            End If
        End If
        sConfigValue = Config_Session.GetConfigValue("UploadDWGfile")
        If sConfigValue <> Nothing Then
            If sConfigValue.Trim.ToLower = "no" Then
                'This case is Only for RENVOFEN because the RENVOFEN require the "Upload DXF file" functionality 
                'For other Organization "Upload DXF file" functionality is Mandatory
                seTB.Items(5).Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns "Yes$$path" when a client page is configured for this screen and "No$$" when the
    ''' path is blank. setToolbar splits the result on "$$".
    ''' </summary>
    Private Function CheckClientToolbarAvaibility() As String
        Dim sPath As String = getClientPath("ViewDcrcell1.aspx", 8, 1)
        Dim sToolBarFullPath As String
        If Trim(sPath) <> "" Then
            sToolBarFullPath = "Yes"
        Else
            sToolBarFullPath = "No"
        End If
        Return (sToolBarFullPath & "$$" & sPath)
    End Function
    ''' <summary>
    ''' Points the client toolbar frame at the configured page and passes the proposal, flow,
    ''' scrutiny, message, priority, back and drawing-state values in its query string.
    ''' </summary>
    Private Sub getClientToolBar()
        'i - Added For Client setting
        Dim sPath As String = getClientPath("ViewDcrcell1.aspx", 8, 0)
        If Trim(sPath) <> "" Then

            Try
                ' Clears any src already set on the frame before the new one is added. The empty
                ' Catch ignores any failure from the removal.
                IfrmToolBarClient.Attributes.Remove("src")
            Catch ex As Exception

            End Try
            ' The parameters are appended with "&", so the configured client path must already
            ' contain a "?" query string.
            sPath = sPath & "&iProposalId=" & hidProposalID.Value & "&FlowId=" & FlowId & "&Scrutiny=" & Scrutiny & "&iId=" & MessageId & "&iPriorityFlag=" & sPriorityFlag & "&iBack=" & iBack & "&DrawingState=" & hidDWGSubStatus.Value
            IfrmToolBarClient.Attributes.Add("src", sPath)
            TrToolClient1.Visible = True
        Else
            ' With no client page, the frame is shrunk to 1px and its row is hidden.
            IfrmToolBarClient.Attributes.Add("height", "1px")
            TrToolClient.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Here the parameters start with "?", so this configured path must not already carry a query
    ''' string.
    ''' </summary>
    Private Sub getClientDocPath(ByVal iCaseType As Integer)
        'for case type
        Try
            iframeClientDoc.Attributes.Remove("src")
        Catch ex As Exception

        End Try

        Dim sPath As String = getClientPath("ViewDcrcell1.aspx", 8, 2) & "?iProposalId=" & hidProposalID.Value & "&iCaseType=" & iCaseType

        iframeClientDoc.Attributes.Add("src", sPath)

    End Sub
    ''' <summary>
    ''' Each entry in the input ends with "&lt;br&gt;" and has the form
    ''' status$#$verified$:$sla$($by$)$. For example, "SD$#$ok$:$fine$($Officer$)$&lt;br&gt;" gives
    ''' one row: SD, -&gt;, ok, :, fine, blank, Officer.
    ''' </summary>
    Private Sub fillDCRRemarks(ByVal sDCRCellRemark As String)

        lblDRemarks.Text = "Legends: CP:Conversion Pending, SP:Scrutiny Pending, SD:Scrutiny Done, SCD:Scrutiny Can't Done, DPR:Drawing Pass in Rules, VBO:Verified By Officer, FIR:Failed In Rules, PP:Printing Pending, PD:Printing Done"
        Dim objCCommon As fnCommon = New fnCommon()
        Dim dFlow As New ArrayList
        Dim FlowHier As ArrayList

        Dim Sremarks As String
        Dim str As String = ""
        Dim Tstr() As String

        Dim spvtDesignation As FarPoint.Web.Spread.FpSpread
        Dim startIndex As Integer
        Dim CountIndex As Integer
        Dim i As Integer
        Dim iRow As Integer
        Dim sStatus As String
        Dim sVerifiedremarks As String
        Dim sremarksbysla As String
        Dim sVerifiedby As String


        If Not Trim(sDCRCellRemark) = "" Then
            Tstr = Split(sDCRCellRemark, "<br>")
            If Tstr.Length > 0 Then
                startIndex = 0
                ' The input ends with "<br>", so the last piece of the split is empty. Stopping at
                ' Length - 2 skips it.
                CountIndex = Tstr.Length - 2

                For i = startIndex To CountIndex
                    spvtDesignation = fpDCRRemark
                    ' Rows.Add with the current row count appends one row at the end, and iRow is
                    ' that new row's index.
                    spvtDesignation.Rows.Add(fpDCRRemark.Rows.Count, 1)
                    iRow = fpDCRRemark.Rows.Count - 1

                    str = Tstr(i).ToString

                    ' The parse is a chain: each marker splits off one field and passes the rest
                    ' on. Every entry must contain $#$, $:$, $($ and $)$ in that order, or the
                    ' indexing into part 1 fails.
                    Dim astrData() As String = Split(str, "$#$")
                    sStatus = astrData(0).ToString


                    Dim astrcode() As String = Split(astrData(1).ToString, "$:$")
                    sVerifiedremarks = astrcode(0).ToString

                    astrcode = Split(astrcode(1).ToString, "$($")
                    sremarksbysla = astrcode(0).ToString

                    astrcode = Split(astrcode(1).ToString, "$)$")
                    sVerifiedby = astrcode(0).ToString

                    ' The seven grid columns alternate parsed values with fixed separator text.
                    spvtDesignation.Cells(iRow, 0).Value = sStatus
                    spvtDesignation.Cells(iRow, 1).Value = "->"
                    spvtDesignation.Cells(iRow, 2).Value = sVerifiedremarks
                    spvtDesignation.Cells(iRow, 3).Value = ":"
                    spvtDesignation.Cells(iRow, 4).Value = sremarksbysla
                    spvtDesignation.Cells(iRow, 5).Value = " "
                    spvtDesignation.Cells(iRow, 6).Value = sVerifiedby

                    spvtDesignation = Nothing
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Shows one grid row for each flow step of MessageId whose remark is not a single space, with
    ''' the sender's name, designation, inward date and remark.
    ''' </summary>
    Private Sub fillUserRemarks()

        Dim objCCommon As fnCommon = New fnCommon()
        Dim oPerson As HRMS.Person
        Dim oExpert As HRMS.Expert = New HRMS.Expert()
        Dim oDesignation As Designation = New Designation
        Dim sDesignation As String
        Dim dFlow As New ArrayList
        Dim FlowHier As ArrayList

        Dim Sremarks As String
        Dim spvtDesignation As FarPoint.Web.Spread.FpSpread
        Dim startIndex As Integer
        Dim CountIndex As Integer
        Dim i As Integer
        Dim iRow As Integer

        Dim oMsgFlow As VMsgFlow = New VMsgFlow()
        ' Every flow ID in the message's flow list is reloaded as a full VMsgFlow record in the
        ' loop below.
        dFlow = VMsgFlow.GetFlowOfMessage(MessageId)

        If dFlow.Count > 0 Then
            startIndex = 0
            CountIndex = dFlow.Count - 1
            For i = startIndex To CountIndex
                Dim oMsgFlows As VMsgFlow = New VMsgFlow(dFlow(i).FlowId)

                If Not oMsgFlows Is Nothing Then
                    With oMsgFlows

                        ' Only a remark of exactly one space is skipped. An empty remark still
                        ' adds a row.
                        If Not .Remarks = " " Then
                            fpsUserRemarks.Rows.Add(fpsUserRemarks.Rows.Count, 1)
                            iRow = fpsUserRemarks.Rows.Count - 1

                            ' The sender is looked up by the flow's source ID. If no expert is
                            ' found, columns 0 to 4 stay blank, but the remark is still written in
                            ' column 5.
                            oExpert = New HRMS.Expert().GetExpertByID(oMsgFlows.MsgFlowSrcId, "DataSource")
                            If Not (oExpert Is Nothing) Then
                                sDesignation = ""
                                oDesignation = New Designation().GetDesignationByID(oExpert.DesignationID)
                                If Not oDesignation Is Nothing Then
                                    sDesignation = oDesignation.DesignationName
                                End If

                                ' Names store "$" between their parts, and it is shown as a space.
                                fpsUserRemarks.Cells(iRow, 0).Value = Replace(oExpert.Name, "$", " ")
                                fpsUserRemarks.Cells(iRow, 1).Value = ":"
                                fpsUserRemarks.Cells(iRow, 2).Value = "(" + sDesignation + ")"
                                fpsUserRemarks.Cells(iRow, 3).Value = "-"
                                fpsUserRemarks.Cells(iRow, 4).Value = Format(oMsgFlows.InwardDate, "dd/MM/yyyy")
                            End If

                            fpsUserRemarks.Cells(iRow, 5).Value = oMsgFlows.Remarks

                        End If
                    End With

                End If
            Next
        End If

        ' When no rows were added, a label replaces the grid.
        If fpsUserRemarks.Rows.Count < 1 Then
            lblRemarks.Text = "No User Remarks"
            fpsUserRemarks.Visible = False
        End If
        ' Columns 6 to 8 are hidden on every call.
        fpsUserRemarks.Columns(6).Visible = False
        fpsUserRemarks.Columns(7).Visible = False
        fpsUserRemarks.Columns(8).Visible = False
        ' Fits the grid height to the rows it now holds.
        fnCommon.setExactSpreadHeight(fpsUserRemarks, 0)
        objCCommon = Nothing
        oExpert = Nothing
        oDesignation = Nothing
        oMsgFlow = Nothing
    End Sub
    ''' <summary>
    ''' Builds a table of each status-history entry for the proposal, with a bold header row first.
    ''' </summary>
    Private Sub fillRejectionRemarks(ByVal sProposalID As Integer)

        Dim objCCommon As fnCommon = New fnCommon()
        Dim sDesignation As String
        Dim dtrejection As DataTable = New DataTable

        Dim iCount As Integer

        Dim objPropStatus As BP_Proposal_StatusHistory = New BP_Proposal_StatusHistory
        ' Only the first table of the returned data set is used.
        dtrejection = objPropStatus.GetProposalStatusHistory(sProposalID, 0, "", "", "", , , " submissioncount ").Tables(0)

        If dtrejection.Rows.Count > 0 Then
            ' Row 0 is the header, so the grid gets one more row than the history table. With 2
            ' history rows, grid row 2 shows table row 1.
            FpRejectionRemarks.Rows.Count = dtrejection.Rows.Count + 1

            For iCount = 0 To FpRejectionRemarks.Rows.Count - 1
                If iCount = 0 Then
                    ' The setting is compared exactly with "true", so "True" uses the shorter
                    ' header.
                    If Config_Session.GetConfigValue("RejectionResubmit") = "true" Then
                        FpRejectionRemarks.Cells(iCount, 0).Value = "Reject/Resubmit By"
                    Else
                        FpRejectionRemarks.Cells(iCount, 0).Value = "Reject By"
                    End If

                    FpRejectionRemarks.Cells(iCount, 1).Value = "DWG Status"
                    FpRejectionRemarks.Cells(iCount, 2).Value = "DWG Remarks"
                    FpRejectionRemarks.Cells(iCount, 3).Value = "DOC Status"
                    FpRejectionRemarks.Cells(iCount, 4).Value = "Doc Remarks"
                    FpRejectionRemarks.Cells(iCount, 5).Value = "SiteVisit Status"
                    FpRejectionRemarks.Cells(iCount, 6).Value = "SiteVisit Remarks"
                    FpRejectionRemarks.Cells(iCount, 7).Value = "Other Remarks"
                    FpRejectionRemarks.Rows(iCount).ForeColor = Drawing.Color.Black
                    FpRejectionRemarks.Rows(iCount).Font.Bold = True
                Else
                    ' iCount - 1 maps each grid row back to its table row, because of the header
                    ' offset.
                    FpRejectionRemarks.Cells(iCount, 0).Value = dtrejection.Rows(iCount - 1).Item("Name").ToString.Replace("$", " ")
                    ' A status text is shown only when that area's remarks are not blank.
                    ' Otherwise both of its columns show "-".
                    If Not Trim(dtrejection.Rows(iCount - 1).Item("DwgRemarks")) = String.Empty Then
                        FpRejectionRemarks.Cells(iCount, 1).Value = Drawingstatusvalue(dtrejection.Rows(iCount - 1).Item("DwgSubStatus"))
                        FpRejectionRemarks.Cells(iCount, 2).Value = dtrejection.Rows(iCount - 1).Item("DwgRemarks")
                    Else
                        FpRejectionRemarks.Cells(iCount, 1).Value = "-"
                        FpRejectionRemarks.Cells(iCount, 2).Value = "-"
                    End If
                    If Not Trim(dtrejection.Rows(iCount - 1).Item("DocRemarks")) = String.Empty Then
                        FpRejectionRemarks.Cells(iCount, 3).Value = DocStatus(dtrejection.Rows(iCount - 1).Item("DocSubStatus"))
                        FpRejectionRemarks.Cells(iCount, 4).Value = dtrejection.Rows(iCount - 1).Item("DocRemarks")
                    Else
                        FpRejectionRemarks.Cells(iCount, 3).Value = "-"
                        FpRejectionRemarks.Cells(iCount, 4).Value = "-"
                    End If
                    If Not Trim(dtrejection.Rows(iCount - 1).Item("SiteVisitRemarks")) = String.Empty Then
                        FpRejectionRemarks.Cells(iCount, 5).Value = SiteStatus(dtrejection.Rows(iCount - 1).Item("SiteSubStatus"))
                        FpRejectionRemarks.Cells(iCount, 6).Value = dtrejection.Rows(iCount - 1).Item("SiteVisitRemarks")
                    Else
                        FpRejectionRemarks.Cells(iCount, 5).Value = "-"
                        FpRejectionRemarks.Cells(iCount, 6).Value = "-"
                    End If
                    ' Other remarks are copied as they are, with no blank check.
                    FpRejectionRemarks.Cells(iCount, 7).Value = dtrejection.Rows(iCount - 1).Item("OtherRemarks")
                End If
            Next

            ' The "no remarks" label is used only when the history is empty.
            lblRRemarks.Visible = False
        Else
            lblRRemarks.Text = "No Rejection Remarks"
        End If
        fnCommon.setExactSpreadHeight(FpRejectionRemarks, 0)
        objCCommon = Nothing
        objPropStatus = Nothing
    End Sub
    ''' <summary>
    ''' Only codes 0, 3, 6, 9, 10 and 12 have their own text. Every other code, including unknown
    ''' ones, gives "-". For example, code 12 gives "Failed In Rules".
    ''' </summary>
    Public Function Drawingstatusvalue(ByVal sDrawingStatus As String) As String

        ' The code arrives as a string and is compared with numeric cases, so "12" matches Case
        ' 12.
        Select Case sDrawingStatus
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
    ''' Only code 2 has its own text. All other codes give "-".
    ''' </summary>
    Private Function DocStatus(ByVal sDocStatus As String) As String
        Select Case sDocStatus
            Case 0
                sDocStatus = "-"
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
    ''' Only code 1 has its own text. All other codes give "-".
    ''' </summary>
    Private Function SiteStatus(ByVal sSiteStatus As String) As String
        Select Case sSiteStatus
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


    ''' <summary>
    ''' Points the basic-information frame at the URL taken from part 2 of this page's
    ''' master-condition config entry, with MessageId added.
    ''' </summary>
    Private Sub fillBascicInformation()
        Dim XMLRead As XMLRead


        Dim array() As String

        Const sUrlDiv = "$#$"
        Dim lConnectString As String
        Dim lUrlstring As String
        Dim ireturnvalue As Integer
        Dim xmlMasterCondition As String


        Try
            IfBasic.Attributes.Remove("src")
        Catch ex As Exception

        End Try


        ' The entry is split on "$#$". This method and fillProposalDetails read different parts of
        ' the same entry.
        array = Split(seConfigBPAMS.XMLRead.xmlreadMasterCondition("ViewDcrcell.aspx", 4), sUrlDiv)

        ' A URL is built only when the entry has more than three parts.
        If array.Length > 3 Then
            lConnectString = array(2).ToString
            lUrlstring = lConnectString & "?MessageId=" & MessageId
        End If

        IfBasic.Attributes.Add("src", lUrlstring)


    End Sub

    ''' <summary>
    ''' Loads the proposal-details frame from the same config entry, then marks the current flow
    ''' step as opened.
    ''' </summary>
    Private Sub fillProposalDetails()
        Dim XMLRead As XMLRead

        Dim array() As String
        Dim barray() As String
        Dim sFirstStringPropDetail As String
        Const sUrlDiv = "$#$"

        Dim lConnectString As String
        Dim lUrlstring As String
        Dim ireturnvalue As Integer
        Dim xmlMasterCondition As String

        Try
            IframePropDetails.Attributes.Remove("src")
        Catch ex As Exception

        End Try

        array = Split(seConfigBPAMS.XMLRead.xmlreadMasterCondition("ViewDcrcell.aspx", 4), sUrlDiv)

        If array.Length > 3 Then
            lConnectString = array(1).ToString
            If Not lConnectString = "" Then
                ' Part 1 may be "url$_$height". When a height is present, it is applied to the
                ' frame's style.
                barray = Split(lConnectString, "$_$")
                If barray.Length > 1 Then
                    IframePropDetails.Style.Add("height", barray(1).ToString)
                End If
                lUrlstring = barray(0).ToString & "?MessageId=" & MessageId & "&iVal=3"
            End If
        End If

        IframePropDetails.Attributes.Add("src", lUrlstring)

        ' FlowStatus is set to 1 unless it is already 4, which is kept. The record is saved each
        ' time this runs.
        Dim oMsgFlows As VMsgFlow = New VMsgFlow(FlowId)
        With oMsgFlows
            If Not (.FlowStatus = 4) Then
                .FlowStatus = 1
            Else
                .FlowStatus = 4
            End If
            .Update()
        End With
        oMsgFlows = Nothing
        ' The flow target record's ResponderActive is set to 2 and saved in the same call, right
        ' after the flow status update.
        Dim oMsgFlowAction As New VMsgFlowTarget(FlowId)
        oMsgFlowAction.ResponderActive = 2
        oMsgFlowAction.Update()
        oMsgFlowAction = Nothing
    End Sub

End Class
