Imports RALNETEC.DataAccess

Namespace seConfigBPAMS
    ''' <summary>A category of objects (ObjectCategory table).</summary>
    Public Class ObjectCategory
        ''' <summary>The rows (CategoryID, CategoryName, CategoryLevel) of an organisation, of that CategoryID when given, sorted by sOrderBy; p3, p4, p5, p8, p9, p10, p11 select nothing here.</summary>
        Public Function GetObjectCategory(ByVal OrgId As Object, Optional ByVal CategoryID As Object = Nothing, Optional ByVal p3 As Object = Nothing,
                                          Optional ByVal p4 As Object = Nothing, Optional ByVal p5 As Object = Nothing,
                                          Optional ByVal sOrderBy As String = "CategoryName", Optional ByVal bAsc As Boolean = True,
                                          Optional ByVal p8 As Object = Nothing, Optional ByVal p9 As Object = Nothing,
                                          Optional ByVal p10 As Object = Nothing, Optional ByVal p11 As Object = Nothing) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT CategoryID, CategoryName, CategoryLevel, OrgID FROM ObjectCategory WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(CategoryID) Then AddFilter(sSql, oValues, "CategoryID = @v", Num(CategoryID))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "CategoryName", "CategoryID", "CategoryName", "CategoryLevel"), oValues.ToArray())
        End Function
    End Class
End Namespace
