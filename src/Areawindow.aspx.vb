' Shows a challan's reconciliation payment details in a page and records its reconcile
' verification. On the first load, getReconcileChallan reads the challan chosen by the ChallanID
' query value at the reconcile-verification stage, then its receipt. It fills labels with the
' amount, date and payment mode, and for bank-based modes setData shows the bank panel. An AJAX
' "Save" request then marks the challan as reconcile-verified, stores the reconcile date on the
' receipt, and tells the client to close and reload.
Imports Telerik.WebControls
Imports RALNETEC.BPAMS

Public Class ReconsileVerification
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' A non-numeric query value makes CInt throw.
    ''' </summary>
    Public ReadOnly Property ChallanID() As Integer
        Get
            Return CInt(Request.QueryString("ChallanID"))
        End Get
    End Property
    Public ReadOnly Property ProposalID() As Integer
        Get
            Return CInt(Request.QueryString("iID"))
        End Get
    End Property
    Public ReadOnly Property ival() As Integer
        Get
            Return CInt(Request.QueryString("iVal"))
        End Get
    End Property
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Page, "")
        SeTb1.ImagePath = seConfigBPAMS.Config_Session.ImagePath & "/icons"
        ' Data is read only on the first request, so postbacks do not overwrite the labels.
        If Not IsPostBack Then
            getReconcileChallan()
        End If

    End Sub

    Private Sub getReconcileChallan()
        Dim oChallan As New RALNETEC.BPAMS.CALRERAChallan
        Dim objCL As New RALNETEC.BPAMS.B_ProposalChallans
        Dim objRC As New RALNETEC.BPAMS.B_ProposalChallanReceipt
        objRC = New B_ProposalChallanReceipt
        Dim dsRC As New DataSet
        Dim ds As New DataSet
        ' The stage filter is passed as text, trimmed from the enum value.
        Dim type As String = Trim(RALNETEC.BPAMS.clsEnums.enChallanStage.ReconcileVerification)
        ds = objCL.GetChallanRecordByType(0, ChallanID, "", #1/1/1900#, #1/1/1900#, RALNETEC.BPAMS.clsEnums.enChallanStatus.Active, "", System.Windows.Forms.SortOrder.None, type, "-1", "", "-1", "-1", False, "", "", 0, 0, "", -1, RALNETEC.BPAMS.clsEnums.enChallanStage.None, 0)
        If ds.Tables(0).Rows.Count > 0 Then
            lblFileNo.Text = ds.Tables(0).Rows(0).Item("challanNo")
            ' The receipt is looked up by the ChallanId from the challan row, not by the query
            ' value directly.
            dsRC = objRC.getReconcilationChallanByID(Val(ds.Tables(0).Rows(0).Item("ChallanId")), -1)
            If dsRC.Tables(0).Rows.Count > 0 Then
                lblMemoAmount.Text = dsRC.Tables(0).Rows(0).Item("PaymentAmount")
                lblPaymentDate.Text = fnCommon.convertdate(dsRC.Tables(0).Rows(0).Item("PaymentDate"))
                ' The hidden field keeps the payment date for use on the client side.
                hfVerificationDate.Value = fnCommon.convertdate(dsRC.Tables(0).Rows(0).Item("PaymentDate"))
                ' Mode codes map to labels: 0 is cash and shows no bank panel; 1 and 2 show bank
                ' details; other codes leave the mode label unset.
                Select Case Val(dsRC.Tables(0).Rows(0).Item("PaymentMode"))
                    Case 0
                        lblPaymentMode.Text = "Cash"
                    Case 1
                        lblPaymentMode.Text = "Cheque"
                        setData(dsRC)
                    Case 2
                        lblPaymentMode.Text = "Demand Draft"
                        setData(dsRC)

                    Case 6
                        ' For code 6, a challan that was tried online shows "Internet Banking" and
                        ' returns without bank details; otherwise it is NEFT/RTGS with the bank
                        ' panel.
                        If Val(ds.Tables(0).Rows(0).Item("IsAttemptedOnline")) > 0 Then
                            lblPaymentMode.Text = "Internet Banking"
                            Exit Sub
                        Else

                            lblPaymentMode.Text = "NEFT / RTGS"
                            setData(dsRC)
                        End If

                End Select
            End If

        End If

    End Sub
    ''' <summary>
    ''' Fills the bank panel from the first receipt row only; callers ignore the return value.
    ''' </summary>
    Public Function setData(ByVal ds As DataSet)
            If ds.Tables(0).Rows.Count > 0 Then
                pnlBankDetails.Visible = True
                lblBankName.Text = ds.Tables(0).Rows(0).Item("BankName")
                lblBankBranch.Text = ds.Tables(0).Rows(0).Item("BranchName")
                lblPayOrderNo.Text = ds.Tables(0).Rows(0).Item("PayorderNo")
                lblDate.Text = ds.Tables(0).Rows(0).Item("ChallanDate")
            End If
    End Function
    Protected Sub RadAjaxManager1_AjaxRequest(sender As Object, e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Try
            ' Only the "Save" argument does anything; other arguments are ignored.
            Select Case e.Argument
                Case "Save"
                    Dim objCL As New B_ProposalChallans
                    Dim objRC As New B_ProposalChallanReceipt
                    objRC = New B_ProposalChallanReceipt
                    ' The challan is loaded first so that updateChallan writes the new payment
                    ' status and the logged-in user's ID onto that record.
                    objCL.GetChallanByChallanID(ChallanID, clsEnums.enChallanType.All, "ALL", clsEnums.enChallanStatus.Active, "", System.Windows.Forms.SortOrder.Ascending, clsEnums.enChallanStage.None)
                    With objCL
                        .PaymentStatus = clsEnums.enPaymentStatus.ReconcileVerified
                        .ConsultantId = Val(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.LoginID))
                        .updateChallan()
                    End With
                    ' The receipt is updated after the challan, so a failure here leaves the
                    ' challan already marked verified, which the alert below reports as not saved
                    ' completely.
                    objRC.getReconcilationChallanByID(Val(ChallanID), -1)
                    With objRC
                        ' The reconcile date is the hidden-field date text with the current time
                        ' appended as HH:mm:ss, then converted by fnCommon.convertdate.
                        .ReconcileDate = fnCommon.convertdate(hidReconcileDate.Value & " " & DateTime.Now.ToString(" HH:mm:ss"))
                        .BankID = CInt(objRC.Update)
                    End With
                    ' The client script closes the window and reloads the page that opened it, and
                    ' only runs if both updates did not throw.
                    RadAjaxManager1.ResponseScripts.Add(" javascript:clkCloseReload()")
                Case Else

            End Select
        Catch ex As Exception
            ' Errors are logged and not rethrown, so the window stays open and an alert reports the
            ' failure to the user.
            RALNETEC.DataAccess.clsFunctions.ErrorLog(Now, "ReconsileVerification", "RadAjaxManager1", "Save", ex.Message)
            RadAjaxManager1.ResponseScripts.Add("alert('The reconcile verification could not be saved completely. Please check the challan and try again.');")
        End Try
    End Sub

End Class
