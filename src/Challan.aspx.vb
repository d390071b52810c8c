Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Security

Partial Public Class Challan
    Inherits System.Web.UI.Page
#Region "Variables Declaration..."
    ''' <summary>
    ''' Set on every request at the start of Page_Load, from the session or the query string, and
    ''' read by the loaders and by SaveChallans, so postback handlers get the id without it being
    ''' kept in view state.
    ''' </summary>
    Dim iChallanId As Long
    Dim sDate As Date
#End Region

#Region "Accessing the query string values"
    ''' <summary>
    ''' Read fresh from the query string on each access; a missing key makes CInt return 0, and
    ''' non-numeric text raises an exception.
    ''' </summary>
    Public ReadOnly Property Proposalid() As Integer
        Get
            Proposalid = CInt(Request.QueryString("iID"))
        End Get
    End Property
    Public ReadOnly Property ChallanID() As Integer
        Get
            ChallanID = CInt(Request.QueryString("iChallanID"))
        End Get
    End Property
    Public ReadOnly Property sModule() As String
        Get
            sModule = Request.QueryString("sModule")
        End Get
    End Property
    ''' <summary>
    ''' Only the value 1 makes Page_Load take the challan id from the query string; any other value,
    ''' including a missing key (0), uses the session value.
    ''' </summary>
    Public ReadOnly Property flag() As Integer
        Get
            flag = CInt(Request.QueryString("iVal"))
        End Get
    End Property
    Public ReadOnly Property challantype() As String
        Get
            challantype = Request.QueryString("challantype")
        End Get
    End Property
    Public ReadOnly Property challanprocesstype() As String
        Get
            challanprocesstype = Request.QueryString("challanprocesstype")
        End Get
    End Property
#End Region

#Region "Page Load..."
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Page, "")
        seTB.ImagePath = seConfigBPAMS.Config_Session.ImagePath & "icons"
        Dim Total As Integer

        Try
            ' The first and last branches both read Session("challanid"), so only flag = 1 changes
            ' the source. The block sits outside the IsPostBack test because save and publish need
            ' iChallanId on postbacks too.
            If flag = 0 Then
                iChallanId = Session("challanid")
            ElseIf flag = 1 Then
                iChallanId = ChallanID
            Else
                iChallanId = Session("challanid")
            End If

            If Not IsPostBack Then

                ' Copies the resolved id into a hidden field so the client side of the page can
                ' read it.
                hidChallanId.Value = iChallanId
                Dim fn As New fnCommon
                fnCommon.SetSpreadHeaders(fpPaymentDetails.ActiveSheetView)
                lblFileName.Text = seConfigBPAMS.Config_Session.GetConfigValue("BCPNo")
                tdTotalSystemCharges.Align = "center"
                fpPaymentDetails.ActiveSheetView.Columns(1).Width = 325
                ' The column header is replaced only when the setting has non-empty text;
                ' otherwise the header set by SetSpreadHeaders stays.
                If seConfigBPAMS.Config_Session.GetConfigValue("lblAmountBySystem") <> Nothing Then
                    If seConfigBPAMS.Config_Session.GetConfigValue("lblAmountBySystem") <> String.Empty Then
                        fpPaymentDetails.ActiveSheetView.Columns(2).Label = seConfigBPAMS.Config_Session.GetConfigValue("lblAmountBySystem")
                    End If
                End If
                If seConfigBPAMS.Config_Session.GetConfigValue("lblPreviousAmount") <> Nothing Then
                    If seConfigBPAMS.Config_Session.GetConfigValue("lblPreviousAmount") <> String.Empty Then
                        fpPaymentDetails.ActiveSheetView.Columns(4).Label = seConfigBPAMS.Config_Session.GetConfigValue("lblPreviousAmount")
                    End If
                End If
                If seConfigBPAMS.Config_Session.GetConfigValue("lblAmountByAuthority") <> Nothing Then
                    If seConfigBPAMS.Config_Session.GetConfigValue("lblAmountByAuthority") <> String.Empty Then
                        fpPaymentDetails.ActiveSheetView.Columns(5).Label = seConfigBPAMS.Config_Session.GetConfigValue("lblAmountByAuthority")
                        LblAutorityAmount.Text = seConfigBPAMS.Config_Session.GetConfigValue("lblAmountByAuthority")
                    End If
                End If

                ' Val gives 0 for a missing or non-numeric setting, so the receipt panel is hidden
                ' only for a positive number; hidRcptStatus = 1 passes that state to the client.
                If Val(seConfigBPAMS.Config_Session.GetConfigValue("HidRecieptDetails")) > 0 Then
                    pnlRecptDetails.Visible = False
                    hidRcptStatus.Value = 1
                End If


                ' Must run before the grid fill: it puts the saved authority total into
                ' txtTotalOfficerCharges, and the branches below test that value against 0 to tell
                ' a new challan from a saved one.
                fillPaymentDetails()
                Dim pSearch As String
                ' Six values joined by "$$" in this fixed order: challan id, plot id from the
                ' session, process type, proposal id, flag, challan type. The grid fill returns
                ' the system total used below.
                pSearch = iChallanId & "$$" & Session("plotid") & "$$" & challanprocesstype & "$$" & Proposalid & "$$" & flag & "$$" & challantype
                Dim FP As New clsChallanLogic
                Total = FP.fillFpChallanDetails(fpPaymentDetails.ActiveSheetView, pSearch)

                ''''''''''''''''''''''''''''''''''''''Prepaid Amount''''''''''''''''''''
                If Val(seConfigBPAMS.Config_Session.GetConfigValue("chkPreviousAmount")) = 1 Then
                    ' Example: grid total 5000 and previous amount 1200 give 3800 when no
                    ' authority total was saved. With a saved total of 4500 the result is 3300.
                    ' The hidden copy keeps the value for postbacks.
                    txtPrevPaidAmount.Text = getPrevAmount(iChallanId)
                    If Val(txtTotalOfficerCharges.Text) = 0 Then
                        txtTotalOfficerCharges.Text = Total - Val(txtPrevPaidAmount.Text)
                        hidTotalOfficerCharges.Text = Total - Val(txtPrevPaidAmount.Text)
                    Else
                        txtTotalOfficerCharges.Text = CDbl(txtTotalOfficerCharges.Text) - Val(txtPrevPaidAmount.Text)
                        hidTotalOfficerCharges.Text = txtTotalOfficerCharges.Text
                    End If
                Else
                    ' Same arithmetic as the previous-amount branch, except that the amount
                    ' subtracted is what was already paid against the challan's budget heads
                    ' (getPaidAmount), not their total (getPrevAmount).
                    If Val(seConfigBPAMS.Config_Session.GetConfigValue("chkPartialPaymentByBudget")) = 1 Then
                        txtPrevPaidAmount.Text = getPaidAmount(iChallanId)
                        If Val(txtTotalOfficerCharges.Text) = 0 Then
                            txtTotalOfficerCharges.Text = Total - Val(txtPrevPaidAmount.Text)
                            hidTotalOfficerCharges.Text = Total - Val(txtPrevPaidAmount.Text)
                        Else
                            txtTotalOfficerCharges.Text = CDbl(txtTotalOfficerCharges.Text) - Val(txtPrevPaidAmount.Text)
                            hidTotalOfficerCharges.Text = txtTotalOfficerCharges.Text
                        End If
                    Else
                        ' With neither setting on, a new challan takes the grid total and a saved
                        ' one keeps its stored authority total unchanged.
                        If Val(txtTotalOfficerCharges.Text) = 0 Then
                            txtTotalOfficerCharges.Text = Total
                            hidTotalOfficerCharges.Text = Total
                        Else
                            txtTotalOfficerCharges.Text = txtTotalOfficerCharges.Text
                            hidTotalOfficerCharges.Text = txtTotalOfficerCharges.Text
                        End If
                    End If
                End If
                ' Always overwrites the system total that fillPaymentDetails loaded, so the grid's
                ' current calculation wins.
                txtTotalSystemCharges.Text = Total
                hidPrevData.Text = 1
                FP = Nothing

                txtPaymentDate.Text = fnCommon.convertdate(Today.Date)
                hidTodaydate.Value = fnCommon.convertdate(Today.Date)
            End If
            ' Total is local and assigned only on the first load, so on every postback it is 0.
            ' The officer charge is then restored from the hidden copy. The same happens on a
            ' first load where the grid sums to 0.
            If Total = 0 Then
                txtTotalOfficerCharges.Text = hidTotalOfficerCharges.Text
            End If
        Catch Ex As Exception
            ' Any failure while loading is shown in lblError, and controls filled before the
            ' failure keep their values.
            lblError.Text = Ex.Message
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Adds up, over every budget head attached to the challan, the amount already paid for that
    ''' head under the query-string proposal. "1,2" goes to the data layer as one comma-separated
    ''' string. Returns 0 when the challan has no heads.
    ''' </summary>
    Private Function getPaidAmount(ByVal iChallanId As Integer)
        Dim objPS As New RALNETEC.BPAMS.B_ProposalChallanHeads()
        Dim dt As New DataTable
        Dim bhd As New RALNETEC.BPAMS.B_ProposalChallanHeads()
        Dim pAmt As Double = 0
        dt = objPS.GetAllChallanBudgetHeads(iChallanId, "SortID", System.Windows.Forms.SortOrder.Ascending, "ALL", "All", False, "", "", -1).Tables(0)
        If Not dt Is Nothing And dt.Rows.Count > 0 Then
            For k As Integer = 0 To dt.Rows.Count - 1
                pAmt = pAmt + bhd.GetTotalBudgetHeadPaidAmt(Proposalid, dt.Rows(k)("BudgetID"), "1" & "," & "2")
            Next
        End If
        Return pAmt
    End Function

    ''' <summary>
    ''' Same loop as getPaidAmount but sums GetTotalBudgetHeadAmt for each head, giving the previous
    ''' total rather than the paid part.
    ''' </summary>
    Private Function getPrevAmount(ByVal iChallanId As Integer)
        Dim objPS As New RALNETEC.BPAMS.B_ProposalChallanHeads()
        Dim dt As New DataTable
        Dim bhd As New RALNETEC.BPAMS.B_ProposalChallanHeads()
        Dim pAmt As Double = 0
        dt = objPS.GetAllChallanBudgetHeads(iChallanId, "SortID", System.Windows.Forms.SortOrder.Ascending, "ALL", "All", False, "", "", -1).Tables(0)
        If Not dt Is Nothing And dt.Rows.Count > 0 Then
            For k As Integer = 0 To dt.Rows.Count - 1
                pAmt = pAmt + bhd.GetTotalBudgetHeadAmt(Proposalid, dt.Rows(k)("BudgetID"), "1" & "," & "2")
            Next
        End If
        Return pAmt
    End Function

