Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' The master list of budget (fee) heads a challan can charge: description, code, type
    ''' ("DCRGEN" for the DCR cell's general challans), parent head, formula and rate.
    ''' </summary>
    Public Class B_MstBudgetHeads
        Public Property ID As Integer
        Public Property Description As String = ""

        ''' <summary>
        ''' The heads, filtered by description (sDescription, part of it; "All" for every one) and by
        ''' type (sBudgetType; "All" for every one), ordered by sOrderBy.
        ''' </summary>
        Public Function GetBudgetMaster(ByVal sBudgetId As String, Optional ByVal sDescription As String = "All", Optional ByVal i3 As Integer = -1,
                Optional ByVal sBudgetType As String = "All", Optional ByVal s5 As String = "ALL", Optional ByVal i6 As Integer = -1,
                Optional ByVal sOrderBy As String = "SortID", Optional ByVal iSortOrder As Integer = 0, Optional ByVal b9 As Boolean = False,
                Optional ByVal s10 As String = "0", Optional ByVal s11 As String = "", Optional ByVal s12 As String = "",
                Optional ByVal i13 As Integer = -1, Optional ByVal i14 As Integer = -1) As DataSet
            Dim sSql As String = "SELECT * FROM B_MstBudgetHeads WHERE 1 = 1"
            If IsNumeric(Trim(If(sBudgetId, ""))) Then sSql &= " AND ID = @p0"
            If Trim(If(sDescription, "")) <> "" AndAlso UCase(Trim(sDescription)) <> "ALL" Then sSql &= " AND UPPER(Description) LIKE @p1"
            If Trim(If(sBudgetType, "")) <> "" AndAlso UCase(Trim(sBudgetType)) <> "ALL" Then sSql &= " AND UPPER(BudgetType) = @p2"
            Return BP_Rows.AsDataSet(Db.Table(sSql & BP_Rows.TableOrderBy(sOrderBy, iSortOrder = 2, "SortID", "B_MstBudgetHeads") & ", ID",
                CLng(Val(If(sBudgetId, 0))), "%" & UCase(Trim(If(sDescription, ""))) & "%", UCase(Trim(If(sBudgetType, "")))))
        End Function

        ''' <summary>Loads the head of that ID into this object.</summary>
        Public Sub GetBudgetMasterByID(ByVal oId As Object)
            BP_Rows.Load(Me, "SELECT * FROM B_MstBudgetHeads WHERE ID = @p0", CLng(Val(If(oId, 0))))
        End Sub
    End Class
End Namespace
