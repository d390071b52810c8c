' Lists either proposals or, when the ival query value is 4, payment challans, in the
' fpPendingProposals spread grid. Page_Load runs on every request: it reads the user's designation
' into iDesignationID and, on the first request only, fills hidden client fields, relabels the
' grid for the chosen mode and fills it through fillMemo or FillProposals. List_Click refills the
' proposal list on postback and relies on Page_Load having already set iDesignationID for that
' request. FillProposals turns ival and the checked status radio into a folder number and a status
' list, picks a GetProposalList query by the IscheckArchitectConsloe query value and the
' designation, and writes one grid row per returned proposal.
Imports BPAMS.Common.BPAMSCommon
Imports System.Data
Imports System.Math
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports FarPoint.Web.Spread
Imports RALNETEC.BPAMS
Imports CSWorkFlow
Imports CSMsgFLow
Imports RALNETEC.Notification

Public Class AllProposals
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Raw "error" query value; Page_Load shows it only after HtmlEncode, so markup in the query
    ''' string is displayed as text.
    ''' </summary>
    Public ReadOnly Property serror() As String
        Get
            Return Request.QueryString("error")
        End Get
    End Property
    ''' <summary>
    ''' Mode selector read from the query string on every access; CInt turns a missing value into 0
    ''' and throws on non-numeric text. Values 1 to 3 pick a folder, 4 switches to the challan list
    ''' and 5 has its own status lists.
    ''' </summary>
    Public ReadOnly Property ival() As Integer
        Get
            Return CInt(Request.QueryString("ival"))
        End Get
    End Property
    ''' <summary>
    ''' Reads the query key "IscheckArchitectConsloe", not one matching the property name; only the
    ''' value 1 selects the architect branch in FillProposals.
    ''' </summary>
    Public ReadOnly Property IscheckArchitectWithDCRcell() As Integer
        Get
            Return CInt(Request.QueryString("IscheckArchitectConsloe"))
        End Get
    End Property
    ''' <summary>
    ''' When True, FillProposals leaves the status cell blank for in-process proposals instead of
    ''' writing "In Process".
    ''' </summary>
    Dim IscheckArcConsloe As Boolean
    ''' <summary>
    ''' Set in Page_Load on each request, not kept across postbacks, so FillProposals sees it only
    ''' because Load runs before control click events.
    ''' </summary>
    Dim iDesignationID As Integer
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
        Call fnCommon.SetSpreadHeaders(fpPendingProposals.ActiveSheetView)
        fpPendingProposals.ActiveSheetView.HeaderGrayAreaColor = Color.White

        iDesignationID = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesignationID)
        ' Users whose designation equals the "singlewin" setting cannot pick the Approved filter,
        ' so FillProposals never sees radApproved checked for them.
        If iDesignationID = seConfigBPAMS.Config_Session.GetConfigValue("singlewin") Then
            radApproved.Visible = False
            lblApprovedR.Visible = False
        End If
        Dim ichk As Integer = 1
        If Not IsPostBack Then
            trStatus.Visible = False
            rdoStatusTool.Visible = False
            ' Both hidden fields hold the path of the same page and differ only in the last
            ' argument, 0 or ichk (1), for the page's client script to use.
            hidProposalStatusFlow.Text = getClientPath("ProposalStatusFlow.aspx", 16, 0)
            hidReportDemandNoteForm.Text = getClientPath("ProposalStatusFlow.aspx", 16, ichk)
            hidImagePath.Text = seConfigBPAMS.Config_Session.ImagePath()
            ' Challan mode: columns 0 to 3 and 5 are relabelled to match the cells fillMemo
            ' writes, and column 4, which fillMemo never fills, is hidden.
            If ival = 4 Then
                With fpPendingProposals.ActiveSheetView.ColumnHeader
                    .Columns(0).Label = "File No."
                    .Columns(1).Label = seConfigBPAMS.Config_Session.GetConfigValue("ChallanNo")
                    .Columns(2).Label = "Challan Date"
                    .Columns(3).Label = "Amount"
                    .Columns(5).Label = "Challan Status"
                End With
                With fpPendingProposals.ActiveSheetView
                    .Columns(0).Visible = True
                    .Columns(1).Visible = True
                    .Columns(2).Visible = True
                    .Columns(3).Visible = True
                    .Columns(4).Visible = False
                    .Columns(0).Width = 100
                    .Columns(1).Width = 100
                    .Columns(2).Width = 90
                    .Columns(3).Width = 70
                    .Columns(4).Width = 1
                    .PageSize = 5
                    .Columns(3).HorizontalAlign = HorizontalAlign.Right
                End With
                Call fillMemo()
            Else
                ' Trim returns an empty string for a missing query value, so the label is cleared
                ' when no error was passed.
                If Trim(serror) = "" Then
                    lblerror.Text = ""
                Else
                    lblerror.Text = Server.HtmlEncode(serror)
                End If
                ' Proposal mode keeps column 0 hidden and puts the file number in column 1, which
                ' FillProposals turns into a hyperlink.
                fpPendingProposals.ActiveSheetView.ColumnHeader.Columns(1).Label = "File No."
                FillProposals()
                With fpPendingProposals.ActiveSheetView
                    .Columns(0).Visible = False
                    .Columns(0).Resizable = False
                    .Columns(1).Width = 100
                    .Columns(2).Width = 90
                    .Columns(3).Width = 100
                End With
            End If

        End If
        ' Runs outside the IsPostBack check, so it is reapplied on every postback as well.
        fpPendingProposals.Sheets(0).PageMaxAlign = False
    End Sub

    ''' <summary>
    ''' Handler for the list button; rebuilds the grid from the current radio selection without a
    ''' page reload.
    ''' </summary>
    Protected Sub List_Click(ByVal sender As Object, ByVal e As EventArgs)
        FillProposals()
    End Sub
    ''' <summary>
    ''' Fills one grid row per challan returned for the session's application type. Each row's Tag
    ''' holds the ChallanID, which is passed with the ProposalID to the client ShowDetails function.
    ''' </summary>
    Private Sub fillMemo()
        Dim objCommon As New fnCommon
        Dim dt As New DataSet
        Dim ChallanType As String
        Dim i As Integer
        dt = New B_ProposalChallans().GetChallanByApplicantId(0, seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AppTypeID), -1, clsEnums.enChallanType.A, #1/1/1900#, #1/1/1900#, clsEnums.enChallanStatus.A, "", System.Windows.Forms.SortOrder.Ascending, clsEnums.enPaymentStatus.All, "-1", "")
        Dim sPaymentStatus As String
        With fpPendingProposals
            If Not dt Is Nothing Then
                ' Row count is set before the loop so each index i addresses an existing grid row.
                .Rows.Count = dt.Tables(0).Rows.Count
                If dt.Tables(0).Rows.Count > 0 Then
                    For i = 0 To dt.Tables(0).Rows.Count - 1
                        .Rows(i).Tag = dt.Tables(0).Rows(i)("ChallanID")
                        ChallanType = dt.Tables(0).Rows(i)("ChallanType")
                        sPaymentStatus = Trim(dt.Tables(0).Rows(i)("PaymentStatus"))
                        ' Paid challans show their number as plain text; any other payment status
                        ' makes the number a ShowDetails link.
                        If sPaymentStatus = clsEnums.enPaymentStatus.Paid Then
                            .Cells(i, 1).CellType = New LabelCellType()
                        Else
                            .Cells(i, 1).CellType = New HyperLinkCellType("javascript:ShowDetails(" & .Rows(i).Tag & "," & dt.Tables(0).Rows(i)("ProposalID") & ")", "", "_self")
                        End If
                        ' A blank challan number is shown as "-".
                        .Cells(i, 1).Text = IIf(dt.Tables(0).Rows(i)("ChallanNo").trim.length = 0, "-", dt.Tables(0).Rows(i)("ChallanNo"))
                        .Cells(i, 2).Text = objCommon.convertdate(dt.Tables(0).Rows(i)("ChallanDate"))
                        .Cells(i, 0).Text = dt.Tables(0).Rows(i)("FileNo")

                        ' Amounts of zero or below are displayed as 0; for example -50 shows 0 and
                        ' 1200 shows 1200.
                        If dt.Tables(0).Rows(i)("TotalAmountByAuthority") > 0 Then
                            .Cells(i, 3).Text = dt.Tables(0).Rows(i)("TotalAmountByAuthority")
                        Else
                            .Cells(i, 3).Text = 0
                        End If
                        ' Only status codes "0" and "1" have names; any other code shows "-".
                        Select Case dt.Tables(0).Rows(i)("ChallanStatus")
                            Case "0"
                                .Cells(i, 5).Text = "Draft"
                            Case "1"
                                .Cells(i, 5).Text = "Published"
                            Case Else
                                .Cells(i, 5).Text = "-"
                        End Select
                    Next
                End If
            End If
        End With
        Call fnCommon.setExactSpreadHeight(fpPendingProposals, 0)
    End Sub
    ''' <summary>
    ''' Builds the proposal grid for the current ival and radio selection. It clears the grid first,
    ''' so rows from an earlier filter never remain when the new query returns fewer or none.
    ''' </summary>
    Public Function FillProposals()
        Dim dt As New DataTable
        Dim dt_T As New DataTable
        Dim dt_A As New DataTable
        Dim dr As DataRow
        Dim iFolder As Integer
        Dim i As Integer
        Dim sTemp As String
        Dim sStatusListing As String
        Dim B_Proposal As New B_ProjectDetails()
        Dim objCommon As New fnCommon
        Dim e As New VMsgDocument
        Dim objEnumConfig As New clsOrgEnumConfig
        ' Folder is ival minus 1 for ival 1 to 3, for example ival 3 gives folder 2; any other
        ' ival leaves the folder at 0.
        If (ival = 1) Then
            iFolder = 0
        End If
        If (ival = 2) Then
            iFolder = 1
        End If
        If (ival = 3) Then
            iFolder = 2
        End If
        ' Status lists depend on both radio and mode: Pending with ival 1 gives "1,4,6", with ival
        ' 5 "0,3,6,9,10,12" and otherwise "1".
        If radPending.Checked = True Then
            If ival = 1 Then
                sStatusListing = "1,4,6"

            ElseIf ival = 5 Then
                sStatusListing = "0,3,6,9,10,12"
            Else
                sStatusListing = "1"
            End If
        End If
        If radRejected.Checked = True Then
            If ival = 1 Then
                sStatusListing = "2"
            ElseIf ival = 5 Then
                sStatusListing = "1,2,4"

            End If

        End If

        ' Checked last, so when Approved is selected its list replaces any earlier value; ival 5
        ' uses "5,7,8" instead of "3".
        If radApproved.Checked = True Then
            sStatusListing = "3"
            If ival = 5 Then sStatusListing = "5,7,8"
        End If
        fpPendingProposals.ActiveSheetView.Rows.Count = 0
        Dim sCaseTrack As String
        sCaseTrack = seConfigBPAMS.Config_Session.GetConfigValue("sCaseTrack")
        Dim objProposalStatus As New BP_Proposal_Status
        ' Architect view: hides the remarks column and uses a 9-row page. With ival 5 the radio
        ' captions are renamed and the status-tool row is shown.
        If (IscheckArchitectWithDCRcell = 1) Then
            fpPendingProposals.ActiveSheetView.Columns(5).Visible = False
            If ival = 5 Then
                lblPendingR.Text = "Rejected"
                lblRejectedR.Text = "Pending"
                lblApprovedR.Text = "Verified"
                trStatus.Visible = True
                rdoStatusTool.Visible = True
                fpPendingProposals.ActiveSheetView.PageSize = 9
                fpPendingProposals.ActiveSheetView.Columns(4).Label = "Status"
                ' The two ival 5 queries differ only in the status list, "0" when radReady is
                ' checked and "50" otherwise.
                If radReady.Checked = True Then
                    dt_A = B_ProjectDetails.GetProposalList(3, , seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AppTypeID),, "", "0", 0, "", "1,2", "ProposalId", , #1/1/1900#, #1/1/1900#, "", "", , #1/1/1900#, #1/1/1900#, "", "", , sCaseTrack)
                Else
                    dt_A = B_ProjectDetails.GetProposalList(3, , seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AppTypeID),, "", "50", 0, "", "1,2", "ProposalId", , #1/1/1900#, #1/1/1900#, "", "", , #1/1/1900#, #1/1/1900#, "", "", , sCaseTrack)
                End If
            Else
                fpPendingProposals.ActiveSheetView.Columns(4).Visible = False
                fpPendingProposals.ActiveSheetView.PageSize = 9
                ' Designations matching any of the listed settings, or found in the ConsultantsIDs
                ' list, are queried without the logged-in organisation, unlike the call in the
                ' Else branch.
                If iDesignationID = seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID") Or iDesignationID = seConfigBPAMS.Config_Session.GetConfigValue("LicenseEngineer") Or iDesignationID = seConfigBPAMS.Config_Session.GetConfigValue("StructuralEngineer") Or iDesignationID = seConfigBPAMS.Config_Session.GetConfigValue("SupervisorID") Or iDesignationID = seConfigBPAMS.Config_Session.GetConfigValue("SupervisorIID") Or checkIDAvailable(iDesignationID, seConfigBPAMS.Config_Session.GetConfigValue("ConsultantsIDs")) Then
                    dt_A = B_ProjectDetails.GetProposalList(3, iFolder, seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AppTypeID),, "", sStatusListing, 0, "", "1,2", "ProposalId", , #1/1/1900#, #1/1/1900#, "", "", , #1/1/1900#, #1/1/1900#, "", "", , sCaseTrack)
                Else
                    ' Other designations get the list filtered by the logged-in organisation ID
                    ' from the session.
                    dt_A = B_ProjectDetails.GetProposalList(3, iFolder, -1, seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AppTypeID), seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.LoggedInOrgId), sStatusListing, 0, "", "1,2", "ProposalId", , #1/1/1900#, #1/1/1900#, "", "", , #1/1/1900#, #1/1/1900#, "", "", , sCaseTrack)
                End If
            End If
        Else

            ' Non-architect view shows 15 rows per page and always filters by the logged-in
            ' organisation.
            fpPendingProposals.ActiveSheetView.PageSize = 15

            dt_A = B_ProjectDetails.GetProposalList(3, iFolder, -1, seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AppTypeID), seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.LoggedInOrgId), sStatusListing, 0, "", "1,2", "ProposalId", , #1/1/1900#, #1/1/1900#, "", "", , #1/1/1900#, #1/1/1900#, "", "", , sCaseTrack)
        End If

        If Not dt_A Is Nothing Then
            If dt_A.Rows.Count > 0 Then
                ' Shows the number of returned proposals in brackets, for example "(7)".
                lblPending.Text = "(" & dt_A.Rows.Count & ")"
                With fpPendingProposals.ActiveSheetView
                    .Rows.Count = dt_A.Rows.Count
                    .Columns(0).Visible = False
                    For i = 0 To .Rows.Count - 1

                        ' Tag holds the message ID, which the file-number link passes with the
                        ' ProposalID to clkStatusFlow.
                        .Rows(i).Tag = dt_A.Rows(i)("MsgId")


                        If Not IsDBNull(dt_A.Rows(i)("FileNo")) Then
                            .Cells(i, 1).CellType = New HyperLinkCellType("javascript:clkStatusFlow(" & .Rows(i).Tag & "," & dt_A.Rows(i)("ProposalID") & ")", "", "_self")
                            If Trim(CStr(dt_A.Rows(i)("FileNo"))) <> "" Then
                                .Cells(i, 1).Value = dt_A.Rows(i)("FileNo")
                            Else
                                .Cells(i, 1).Value = dt_A.Rows(i)("FileNo")
                            End If
                        End If
                        If Not IsDBNull(dt_A.Rows(i)("CaseType")) Then
                            ' GetMyDetail loads the case type's description into objEnumConfig, so
                            ' Description must be read only after this call.
                            Call objEnumConfig.GetMyDetail(1, GetType(clsEnums.enCaseType), CInt(dt_A.Rows(i)("CaseType")), "TCDataSource")
                            .Cells(i, 2).Value = objEnumConfig.Description

                        End If
                        If Not IsDBNull(dt_A.Rows(i)("ProposalDate")) Then
                            .Cells(i, 3).Value = objCommon.convertdate(dt_A.Rows(i)("ProposalDate"))
                        End If
                        If Not IsDBNull(dt_A.Rows(i)("State")) Then
                            ' State 1 or the text "50" means in process; 0, 2, 3, 4 and 6 have
                            ' their own captions and colours, and any other state leaves the cell
                            ' empty.
                            If dt_A.Rows(i)("State") = 1 Or Trim(dt_A.Rows(i)("State")) = "50" Then
                                If IscheckArcConsloe = True Then
                                Else
                                    .Cells(i, 4).Value = "In Process"
                                End If
                            ElseIf dt_A.Rows(i)("State") = 0 Then
                                .Cells(i, 4).Value = "Ready to Submit"
                            ElseIf dt_A.Rows(i)("State") = 2 Then
                                .Cells(i, 4).Value = "Rejected"
                                .Cells(i, 4).ForeColor = System.Drawing.Color.Red
                                .Cells(i, 4).Font.Bold = True
                                .Cells(i, 4).Font.Size = FontUnit.Point(8)
                                .Cells(i, 4).Font.Name = "Verdana"
                            ElseIf dt_A.Rows(i)("State") = 3 Then
                                .Cells(i, 4).Value = "Approved"
                            ElseIf dt_A.Rows(i)("State") = 4 Then
                                .Cells(i, 4).Value = "Drawing Verified"
                                .Cells(i, 4).ForeColor = System.Drawing.Color.Green
                                .Cells(i, 4).Font.Bold = True
                                .Cells(i, 4).Font.Size = FontUnit.Point(8)
                                .Cells(i, 4).Font.Name = "Verdana"
                            ElseIf dt_A.Rows(i)("State") = 6 Then
                                .Cells(i, 4).Value = "Drawing Not in Format"
                                .Cells(i, 4).ForeColor = System.Drawing.Color.Brown
                                .Cells(i, 4).Font.Bold = True
                                .Cells(i, 4).Font.Size = FontUnit.Point(8)
                                .Cells(i, 4).Font.Name = "Verdana"
                            End If
                        End If
                        If Not IsDBNull(dt_A.Rows(i)("Remarks")) Then
                            .Cells(i, 5).Value = dt_A.Rows(i)("Remarks")
                        End If
                    Next
                    Call fnCommon.setExactSpreadHeight(fpPendingProposals, 0)
                End With
            Else
                fpPendingProposals.ActiveSheetView.Rows.Count = 0
            End If
        End If
        ' Runs on every path, including a Nothing or empty result, so the grid height always
        ' matches its final row count.
        Call fnCommon.setExactSpreadHeight(fpPendingProposals, 0)
        objCommon = Nothing
        e = Nothing
    End Function

End Class
