Imports RALNETEC.DataAccess

Namespace seConfigBPAMS
    ''' <summary>A pay commission (VRecordPayCommission table).</summary>
    Public Class VRecordPayCommission
        ''' <summary>The rows (PayCommissionID, PayCommissionName, EffectiveDate, status) of an organisation, of that PayCommissionID when given, sorted by sOrderBy; p3, p4, p5, p6 select nothing here.</summary>
        Public Function GetPayCommssion(ByVal OrgId As Object, Optional ByVal PayCommissionID As Object = Nothing, Optional ByVal p3 As Object = Nothing,
                                        Optional ByVal p4 As Object = Nothing, Optional ByVal p5 As Object = Nothing,
                                        Optional ByVal p6 As Object = Nothing, Optional ByVal sOrderBy As String = "EffectiveDate",
                                        Optional ByVal bAsc As Boolean = True) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT PayCommissionID, PayCommissionName, EffectiveDate, status, OrgID FROM VRecordPayCommission WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(PayCommissionID) Then AddFilter(sSql, oValues, "PayCommissionID = @v", Num(PayCommissionID))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "EffectiveDate", "PayCommissionID", "PayCommissionName", "EffectiveDate", "status"), oValues.ToArray())
        End Function
    End Class
End Namespace
