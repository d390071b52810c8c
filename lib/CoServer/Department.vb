Imports RALNETEC.DataAccess

Namespace CoServer
    ''' <summary>A department of the organisation (Department table: DeptId, DeptName, DeptShortName).</summary>
    Public Class Department
        Implements IDisposable

        ''' <summary>
        ''' The departments of an organisation (DeptID, DeptName, DeptShortName): of that ID and
        ''' short name when given, sorted by sOrderBy. The callers' arguments p3 and p5 to p9
        ''' select nothing here.
        ''' </summary>
        Public Function GetDepartments(ByVal OrgId As Object, Optional ByVal DeptId As Object = Nothing, Optional ByVal p3 As Object = Nothing,
                                       Optional ByVal DeptShortName As Object = Nothing, Optional ByVal p5 As Object = Nothing, Optional ByVal p6 As Object = Nothing,
                                       Optional ByVal p7 As Object = Nothing, Optional ByVal p8 As Object = Nothing, Optional ByVal p9 As Object = Nothing,
                                       Optional ByVal sOrderBy As String = "DeptName", Optional ByVal bAsc As Boolean = True) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT DeptId AS DeptID, DeptName, DeptShortName, OrgID FROM Department WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(DeptId) Then AddFilter(sSql, oValues, "DeptId = @v", Num(DeptId))
            If Given(DeptShortName) Then AddFilter(sSql, oValues, "DeptShortName = @v", Convert.ToString(DeptShortName))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "DeptName", "DeptName", "DeptID", "DeptShortName"), oValues.ToArray())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
