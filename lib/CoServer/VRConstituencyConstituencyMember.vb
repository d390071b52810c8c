Imports RALNETEC.DataAccess

Namespace CoServer
    ''' <summary>A member of a constituency (VRConstituencyConstituencyMember table: MemberID, OrgID, ConstituencyTypeID, MemberName).</summary>
    Public Class VRConstituencyConstituencyMember
        ''' <summary>The members of an organisation, of that ID and constituency when given, sorted by sOrderBy; p4 to p6 select nothing here.</summary>
        Public Function GetConstituencyMember(ByVal OrgId As Object, Optional ByVal MemberID As Object = Nothing, Optional ByVal ConstituencyTypeID As Object = Nothing,
                                              Optional ByVal p4 As Object = Nothing, Optional ByVal p5 As Object = Nothing, Optional ByVal p6 As Object = Nothing,
                                              Optional ByVal sOrderBy As String = "MemberName", Optional ByVal bAsc As Boolean = True) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT MemberID, MemberName, ConstituencyTypeID, OrgID FROM VRConstituencyConstituencyMember WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(MemberID) Then AddFilter(sSql, oValues, "MemberID = @v", Num(MemberID))
            If Given(ConstituencyTypeID) Then AddFilter(sSql, oValues, "ConstituencyTypeID = @v", Num(ConstituencyTypeID))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "MemberName", "MemberName", "MemberID"), oValues.ToArray())
        End Function
    End Class
End Namespace
