Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports RALNETEC.BPAMS
Imports CoServer
Imports HRMS
Imports CSWorkFlow
Imports CSMsgFLow
Imports System.Drawing
Imports System.Collections

''' <summary>
''' Builds a read-only remarks page for one proposal and its workflow message, with ids and tab
''' switches taken from the query string. Page_Load first applies configured colours, spread header
''' styling and tab visibility on every request. Only when the request is not a postback does it
''' fill the four sections: user remarks from the message flow, rejection remarks from the
''' proposal's status history, an iframe showing the flow page, and drawing scrutiny remarks. The
''' scrutiny remarks are parsed out of one delimited string. The three status helpers turn numeric
''' sub-status codes into display text, and any unmapped code shows as "-".
''' </summary>
Public Class CommonDetails
    Inherits System.Web.UI.Page
#Region "Local Variables & Properties"
    ''' <summary>
    ''' Implicitly converted to Integer from the "iID" query value; it is used both to load the
    ''' message flow for user remarks and to build the flow iframe URL.
    ''' </summary>
    Public ReadOnly Property MessageId() As Integer
        Get
            Return Request.QueryString("iID")

        End Get
    End Property
    Public ReadOnly Property DrawingState() As Integer
        Get
            ' A missing or empty value returns 0, so the Integer conversion below only runs on a
            ' non-empty string.
            If Request.QueryString("DrawingState") Is Nothing = True Or Request.QueryString("DrawingState") = "" Then
                Return 0
            End If
            Return Request.QueryString("DrawingState")

        End Get
    End Property
    ''' <summary>
    ''' The same guard as DrawingState applies here, so fillRejectionRemarks and fillDCRRemarks
    ''' receive 0 when no ProposalID is given.
    ''' </summary>
    Public ReadOnly Property iProposalID() As Integer
        Get
            If Request.QueryString("ProposalID") Is Nothing = True Or Request.QueryString("ProposalID") = "" Then
                Return 0
            End If
            Return Request.QueryString("ProposalID")

        End Get
    End Property
    ''' <summary>
    ''' Page_Load only acts when this is exactly "No" (case-sensitive); any other value, including
    ''' none, leaves the flow tab as the markup defines it.
    ''' </summary>
    Public ReadOnly Property sHideShowTab() As String
        Get
            Return Request.QueryString("sHideShowTab")
        End Get
    End Property
    ''' <summary>
    ''' Page_Load only acts when this is exactly lowercase "yes"; "Yes" or "YES" does not show the
    ''' scrutiny rows.
    ''' </summary>
    Public ReadOnly Property sShowScrutinyReportTab() As String
        Get
            Return Request.QueryString("sShowScrutinyReportTab")
        End Get
    End Property
    

#End Region
#Region "Page Load"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim colorCode As String = ""

        seConfigBPAMS.Web.Config.IniPage(Page, "")
     
        ' When the setting is empty, the markup's colours stay as they are; otherwise the same
        ' colour is applied to every remarks header and copied into hidColor.Value.
        colorCode = seConfigBPAMS.Config_Session.GetConfigValue("ColorCodeOtherDetails")
        If colorCode <> "" Then
            tabHRemarks.BgColor = colorCode
            idremark.BgColor = colorCode
            idfpSpread.BgColor = colorCode
            tabHRRemarks.BgColor = colorCode
            tabRRemarks.BgColor = colorCode
            tabHDRemarks.BgColor = colorCode
            tabDRemarks.BgColor = colorCode
            tabHProposalFlow.BgColor = colorCode
            hidColor.Value = colorCode
        End If

        ' Only the exact string "Yes" selects SetSpreadHeaders; every other value falls back to
        ' InitSpreadHeaders.
        If seConfigBPAMS.Config_Session.GetConfigValue("NewStyleSheet") = "Yes" Then
            fnCommon.SetSpreadHeaders(FpRejectionRemarks.ActiveSheetView)
        Else
            fnCommon.InitSpreadHeaders(FpRejectionRemarks.ActiveSheetView)
        End If
        ' All four flow-related controls are hidden together, so the tab header, both tab cells
        ' and the panel stay consistent.
        If sHideShowTab = "No" Then
            tabHProposalFlow.Visible = False
            tabProposalFlow.Visible = False
            tabProposalFlow1.Visible = False
            pnlProposalFlow.Visible = False
        End If

        ' This only switches the scrutiny rows and panel on; when the flag is absent, their
        ' visibility comes from the markup.
        If sShowScrutinyReportTab = "yes" Then
            trDRemarks.Visible = True
            trDRemarks1.Visible = True
            trDRemarks2.Visible = True
            pnlScrutinyRemarks.Visible = True
        End If

        ' The fill routines run only on the first request, not on postbacks.
        If Not IsPostBack Then

            Call fillUserRemarks()
            Call fillRejectionRemarks(iProposalID)
            If seConfigBPAMS.Config_Session.GetConfigValue("RejectionResubmit") = "true" Then
                ' This relabels the column header after fillRejectionRemarks has run; that routine
                ' separately writes the same text into data row 0 under the same setting.
                FpRejectionRemarks.ActiveSheetView.Columns(0).Label = "Reject/Resubmit By"
                lblRejectionRemarks.Text = "Rejection/Resubmit Remarks"
            End If
            Call fillProposalFlow()
            Call fillDCRRemarks(iProposalID)

        End If
    End Sub
#End Region

#Region "Common/User Remarks"
    ''' <summary>
    ''' Fetches every flow entry of MessageId, reloads each one by FlowId, and appends one spread
    ''' row per entry whose remark is not exactly a single space.
    ''' </summary>
    Private Sub fillUserRemarks()
        Dim fnCommon As New fnCommon
        Dim objIExpert As New HRMS.Expert
        Dim oDesg As New CoServer.Designation
        Dim ArrRemarks As New ArrayList
        Dim sDesg As String
        With New CSWorkFlow.VMsgFlow

            ArrRemarks = CSWorkFlow.VMsgFlow.GetFlowOfMessage(MessageId)
            If ArrRemarks.Count > 0 Then
                For i As Integer = 0 To ArrRemarks.Count - 1
                    ' ArrRemarks holds Object items, so FlowId is read late-bound from each
                    ' element.
                    Dim objFlowTemp As New CSWorkFlow.VMsgFlow(ArrRemarks(i).FlowId)
                    If Not (objFlowTemp Is Nothing) Then
                        With objFlowTemp

                            ' Only a remark equal to exactly one space is skipped; an empty string
                            ' or longer whitespace still produces a row.
                            If Not .Remarks = " " Then
                                ' This appends one row at the current end; iRowPos then indexes
                                ' that new last row.
                                fpsUserRemarks.Rows.Add(fpsUserRemarks.Rows.Count, 1)
                                Dim iRowPos As Integer = fpsUserRemarks.Rows.Count - 1

                                objIExpert = (New HRMS.Expert).GetExpertByID(.MsgFlowSrcId, "DataSource")


                                ' When no expert matches the source id, columns 0–4 stay empty and
                                ' the row shows only the remark in column 5.
                                If Not objIExpert Is Nothing Then
                                    oDesg = (New CoServer.Designation).GetDesignationByID(objIExpert.DesignationID)
                                    sDesg = ""


                                    If Not oDesg Is Nothing Then
                                        sDesg = oDesg.DesignationName
                                    End If

                                    ' A "$" in the stored name is shown as a space, e.g.
                                    ' "Ravi$Kumar" becomes "Ravi Kumar".
                                    fpsUserRemarks.Cells(iRowPos, 0).Value = Replace(objIExpert.Name, "$", " ")

                                    fpsUserRemarks.Cells(iRowPos, 1).Value = ":"
                                    fpsUserRemarks.Cells(iRowPos, 2).Value = "(" & sDesg & ")"
                                    fpsUserRemarks.Cells(iRowPos, 3).Value = "-"
                                    ' The inward date is shown as two-digit day, two-digit month
                                    ' and four-digit year, separated by slashes.
                                    fpsUserRemarks.Cells(iRowPos, 4).Value = Format(.InwardDate, "dd/MM/yyyy")
                                 
                                End If
                                fpsUserRemarks.Cells(iRowPos, 5).Value = .Remarks

                            End If
                        End With
                    End If
                Next

            End If

            ' With no rows added, the spread is hidden and the label carries the empty-state
            ' message instead.
            If fpsUserRemarks.Rows.Count < 1 Then

                lblRemarks.Text = "No User Remarks"
                fpsUserRemarks.Visible = False
            End If

            ' Columns 6 to 8 are never filled here, so they are hidden.
            fpsUserRemarks.Columns(6).Visible = False
            fpsUserRemarks.Columns(7).Visible = False
            fpsUserRemarks.Columns(8).Visible = False
            ' This is called after all rows are added, so the height is set for the final row
            ' count.
            fnCommon.setExactSpreadHeight(fpsUserRemarks, 0)
            fnCommon = Nothing
            objIExpert = Nothing
            oDesg = Nothing
        End With

    End Sub
#End Region

#Region "Rejection Remarks"
    ''' <summary>
    ''' Writes a bold header into spread row 0, then one row per status-history record. For the
    ''' drawing, document and site-visit pairs, the status text and the remark are shown only when
    ''' that remark is non-blank.
    ''' </summary>
    Private Sub fillRejectionRemarks(ByVal sProposalID As Integer)
        Dim fnCommon As New fnCommon
        Dim dtRTemp As New DataTable
        Dim objStatusHistory As New BP_Proposal_StatusHistory
        Dim clrCode As Color
        dtRTemp = objStatusHistory.GetProposalStatusHistory(sProposalID, 0, "", String.Empty, "", -1, -1, " submissioncount ", False).Tables(0)
        If dtRTemp.Rows.Count > 0 Then
            ' One extra row holds the header. For example, 3 history records give 4 rows, and
            ' spread row k (k ≥ 1) reads record k−1.
            FpRejectionRemarks.Rows.Count = dtRTemp.Rows.Count + 1
            For iRow As Integer = 0 To FpRejectionRemarks.Rows.Count - 1
                If iRow = 0 Then

                    If seConfigBPAMS.Config_Session.GetConfigValue("RejectionResubmit") = "true" Then

                        FpRejectionRemarks.Cells(iRow, 0).Value = "Reject/Resubmit By"
                    Else
                        FpRejectionRemarks.Cells(iRow, 0).Value = "Reject By"
                    End If

                    FpRejectionRemarks.Cells(iRow, 1).Value = "DWG Status"
                    FpRejectionRemarks.Cells(iRow, 2).Value = "DWG Remarks"
                    FpRejectionRemarks.Cells(iRow, 3).Value = "DOC Status"
                    FpRejectionRemarks.Cells(iRow, 4).Value = "Doc Remarks"
                    FpRejectionRemarks.Cells(iRow, 5).Value = "SiteVisit Status"
                    FpRejectionRemarks.Cells(iRow, 6).Value = "SiteVisit Remarks"
                    FpRejectionRemarks.Cells(iRow, 7).Value = "Other Remarks"


                    FpRejectionRemarks.Rows(iRow).ForeColor = Color.Black
                    FpRejectionRemarks.Rows(iRow).Font.Bold = True
                Else
                    ' A "$" in the name is replaced by a space, the same as for user remarks.
                    FpRejectionRemarks.Cells(iRow, 0).Value = dtRTemp.Rows(iRow - 1)("Name").ToString.Replace("$", " ")
                    ' A blank drawing remark shows "-" in both cells, and the DwgSubStatus code is
                    ' not looked up.
                    If Not Trim(dtRTemp.Rows(iRow - 1)("DwgRemarks")) = String.Empty Then
                        ' The sub-status code is mapped to text, e.g. 6 becomes "Drawing Rejected"
                        ' and 1 becomes "-".
                        FpRejectionRemarks.Cells(iRow, 1).Value = Drawingstatusvalue(dtRTemp.Rows(iRow - 1)("DwgSubStatus"))

                        FpRejectionRemarks.Cells(iRow, 2).Value = dtRTemp.Rows(iRow - 1)("DwgRemarks")
                    Else
                        FpRejectionRemarks.Cells(iRow, 1).Value = "-"
                        FpRejectionRemarks.Cells(iRow, 2).Value = "-"
                    End If
                    If Not Trim(dtRTemp.Rows(iRow - 1)("DocRemarks")) = String.Empty Then
                        FpRejectionRemarks.Cells(iRow, 3).Value = DocStatus(CStr(dtRTemp.Rows(iRow - 1)("DocSubStatus")))

                        FpRejectionRemarks.Cells(iRow, 4).Value = dtRTemp.Rows(iRow - 1)("DocRemarks")
                    Else
                        FpRejectionRemarks.Cells(iRow, 3).Value = "-"
                        FpRejectionRemarks.Cells(iRow, 4).Value = "-"
                    End If
                    If Not Trim(dtRTemp.Rows(iRow - 1)("SiteVisitRemarks")) = String.Empty Then
                        FpRejectionRemarks.Cells(iRow, 5).Value = SiteStatus(CStr(dtRTemp.Rows(iRow - 1)("SiteSubStatus")))

                        FpRejectionRemarks.Cells(iRow, 6).Value = dtRTemp.Rows(iRow - 1)("SiteVisitRemarks")
                    Else
                        FpRejectionRemarks.Cells(iRow, 5).Value = "-"
                        FpRejectionRemarks.Cells(iRow, 6).Value = "-"
                    End If

                    ' Other remarks are copied as they are, with no "-" fallback when blank.
                    FpRejectionRemarks.Cells(iRow, 7).Value = dtRTemp.Rows(iRow - 1)("OtherRemarks")

                End If

            Next
            ' When records exist, the label is hidden; otherwise it shows the empty message and
            ' the spread keeps only its markup rows.
            lblRRemarks.Visible = False
        Else

            lblRRemarks.Text = "No Rejection Remarks"
        End If
        ' The spread height is set whether or not any records were found.
        fnCommon.setExactSpreadHeight(FpRejectionRemarks, 0)
        fnCommon = Nothing
        objStatusHistory = Nothing
    End Sub

    ''' <summary>
    ''' The string code is compared against numeric cases. Only 0, 3, 6, 9, 10 and 12 have text;
    ''' every other code, including unknown ones, returns "-".
    ''' </summary>
    Public Function Drawingstatusvalue(ByVal sDrawingStatus As String) As String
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
    ''' Only document codes 0 and 2 produce text; every other code returns "-".
    ''' </summary>
    Private Function DocStatus(ByVal sDocStatus As String) As String
        Select Case sDocStatus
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
    ''' Only site-visit code 1 produces text; every other code returns "-".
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

#End Region
#Region "ProposalFlow"
    ''' <summary>
    ''' Points the flow iframe at flowPage.aspx for the current MessageId.
    ''' </summary>
    Private Sub fillProposalFlow()
        '*******************Filling ProposalFlow************************
        Try
            ' An existing src is removed first so only one value is present; any error from the
            ' removal is ignored, and the new src is still added.
            ifrmFlow.Attributes.Remove("src")
        Catch ex As Exception
        End Try
        ifrmFlow.Attributes.Add("src", "flowPage.aspx?MessageId=" & MessageId)

    End Sub
