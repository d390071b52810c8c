' Records how many sheets a proposal needs and raises a demand-note challan that charges a fixed
' rate per sheet. On first load it reads the proposal's DocID into hidMsgId and looks up any sheet
' count already stored as a challan head's Remarks. It locks the entry fields when a count exists,
' unless the page is in add mode. An AJAX "Save" request goes through SaveSheetNo, which prices
' the sheets and calls CreateChallan. CreateChallan adds service tax as configured, writes a
' challan header, then writes its printing-charges and service-tax heads. GetNoOfSheets and
' CreateChallan apply the same DataBaseUsed test, so the count is read back from the same store it
' was written to.
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Web.UI
Imports Telerik.WebControls
Imports FarPoint.Web.Spread
Imports FarPoint.Web.Spread.Model
Imports seConfigBPAMS
Imports seConfigBPAMS.SessionValues
Imports System.Web
Imports System.Web.HttpContext
Imports RALNETEC.BPAMS.clsEnums
Imports RALNETEC.BPAMS.NoSheet
Imports CSWorkFlow
Imports System.Net.Mail
Imports System.Drawing.Color
Imports System.Web.Security
Imports CSMsgFLow
Imports BPAMS.WorkFlow
Imports BP = RALNETEC.BPAMS.ProposalAppendixA
Partial Class AddSheetNo
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Read from the query string on every access. The String value is converted implicitly to
    ''' Integer, so a missing parameter gives 0 and non-numeric text throws an InvalidCastException.
    ''' </summary>
    Public ReadOnly Property ProposalID() As Integer
        Get
            Return Request.QueryString("iProposalId")
        End Get
    End Property
    Public ReadOnly Property DataBaseUsed() As String
        Get
            Return Request.QueryString("DataBaseUsed")
        End Get
    End Property
    ''' <summary>
    ''' Stays a String, so expressions such as "AddSheet = 1" compare it numerically. A missing
    ''' value compares as 0, which selects normal mode, and non-numeric text throws.
    ''' </summary>
    Public ReadOnly Property AddSheet() As String
        Get
            Return Request.QueryString("AddSheet")
        End Get
    End Property
    Public ReadOnly Property ChallanId() As String
        Get
            Return Request.QueryString("ChallanId")
        End Get
    End Property
    Public ReadOnly Property RefreshParent() As String
        Get
            Return Request.QueryString("RefreshParent")
        End Get
    End Property
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
            If Not IsPostBack Then
                ' Val turns a missing or non-numeric value into 0 and reads only the leading
                ' number, so "1x" is stored as 1.
                Me.hidAddSheet.Value = Val(Me.AddSheet)
                Me.hidRefresh.Value = Val(Me.RefreshParent)
                Dim obj As New RALNETEC.BPAMS.ProposalAppendixA
                ' Loads appendix A record 1 for this proposal. Its DocID selects the PDF
                ' attachments that fillPDFAttachment lists.
                obj.getCALRERAProposalAppendixA(1, Me.ProposalID)
                If Not obj Is Nothing Then
                    Me.hidMsgId.Value = obj.DocID
                    ' An empty result means no count is stored yet, or the lookup failed and put
                    ' its message in lblError.
                    Dim strRemarks As String = GetNoOfSheets()
                    trshtSpread.Visible = False
                    trSheettxt.Visible = True
                    fillDetails(strRemarks)
                    ' This runs after fillDetails, so in add mode it re-enables Save even when a
                    ' stored count has just disabled it. Extra sheets can then be charged on top
                    ' of the existing count.
                    If AddSheet = 1 Then

                        btnSave.Disabled = False

                        Me.trAddSheettxt.Visible = True
                        ' Column 3 holds the added sheets that SaveSheetNo reads in add mode.
                        ' Column 2, the original count, is locked so it is not changed at the same
                        ' time.
                        fpPDFAttachment.ActiveSheetView.Columns(3).Visible = True
                        fpPDFAttachment.ActiveSheetView.Columns(2).Locked = True
                    Else
                        Me.trAddSheettxt.Visible = False
                        fpPDFAttachment.ActiveSheetView.Columns(3).Visible = False
                        fpPDFAttachment.ActiveSheetView.Columns(2).Locked = False

                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure during setup only shows its message here. Controls keep whatever state
            ' they reached before the failure.
            Me.lblError.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Returns the Remarks text of a stored printing-charges head, or "" when none is found or an
    ''' error occurs.
    ''' </summary>
    Public Function GetNoOfSheets() As String
        Dim sNoSheet As String = ""
        Dim isNewNoSheet As Boolean
        Try
            ' A non-blank DataBaseUsed query value overrides the configuration. Only the text
            ' "NEW", in any letter case, selects the newer challan tables.
            If Trim(DataBaseUsed) = "" Then
                isNewNoSheet = If(Config_Session.GetConfigValue("DataBaseUsed") = "", False, If(UCase(Config_Session.GetConfigValue("DataBaseUsed")) = "NEW", True, False))
            Else

                isNewNoSheet = If(Trim(UCase(DataBaseUsed)) = "NEW", True, False)
            End If
            ' Newer store: every NoSheet challan of the proposal is visited. Each one whose first
            ' head has non-empty Remarks overwrites sNoSheet, so the last such challan in the
            ' returned order wins.
            If isNewNoSheet Then
                Dim ochallan As New RALNETEC.BPAMS.B_ProposalChallans
                Dim dsChallan As New DataSet
                dsChallan = ochallan.GetChallanRecordByProposalId(ProposalID(), -1, enChallanType.NoSheet, #1/1/1900#, #1/1/1900#, -1, "", System.Windows.Forms.SortOrder.Ascending, -1, -1, "",
                                                                      -1, -1, False, "")
                If Not dsChallan Is Nothing Then
                    If dsChallan.Tables(0).Rows.Count > 0 Then
                        For iCnt As Integer = 0 To dsChallan.Tables(0).Rows.Count - 1
                            Dim dsNoOfSheet As New DataSet
                            Dim oNoOfSheet As RALNETEC.BPAMS.B_ProposalChallanHeads = New RALNETEC.BPAMS.B_ProposalChallanHeads
                            dsNoOfSheet = oNoOfSheet.GetChallanByBudgetId("ALL", Val(Config_Session.GetConfigValue("PrintingCharges")), -1, "ALL", "ALL", -1, " SortID ", dsChallan.Tables(0).Rows(iCnt)("ChallanID"), Windows.Forms.SortOrder.Ascending, False, False, False, "", "", -1)

                            If Not dsNoOfSheet Is Nothing Then
                                If dsNoOfSheet.Tables(0).Rows.Count > 0 Then
                                    If dsNoOfSheet.Tables(0).Rows(0)("Remarks") <> "" Then
                                        sNoSheet = dsNoOfSheet.Tables(0).Rows(0)("Remarks")
                                    End If
                                    dsNoOfSheet = Nothing
                                End If
                            End If
                        Next
                    End If
                End If
            Else
                ' A missing ChallanId compares equal to "" in VB string comparison, so it takes
                ' this branch. The challan is then the one named in the first row of the amount
                ' report.
                If ChallanId = "0" Or ChallanId = "" Then
                    Dim obj As New RALNETEC.BPAMS.Reports.Reports
                    Dim dsTotalAmt As New DataSet
                    dsTotalAmt = obj.GetAmountByBudgetIdAMC(ProposalID(), "All", Config_Session.GetConfigValue("PrintingCharges"), "", 0)
                    Dim objCh As New RALNETEC.BPAMS.CALRERABudgetChallanDetails
                    If Not dsTotalAmt Is Nothing Then
                        If dsTotalAmt.Tables(0).Rows.Count > 0 Then
                            Dim ds As New DataSet
                            ds = objCh.GetBudgetMasterChallan("ALL", "ALL", -1, "ALL", "ALL", -1, " SortID ", dsTotalAmt.Tables(0).Rows(0)("ChallanID"), System.Windows.Forms.SortOrder.Ascending, False, False, False)
                            ' Only the first head row is read. An empty result table throws here,
                            ' and the Catch then returns "".
                            If Not Trim(ds.Tables(0).Rows(0)("Remarks")) = "" Then
                                sNoSheet = Trim(ds.Tables(0).Rows(0)("Remarks"))
                            End If
                            ds = Nothing
                        End If
                    End If
                Else
                    Dim objCh As New RALNETEC.BPAMS.CALRERABudgetChallanDetails
                    Dim ds As New DataSet
                    ds = objCh.GetBudgetMasterChallan("ALL", "ALL", -1, "ALL", "ALL", -1, " SortID ", ChallanId, System.Windows.Forms.SortOrder.Ascending, False, False, False)
                    If Not Trim(ds.Tables(0).Rows(0)("Remarks")) = "" Then
                        sNoSheet = Trim(ds.Tables(0).Rows(0)("Remarks"))
                    End If
                    ds = Nothing
                End If
            End If
        Catch ex As Exception
            ' The error is shown, and the function returns whatever sNoSheet held when the failure
            ' happened.
            Me.lblError.Text = ex.Message
        End Try
        Return sNoSheet
    End Function
    ''' <summary>
    ''' A stored count locks the textbox and disables Save, so normal mode cannot raise a second
    ''' challan from this view. An empty count leaves both usable.
    ''' </summary>
    Private Sub fillDetails(ByVal sSheets As String)
        If sSheets <> "" Then
            txtSheet.Text = sSheets
            txtSheet.Enabled = False
            btnSave.Disabled = True
        Else
            txtSheet.Enabled = True
            btnSave.Disabled = False
        End If
    End Sub

    ''' <summary>
    ''' Lists the proposal's PDF attachments in the spread: the hidden column 0 holds AttachID,
    ''' column 1 the file name, and column 2 the stored sheet count.
    ''' </summary>
    Private Sub fillPDFAttachment(ByVal sSheets As String)
        Dim oAttachment As New CSMsgFLow.VMsgDocument
        Dim och As New HRMS.Expert
        Dim ofn As New fnCommon
        Dim dtPDFAttachment As New DataTable
        Try
            dtPDFAttachment = CSMsgFLow.VMsgDocument.GetApprovedDrawing(hidMsgId.Value, 1, 0, "AttachedOn", False, ".pdf").Tables(0)
            If dtPDFAttachment.Rows.Count > 0 Then

                With fpPDFAttachment.ActiveSheetView
                    .Rows.Count = dtPDFAttachment.Rows.Count
                    .RowHeader.Columns(0).Resizable = False
                    For index As Integer = 0 To .Rows.Count - 1
                        Dim i As Long = index
                        .Cells(index, 0).Value = dtPDFAttachment.Rows(index)("AttachID")
                        .Columns(0).Visible = False
                        .Cells(index, 1).Value = dtPDFAttachment.Rows(index)("AttachedFileName")
                        If Trim(sSheets) <> "" Then
                            ' sSheets has the form AttachID$count##AttachID$count##. For example,
                            ' "12$4##15$2##" puts a locked 4 against AttachID 12 and a locked 2
                            ' against AttachID 15. The empty piece after the trailing "##" is
                            ' skipped by the blank check below.
                            Dim arrSheets() As String = Split(Trim(sSheets), "##")
                            If arrSheets.Length > 0 Then
                                For ind As Integer = 0 To arrSheets.Length - 1
                                    Dim arr() As String = Split(arrSheets(ind), "$")
                                    If arr.Length > 0 Then
                                        If Trim(arr(0)) <> "" Then
                                            If arr(0) = dtPDFAttachment.Rows(index)("AttachID") Then
                                                .Cells(index, 2).Value = arr(1)
                                                .Cells(index, 2).Locked = True
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End With
            End If
        Catch ex As Exception
            Me.lblError.Text = ex.Message
        End Try
        ' This sits outside the Try, so the height is set even when the attachment query fails.
        Call fnCommon.setExactSpreadHeight(fpPDFAttachment, 0)

        oAttachment = Nothing
    End Sub

    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Try
            ' Only "Save" is handled. Exceptions from saving are shown in lblError, and the success
            ' message is set by CreateChallan once a challan is saved.
            Select Case e.Argument
                Case "Save"
                    SaveSheetNo()
                Case Else

            End Select
        Catch ex As Exception
            Me.lblError.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Checks whether the proposal's NoSheet challans already carry budget heads for the configured
    ''' PrintingCharges budget.
    ''' </summary>
    Public Function CheckChallanConditions() As Boolean
        Dim osh As New DataSet
        Dim osd As New DataSet
        Dim oB_head As RALNETEC.BPAMS.B_ProposalChallanHeads = New RALNETEC.BPAMS.B_ProposalChallanHeads
        Dim ochn As RALNETEC.BPAMS.B_ProposalChallans = New RALNETEC.BPAMS.B_ProposalChallans
        Try
            ' The query is the same one GetNoOfSheets uses for the newer store, and it runs
            ' whatever DataBaseUsed selects.
            osh = ochn.GetChallanRecordByProposalId(ProposalID(), -1, enChallanType.NoSheet, #1/1/1900#, #1/1/1900#, -1, "", System.Windows.Forms.SortOrder.Ascending, -1, -1, "",
                                                                      -1, -1, False, "")

            If Not osh Is Nothing Then
                If osh.Tables(0).Rows.Count > 0 Then
                    For iCnt As Integer = 0 To osh.Tables(0).Rows.Count - 1
                        osd = oB_head.GetAllChallanBudgetHeads(osh.Tables(0).Rows(iCnt)("ChallanID"), "Description", Windows.Forms.SortOrder.Ascending, "ALL", Config_Session.GetConfigValue("PrintingCharges"), False, "", "", -1)
                        If Not osd Is Nothing Then
                            If osd.Tables(0).Rows.Count > 0 Then
                                ' Each pass overwrites the result, so only the last NoSheet
                                ' challan decides. True means it already has a printing-charges
                                ' head, and SaveSheetNo then creates nothing outside add mode. If an exception is
                                ' thrown, the function returns False.
                                CheckChallanConditions = True
                            Else
                                CheckChallanConditions = False
                            End If

                        Else
                            CheckChallanConditions = False
                        End If
                    Next
                Else
                    CheckChallanConditions = False
                End If
            Else
                CheckChallanConditions = False
            End If
        Catch ex As Exception

        End Try
        ' Releases the references. If an exception was caught, the function value is still the
        ' default, False.
        osh = Nothing
        osd = Nothing
        oB_head = Nothing
        ochn = Nothing
    End Function

    ''' <summary>
    ''' hidSaveSpreadVal "1" selects the per-attachment spread path. Any other value saves a single
    ''' count from a textbox.
    ''' </summary>
    Private Sub SaveSheetNo()
        If Not Trim(hidSaveSpreadVal.Value) = "1" Then
            ' Add mode charges txtAddSheet without checking for an existing challan. Normal mode
            ' goes through CheckChallanConditions first.
            If AddSheet = 1 Then
                ' The rate is a fixed 150 per sheet, so 4 sheets give 600. Non-numeric text throws
                ' here, and RadAjaxManager1_AjaxRequest shows the exception message in lblError.
                Dim dTotal As Double = CDbl(Me.txtAddSheet.Text * 150)

                If dTotal <= 0 Then
                    CType(RadAjaxManager1, RadAjaxUtils.RadAJAXControl).Alert("No. of Sheet(s) can not be blank or zero.")
                Else
                    Call CreateChallan(dTotal, txtAddSheet.Text)
                End If
            Else
                ' Same rate as add mode: "3" in txtSheet gives 450. Negative or zero counts are
                ' stopped by the alert below.
                Dim dTotal As Double = CDbl(Me.txtSheet.Text * 150)
                If dTotal <= 0 Then
                    CType(RadAjaxManager1, RadAjaxUtils.RadAJAXControl).Alert("No. of Sheet(s) can not be blank or zero.")
                ElseIf Not CheckChallanConditions() Then
                    Call CreateChallan(dTotal, txtSheet.Text)
                End If
            End If
        Else

            ' Applies the values posted from the client to the sheet model before the cells are
            ' read.
            fpPDFAttachment.SaveChanges()
            With fpPDFAttachment.ActiveSheetView
                For row As Integer = 0 To .Rows.Count - 1
                    Dim sValue As String
                    ' A row with a blank, zero or non-numeric column 2 raises the alert and is
                    ' skipped. Later rows are still processed.
                    If Val(.Cells(row, 2).Value) <= 0 Then
                        CType(RadAjaxManager1, RadAjaxUtils.RadAJAXControl).Alert("No. of Sheet(s) can not be blank or zero.")
                    Else
                        If AddSheet = 1 Then
                            ' sValue is declared inside the loop without an initializer, so in VB
                            ' it keeps its value between iterations. Row 0 gives "12$4##" and row
                            ' 1 gives "12$4##15$2##". Each row's challan is priced on that row
                            ' alone but carries the whole accumulated string as Remarks.
                            sValue = sValue & .Cells(row, 0).Value & "$" & .Cells(row, 3).Value & "##"
                            ' An empty cell converts to 0 and hits the alert. Non-numeric text
                            ' throws, which stops the remaining rows, and the handler shows the
                            ' message.
                            Dim dTotal As Double = CDbl(.Cells(row, 3).Value) * 150
                            If dTotal > 0 Then
                                Call CreateChallan(dTotal, sValue)
                            Else
                                CType(RadAjaxManager1, RadAjaxUtils.RadAJAXControl).Alert("No. of Sheet(s) can not be blank or zero.")
                            End If
                        Else
                            sValue = sValue & .Cells(row, 0).Value & "$" & .Cells(row, 2).Value & "##"
                            ' This path has no zero check of its own. It relies on the column 2
                            ' test above, so any positive count goes straight to CreateChallan.
                            Dim dTotal As Double = CDbl(.Cells(row, 2).Value) * 150
                            Call CreateChallan(dTotal, sValue)
                        End If
                    End If
                Next
            End With

        End If
    End Sub
    ''' <summary>
    ''' Example: with a dTotal of 600 and a ServiceTax of "15", the tax is 90. If
    ''' includePrintingServiceTax is 0, the total is 690. Otherwise the total stays 600 and the tax
    ''' is reset to 0, so no service-tax head is written. A blank ServiceTax value makes CDbl throw.
    ''' </summary>
    Private Sub CreateChallan(ByVal dTotal As Double, ByVal sNoSheet As String)
        Dim serviceTax As Double
        Dim sTotalAmt As String
        Dim sServiceTax As String = Config_Session.GetConfigValue("ServiceTax")
        If dTotal > 0 Then
            serviceTax = dTotal * (CDbl(sServiceTax) / 100)
        End If
        If Val(Config_Session.GetConfigValue("includePrintingServiceTax")) = 0 Then
            sTotalAmt = dTotal + serviceTax
        Else
            sTotalAmt = dTotal
            serviceTax = 0

        End If

        ' This is the same store selection as in GetNoOfSheets, so the Remarks written below is
        ' what that function reads back.
        If If(Trim(DataBaseUsed) = "", If(Config_Session.GetConfigValue("DataBaseUsed") = "", False, If(UCase(Config_Session.GetConfigValue("DataBaseUsed")) = "NEW", True, False)), If(Trim(UCase(DataBaseUsed)) = "NEW", True, False)) Then
            Dim oB_head As RALNETEC.BPAMS.B_ProposalChallanHeads = New RALNETEC.BPAMS.B_ProposalChallanHeads
            Dim ochn As RALNETEC.BPAMS.B_ProposalChallans = New RALNETEC.BPAMS.B_ProposalChallans
            Dim oB_p As RALNETEC.BPAMS.B_ProjectDetails
            Dim iChallanId As Integer
            Dim VChNo As String
            Try
                With ochn
                    .ProposalID = Me.ProposalID()
                    .CreatedOn = Today.Date

                    ' The header totals are rounded with Math.Round, which rounds halves to even,
                    ' so 2.5 becomes 2. The heads written below in this branch keep the unrounded
                    ' amounts.
                    .TotalAmountByAuthority = Math.Round(CDbl(sTotalAmt))
                    .TotalAmountBySystem = Math.Round(CDbl(sTotalAmt))
                    If Trim(Config_Session.GetConfigValue("sDeptType")) = String.Empty Then
                        .DeptType = "DCR"
                    Else
                        .DeptType = Trim(Config_Session.GetConfigValue("sDeptType"))
                    End If
                    ' For an enum, GetHashCode returns its underlying integer value, so this
                    ' stores the numeric code of New.
                    .ChallanStatus = enChallanStatus.[New].GetHashCode
                    'Proposal details
                    oB_p = New RALNETEC.BPAMS.B_ProjectDetails
                    ' The file number and applicant come from the project details. oB_p was just
                    ' created with New, so the Nothing test always passes.
                    Call oB_p.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProjectDetailsId, Me.ProposalID, "TCDataSource")
                    If Not oB_p Is Nothing Then
                        .FileNo = oB_p.FileNo
                        .ArchitectName = oB_p.ApplicantId
                    End If
                    oB_p = Nothing

                    'Challan Number
                    .ChallanNo = BPAMSCommon.GenerateNumber(seConfigBPAMS.clsDocNumber.enDocumentList.Challansno)
                    VChNo = .ChallanNo
                    .ChallanType = enChallanType.NoSheet
                    .CreatorId = Config_Session.SessionValue(Config_Session.enConfigKeys.LoggedInEmployee)
                    .CreatorClsId = 5

                    .Challandate = Today.Date
                    ' The header must be saved first, because the heads below need the ChallanId
                    ' that this call fills in.
                    Call .CreateChallan()
                    iChallanId = .ChallanId
                End With

                With oB_head
                    ' This head's Remarks holds the sheet string, which is where GetNoOfSheets
                    ' finds it later.
                    .BudgetID = Config_Session.GetConfigValue("PrintingCharges")

                    .AmountBySystem = dTotal
                    .AmountByAuthority = dTotal
                    .ChallanID = iChallanId
                    .Remarks = sNoSheet
                    Call .CreateChallanBudgetHeads()
                    ' The same object is reused for the tax head, so it also carries sNoSheet as
                    ' Remarks.
                    If serviceTax > 0 Then
                        .BudgetID = Config_Session.GetConfigValue("ServiceTaxCharges")

                        .AmountBySystem = serviceTax
                        .AmountByAuthority = serviceTax
                        .ChallanID = iChallanId
                        Call .CreateChallanBudgetHeads()
                    End If
                End With
            Catch ex As Exception
                ' The exception is rethrown unchanged, so RadAjaxManager1_AjaxRequest shows its
                ' message and the success steps below are skipped.
                Throw
            End Try
        Else
            Dim oS_Budget As New RALNETEC.BPAMS.CALRERABudgetChallanDetails()
            Dim oCALRERAChallan As New RALNETEC.BPAMS.CALRERAChallan
            Dim dsChallan As New DataSet
            Dim iChallanId As Integer
            Dim VChNo As String
            Try
                With oCALRERAChallan
                    .ProposalID = Me.ProposalID()
                    .CreatedOn = Today.Date
                    .TotalChallanAmount = Math.Round(CDbl(sTotalAmt))
                    Dim oPro As New BP
                    Dim VPNo As String
                    oPro.getCALRERAProposalAppendixA(1, Me.ProposalID)
                    If Not oPro Is Nothing Then
                        ' The permanent VPNo is used as the file number when present. Otherwise
                        ' TempNo is used.
                        If Not Trim(oPro.VPNo) = "" Then
                            VPNo = Trim(oPro.VPNo)
                        Else
                            VPNo = Trim(oPro.TempNo)
                        End If
                        .FileNo = VPNo
                        .ArchitectName = oPro.ArchitectTypeName
                        ' Only the text before the first "/" of the document serial becomes the
                        ' challan number.
                        .ChallanNo = Split(oPro.getCCDocumentSerialNo(1, 0, "", Config_Session.GetConfigValue("BP"), -1), "/")(0)
                        VChNo = .ChallanNo
                    End If
                    oPro = Nothing
                    .ChallanType = "DCR"
                    .CreatorId = Config_Session.SessionValue(Config_Session.enConfigKeys.LoggedInEmployee)
                    .CreatorClsId = 5

                    .Challandate = Today.Date
                    ' As in the other branch, the header is created before its details so that
                    ' ChallanId is available.
                    Call .CreateCALRERAChallan()
                    iChallanId = .ChallanId
                End With

                With oS_Budget
                    .BudgetID = Config_Session.GetConfigValue("PrintingCharges")
                    ' GetBudgetMasterChallan reads this Remarks value back in GetNoOfSheets.
                    .Remarks = sNoSheet
                    .Amount = Math.Round(dTotal)
                    .ChallanID = iChallanId
                    Call .CreateBudgetDetails()
                    If serviceTax > 0 Then
                        .BudgetID = Config_Session.GetConfigValue("ServiceTaxCharges")
                        ' The tax detail is rounded on its own, while the header total was rounded
                        ' from dTotal plus the tax.
                        .Amount = Math.Round(serviceTax)
                        .ChallanID = iChallanId
                        Call .CreateBudgetDetails()
                    End If
                End With
            Catch ex As Exception
                Throw
            End Try
        End If
        ' This runs only when the saves succeeded, since both branches rethrow their
        ' exceptions. It closes this window and reloads the caller.
        lblError.Text = "Demand Note Generated Successfully."
        ' In the spread path this runs once per challan created, not once per save.
        Dim ofn As New fnCommon
        ofn.CloseWindowWithParentRelaod(Me.Page)
    End Sub
End Class
