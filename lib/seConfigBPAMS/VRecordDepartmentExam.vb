Imports RALNETEC.DataAccess

Namespace seConfigBPAMS
    ''' <summary>A departmental examination (VRecordDepartmentExam table).</summary>
    Public Class VRecordDepartmentExam
        ''' <summary>The rows (DeptExamID, DeptExamName) of an organisation, of that DeptExamID when given, sorted by sOrderBy; p3, p4, p5, p6, p7 select nothing here.</summary>
        Public Function GetDepartmentExam(ByVal OrgId As Object, Optional ByVal DeptExamID As Object = Nothing, Optional ByVal p3 As Object = Nothing,
                                          Optional ByVal p4 As Object = Nothing, Optional ByVal p5 As Object = Nothing,
                                          Optional ByVal p6 As Object = Nothing, Optional ByVal p7 As Object = Nothing,
                                          Optional ByVal sOrderBy As String = "DeptExamName", Optional ByVal bAsc As Boolean = True) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT DeptExamID, DeptExamName, OrgID FROM VRecordDepartmentExam WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(DeptExamID) Then AddFilter(sSql, oValues, "DeptExamID = @v", Num(DeptExamID))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "DeptExamName", "DeptExamID", "DeptExamName"), oValues.ToArray())
        End Function
    End Class
End Namespace
