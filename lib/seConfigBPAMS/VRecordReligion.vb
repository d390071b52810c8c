Imports RALNETEC.DataAccess

Namespace seConfigBPAMS
    ''' <summary>A religion or caste (VRecordReligion table).</summary>
    Public Class VRecordReligion
        Implements IDisposable

        ''' <summary>The rows (ReligionID, ReligionName, ParentID, Status) of an organisation, of that ReligionID, ParentID and Status when given, sorted by sOrderBy; p3, p4, p6 select nothing here.</summary>
        Public Function GetReligion(ByVal OrgId As Object, Optional ByVal ReligionID As Object = Nothing, Optional ByVal p3 As Object = Nothing,
                                    Optional ByVal p4 As Object = Nothing, Optional ByVal ParentID As Object = Nothing,
                                    Optional ByVal p6 As Object = Nothing, Optional ByVal Status As Object = Nothing,
                                    Optional ByVal sOrderBy As String = "ReligionName", Optional ByVal bAsc As Boolean = True) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT ReligionID, ReligionName, ParentID, Status, OrgID FROM VRecordReligion WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(ReligionID) Then AddFilter(sSql, oValues, "ReligionID = @v", Num(ReligionID))
            If Given(ParentID) Then AddFilter(sSql, oValues, "ParentID = @v", Num(ParentID))
            AddInFilter(sSql, oValues, "Status", NumberList(Status))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "ReligionName", "ReligionID", "ReligionName", "ParentID", "Status"), oValues.ToArray())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
