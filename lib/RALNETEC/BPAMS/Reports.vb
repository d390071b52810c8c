Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS.Reports
    ''' <summary>Amounts for the printed reports of a proposal.</summary>
    Public Class Reports

        ''' <summary>The challans of a proposal that hold budget head(s) sBudgetIDs, with their amounts (ChallanID, ...).</summary>
        Public Function GetAmountByBudgetIdAMC(ByVal lProposalID As Long, ByVal sChallanStatus As String, ByVal sBudgetIDs As String,
                                               ByVal sChallanType As String, ByVal iOfficeID As Integer) As DataSet
            ' The challans (CALRERAChallan) of the proposal having one of the heads, with the heads' amount;
            ' of that status unless "All", of that type unless empty. The office is not kept per challan.
            Dim sHeads As String = BP_Rows.NumberList(sBudgetIDs)
            If sHeads Is Nothing Then sHeads = "-1"
            Dim sStatus As String = Trim(If(sChallanStatus, ""))
            Dim sType As String = Trim(If(sChallanType, ""))
            Return BP_Rows.AsDataSet(Db.Table("SELECT c.ChallanId AS ChallanID, c.ChallanNo, c.ChallanType, c.ChallanStatus, c.Challandate, SUM(d.Amount) AS Amount " &
                "FROM CALRERAChallan c JOIN CALRERABudgetChallanDetails d ON d.ChallanID = c.ChallanId WHERE c.ProposalID = @p0 AND d.BudgetID IN (" & sHeads & ")" &
                If(UCase(sStatus) = "ALL" OrElse sStatus = "", "", " AND c.ChallanStatus = @p1") & If(sType = "", "", " AND c.ChallanType = @p2") &
                " GROUP BY c.ChallanId, c.ChallanNo, c.ChallanType, c.ChallanStatus, c.Challandate ORDER BY c.ChallanId", lProposalID, CLng(Val(sStatus)), sType))
        End Function
    End Class
End Namespace
