Imports RALNETEC.DataAccess

Namespace CoServer
    ''' <summary>A constituency (VRConstituencyConstituencyType table: ConstituencyTypeID, OrgID, ConstituencyName).</summary>
    Public Class VRConstituencyConstituencyType
        ''' <summary>The constituencies of an organisation, of that ID when given, sorted by sOrderBy; p3 to p5 select nothing here.</summary>
        Public Function GetConstituencyType(ByVal OrgId As Object, Optional ByVal ConstituencyTypeID As Object = Nothing, Optional ByVal p3 As Object = Nothing,
                                            Optional ByVal p4 As Object = Nothing, Optional ByVal p5 As Object = Nothing,
                                            Optional ByVal sOrderBy As String = "ConstituencyName", Optional ByVal bAsc As Boolean = True) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT ConstituencyTypeID, ConstituencyName, OrgID FROM VRConstituencyConstituencyType WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(ConstituencyTypeID) Then AddFilter(sSql, oValues, "ConstituencyTypeID = @v", Num(ConstituencyTypeID))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "ConstituencyName", "ConstituencyName", "ConstituencyTypeID"), oValues.ToArray())
        End Function
    End Class
End Namespace