#Region "FilPaymentdetails"

    ''' <summary>
    ''' Loads the saved challan header into the text boxes. Only the literal "general" selects the
    ''' general type; any other value passes -1. The status filter is Saved.
    ''' </summary>
    Private Sub fillPaymentDetails()
        Dim fn As New fnCommon
        Dim oCommons As New RALNETEC.BPAMS.B_ProposalChallans
        Dim dt As New DataTable
        Dim tmptype As Integer
        If Trim(challantype) = "general" Then
            tmptype = RALNETEC.BPAMS.clsEnums.enChallanType.GeneralChallan
        Else
            tmptype = -1
        End If
        dt = oCommons.GetChallanByChallanID(iChallanId, tmptype, "ALL", RALNETEC.BPAMS.clsEnums.enChallanStatus.Saved, "", System.Windows.Forms.SortOrder.Ascending).Tables(0)

        If Not dt Is Nothing And dt.Rows.Count > 0 Then
            ' Every row writes the same controls, so with several rows the last one's values
            ' remain.
            For i As Integer = 0 To dt.Rows.Count - 1
                txtTotalOfficerCharges.Text = dt.Rows(i)("TotalAmountByAuthority")
                txtTotalSystemCharges.Text = dt.Rows(i)("TotalAmountBySystem")
                txtPaymentDate.Text = fnCommon.convertdate(CDate(dt.Rows(i)("Challandate").ToString))
                Dim pmntDate As Date
                pmntDate = CDate(dt.Rows(i)("PrevPaymentDate"))
                ' Dates in 1900 or earlier, such as a 1/1/1900 placeholder, count as no previous
                ' payment, and the three previous-payment boxes are left as they were.
                If pmntDate.Year > 1900 Then
                    txtPrevPaidAmount.Text = dt.Rows(i)("PrevPaidAmount")
                    txtPrevPaymentDate.Text = fnCommon.convertdate(CDate(pmntDate.ToString))
                    txtPrevReciptNo.Text = dt.Rows(i)("PrevReceiptNo")
                End If
            Next
        End If
    End Sub

