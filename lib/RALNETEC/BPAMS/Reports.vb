Namespace RALNETEC.BPAMS.Reports
    ''' <summary>Amounts for the printed reports of a proposal.</summary>
    Public Class Reports

        ''' <summary>The challans of a proposal that hold budget head(s) sBudgetIDs, with their amounts (ChallanID, ...).</summary>
        Public Function GetAmountByBudgetIdAMC(ByVal lProposalID As Long, ByVal sChallanStatus As String, ByVal sBudgetIDs As String,
                                               ByVal sChallanType As String, ByVal iOfficeID As Integer) As DataSet
            Throw New NotImplementedException("Issue 14: challans and payments")
        End Function
    End Class
End Namespace
