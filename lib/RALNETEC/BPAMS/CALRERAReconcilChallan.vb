Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The receipts a CALRERAChallan was paid with (reconciled): receipt number and amount.</summary>
    Public Class CALRERAReconcilChallan

        ''' <summary>The receipts of a challan (ReceiptNo, ChallanAmount, ...), of that receipt when lID is above 0.</summary>
        Public Function getReconcilationChallanByID(ByVal oChallanID As Object, Optional ByVal lID As Long = -1) As DataSet
            Return BP_Rows.AsDataSet(Db.Table("SELECT * FROM CALRERAReconcilChallan WHERE ChallanID = @p0 AND (@p1 <= 0 OR ID = @p1) ORDER BY ID",
                CLng(Val(oChallanID)), lID))
        End Function
    End Class
End Namespace