#End Region

#Region "Buidling the drop down and other controls"

    ''' <summary>
    ''' Saves the challan and its heads while keeping it in the Saved status, so it can still be
    ''' edited.
    ''' </summary>
    Protected Sub save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save.Click
        SaveChallans(False)
    End Sub

    ''' <summary>
    ''' The toolbar and its two rows are hidden after the call whether or not SaveChallans wrote
    ''' anything, so the page offers no further save or publish.
    ''' </summary>
    Protected Sub Publish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Publish.Click
        seTB.Items(0).Visible = False
        SaveChallans(True)
        seTB.Visible = False
        trsetb1.Visible = False
        trsetb2.Visible = False
    End Sub

    ''' <summary>
    ''' Keeps the grid's state in the session under one fixed key instead of the page's view state.
    ''' Every instance of this page in the same session therefore shares and overwrites that state.
    ''' </summary>
    Private Sub fpPaymentDetails_SaveOrLoadSheetState(ByVal sender As Object, ByVal e As FarPoint.Web.Spread.SheetViewStateEventArgs) Handles fpPaymentDetails.SaveOrLoadSheetState
        If e.IsSave Then
            'save the SheetView's state information
            Session("fpPaymentDetails") = e.SheetView.SaveViewState()
        Else
            'retrieve the SheetView's state information
            e.SheetView.LoadViewState(Session("fpPaymentDetails"))
        End If

        'this must be set to omit the default save/load behavior.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Writes the challan header first, then one budget-head row per grid row that has an authority
    ''' amount, then calls the head cleanup. Nothing is written unless the officer total is a
    ''' positive number.
    ''' </summary>
    Private Sub SaveChallans(ByVal bPublish As Boolean)
        If Val(txtTotalOfficerCharges.Text) > 0 Then
            Dim objCChallan As New RALNETEC.BPAMS.B_ProposalChallans
            Dim objChallanhead As New RALNETEC.BPAMS.B_ProposalChallanHeads
            Dim ds As New DataSet
            Dim ChallanNo As String
            Dim fn As New fnCommon
            Dim tmptype As Integer
            ' "general" is compared case-sensitively, while "reg" and "cancellation" are
            ' lower-cased first; any other value becomes -1.
            If Trim(challantype) = "general" Then
                tmptype = RALNETEC.BPAMS.clsEnums.enChallanType.GeneralChallan
            ElseIf LCase(Trim(challantype)) = "reg" Then
                tmptype = RALNETEC.BPAMS.clsEnums.enChallanType.ReissueChallan
            ElseIf LCase(Trim(challantype)) = "cancellation" Then
                tmptype = RALNETEC.BPAMS.clsEnums.enChallanType.CancellationChallan
            Else
                tmptype = -1
            End If
            ' This lookup is limited to Saved challans of the resolved type and is used only to
            ' read ChallanNo. When the id is 0 or less, ChallanNo stays Nothing and is saved that
            ' way.
            If iChallanId > 0 Then
                ds = objCChallan.GetChallanByChallanID(iChallanId, tmptype, "ALL", RALNETEC.BPAMS.clsEnums.enChallanStatus.Saved, "", System.Windows.Forms.SortOrder.Ascending)
                ChallanNo = objCChallan.ChallanNo

            End If

            Dim Challan As RALNETEC.BPAMS.B_ProposalChallans

            ' Reloads the same challan with no type or status filter so objCChallan holds the
            ' record to update. Challan below refers to this same object, so the fields set on it
            ' change objCChallan too.
            objCChallan.GetChallanByChallanID(iChallanId, -1, "ALL", -1, "", System.Windows.Forms.SortOrder.Ascending)
            Challan = objCChallan
            Challan.ProposalID = Proposalid
            Challan.ChallanNo = ChallanNo
            Challan.ChallanId = iChallanId
            Challan.Challandate = fnCommon.convertdate(txtPaymentDate.Text)
            ' Amounts are rounded to 2 decimals. CDbl raises an error on non-numeric text, and
            ' this method does not catch it.
            Challan.TotalAmountByAuthority = Math.Round(CDbl(txtTotalOfficerCharges.Text), 2)
            Challan.TotalAmountBySystem = Math.Round(CDbl(txtTotalSystemCharges.Text), 2)
            hidSavedStatus.Text = Challan.TotalAmountByAuthority
            Challan.CreatedOn = Today.Date
            ' The previous-payment fields are overwritten only when the hidden date holds text;
            ' otherwise the values loaded from the database stay as they are.
            If hiDate1.Text.Trim <> "" Then
                Challan.PrevPaidAmount = Math.Round(CDbl(txtPrevPaidAmount.Text), 2)
                Challan.PrevPaymentDate = fnCommon.convertdate(hiDate1.Text)
                Challan.PrevReceiptNo = txtPrevReciptNo.Text
                txtPrevPaymentDate.Text = hiDate1.Text
            End If

            ' GetHashCode on an enum value returns its underlying integer, which is what is stored
            ' as the status.
            If bPublish = False Then
                Challan.ChallanStatus = RALNETEC.BPAMS.clsEnums.enChallanStatus.Saved.GetHashCode
            Else
                Challan.ChallanStatus = RALNETEC.BPAMS.clsEnums.enChallanStatus.Published.GetHashCode
            End If

            Challan.ChallanNo = ChallanNo
            'Added to fetch the rcpt number if the challan is partially paid.
            If Val(seConfigBPAMS.Config_Session.GetConfigValue("chkPartialPaymentByBudget")) = 1 Then
                Dim dtRcptChln As New DataTable

                dtRcptChln = objCChallan.GetChallanRecordByProposalId(Proposalid, -1, RALNETEC.BPAMS.clsEnums.enChallanType.GeneralChallan, #1/1/1900#, #1/1/1900#, RALNETEC.BPAMS.clsEnums.enChallanStatus.Published, "", System.Windows.Forms.SortOrder.Ascending, RALNETEC.BPAMS.clsEnums.enPaymentStatus.Partially_Paid, "-1", "", "-1", "-1", False, "").Tables(0)
                If dtRcptChln.Rows.Count > 0 Then
                    Challan.ReferenceChallanID = dtRcptChln.Rows(0)("ChallanId")
                End If
            End If
            Challan.updateChallan()

            lblError.Text = "Challan Updated"
            hidChallanId.Value = iChallanId



            Challan = Nothing
            ' Applies the client's pending cell edits to the sheet so the loop reads the edited
            ' values.
            fpPaymentDetails.SaveChanges()
            Dim sheetView1 As FarPoint.Web.Spread.SheetView
            sheetView1 = fpPaymentDetails.ActiveSheetView

            'Inserting values in subtable
            For i As Integer = 0 To fpPaymentDetails.Rows.Count - 1
                sheetView1.Cells(i, 5).Locked = True
                sheetView1.Cells(i, 2).Locked = True
                sheetView1.Cells(i, 4).Locked = True
                sheetView1.Cells(i, 6).Locked = True

                If Trim(sheetView1.Cells(i, 5).Text) <> "" Then
                    If Trim(sheetView1.Cells(i, 5).Text) = "" Then
                        sheetView1.Cells(i, 5).Text = 0
                    End If
                    ' Only rows whose authority amount is above 0 are written. The budget id comes
                    ' from the row's Tag, so rows filled without a numeric Tag would fail at CInt.
                    If Trim(CStr(sheetView1.Cells(i, 5).Value)) <> "" And sheetView1.Cells(i, 5).Value > 0 Then
                        objChallanhead.BudgetID = CInt(sheetView1.Rows(i).Tag)
                        objChallanhead.ChallanID = iChallanId
                        objChallanhead.ID = CInt(sheetView1.Cells(i, 3).Value)
                        If Trim(CStr(sheetView1.Cells(i, 5).Value)) <> "" Then
                            objChallanhead.AmountByAuthority = CDbl(sheetView1.Cells(i, 5).Value)
                        Else
                            objChallanhead.AmountByAuthority = 0
                        End If
                        If Trim(CStr(sheetView1.Cells(i, 2).Value)) <> "" Then
                            objChallanhead.AmountBySystem = CDbl(sheetView1.Cells(i, 2).Value)
                        Else
                            objChallanhead.AmountBySystem = 0
                        End If
                        If Trim(CStr(sheetView1.Cells(i, 4).Value)) <> "" Then
                            objChallanhead.PreviousAmount = CDbl(sheetView1.Cells(i, 4).Value)
                        Else
                            objChallanhead.PreviousAmount = 0
                        End If
                        objChallanhead.ChallanFormula = CStr(sheetView1.Cells(i, 6).Value)
                        objChallanhead.updateChallanBudgetHeads()
                    End If
                End If
            Next
            sheetView1 = Nothing

            ' Called once, after every qualifying row has been written; the enum value passed
            ' selects which amount the data layer checks when removing heads.
            objChallanhead.RemoveBudgetHeadsFromChallan(iChallanId, RALNETEC.BPAMS.B_ProposalChallanHeads.enHeadValue.AmountBysystem)
            objCChallan = Nothing
            objChallanhead = Nothing
            ds = Nothing
            fn = Nothing

        Else
            ' Val returns 0 for empty or non-numeric text, so those inputs show this message along
            ' with zero and negative totals.
            lblError.Text = "Amount can not be a negative value!"
        End If

    End Sub

#End Region

End Class
