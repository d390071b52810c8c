' Lists payment challans in a spreadsheet grid, in one of two modes chosen by the "ival" query
' value: 4 lists challans awaiting payment with a "Pay Now" link, and 3 lists paid challans with a
' receipt link. On first load, Page_Load calls fillSpread, which picks a challan type and an
' office-code filter and fetches the rows; fillMemo then writes them into fplistMemo. Go_Click
' runs a filtered search on postback through the same fillMemo. getZoneID and OfficeCode build the
' quoted, comma-joined office-code list that fillSpread passes as a filter.
Imports clsEnums = RALNETEC.BPAMS.clsEnums
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports seConfigBPAMS
Imports System
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Web.HttpServerUtility
Imports System.Web
Imports seplControls.Page
Imports CoServer
Imports RALNETEC.BPAMS
Imports RALNETEC.Notification

Partial Public Class PaymentList
    Inherits System.Web.UI.Page
#Region "Functional Variable"

    Dim objfnCommon As New fnCommon
    Dim scolor As String

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Raw "error" query string value; nothing in this page reads it.
    ''' </summary>
    Public ReadOnly Property serror() As String
        Get
            Return Request.QueryString("error")
        End Get
    End Property
    ''' <summary>
    ''' The query string value is converted to Integer implicitly, so a non-numeric value throws on
    ''' first use. Only 3 and 4 produce rows in fillSpread and Go_Click.
    ''' </summary>
    Public ReadOnly Property ival() As Integer
        Get
            Return Request.QueryString("ival")
        End Get
    End Property
#End Region

#Region "Events"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim todaydate As String
        Try
            ' Header setup depends on the "NewStyleSheet" setting and runs on every request,
            ' postbacks included, so the grid looks the same after Go_Click.
            seConfigBPAMS.Web.Config.IniPage(Page, "")
            If seConfigBPAMS.Config_Session.GetConfigValue("NewStyleSheet") = "Yes" Then
                fnCommon.SetSpreadHeaders(fplistMemo.ActiveSheetView)
            Else
                fnCommon.InitSpreadHeaders(fplistMemo.ActiveSheetView)
            End If
            fplistMemo.ActiveSheetView.HeaderGrayAreaColor = Color.White
            fplistMemo.Sheets(0).PageMaxAlign = False
            lblerror.Text = ""

            todaydate = Today.Date
            todaydate = fnCommon.convertdate(todaydate)
            ' The grid is filled and the client paths are set only on first load; on a postback
            ' the grid keeps its rows unless Go_Click refills it.
            If Not Me.IsPostBack Then

                fillSpread()
                ' Both paths come from the same page key and 12; the last argument (0 or 1) picks
                ' the demand-note path or the receipt path, which client script reads from the
                ' hidden fields.
                hidDemandNotePath.Text = BPAMSCommon.getClientPath("PaymentList.aspx", 12, 0)
                hidRecieptPath.Text = BPAMSCommon.getClientPath("PaymentList.aspx", 12, 1)

            End If

        Catch ex As Exception
            ' Any failure in setup or filling shows one generic message, and the grid keeps
            ' whatever it held.
            lblerror.Text = "Unable to load the payment list."
        End Try
    End Sub
#End Region

#Region "General Methods"

    Private Sub fillSpread()
        Dim objChallan As New RALNETEC.BPAMS.B_ProposalChallans
        Dim dsChallan As New Data.DataSet
        Dim strChallanID As String = ""
        Dim todate As String
        Dim fromdate As String
        Dim stype As String
        Dim RoleType As Integer = HttpContext.Current.Session.Item("RoleId")

        ' A non-blank "iChallanType" setting overrides the role rule. Otherwise a user whose
        ' RoleId equals "DCRCellID" gets type 1 and every other user gets type 3.
        If Trim(seConfigBPAMS.Config_Session.GetConfigValue("iChallanType")) = "" Then
            If RoleType = seConfigBPAMS.Config_Session.GetConfigValue("DCRCellID") Then
                stype = 1
            Else
                stype = 3
            End If
        Else
            stype = (seConfigBPAMS.Config_Session.GetConfigValue("iChallanType"))
        End If

        ' An office-code string such as A','B, or empty when the "EstateOfficeFaridabad" setting
        ' is present.
        strChallanID = getZoneID()

        ' Pay-now mode filters by challan type, using the Issued and NotReady status values joined
        ' as text. For example, values 1 and 2 would be sent as "1,2". 1/1/1900 is passed for both
        ' dates.
        If ival = 4 Then ' Pay Now
            dsChallan = objChallan.GetChallanRecordByType(0, -1, stype, #1/1/1900#, #1/1/1900#, clsEnums.enChallanStatus.Accepted, "ChallanDate", System.Windows.Forms.SortOrder.Descending, CInt(clsEnums.enChallanStatus.Issued) & "," & CInt(clsEnums.enChallanStatus.NotReady), "-1", "", "-1", "-1", False, strChallanID, "", 0, 0, "", -1)
            If Not dsChallan Is Nothing Then
                fillMemo(dsChallan)
            End If
        ElseIf ival = 3 Then ' View Reciept
            ' Column 4 is relabelled because in this mode it holds the receipt icon link set in
            ' fillMemo.
            fplistMemo.ActiveSheetView.Columns(4).Label = "Receipt"
            Dim dtfrom As Date
            Dim dtto As Date
            dtfrom = System.DateTime.Today.Date
            dtfrom = CDate("1/" & System.DateTime.Now.Month & "/" & System.DateTime.Now.Year)
            dtfrom = fnCommon.convertdate(dtfrom)
            ' Receipt mode passes -1 for the challan type and asks only for challans with the Paid
            ' payment status.
            dsChallan = objChallan.GetChallanRecordByProposalId(0, -1, -1, #1/1/1900#, #1/1/1900#, clsEnums.enChallanStatus.Accepted, "ChallanDate", System.Windows.Forms.SortOrder.Descending, clsEnums.enPaymentStatus.Paid, "-1", "", "-1", "-1", False, strChallanID)
            If Not dsChallan Is Nothing Then
                fillMemo(dsChallan)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes one grid row per row of the dataset's first table. It expects the columns ChallanID,
    ''' ChallanType, ChallanStatus, ProposalID, FileNo, TotalAmountByAuthority, ChallanNo and
    ''' Challandate or PrevPaymentDate, depending on ival.
    ''' </summary>
    Private Sub fillMemo(ByVal dsChallan As Data.DataSet)
        Dim objChallanReceipt As New B_ProposalChallanReceipt
        Dim dData As New CSMsgFLow.VMsgDocument
        Dim iProposalId As Integer
        Dim iMsgStage As Integer
        Dim sChallanType As String
        Dim dtTable As New Data.DataTable
        Dim item As Object
        Dim iroledegID As Integer
        Dim FNo As String
        Dim iRow As Integer
        Dim dsChallanAmount As Data.DataSet
        Dim sChallanStatus As String
        Dim sActiveRole As String

        With fplistMemo
            ' The grid is resized to the row count first, so rows left from an earlier fill are
            ' dropped. Zero rows empties the grid.
            .Rows.Count = dsChallan.Tables(0).Rows.Count
            lblTotalPraposals.Text = dsChallan.Tables(0).Rows.Count
            If dsChallan.Tables(0).Rows.Count > 0 Then
                For iRow = 0 To dsChallan.Tables(0).Rows.Count - 1
                    ' The row tag keeps the ChallanID, which the javascript links below embed as
                    ' their first argument.
                    .Rows(iRow).Tag = dsChallan.Tables(0).Rows(iRow)("ChallanID")
                    sChallanType = CStr(dsChallan.Tables(0).Rows(iRow)("ChallanType"))
                    sChallanStatus = Trim(dsChallan.Tables(0).Rows(iRow).Item("ChallanStatus"))
                    iProposalId = CType(dsChallan.Tables(0).Rows(iRow)("ProposalID"), Integer)
                    FNo = CStr(dsChallan.Tables(0).Rows(iRow)("FileNo"))
                    ' A zero or negative authority amount is shown as 0.
                    If dsChallan.Tables(0).Rows(iRow)("TotalAmountByAuthority") > 0 Then
                        .Cells(iRow, 3).Value = dsChallan.Tables(0).Rows(iRow)("TotalAmountByAuthority")
                    Else
                        .Cells(iRow, 3).Value = 0
                    End If

                    .Cells(iRow, 0).Text = FNo
                    ' Clicking the challan number calls the client function
                    ' ShowChallanDetails(challanId, proposalId).
                    .Cells(iRow, 1).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowChallanDetails(" & .Rows(iRow).Tag & "," & iProposalId & ")", "", "_self")
                    ' A blank challan number is shown as "-".
                    .Cells(iRow, 1).Text = IIf(dsChallan.Tables(0).Rows(iRow)("ChallanNo").trim.length = 0, "-", dsChallan.Tables(0).Rows(iRow)("ChallanNo"))
                    ' Each challan number is appended after a comma to the hidden field's current
                    ' value. For example, "" becomes ",C1,C2" after two rows. Nothing in this page
                    ' clears the field, so later fills keep appending.
                    hfSearch.Value = hfSearch.Value + "," & dsChallan.Tables(0).Rows(iRow)("ChallanNo")
                    dsChallanAmount = objChallanReceipt.getReconcilationChallanByID( _
                    CLng(dsChallan.Tables(0).Rows(iRow)("ChallanID")), -1)

                    If ival = 4 Then
                        .Cells(iRow, 2).Text = fnCommon.convertdate(dsChallan.Tables(0).Rows(iRow)("Challandate"))
                    ElseIf ival = 3 Then
                        ' 1/1/1900 is the no-date value used throughout this page. A paid challan
                        ' whose previous payment date converts to it is shown as "-".
                        If fnCommon.convertdate(dsChallan.Tables(0).Rows(iRow)("PrevPaymentDate")) <> "1/1/1900" Then

                            .Cells(iRow, 2).Text = fnCommon.convertdate(dsChallan.Tables(0).Rows(iRow)("PrevPaymentDate"))
                        Else
                            .Cells(iRow, 2).Text = "-"
                        End If
                    End If

                    If ival = 4 Then
                        ' The Pay Now link passes the same challan and proposal IDs to
                        ' ShowPaymentDetails.
                        .Cells(iRow, 4).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowPaymentDetails(" & .Rows(iRow).Tag & "," & iProposalId & " )", "", "_self")
                        .Cells(iRow, 4).Text = "Pay Now"

                    ElseIf ival = 3 Then
                        ' The receipt link shows an icon image instead of text and calls
                        ' ShowPaymentReciept.
                        .Cells(iRow, 4).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:ShowPaymentReciept(" & .Rows(iRow).Tag & "," & iProposalId & " )", "../../BPAMS.Common/images/icons/SanctionedDetails.gif", "_self")
                    End If

                Next
            End If
        End With


    End Sub

    ''' <summary>
    ''' Runs a search from the file-number box and the hidden date fields. Unlike fillSpread, it
    ''' picks the challan type from the role alone and passes an empty office-code filter.
    ''' </summary>
    Protected Sub Go_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGO.Click
        Dim objChallan As New RALNETEC.BPAMS.B_ProposalChallans
        Dim dsChallan As New Data.DataSet
        Dim iChallantype As Integer
        Dim RoleType As Integer = HttpContext.Current.Session.Item("RoleId")
        Dim sfileno As String
        Dim dtFrm As Date
        Dim dtTo As Date

        If RoleType = seConfigBPAMS.Config_Session.GetConfigValue("DCRCellID") Then
            iChallantype = 1
        Else
            iChallantype = 3
        End If

        '***************************** Get Date Range of the Search *********************
        If hidDtFrom.Text.Trim.Length = 0 Then
            dtFrm = CDate("01/01/1900")
        Else
            dtFrm = fnCommon.convertdate(hidDtFrom.Text)
        End If
        If hidDtTo.Text.Trim.Length = 0 Then
            dtTo = CDate("01/01/1900")
        Else
            dtTo = fnCommon.convertdate(hidDtTo.Text)
        End If
        '************************** Get the FileNo or Challan No ************************
        If txtFileNo.Text = "" Then
            sfileno = ""
        Else
            sfileno = txtFileNo.Text
        End If


        ' Both modes call the same lookup and differ only in payment status: NotPaid for mode 4,
        ' Paid for mode 3. For any other ival the dataset stays empty and no table is read.
        If ival = 4 Then
            dsChallan = objChallan.GetChallanRecordByProposalId(0, -1, iChallantype, dtFrm, dtTo, _
                                                                clsEnums.enChallanStatus.Accepted, _
                                                                "ChallanDate", System.Windows.Forms.SortOrder.Descending, _
                                                                clsEnums.enPaymentStatus.NotPaid, _
                                                                "-1", sfileno, "-1", "-1", False, "")
        ElseIf ival = 3 Then
            dsChallan = objChallan.GetChallanRecordByProposalId(0, -1, iChallantype, dtFrm, dtTo, _
                                                                clsEnums.enChallanStatus.Accepted, _
                                                                "ChallanDate", System.Windows.Forms.SortOrder.Descending, _
                                                                clsEnums.enPaymentStatus.Paid, _
                                                                "-1", sfileno, "-1", "-1", False, "")
        End If
        If Not dsChallan Is Nothing Then
            ' When there are no matches, the grid and the total are cleared here, because fillMemo
            ' is not called.
            If dsChallan.Tables(0).Rows.Count > 0 Then
                fillMemo(dsChallan)
            Else
                fplistMemo.ActiveSheetView.Rows.Count = 0
                lblTotalPraposals.Text = "0"
                lblerror.Text = "No Records Found!"
            End If

        End If
        ' The date fields are cleared after each search, so the next search has no date range
        ' unless dates are entered again.
        hidDtFrom.Text = ""
        hidDtTo.Text = ""
        txtDtFrom.Text = ""
        txtDtTO.Text = ""
        ' Registers the client function keepOpen to run once the page has reloaded after the
        ' postback.
        Me.Page.ClientScript.RegisterStartupScript(Me.GetType(), "MyScript", "keepOpen();", True)
    End Sub

    Protected Function getZoneID() As String
        ' When the "EstateOfficeFaridabad" setting is empty, rows are limited to the offices
        ' assigned to the session's post. When it has a value, no office filter applies.
        If seConfigBPAMS.Config_Session.GetConfigValue("EstateOfficeFaridabad") = String.Empty Then
            Dim iPostId As Integer = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.PostId)
            Return OfficeCode(iPostId)
        Else
            Return String.Empty
        End If
    End Function
    ''' <summary>
    ''' Builds a list of the post's assigned office codes, quoted and joined by commas. For example,
    ''' codes A and B give "'A','B',". Cutting 2 characters from the end gives "'A','B", and cutting
    ''' 1 from the start gives A','B, ready to sit inside surrounding quotes. With no rows it
    ''' returns an empty string.
    ''' </summary>
    Public Function OfficeCode(ByVal iPostId) As String
        Dim objPostArea As New CoServer.MstPostArea
        Dim dtTable As New Data.DataTable
        Dim strOfficeCode As String = String.Empty
        dtTable = objPostArea.getListOfAssignArea(iPostId).Tables(0)
        If dtTable.Rows.Count > 0 Then
            For I As Integer = 0 To dtTable.Rows.Count - 1
                strOfficeCode += "'" + dtTable.Rows(I)("OfficeCode").ToString + "',"
            Next
            strOfficeCode = Left(strOfficeCode, Len(strOfficeCode) - 2)
            strOfficeCode = Right(strOfficeCode, Len(strOfficeCode) - 1)

        End If
        Return strOfficeCode
    End Function

    ''' <summary>
    ''' Gathers office codes for the locations of the given office, formatted the same way as in
    ''' OfficeCode. No rows gives an empty string.
    ''' </summary>
    Private Function getUrbanEstateOffice(ByVal officeid As Integer) As String
        Dim strUrbanEstName As String = ""
        Dim objRecLoc As New CoServer.VRecordLocation
        Dim dtLoc As New Data.DataTable
        dtLoc = objRecLoc.GetLocations(1, "", "", CoServer.VRecordLocation.GROUP_TYPE.E, officeid, "", False, "", "", "R$LOPT.OptLevel,Loc.LocationName", True, "", False, "")
        If dtLoc.Rows.Count > 0 Then
            For iRowCt As Integer = 0 To dtLoc.Rows.Count - 1
                strUrbanEstName = strUrbanEstName & "'" & dtLoc.Rows(iRowCt)("OfficeCode") & "',"
            Next
            strUrbanEstName = Left(strUrbanEstName, Len(strUrbanEstName) - 2)
            strUrbanEstName = Right(strUrbanEstName, Len(strUrbanEstName) - 1)
        End If
        Return strUrbanEstName
    End Function
    ''' <summary>
    ''' Maps an office ID to its urban estate office codes through '#'-separated settings.
    ''' </summary>
    Public Function UrbanEstateOfficeCode(ByVal EstOffId As Integer) As String
        Dim ArrPId() As String
        Dim strUEOCodes As String
        ArrPId = Split(seConfigBPAMS.Config_Session.GetConfigValue("EstateOfficeId"), "#")
        ' A match at position 1, 2 or 3 of "EstateOfficeId" picks the Panchkula, Faridabad or
        ' Gurgaon code list. Replacing '#' with "','" turns X#Y into X','Y.
        For i As Integer = 0 To ArrPId.Length - 1
            If EstOffId = Val(ArrPId(i)) Then
                Select Case (i + 1)
                    Case 1
                        Dim ArrCode() As String
                        ArrCode = Split(seConfigBPAMS.Config_Session.GetConfigValue("UrbanEstateOfficePanchkulaCode"), "#")
                        strUEOCodes = Replace(seConfigBPAMS.Config_Session.GetConfigValue("UrbanEstateOfficePanchkulaCode"), "#", "','")
                    Case 2
                        Dim ArrCode() As String
                        ArrCode = Split(seConfigBPAMS.Config_Session.GetConfigValue("UrbanEstateOfficeFaridabadCode"), "#")
                        strUEOCodes = Replace(seConfigBPAMS.Config_Session.GetConfigValue("UrbanEstateOfficeFaridabadCode"), "#", "','")
                    Case 3
                        Dim ArrCode() As String
                        ArrCode = Split(seConfigBPAMS.Config_Session.GetConfigValue("UrbanEstateOfficeGurgaonCode"), "#")
                        strUEOCodes = Replace(seConfigBPAMS.Config_Session.GetConfigValue("UrbanEstateOfficeGurgaonCode"), "#", "','")
                End Select
            End If
        Next
        ' The three loops that follow each match the ID against a per-office ID list and take the
        ' single code at the same position. Any match here replaces the result of the first loop,
        ' and a later loop's match replaces an earlier one.
        ArrPId = Nothing
        ArrPId = Split(seConfigBPAMS.Config_Session.GetConfigValue("UrbanEstateOfficePanchkulaID"), "#")
        For i As Integer = 0 To ArrPId.Length - 1
            If EstOffId = Val(ArrPId(i)) Then
                Dim ArrCode() As String
                ArrCode = Split(seConfigBPAMS.Config_Session.GetConfigValue("UrbanEstateOfficePanchkulaCode"), "#")
                strUEOCodes = ArrCode(i)
            End If
        Next
        ArrPId = Nothing
        ArrPId = Split(seConfigBPAMS.Config_Session.GetConfigValue("UrbanEstateOfficeFaridabadId"), "#")
        For i As Integer = 0 To ArrPId.Length - 1
            If EstOffId = Val(ArrPId(i)) Then
                Dim ArrCode() As String
                ArrCode = Split(seConfigBPAMS.Config_Session.GetConfigValue("UrbanEstateOfficeFaridabadCode"), "#")
                strUEOCodes = ArrCode(i)
            End If
        Next
        ArrPId = Nothing
        ArrPId = Split(seConfigBPAMS.Config_Session.GetConfigValue("UrbanEstateOfficeGurgaonId"), "#")
        For i As Integer = 0 To ArrPId.Length - 1
            If EstOffId = Val(ArrPId(i)) Then
                Dim ArrCode() As String
                ArrCode = Split(seConfigBPAMS.Config_Session.GetConfigValue("UrbanEstateOfficeGurgaonCode"), "#")
                strUEOCodes = ArrCode(i)
            End If
        Next

        ' If no list contains the ID, the variable was never assigned, so the function returns
        ' Nothing.
        Return strUEOCodes
    End Function

#End Region

End Class
