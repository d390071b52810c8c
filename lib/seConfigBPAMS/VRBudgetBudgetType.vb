Imports RALNETEC.DataAccess

Namespace seConfigBPAMS
    ''' <summary>A budget head (VRBudgetBudgetType table).</summary>
    Public Class VRBudgetBudgetType
        Implements IDisposable

        ''' <summary>The level of a budget head (column BudgetType); a head's parent is one level up.</summary>
        Public Enum enBudgetType
            MajorHead = 1
            SubMajorHead = 2
            MinorHead = 3
            SubHead = 4
            DetailedHead = 5
        End Enum

        ''' <summary>The rows (BudgetHeadID, BudgetHeadName, BudgetHeadNumber, ParentID, BudgetType) of an organisation, of that BudgetHeadID, ParentID and BudgetType when given, sorted by sOrderBy; p3, p4, p6 select nothing here.</summary>
        Public Function GetBudgetType(ByVal OrgId As Object, Optional ByVal BudgetHeadID As Object = Nothing, Optional ByVal p3 As Object = Nothing,
                                      Optional ByVal p4 As Object = Nothing, Optional ByVal ParentID As Object = Nothing,
                                      Optional ByVal p6 As Object = Nothing, Optional ByVal BudgetType As Object = Nothing,
                                      Optional ByVal sOrderBy As String = "BudgetHeadNumber", Optional ByVal bAsc As Boolean = True) As DataTable
            Dim oValues As New List(Of Object)
            Dim sSql As String = "SELECT BudgetHeadID, BudgetHeadName, BudgetHeadNumber, ParentID, BudgetType, OrgID FROM VRBudgetBudgetType WHERE 1 = 1"
            If Given(OrgId) Then AddFilter(sSql, oValues, "OrgID = @v", Num(OrgId))
            If Given(BudgetHeadID) Then AddFilter(sSql, oValues, "BudgetHeadID = @v", Num(BudgetHeadID))
            If Given(ParentID) Then AddFilter(sSql, oValues, "ParentID = @v", Num(ParentID))
            If Given(BudgetType) Then AddFilter(sSql, oValues, "BudgetType = @v", Num(BudgetType))
            Return Db.Table(sSql & OrderBy(sOrderBy, bAsc, "BudgetHeadNumber", "BudgetHeadID", "BudgetHeadName", "BudgetHeadNumber", "ParentID", "BudgetType"), oValues.ToArray())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
