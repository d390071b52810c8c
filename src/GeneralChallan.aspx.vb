Imports clsEnums = RALNETEC.BPAMS.clsEnums
Imports System
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports FarPoint.Web.Spread
Imports HRMS
Imports RALNETEC.BPAMS
Imports seConfigBPAMS
Imports seConfigBPAMS.Web
Imports CoServer

Partial Class GeneralChallan
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Page format from the pFormat query-string value, implicitly converted to Integer; a value of
    ''' 1 selects the scrutiny-fee challan in every branch of this page, and a non-numeric value
    ''' makes the conversion throw.
    ''' </summary>
    Public ReadOnly Property iVal() As Integer
        Get
            Return (Request.QueryString("pFormat"))
        End Get
    End Property
    ''' <summary>
    ''' Challan being edited, from the ChallanID query-string value; 0 means a new challan and a
    ''' positive value means an existing one, and the load, save and grid-fill paths all branch on
    ''' that difference.
    ''' </summary>
    Public ReadOnly Property ChallanID() As Integer
        Get
            Return (Request.QueryString("ChallanID"))
        End Get
    End Property
    ''' <summary>
    ''' Page setup runs on every request, but the area list, grid and field contents are built only
    ''' on the first load, so postbacks keep the user's edits.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Config.IniPage(Page, "")
        seTB.ImagePath = Config_Session.ImagePath() & "icons"
        Dim Fn As fnCommon
        If Not IsPostBack Then
            Fn = New fnCommon
            ' Area choices are scoped to the organisation held in session and the configured
            ' MouzaID, and must be bound before fillSrutinyChallanDetails sets
            ' cboArea.SelectedValue from a saved challan.
            Fn.fillLocation(cboArea, VRecordLocation.GROUP_TYPE.AREA, CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.OrgId)), Config_Session.GetConfigValue("MouzaID"), "", "")
            If iVal = 1 Then
                Call fillSrutinyChallanDetails()
            End If
            ' An existing challan keeps its number, so that field is locked once ChallanID is
            ' positive.
            If ChallanID > 0 Then
                txtChallan.ReadOnly = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Saving without publishing leaves the challan in the InProgress status.
    ''' </summary>
    Protected Sub save_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        SaveChallan(False)
    End Sub
    ''' <summary>
    ''' Writes the challan header and then one budget-head row per grid row, with bPublish choosing
    ''' the Generated status instead of InProgress, and closes the window in every case.
    ''' </summary>
    Private Sub SaveChallan(ByVal bPublish As Boolean)
        Dim Fn As New fnCommon
        Dim HeadID As Integer
        Dim HeadID2 As Integer
        Dim ChallanType As String
        Dim sType As String
        Dim DS As New DataSet
        Dim Challan As String
        Dim CaseNo As String
        Dim dsChallanDetails As New DataSet
        ' An empty date defaults to today, so Challandate is always set.
        If Trim(txtdate.Text) = "" Then
            txtdate.Text = fnCommon.convertdate(Today.Date)
        End If
        Dim ChallanDetails As New B_ProposalChallans
        Dim newChallanHead As New B_ProposalChallanHeads
        Dim BudgetChallanDetails As New LORRETORBudgetChallanDetails
        Dim strChallanNo As String
        sType = "DCRGEN"
        ' Challan, ChallanType and HeadID are assigned only in this branch; for any other format
        ' Challan stays Nothing, which VB compares equal to "", so nothing is written and the
        ' method just closes the window.
        If iVal = 1 Then 'Scutiny Fees
            ChallanType = 1
            HeadID = -1
            strChallanNo = txtChallanNo.Text
            ' The total comes from the hidden field, not the visible text box.
            Challan = hidTotal.Value
        End If
        ' Fetches the challan for the page's ChallanID into the same object that is then filled
        ' from the form and saved.
        ChallanDetails.GetChallanByChallanID(ChallanID, -1, "ALL", -1, "", System.Windows.Forms.SortOrder.Ascending)

        If Challan <> "" Then
            ' A total of "0" also skips saving, so a challan with no amount is never created or
            ' updated.
            If Challan <> "0" Then
                With ChallanDetails
                    .ProposalID = HeadID
                    If ChallanID <= 0 Then
                        ' A new document number is drawn only for a new challan; an existing one
                        ' keeps the number loaded above.
                        .ChallanNo = BPAMSCommon.GenerateNumber(seConfigBPAMS.clsDocNumber.enDocumentList.StateChallan)
                    End If
                    .Challandate = fnCommon.convertdate(txtdate.Text)
                    .TotalAmountByAuthority = Val(Challan)
                    .TotalAmountBySystem = Val(Challan)
                    .ChallanType = ChallanType
                    .DeptType = sType
                    If Trim(lblRevNo.Text) <> "" Then
                        CaseNo = lblCasetype.Text & " " & lblRevNo.Text
                    Else
                        CaseNo = lblCasetype.Text
                    End If

                    .ArchitectName = txtArchitect.Text
                    .FileNo = txtBCPNo.Text
                    .OwnerName = txtOwner.Text
                    .Address = txtProperty.Text
                    .Area = cboArea.SelectedValue

                    ' Both branches pick the status the same way (InProgress for Save, Generated
                    ' for Publish, as the enum's integer via GetHashCode); they differ only in
                    ' update versus create.
                    If ChallanID > 0 Then
                        If bPublish = False Then
                            .ChallanStatus = clsEnums.enChallanStatus.InProgress.GetHashCode
                        Else
                            .ChallanStatus = clsEnums.enChallanStatus.Generated.GetHashCode
                        End If
                        .updateChallan()
                        ' HeadID2 is the challan ID that every budget-head row below is attached
                        ' to: the existing ID, or the one assigned by CreateChallan.
                        HeadID2 = ChallanID
                    Else
                        If bPublish = False Then
                            .ChallanStatus = clsEnums.enChallanStatus.InProgress.GetHashCode
                        Else
                            .ChallanStatus = clsEnums.enChallanStatus.Generated.GetHashCode
                        End If
                        .CreateChallan()
                        HeadID2 = ChallanDetails.ChallanId
                        ' The new ID is kept in hidChallanID as well as in HeadID2.
                        hidChallanID.Text = HeadID2
                    End If

                End With

                If iVal = 1 Then 'Scutiny Fee

                    ' SaveChanges runs first so the amounts read from column 2 include the user's
                    ' edits in the grid.
                    fpChallanDetails.SaveChanges()
                    With fpChallanDetails.ActiveSheetView
                        Dim row As Integer
                        For row = 0 To .Rows.Count - 1
                            ' Each row's Tag holds a budget head ID; a match found for it under
                            ' the page's ChallanID decides update versus create. For example, a
                            ' row tagged 7 with 250 in column 2 updates head 7 if it is already
                            ' stored, and otherwise creates it, with amount 250 for both authority
                            ' and system.
                            dsChallanDetails = newChallanHead.GetAllChallanBudgetHeads(ChallanID, "Description", System.Windows.Forms.SortOrder.Ascending, "ALL", CStr(.Rows(row).Tag), False, "", "", -1)
                            newChallanHead.ChallanID = HeadID2
                            newChallanHead.BudgetID = .Rows(row).Tag
                            newChallanHead.AmountByAuthority = .Cells(row, 2).Value
                            newChallanHead.AmountBySystem = .Cells(row, 2).Value
                            hidBudget.Text = newChallanHead.BudgetID
                            If dsChallanDetails.Tables(0).Rows.Count > 0 Then

                                newChallanHead.updateChallanBudgetHeads()
                            Else
                                newChallanHead.CreateChallanBudgetHeads()
                            End If
                        Next row
                    End With
                End If
            End If
        End If

        Fn.CloseWindowWithParentRelaod(Page)
    End Sub

    ''' <summary>
    ''' Fills the header fields and the amount grid: a new challan (ChallanID 0) gets one blank row
    ''' per DCRGEN budget head, an existing one gets its saved heads and amounts, and a negative ID
    ''' leaves the grid as it is.
    ''' </summary>
    Private Sub fillSrutinyChallanDetails()

        Dim dt As New DataTable
        Dim dsChallanDetails As New DataSet
        Dim dt1 As New DataTable
        Dim dtOwnerDetails As New DataTable
        Dim Experts As New Expert
        Dim drp As New DropDownList
        Dim Fn As New fnCommon
        Dim locationID As String
        Dim count As Integer
        Dim ChallanType As String
        Dim BudgetHeads As New B_MstBudgetHeads
        Dim Challan As New B_ProposalChallans
        Dim ChallanHeads As New B_ProposalChallanHeads()
        Dim Budget As New LORRETORBudgetChallanDetails
        Dim LORRETORChallan As New LORRETORChallan
        fpChallanDetails.SaveChanges()
        ' drp is a local list that is never shown; fillChallan is called with it only for its
        ' lookup.
        fillChallan(drp, Config_Session.SessionValue(Config_Session.enConfigKeys.OrgId))
        If ChallanID = 0 Then
            ' Budget heads are sorted by BudgetCode ascending here, so the rows come out in code
            ' order.
            dt = BudgetHeads.GetBudgetMaster("ALL", "ALL", -1, "DCRGEN", "ALL", -1, "BudgetCode", System.Windows.Forms.SortOrder.Ascending, False, "0", "", "", -1, -1).Tables(0)

            With fpChallanDetails.ActiveSheetView
                ' The row count is set to the table size before filling, so any rows from an
                ' earlier state are dropped; column 1 holds only a ":" separator and column 2 is
                ' left for the user's amount.
                .Rows.Count = dt.Rows.Count
                If dt.Rows.Count > 0 Then
                    For count = 0 To dt.Rows.Count - 1
                        .Rows(count).Tag = dt.Rows(count).Item("ID")
                        .Cells(count, 0).Text = dt.Rows(count).Item("Description")
                        .Cells(count, 1).Text = ":"
                    Next
                End If
            End With
        ElseIf ChallanID > 0 Then

            Challan.GetChallanByChallanID(ChallanID, -1, "ALL", -1, "", System.Windows.Forms.SortOrder.Ascending)
            ' Only a scrutiny challan fills the full set of header fields; any other type shows
            ' just its number, total and date in the general fields.
            If Challan.ChallanType = clsEnums.enChallanType.Srutiny Then
                If Not Challan Is Nothing Then
                    With Challan
                        txtChallanNo.Text = .ChallanNo
                        txtTotal.Text = .TotalAmountByAuthority
                        ' hidTotal is the value SaveChallan reads back, so it must be seeded
                        ' alongside txtTotal.
                        hidTotal.Value = .TotalAmountByAuthority
                        txtBCPNo.Text = .FileNo
                        txtOwner.Text = .OwnerName
                        txtProperty.Text = .Address
                        locationID = .Area
                        If locationID <> "" Then
                            cboArea.SelectedValue = locationID
                        End If
                        txtArchitect.Text = .ArchitectName
                        txtToDate.Text = fnCommon.convertdate(.Challandate)
                        txtdate.Text = fnCommon.convertdate(.Challandate)

                        ChallanType = .ChallanType
                    End With
                End If
            Else
                txtChallan.Text = Challan.ChallanNo
                txtTotal.Text = Challan.TotalAmountByAuthority
                txtdate.Text = fnCommon.convertdate(Challan.Challandate)
            End If
            ' Saved heads fill column 2 with the stored authority amount and column 3 with the
            ' owning challan ID, and each row's Tag holds the BudgetID that the save loop uses as
            ' the key.
            dt = ChallanHeads.GetAllChallanBudgetHeads(ChallanID, " BudgetCode ", System.Windows.Forms.SortOrder.Ascending, "ALL", "All", False, "", "", -1).Tables(0)

            With fpChallanDetails.ActiveSheetView
                .Rows.Count = dt.Rows.Count
                If dt.Rows.Count > 0 Then
                    For count = 0 To dt.Rows.Count - 1
                        .Rows(count).Tag = dt.Rows(count).Item("BudgetID")
                        .Cells(count, 0).Text = dt.Rows(count).Item("Description")
                        .Cells(count, 1).Text = ":"
                        .Cells(count, 2).Text = dt.Rows(count).Item("AmountByAuthority")
                        .Cells(count, 3).Text = dt.Rows(count).Item("ChallanID")
                    Next
                End If
            End With
            If Challan.ChallanType = 1 Then
                dt1 = ChallanHeads.GetAllChallanBudgetHeads(ChallanID, "Description", System.Windows.Forms.SortOrder.Ascending, "ALL", "All", False, "", "", -1).Tables(0)
            End If
        End If
        Budget = Nothing

    End Sub
    ''' <summary>
    ''' Grid state is kept in session under a single key rather than in page view state, so all
    ''' pages in one session share it; setting Handled stops the control's default state handling.
    ''' </summary>
    Private Sub fpChallanDetails_SaveOrLoadSheetState(ByVal sender As Object, ByVal e As FarPoint.Web.Spread.SheetViewStateEventArgs) Handles fpChallanDetails.SaveOrLoadSheetState
        If e.IsSave Then
            Session("fpsChallanDetails") = e.SheetView.SaveViewState()
        Else
            e.SheetView.LoadViewState(Session("fpsChallanDetails"))
        End If
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Copies a dropdown's items (text and value) into a combo cell type and assigns it to one grid
    ''' cell; an empty dropdown gives a zero-length item array and so an empty combo.
    ''' </summary>
    Private Sub FillFpCombo(ByVal pCbo As DropDownList, ByVal lCol As Integer, ByVal lRow As Integer)
        Dim VItm(pCbo.Items.Count - 1) As FarPoint.Web.Spread.ListItem
        Dim VCbo As New FarPoint.Web.Spread.ComboBoxCellType
        Dim i As Integer
        For i = 0 To pCbo.Items.Count - 1
            Dim lstItm As New FarPoint.Web.Spread.ListItem
            lstItm.Text = pCbo.Items(i).Text
            lstItm.Value = pCbo.Items(i).Value
            VItm(i) = lstItm
            lstItm = Nothing
        Next
        VCbo.ListItems = VItm
        VCbo.CssClass = "smallfont"

        fpChallanDetails.ActiveSheetView.Cells(lRow, lCol).CellType = VCbo
        VCbo = Nothing
    End Sub
    ''' <summary>
    ''' Binds the DCRGEN budget heads in descending code order and puts a "Select" entry with value
    ''' -1 at index 0 as the default, so -1 means nothing was chosen.
    ''' </summary>
    Sub fillChallan(ByVal cboChallan As System.Web.UI.WebControls.DropDownList, ByVal OrgId As String)
        Dim dt As DataTable
        Dim BudgetHeads As New B_MstBudgetHeads()
        dt = BudgetHeads.GetBudgetMaster("ALL", "ALL", -1, "DCRGEN", "ALL", -1, "BudgetCode", System.Windows.Forms.SortOrder.Descending, False, "0", "", "", -1, -1).Tables(0)
        With cboChallan
            .DataSource = dt
            .DataTextField = "Description"
            .DataValueField = "ID"
            .DataBind()
            .Items.Insert(0, "Select")
            .Items(0).Value = "-1"
            .SelectedIndex = 0
        End With
        BudgetHeads = Nothing
    End Sub
    ''' <summary>
    ''' Same binding as fillChallan, but the source is the budget heads saved for the current
    ''' ChallanID.
    ''' </summary>
    Sub fillChallanDetails(ByVal cboChallan As System.Web.UI.WebControls.DropDownList, ByVal OrgId As String)
        Dim dt As DataTable
        Dim BudgetHeads As New B_ProposalChallanHeads()
        dt = BudgetHeads.GetAllChallanBudgetHeads(ChallanID, "Description", System.Windows.Forms.SortOrder.Ascending, "ALL", "All", False, "", "", -1).Tables(0)
        With cboChallan
            .DataSource = dt
            .DataTextField = "Description"
            .DataValueField = "ID"
            .DataBind()
            .Items.Insert(0, "Select")
            .Items(0).Value = "-1"
            .SelectedIndex = 0
        End With
        BudgetHeads = Nothing
    End Sub
    Protected Sub Publish_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The first toolbar item is hidden before saving with bPublish set, which gives the
        ' challan the Generated status.
        seTB.Items(0).Visible = False
        SaveChallan(True)
    End Sub
End Class
