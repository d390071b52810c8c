Namespace RALNETEC.BPAMS
    ''' <summary>The budget heads of a general challan (the general challan pages create one but use no member of it).</summary>
    Public Class LORRETORBudgetChallanDetails
    End Class
End Namespace
