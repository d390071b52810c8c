Imports RALNETEC.DataAccess

Namespace seConfigBPAMS
    ''' <summary>A GPF series (VRecordGPFSeries table).</summary>
    Public Class VRecordGPFSeries
        Implements IDisposable

        ''' <summary>The rows (GPFSeriesId, GPFSeriesName, status) of an organisation, of that GPFSeriesId when given, sorted by sOrderBy; p3, p4, p5 select nothing here.</summary>
        Public Function GetGPFSeries(ByVal OrgId As Object, Optional ByVal GPFSeriesId As Object = Nothing, Optional ByVal p3 As Object = Nothing,
                                     Optional ByVal p4 As Object = Nothing, Optional ByVal p5 As Object = Nothing,
                                     Optional ByVal sOrderBy As String = "GPFSeriesName", Optional ByVal bAsc As Boolean = True) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT GPFSeriesId, GPFSeriesName, status, OrgID FROM VRecordGPFSeries WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(GPFSeriesId) Then AddFilter(sSql, oValues, "GPFSeriesId = @v", Num(GPFSeriesId))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "GPFSeriesName", "GPFSeriesId", "GPFSeriesName", "status"), oValues.ToArray())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
