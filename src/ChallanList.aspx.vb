' Lists the challans of one proposal in a FarPoint spread and builds the return path to the
' proposal view. The query-string properties feed Page_Load. Page_Load labels the toolbar and grid
' columns from configuration and writes the back path into hidPath. On the first request only, it
' also copies settings into hidden fields and calls GetChallanlist. GetChallanlist fetches the
' proposal's challans, filtered by sType, then sizes the pager and fills each row's status,
' number, payment, amount and type cells. Draft challans, and unpaid published ones when
' configuration allows, get a link to the client-side EditChallan function, whose text arguments
' pass through ScriptUrlArgument.
Imports SPD.Presentataion.AIS
Imports System.Linq
Imports System
Imports Telerik.Web.UI
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Data
Imports RALNETEC.BPAMS
Imports RALNETEC.BPAMS.clsEnums
Imports RALNETEC.Verification
Imports System.Web.HttpContext
Imports FarPoint
Imports RALNETEC.DocumentManagement
Imports RALNETEC.AuditFunction
Imports seConfigBPAMS.Config_Session
Imports seConfigBPAMS
Partial Class ChallanList
    Inherits System.Web.UI.Page

#Region "My Properties"
    ''' <summary>
    ''' Converts the iProposalID query value to Integer on each read; it is used both in the fetch
    ''' and in every generated link and path.
    ''' </summary>
    Public ReadOnly Property ProposalID() As Integer
        Get
            Return Request.QueryString("iProposalID")
        End Get
    End Property
    Public ReadOnly Property challantype() As String
        Get
            Return Request.QueryString("challantype")
        End Get
    End Property
    Public ReadOnly Property Type() As String
        Get
            Return Request.QueryString("sType")
        End Get
    End Property
    Public ReadOnly Property btnBack() As String
        Get
            Return Request.QueryString("btnBack")
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string instead of Nothing when the parameter is absent, so Page_Load can
    ''' call Trim on it directly.
    ''' </summary>
    Public ReadOnly Property ReadFullQueryString() As String
        Get
            If (Request.QueryString("ReadFullQueryString")) Is Nothing Then
                Return ""
            Else
                Return Request.QueryString("ReadFullQueryString")

            End If
        End Get
    End Property

    Public ReadOnly Property enPlotDetails() As String
        Get
            Return Request.QueryString("enPlotDetails")
        End Get
    End Property

    ''' <summary>
    ''' Like ReadFullQueryString, this never returns Nothing, which keeps the Trim and LCase calls
    ''' in Page_Load simple.
    ''' </summary>
    Public ReadOnly Property usePage() As String
        Get
            If (Request.QueryString("usePage")) Is Nothing Then
                Return ""
            Else
                Return Request.QueryString("usePage")

            End If


        End Get
    End Property

#End Region

