Imports RALNETEC.DataAccess

Namespace seConfigBPAMS
    ''' <summary>A cadre (VRecordCadre table).</summary>
    Public Class VRecordCadre
        ''' <summary>The rows (CadreID, CadreName, Status) of an organisation, of that CadreID and Status when given, sorted by sOrderBy; p3, p4 select nothing here.</summary>
        Public Function GetCadre(ByVal OrgId As Object, Optional ByVal CadreID As Object = Nothing, Optional ByVal p3 As Object = Nothing,
                                 Optional ByVal p4 As Object = Nothing, Optional ByVal Status As Object = Nothing,
                                 Optional ByVal sOrderBy As String = "CadreName", Optional ByVal bAsc As Boolean = True) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT CadreID, CadreName, Status, OrgID FROM VRecordCadre WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(CadreID) Then AddFilter(sSql, oValues, "CadreID = @v", Num(CadreID))
            AddInFilter(sSql, oValues, "Status", NumberList(Status))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "CadreName", "CadreID", "CadreName", "Status"), oValues.ToArray())
        End Function
    End Class
End Namespace
