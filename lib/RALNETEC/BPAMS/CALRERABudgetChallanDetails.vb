Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' A budget head of a CALRERAChallan: the head (BudgetID, a budget head of B_MstBudgetHeads),
    ''' its amount and remarks.
    ''' </summary>
    Public Class CALRERABudgetChallanDetails
        Public Property ID As Long
        Public Property ChallanID As Integer
        Public Property BudgetID As Integer
        Public Property Amount As Double
        Public Property Remarks As String = ""

        ''' <summary>Saves this head as a new row of its challan.</summary>
        Public Sub CreateBudgetDetails()
            ID = 0
            BP_Rows.Insert(Me, "CALRERABudgetChallanDetails", "ID")
        End Sub

        ''' <summary>The key, description, parent and sort columns of the budget heads' table as this query names them.</summary>
        Private Shared Function HeadColumns(ByVal sAlias As String) As String
            Dim oCols As List(Of String) = BP_Rows.Columns("B_MstBudgetHeads")
            Dim fCol = Function(sName As String) oCols.Find(Function(c) String.Equals(c, sName, StringComparison.OrdinalIgnoreCase))
            Dim sKey As String = If(fCol("BudgetID"), fCol("ID"))
            If sKey Is Nothing Then Return Nothing
            Return sAlias & "." & sKey & "|" &
                If(fCol("Description") IsNot Nothing, sAlias & "." & fCol("Description"), "''") & "|" &
                If(fCol("ParentID") IsNot Nothing, sAlias & "." & fCol("ParentID"), "0") & "|" &
                If(fCol("SortID") IsNot Nothing, sAlias & "." & fCol("SortID"), sAlias & "." & sKey)
        End Function

        ''' <summary>
        ''' The budget heads of a challan (ID the budget head, Description, ParentID, SortID, Amount,
        ''' Remarks), in SortID order; only those heads when oBudgetIds lists budget IDs ("ALL" is any).
        ''' </summary>
        Public Function GetBudgetMasterChallan(Optional ByVal oBudgetIds As Object = "ALL", Optional ByVal s2 As String = "ALL", Optional ByVal i3 As Integer = -1,
                Optional ByVal s4 As String = "ALL", Optional ByVal s5 As String = "ALL", Optional ByVal i6 As Integer = -1,
                Optional ByVal sOrderBy As String = " SortID ", Optional ByVal lChallanId As Long = -1, Optional ByVal iSortOrder As Integer = 1,
                Optional ByVal b10 As Boolean = False, Optional ByVal b11 As Boolean = False, Optional ByVal b12 As Boolean = False) As DataSet
            Dim sIds As String = BP_Rows.NumberList(oBudgetIds)
            Dim sDesc As String = "''", sParent As String = "0", sSort As String = "d.ID"
            Dim sHead As String = HeadColumns("h")
            Dim sJoin As String = ""
            If sHead IsNot Nothing Then
                Dim sCols() As String = sHead.Split("|"c)
                sJoin = " LEFT JOIN B_MstBudgetHeads h ON " & sCols(0) & " = d.BudgetID"
                sDesc = sCols(1) : sParent = sCols(2) : sSort = sCols(3)
            End If
            Return BP_Rows.AsDataSet(Db.Table("SELECT d.BudgetID AS ID, d.BudgetID, " & sDesc & " AS Description, " & sParent & " AS ParentID, " & sSort & " AS SortID," &
                " d.Amount, d.Remarks, d.ChallanID FROM CALRERABudgetChallanDetails d" & sJoin &
                " WHERE (@p0 <= 0 OR d.ChallanID = @p0)" & If(sIds Is Nothing, "", " AND d.BudgetID IN (" & sIds & ")") &
                " ORDER BY 5" & If(iSortOrder = 2, " DESC", "") & ", d.ID", lChallanId))
        End Function

        ''' <summary>The budget heads of those IDs (oIds, a comma list; "ALL" is every head), in SortID order: ID, Description, ParentID, SortID.</summary>
        Public Function GetBudgetMaster(Optional ByVal oIds As Object = "ALL", Optional ByVal s2 As String = "ALL", Optional ByVal i3 As Integer = -1,
                Optional ByVal s4 As String = "ALL", Optional ByVal s5 As String = "ALL", Optional ByVal i6 As Integer = -1,
                Optional ByVal sOrderBy As String = " SortID ", Optional ByVal iSortOrder As Integer = 1) As DataSet
            Dim sHead As String = HeadColumns("h")
            If sHead Is Nothing Then Return BP_Rows.AsDataSet(Db.Table("SELECT 0 AS ID, '' AS Description, 0 AS ParentID, 0 AS SortID WHERE 0"))
            Dim sCols() As String = sHead.Split("|"c)
            Dim sIds As String = BP_Rows.NumberList(oIds)
            Return BP_Rows.AsDataSet(Db.Table("SELECT " & sCols(0) & " AS ID, " & sCols(1) & " AS Description, " & sCols(2) & " AS ParentID, " & sCols(3) & " AS SortID FROM B_MstBudgetHeads h" &
                If(sIds Is Nothing, "", " WHERE " & sCols(0) & " IN (" & sIds & ")") & " ORDER BY " & sCols(3) & If(iSortOrder = 2, " DESC", "")))
        End Function
    End Class
End Namespace