#Region "page load"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Any exception ends the load and is logged, so steps after the failing one, including the grid
        ' bind, do not run. A non-numeric iProposalID or btnBack fails this way.
        Try
            seConfigBPAMS.Web.Config.IniPage(Page, "")
            seTB.ImagePath = seConfigBPAMS.Config_Session.ImagePath & "icons"
            seTB.Items(0).Text = seConfigBPAMS.Config_Session.GetConfigValue("CreateChallan")
            fnCommon.SetSpreadHeaders(Me.fpChallanList.ActiveSheetView)
            fpChallanList.ActiveSheetView.Columns(1).Label = seConfigBPAMS.Config_Session.GetConfigValue("ChallanStatus")

         
            fpChallanList.ActiveSheetView.Columns(5).Label = seConfigBPAMS.Config_Session.GetConfigValue("ChallanType")
            fpChallanList.Sheets(0).PageMaxAlign = False

            Dim AttachAgreement As Boolean = False


            ' The string comparison with Nothing treats an empty setting the same as a missing
            ' one, so only a value of "true", in any case and with spaces trimmed, turns
            ' attachment mode on.
            Dim blnCheck1 = seConfigBPAMS.Config_Session.GetConfigValue("FileNetAttachFiles")
            If blnCheck1 <> Nothing Then
                If blnCheck1.Trim.ToLower = "true" Then
                    AttachAgreement = True
                End If

            End If


            ' btnBack is a string here, so it is converted for the numeric compare; a value of 1
            ' hides the second toolbar item.
            If btnBack = 1 Then
                seTB.Items(1).Visible = False
            End If

            ' The third argument of getClientPath follows AttachAgreement. A blank configured path
            ' falls back to ViewProposal.aspx. Otherwise the Mode value is appended straight after
            ' the configured path with no separator, followed by the proposal, message and flow
            ' parameters.
            If (AttachAgreement = True) Then
                If Trim(BPAMSCommon.getClientPath("ChallanList.aspx", 6, 1)) = "" Then
                    hidPath.Text = "../CommonPages/Proposals/ViewProposal.aspx?mode=" & Request.QueryString("Mode") & "&iProposalId=" & ProposalID & "&iID=" & Request.QueryString("iMsgID") & "&FlowId=" & Request.QueryString("FlowId")
                Else
                    hidPath.Text = BPAMSCommon.getClientPath("ChallanList.aspx", 6, 1) & Request.QueryString("Mode") & "&iProposalId=" & ProposalID & "&iID=" & Request.QueryString("iMsgID") & "&FlowId=" & Request.QueryString("FlowId")
                End If


            Else
                If Trim(BPAMSCommon.getClientPath("ChallanList.aspx", 6, 0)) = "" Then
                    hidPath.Text = "../CommonPages/Proposals/ViewProposal.aspx?mode=" & Request.QueryString("Mode") & "&iProposalId=" & ProposalID & "&iID=" & Request.QueryString("iMsgID") & "&FlowId=" & Request.QueryString("FlowId")
                Else
                    If ReadFullQueryString.Trim() = "" Then
                        hidPath.Text = BPAMSCommon.getClientPath("ChallanList.aspx", 6, 0) & Request.QueryString("Mode") & "&iProposalId=" & ProposalID & "&iID=" & Request.QueryString("iMsgID") & "&FlowId=" & Request.QueryString("FlowId")
                    ElseIf ReadFullQueryString.Trim.ToLower.Contains("yes") Then
                        ' Url.Query keeps its leading "?", so splitting "?a=1&b=2" on "?" gives ""
                        ' and "a=1&b=2", and element 1 is the raw query without the mark.
                        Dim strstr = Request.Url.Query
                        Dim spltStr() As String
                        If strstr.Contains("?") Then
                            spltStr = Split(strstr, "?")
                        End If

                        hidPath.Text = BPAMSCommon.getClientPath("ChallanList.aspx", 6, 0) & spltStr(1)
                    Else
                        hidPath.Text = BPAMSCommon.getClientPath("ChallanList.aspx", 6, 0) & Request.QueryString("Mode") & "&iProposalId=" & ProposalID & "&iID=" & Request.QueryString("iMsgID") & "&FlowId=" & Request.QueryString("FlowId")
                    End If

                End If

            End If

            ' Hidden fields and grid rows are set only on the first request; postbacks skip
            ' GetChallanlist.
            If Not Page.IsPostBack Then
                If Not Trim(usePage) = String.Empty Then
                    hidUsePage.Value = LCase(Trim(usePage))
                End If

                hidALLARELOrgCheck.Value = Trim(seConfigBPAMS.Config_Session.GetConfigValue("ALLARELOrgCheck"))
                hidChallanType.Value = challantype
                GetChallanlist()      'Bind All Challans in Grid 
            End If
        Catch ex As Exception
            RALNETEC.DataAccess.clsFunctions.ErrorLog(Now, "BPAMS.Common", "ChallanList", "Page_Load", ex.Message)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Picks a challan-type filter from sType. Every other filter is left at its match-all value:
    ''' -1, empty strings, ALL statuses, and 1/1/1900 for both dates. It then writes one spread row
    ''' per returned row, with the ChallanID kept in the row Tag.
    ''' </summary>
    Private Sub GetChallanlist()
        Dim dtblChallan As New DataTable
        Dim rCnt As Integer
        Dim ChallanId As Double
        Dim lngChallanId As Long
        Dim objChallan As New B_ProposalChallans
        lngChallanId = Session("challanid")
        If Trim(UCase(Type)) = "DCRGEN" Then
            dtblChallan = objChallan.GetChallanRecordByProposalId(Me.ProposalID, -1, enChallanType.Building, #1/1/1900#, #1/1/1900#, enChallanStatus.ALL, "", Windows.Forms.SortOrder.Ascending, enPaymentStatus.ALL, "-1", "", "-1", "-1", False, "").Tables(0)

        ElseIf Trim(UCase(Type)) = "CORP" Or Trim(UCase(Type)).Contains("C") Then
            dtblChallan = objChallan.GetChallanRecordByProposalId(Me.ProposalID, -1, enChallanType.Corporate_Administration, #1/1/1900#, #1/1/1900#, enChallanStatus.ALL, "", Windows.Forms.SortOrder.Ascending, enPaymentStatus.ALL, "-1", "", "-1", "-1", False, "").Tables(0)
        Else

            dtblChallan = objChallan.GetChallanRecordByProposalId(Me.ProposalID, -1, enChallanType.ALL, #1/1/1900#, #1/1/1900#, enChallanStatus.ALL, "", Windows.Forms.SortOrder.Ascending, enPaymentStatus.ALL, "-1", "", "-1", "-1", False, "").Tables(0)
        End If
        Dim obj As New fnCommon
        ' And does not short-circuit, so Rows.Count is evaluated even when the table reference is
        ' Nothing.
        If Not dtblChallan Is Nothing And dtblChallan.Rows.Count > 0 Then
            Dim checkpagesize As Integer = 15
            Dim chk As Integer = dtblChallan.Rows.Count
            If chk > 0 Then
                ' Raises the page size from 15 until it no longer divides the row count evenly.
                ' For example, 10 rows keep 15; 30 rows give 16, since 30 mod 16 is 14; 240 rows
                ' give 17, since 240 divides by both 15 and 16.
                For i As Integer = 0 To chk - 1
                    If chk Mod checkpagesize = 0 Then
                        checkpagesize += 1
                    Else
                        Exit For
                    End If
                Next
            End If
            Me.fpChallanList.ActiveSheetView.PageSize = checkpagesize
            Me.fpChallanList.Pager.PageCount = 15
            Me.fpChallanList.Rows.Count = dtblChallan.Rows.Count

            Dim DraftCountScrutiny As String
            Dim DraftCountradaroda As String
            For iRow As Integer = 0 To dtblChallan.Rows.Count - 1
                With Me.fpChallanList.ActiveSheetView
                    .Rows(iRow).Tag = dtblChallan.Rows(iRow)("ChallanID")
                    ' ChallanType is compared as text. The value sets both the label in column 5
                    ' and the kind string passed to EditChallan. Any unlisted type leaves the cell
                    ' empty and passes "-".
                    Select Case dtblChallan.Rows(iRow)("ChallanType")
                        Case "3"
                            .Cells(iRow, 5).Value = "General Challan"
                            DraftCountradaroda = "general"
                        Case "1"
                            .Cells(iRow, 5).Value = "Scrutiny Challan"
                            DraftCountScrutiny = "1"
                            DraftCountradaroda = "scrutiny"
                        Case "8"
                            .Cells(iRow, 5).Value = "Labour Cess"
                            DraftCountradaroda = "LabourCess"
                        Case "13"
                            .Cells(iRow, 5).Value = "Cancellation Challan"
                            DraftCountradaroda = "Cancellation"
                        Case Else
                            DraftCountradaroda = "-"
                    End Select

                    .Cells(iRow, 2).Value = dtblChallan.Rows(iRow)("ChallanNo")

                    .Cells(iRow, 4).Value = dtblChallan.Rows(iRow)("TotalAmountByAuthority")

                    ' Only status 0 (Draft) and 1 (Published) fill column 1; any other status
                    ' leaves it blank and adds no link.
                    Select Case dtblChallan.Rows(iRow)("ChallanStatus")
                        Case 0
                            .Cells(iRow, 1).Value = "Draft"
                            .Cells(iRow, 1).Font.Bold = True
                            .Cells(iRow, 1).ForeColor = Drawing.Color.Green
                            .Cells(iRow, 1).Font.Size = FontUnit.Point(9)
                            ' The link passes the proposal ID and the row's ChallanID, then four
                            ' quoted strings: the challan kind, enPlotDetails and sType, with the
                            ' last two encoded by ScriptUrlArgument.
                            .Cells(iRow, 2).CellType = New HyperLinkCellType("javascript:EditChallan(" & Me.ProposalID & "," & .Rows(iRow).Tag & ",'" & DraftCountradaroda & "'" & ",'" & ScriptUrlArgument(enPlotDetails) & "','" & ScriptUrlArgument(Type) & "' )", "", "_self")
                            ' Set to 1 as soon as any row is a draft; it is never reset within the
                            ' loop.
                            hidDraftCountScrutiny.Text = 1

                        Case 1

                            .Cells(iRow, 1).Value = "Published"
                            ' A published challan becomes editable only while it is unpaid and
                            ' AllowEditAfterPublish is exactly "1" after trimming; such rows are
                            ' marked in red instead of green.
                            If Val(dtblChallan.Rows(iRow)("PaymentStatus")) = 0 Then
                                If Trim(seConfigBPAMS.Config_Session.GetConfigValue("AllowEditAfterPublish")) = "1" Then
                                    .Cells(iRow, 1).Font.Bold = True
                                    .Cells(iRow, 1).ForeColor = Drawing.Color.Red
                                    .Cells(iRow, 1).Font.Size = FontUnit.Point(9)
                                    .Cells(iRow, 2).CellType = New HyperLinkCellType("javascript:EditChallan(" & Me.ProposalID & "," & .Rows(iRow).Tag & ",'" & DraftCountradaroda & "'" & ",'" & ScriptUrlArgument(enPlotDetails) & "','" & ScriptUrlArgument(Type) & "' )", "", "_self")

                                End If

                            End If

                    End Select
                    ' Payment codes 0 to 3 map to fixed labels; any other code leaves column 3
                    ' empty.
                    Select Case dtblChallan.Rows(iRow)("PaymentStatus")
                        Case 0
                            .Cells(iRow, 3).Value = "UnPaid"
                        Case 1
                            .Cells(iRow, 3).Value = "Paid"
                        Case 2
                            .Cells(iRow, 3).Value = "Partially Paid"
                        Case 3
                            .Cells(iRow, 3).Value = "Reconciled"
                    End Select

                End With
            Next
        End If
        objChallan = Nothing
        dtblChallan = Nothing
        obj = Nothing
    End Sub

    ''' <summary>
    ''' The value is first escaped for a single-quoted JavaScript string, then percent-encoded,
    ''' because the browser URL-decodes a javascript: link before running it. After that decoding
    ''' the quotes and backslashes are still escaped, so they cannot end the string argument early.
    ''' </summary>
    Private Shared Function ScriptUrlArgument(ByVal value As String) As String
        Return Uri.EscapeDataString(HttpUtility.JavaScriptStringEncode(value))
    End Function


End Class
