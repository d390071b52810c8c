Imports RALNETEC.DataAccess

Namespace seConfigBPAMS
    ''' <summary>A miscellaneous master value of a kind (VRecordMisc table; MiscType: 3 instruments, 4 scales, 5 qualifications / subjects ...).</summary>
    Public Class VRecordMisc
        Implements IDisposable

        ''' <summary>The rows (MiscID, MiscName, ParentID, MiscType) of an organisation, of that MiscID, ParentID and MiscType when given, sorted by sOrderBy; p3, p4 select nothing here.</summary>
        Public Function GetMisc(ByVal OrgId As Object, Optional ByVal MiscID As Object = Nothing, Optional ByVal p3 As Object = Nothing,
                                Optional ByVal p4 As Object = Nothing, Optional ByVal ParentID As Object = Nothing,
                                Optional ByVal MiscType As Object = Nothing, Optional ByVal sOrderBy As String = "MiscName",
                                Optional ByVal bAsc As Boolean = True) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT MiscID, MiscName, ParentID, MiscType, OrgID FROM VRecordMisc WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(MiscID) Then AddFilter(sSql, oValues, "MiscID = @v", Num(MiscID))
            If Given(ParentID) Then AddFilter(sSql, oValues, "ParentID = @v", Num(ParentID))
            If Given(MiscType) Then AddFilter(sSql, oValues, "MiscType = @v", Num(MiscType))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "MiscName", "MiscID", "MiscName", "ParentID", "MiscType"), oValues.ToArray())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
