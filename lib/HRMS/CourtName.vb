Imports RALNETEC.DataAccess

Namespace HRMS
    ''' <summary>A court (CourtName table: CourtNameId, CourtName, CourtType).</summary>
    Public Class CourtName
        ''' <summary>The courts, of that ID and court type when given, sorted by sOrderBy; p2, p4 and p5 select nothing here.</summary>
        Public Function GetCourtNames(Optional ByVal CourtNameId As Object = Nothing, Optional ByVal p2 As Object = Nothing, Optional ByVal CourtType As Object = Nothing,
                                      Optional ByVal p4 As Object = Nothing, Optional ByVal p5 As Object = Nothing,
                                      Optional ByVal sOrderBy As String = "CourtName", Optional ByVal bAsc As Boolean = True) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT CourtNameId, CourtName, CourtType FROM CourtName WHERE 1 = 1"
            If Given(CourtNameId) Then AddFilter(sSql, oValues, "CourtNameId = @v", Num(CourtNameId))
            If Given(CourtType) Then AddFilter(sSql, oValues, "CourtType = @v", Convert.ToString(CourtType))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "CourtName", "CourtName", "CourtNameId"), oValues.ToArray())
        End Function
    End Class
End Namespace
