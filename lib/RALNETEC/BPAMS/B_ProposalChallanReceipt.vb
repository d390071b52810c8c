Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>A payment receipt of a challan: mode (1 cash, 2 cheque, 4 DD, 6 online, 10 pay order), bank, number, amount, dates.</summary>
    Public Class B_ProposalChallanReceipt
        Public Property ID As Integer
        Public Property ChallanId As Integer
        Public Property ReceiptNo As String = ""
        Public Property PaymentAmount As Double
        Public Property PaymentMode As Integer
        Public Property PaymentDate As Date = #1/1/1900#
        Public Property BankID As Integer
        Public Property BankName As String = ""
        Public Property BranchName As String = ""
        Public Property PayOrderNo As String = ""
        Public Property ReconcileDate As Date = #1/1/1900#

        ''' <summary>
        ''' The receipts of a challan with the challan's number, date and status (ChallanAmount is the
        ''' receipt's amount); the first one is loaded into this object.
        ''' </summary>
        Public Function getReconcilationChallanByID(ByVal oChallanId As Object, Optional ByVal iReceiptId As Integer = -1) As DataSet
            Dim sSql As String = "SELECT r.*, r.PaymentAmount AS ChallanAmount, c.ChallanNo, c.Challandate AS ChallanDate, c.ProposalID, c.ChallanType, " &
                "c.PaymentStatus, c.TotalAmountByAuthority, c.IsAttemptedOnline FROM B_ProposalChallanReceipt r JOIN B_ProposalChallans c ON c.ChallanId = r.ChallanId WHERE r.ChallanId = @p0"
            If iReceiptId > 0 Then sSql &= " AND r.ID = @p1"
            Dim dt As DataTable = Db.Table(sSql & " ORDER BY r.ID", CLng(Val(If(oChallanId, 0))), iReceiptId)
            If dt.Rows.Count > 0 Then Db.Fill(Me, dt.Rows(0))
            Return BP_Rows.AsDataSet(dt)
        End Function

        ''' <summary>True when a receipt of that bank, number and payment mode exists already.</summary>
        Public Function CheckUniqueDraftChkNo(ByVal sBankName As String, ByVal sPayOrderNo As String, ByVal iPaymentMode As Integer) As Boolean
            Return CLng(Db.Scalar("SELECT COUNT(*) FROM B_ProposalChallanReceipt WHERE BankName = @p0 AND PayOrderNo = @p1 AND PaymentMode = @p2",
                Trim(If(sBankName, "")), Trim(If(sPayOrderNo, "")), iPaymentMode)) > 0
        End Function

        ''' <summary>Adds this receipt; ID holds its new ID.</summary>
        Public Sub Create()
            ID = 0
            BP_Rows.Insert(Me, "B_ProposalChallanReceipt", "ID")
        End Sub

        ''' <summary>Writes this receipt; returns its BankID.</summary>
        Public Function Update() As Integer
            BP_Rows.Update(Me, "B_ProposalChallanReceipt", "ID")
            Return BankID
        End Function
    End Class
End Namespace