#End Region

#Region "DACRemarks"
    ''' <summary>
    ''' Shows a legend of scrutiny codes, loads the proposal's status record, and parses DwgRemark
    ''' into spread rows. Any exception stops parsing silently, and rows already added stay in
    ''' place.
    ''' </summary>
    Private Sub fillDCRRemarks(ByVal iProposalId As Integer)
        Dim ArrRemarks As ArrayList
        Dim iRow As Integer
        Dim fnCommon As fnCommon
        Dim oBP_Prop As RALNETEC.BPAMS.BP_Proposal_Status
        Dim sDwgRemarks As String
        Dim sArr_SplitRemarks() As String
        Dim sArr_SmallSplit() As String
        Dim sDwgNo As String
        Dim sLineNo As String
        Dim sRemarks As String
        Dim sDwgRname As String
        Dim clrCode As Color

        Try
            lblDRemarks.Text = "Legends: CP:Conversion Pending, SP:Scrutiny Pending, SD:Scrutiny Done, FIR:Failed In Rules, PP:Printing Pending, PD:Printing Done"
            lblDRemarks.ForeColor = Color.Green

            oBP_Prop = New RALNETEC.BPAMS.BP_Proposal_Status
            ' This loads the status record into oBP_Prop itself; DwgRemark is read from it
            ' afterwards.
            oBP_Prop.GetByProcessID(iProposalId, "TCDataSource")

            sDwgRemarks = ""
            sDwgRemarks = oBP_Prop.DwgRemark
            fnCommon = New fnCommon
            ArrRemarks = New ArrayList
            ' A blank or whitespace-only drawing remark adds no rows; the legend is still shown.
            If Not Trim(sDwgRemarks) = "" Then
                ' Entries are separated by "<br>", and each one has the form
                ' name$#$dwgNo$:$lineNo$($remark$)$.
                sArr_SplitRemarks = Split(sDwgRemarks, "<br>")
                If sArr_SplitRemarks.Length > 0 Then

                    ' The loop stops at Length − 2, so the piece after the final "<br>" is never
                    ' shown. For example, "A$#$1$:$5$($Too high$)$<br>" splits into the entry and
                    ' an empty tail, which gives one row.
                    For iRow = 0 To sArr_SplitRemarks.Length - 2
                        With fpDCRRemark
                            .Rows.Add(fpDCRRemark.Rows.Count, 1)
                            Dim iRowPos As Integer = fpDCRRemark.Rows.Count - 1
                            sArr_SmallSplit = Split(sArr_SplitRemarks(iRow).ToString, "$#$")

                            sDwgRname = sArr_SmallSplit(0).ToString
                            ' Each stage keeps the text before its delimiter and passes the rest
                            ' on. Tracing the example: "A" is the name, then "1" is the drawing
                            ' number, "5" is the line number, and "Too high" is the remark.
                            sArr_SmallSplit = Split(fnSplitPart(sArr_SmallSplit, 1), "$:$")

                            sDwgNo = sArr_SmallSplit(0).ToString
                            sArr_SmallSplit = Split(fnSplitPart(sArr_SmallSplit, 1), "$($")

                            sLineNo = sArr_SmallSplit(0).ToString


                            sArr_SmallSplit = Split(fnSplitPart(sArr_SmallSplit, 1), "$)$")

                            sRemarks = sArr_SmallSplit(0).ToString

                            .Cells(iRowPos, 0).Value = sDwgRname
                            .Cells(iRowPos, 1).Value = "->"
                            .Cells(iRowPos, 2).Value = sDwgNo
                            .Cells(iRowPos, 3).Value = ":"
                            .Cells(iRowPos, 4).Value = sLineNo
                            .Cells(iRowPos, 5).Value = " "
                            .Cells(iRowPos, 6).Value = sRemarks
                        End With

                    Next

                End If


            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Returns sArr(iIdx), or "" when the array is too short. A missing delimiter therefore leaves
    ''' the later cells empty instead of raising an index error.
    ''' </summary>
    Private Function fnSplitPart(ByVal sArr() As String, ByVal iIdx As Integer) As String
        If sArr.Length > iIdx Then Return sArr(iIdx)
        Return ""
    End Function
#End Region



End Class
