Imports RALNETEC.DataAccess

Namespace seConfigBPAMS
    ''' <summary>A qualification (VRecordQualification table).</summary>
    Public Class VRecordQualification
        Implements IDisposable

        ''' <summary>The rows (QualificationID, QualificationType) of an organisation, of that QualificationID when given, sorted by sOrderBy; p3, p4, p5 select nothing here.</summary>
        Public Function GetQualification(ByVal OrgId As Object, Optional ByVal QualificationID As Object = Nothing,
                                         Optional ByVal p3 As Object = Nothing, Optional ByVal p4 As Object = Nothing,
                                         Optional ByVal p5 As Object = Nothing, Optional ByVal sOrderBy As String = "QualificationType",
                                         Optional ByVal bAsc As Boolean = True) As DataTable
            Dim oValues As New List(Of Object)
            ' The always-true condition gives the WHERE clause a start that holds even when no
            ' filter below is added; besides the two columns in the summary, the query also
            ' returns OrgID.
            Dim sSql As String = "SELECT QualificationID, QualificationType, OrgID FROM VRecordQualification WHERE 1 = 1"
            ' When OrgId is not given, no organisation condition is added and the rows of every
            ' organisation come back.
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(QualificationID) Then AddFilter(sSql, oValues, "QualificationID = @v", Num(QualificationID))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "QualificationType", "QualificationID", "QualificationType"), oValues.ToArray())
        End Function

        ''' <summary>
        ''' Dispose has an empty body and the class keeps no fields, so a Using block around it
        ''' releases nothing.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
