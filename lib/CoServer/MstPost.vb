Imports RALNETEC.DataAccess

Namespace CoServer
    ''' <summary>
    ''' A post (MstPost table: ID, OrgID, OfficeID, DesignationID, PostName); its employee is the
    ''' Expert whose PostID is the post's ID.
    ''' </summary>
    Public Class MstPost
        Public Property ID As Integer
        Public Property PostName As String
        ''' <summary>The name of the person holding the post ("" when vacant).</summary>
        Public Property EmployeeName As String

        Friend Const sSelect As String = "SELECT P.ID, P.ID AS PostID, P.PostName, COALESCE(E.Name, '') AS EmployeeName, E.ExpertID AS PersonID, " &
            "P.OfficeID, P.DesignationID, P.OrgID FROM MstPost P LEFT JOIN Expert E ON E.PostID = P.ID"

        ''' <summary>Loads the post of that ID into this object.</summary>
        Public Sub GetmyDetails(ByVal iPostID As Object)
            Dim dt As DataTable = Db.Table(sSelect & " WHERE P.ID = @p0", Num(iPostID))
            If dt.Rows.Count > 0 Then Db.Fill(Me, dt.Rows(0))
        End Sub

        ''' <summary>
        ''' The posts (ID, PostName, EmployeeName, PersonID, ...) of an organisation, of an office
        ''' and of a designation when given (not "", not 0 or negative); p4 selects nothing here.
        ''' </summary>
        Public Function GetListofPosts(ByVal OrgId As Object, Optional ByVal OfficeId As Object = Nothing, Optional ByVal DesignationId As Object = Nothing,
                                       Optional ByVal p4 As Object = Nothing) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = sSelect & " WHERE 1 = 1"
            If Given(OrgId) AndAlso Num(OrgId) > 0 Then AddFilter(sSql, oValues, "P.OrgID = @v", Num(OrgId))
            If Given(OfficeId) AndAlso Num(OfficeId) > 0 Then AddFilter(sSql, oValues, "P.OfficeID = @v", Num(OfficeId))
            If Given(DesignationId) AndAlso Num(DesignationId) > 0 Then AddFilter(sSql, oValues, "P.DesignationID = @v", Num(DesignationId))
            Return Db.Table(sSql & " ORDER BY P.PostName", oValues.ToArray())
        End Function
    End Class
End Namespace
