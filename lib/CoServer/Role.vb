Imports RALNETEC.DataAccess

Namespace CoServer
    Public Class Role
        Implements IDisposable

        ''' <summary>The person type of a contractor's login.</summary>
        Public Shared ReadOnly Property Contractor As Integer
            Get
                Return 2
            End Get
        End Property

        ''' <summary>
        ''' The consoles of a role, ordered by the named column (ConsoleUrl is column 10, AccessID
        ''' column 15); active ones only when bActive. Nothing when the role has none.
        ''' </summary>
        Public Function GetConsoleInfo(ByVal iRoleID As Integer, ByVal sOrderBy As String, ByVal bActive As Boolean) As DataTable
            If Not System.Text.RegularExpressions.Regex.IsMatch(sOrderBy, "^\w+$") Then sOrderBy = "ConsoleID"
            Dim dt As DataTable = Db.Table("SELECT * FROM Console WHERE RoleID = @p0" & If(bActive, " AND IsActive = 1", "") & " ORDER BY " & sOrderBy, iRoleID)
            If dt.Rows.Count = 0 Then Return Nothing
            Return dt
        End Function

        ''' <summary>The roles (RoleID, RoleName), sorted by sOrderBy. Roles are the same for every organisation.</summary>
        Public Function GetRoles(Optional ByVal OrgId As Object = Nothing, Optional ByVal RoleID As Object = Nothing, Optional ByVal RoleName As Object = Nothing,
                                 Optional ByVal sOrderBy As String = "RoleName", Optional ByVal bAsc As Boolean = True) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT RoleID, RoleName FROM Role WHERE 1 = 1"
            If Given(RoleID) Then AddFilter(sSql, oValues, "RoleID = @v", Num(RoleID))
            If Given(RoleName) Then AddFilter(sSql, oValues, "RoleName = @v", Convert.ToString(RoleName))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "RoleName", "RoleID", "RoleName"), oValues.ToArray())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
