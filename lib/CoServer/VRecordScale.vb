Imports RALNETEC.DataAccess

Namespace CoServer
    ''' <summary>A pay scale (VRecordScale table: ScaleID, OrgID, StartBasic, Increment1..4, Basic1..4, EndBasic).</summary>
    Public Class VRecordScale
        Implements IDisposable

        Public Property ScaleID As Integer
        Public Property StartBasic As String

        ''' <summary>Loads the scale of that ID into this object and returns it; Nothing when there is none.</summary>
        Public Function GetScaleByID(ByVal ScaleID As Object) As VRecordScale
            Dim dt As DataTable = Db.Table("SELECT * FROM VRecordScale WHERE ScaleID = @p0", Num(ScaleID))
            If dt.Rows.Count = 0 Then Return Nothing
            Db.Fill(Me, dt.Rows(0))
            Return Me
        End Function

        ''' <summary>The scales of an organisation, of that ID when given, sorted by sOrderBy; p3 to p8 select nothing here.</summary>
        Public Function GetScale(ByVal OrgId As Object, Optional ByVal ScaleID As Object = Nothing, Optional ByVal p3 As Object = Nothing,
                                 Optional ByVal p4 As Object = Nothing, Optional ByVal p5 As Object = Nothing, Optional ByVal p6 As Object = Nothing,
                                 Optional ByVal p7 As Object = Nothing, Optional ByVal p8 As Object = Nothing,
                                 Optional ByVal sOrderBy As String = "ScaleID", Optional ByVal bAsc As Boolean = True) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT * FROM VRecordScale WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(ScaleID) Then AddFilter(sSql, oValues, "ScaleID = @v", Num(ScaleID))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "ScaleID", "ScaleID", "StartBasic", "EndBasic"), oValues.ToArray())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
