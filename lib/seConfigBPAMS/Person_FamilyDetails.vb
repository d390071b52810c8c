Imports RALNETEC.DataAccess

Namespace seConfigBPAMS
    ''' <summary>A family member of a person, as a nominee (Person_FamilyDetails table).</summary>
    Public Class Person_FamilyDetails
        Implements IDisposable

        ''' <summary>The rows (PersonFamilyId, MemberName, PersonId, NomineeType) of an organisation, of that PersonFamilyId, PersonId and NomineeType when given, sorted by sOrderBy.</summary>
        Public Function GetPersonFamilyDetails(ByVal OrgId As Object, Optional ByVal PersonFamilyId As Object = Nothing,
                                               Optional ByVal PersonId As Object = Nothing, Optional ByVal NomineeType As Object = Nothing,
                                               Optional ByVal sOrderBy As String = "MemberName", Optional ByVal bAsc As Boolean = True) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT PersonFamilyId, MemberName, PersonId, NomineeType, OrgID FROM Person_FamilyDetails WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(PersonFamilyId) Then AddFilter(sSql, oValues, "PersonFamilyId = @v", Num(PersonFamilyId))
            If Given(PersonId) Then AddFilter(sSql, oValues, "PersonId = @v", Num(PersonId))
            If Given(NomineeType) Then AddFilter(sSql, oValues, "NomineeType = @v", Convert.ToString(NomineeType))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "MemberName", "PersonFamilyId", "MemberName", "PersonId", "NomineeType"), oValues.ToArray())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
