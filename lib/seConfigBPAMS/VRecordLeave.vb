Imports RALNETEC.DataAccess

Namespace seConfigBPAMS
    ''' <summary>A kind of leave (VRecordLeave table).</summary>
    Public Class VRecordLeave
        Implements IDisposable

        ''' <summary>The rows (LeaveID, LeaveName) of an organisation, of that LeaveID when given, sorted by sOrderBy; p3, p4, p5, p6, p7, p8, p9 select nothing here.</summary>
        Public Function GetLeave(ByVal OrgId As Object, Optional ByVal LeaveID As Object = Nothing, Optional ByVal p3 As Object = Nothing,
                                 Optional ByVal p4 As Object = Nothing, Optional ByVal p5 As Object = Nothing, Optional ByVal p6 As Object = Nothing,
                                 Optional ByVal p7 As Object = Nothing, Optional ByVal p8 As Object = Nothing, Optional ByVal p9 As Object = Nothing,
                                 Optional ByVal sOrderBy As String = "LeaveName", Optional ByVal bAsc As Boolean = True) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT LeaveID, LeaveName, OrgID FROM VRecordLeave WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(LeaveID) Then AddFilter(sSql, oValues, "LeaveID = @v", Num(LeaveID))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "LeaveName", "LeaveID", "LeaveName"), oValues.ToArray())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
