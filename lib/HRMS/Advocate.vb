Imports RALNETEC.DataAccess

Namespace HRMS
    ''' <summary>An advocate (Advocate table).</summary>
    Public Class Advocate
        Implements IDisposable

        ''' <summary>
        ''' The advocates of an organisation, of that ID when given, sorted by sOrderBy ("P.Name":
        ''' the name). Columns: PersonID, OrgID, Address, City, Mobile, Phone, Email, CourtNameId,
        ''' then Name (column 8). The callers' other arguments select nothing here.
        ''' </summary>
        Public Function GetAdvocates(ByVal OrgId As Object, Optional ByVal PersonID As Object = Nothing, Optional ByVal p3 As Object = Nothing,
                                     Optional ByVal p4 As Object = Nothing, Optional ByVal p5 As Object = Nothing, Optional ByVal p6 As Object = Nothing,
                                     Optional ByVal p7 As Object = Nothing, Optional ByVal p8 As Object = Nothing, Optional ByVal p9 As Object = Nothing,
                                     Optional ByVal sOrderBy As String = "P.Name", Optional ByVal bAsc As Boolean = True, Optional ByVal p12 As Object = Nothing,
                                     Optional ByVal p13 As Object = Nothing) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT PersonID, OrgID, Address, City, Mobile, Phone, Email, CourtNameId, Name FROM Advocate WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(PersonID) Then AddFilter(sSql, oValues, "PersonID = @v", Num(PersonID))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "Name", "Name", "PersonID", "City"), oValues.ToArray())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
