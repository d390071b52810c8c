Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>A budget (fee) head on a challan: the head (B_MstBudgetHeads.ID), its amounts and formula.</summary>
    Public Class B_ProposalChallanHeads

        ''' <summary>What RemoveBudgetHeadsFromChallan removes besides one head: AmountBysystem, the heads left without any amount.</summary>
        Public Enum enHeadValue
            AmountBysystem = -1
        End Enum

        Public Property ID As Integer
        Public Property ChallanID As Integer
        Public Property BudgetID As Integer
        Public Property AmountBySystem As Double
        Public Property AmountByAuthority As Double
        Public Property PreviousAmount As Double
        Public Property PaidAmount As Double
        Public Property ChallanFormula As String = ""
        Public Property Remarks As String = ""

        ''' <summary>The heads with their master's Description, code (also as BudgetHead), formula, rate and flags.</summary>
        Private Const sSelect As String = "SELECT h.*, m.Description, m.BudgetCode, m.BudgetCode AS BudgetHead, m.BudgetHeadFormula, m.Rate, m.iscalculated, m.SortID, m.ParentId, m.AltText " &
            "FROM B_ProposalChallanHeads h LEFT JOIN B_MstBudgetHeads m ON m.ID = h.BudgetID "

        ''' <summary>The heads of a challan (sBudgetId a head's ID, or "All"), ordered by sOrderBy.</summary>
        Public Function GetAllChallanBudgetHeads(ByVal oChallanId As Object, Optional ByVal sOrderBy As String = "SortID", Optional ByVal iSortOrder As Integer = 0,
                Optional ByVal sDeptType As String = "ALL", Optional ByVal sBudgetId As String = "All", Optional ByVal b6 As Boolean = False,
                Optional ByVal s7 As String = "", Optional ByVal s8 As String = "", Optional ByVal i9 As Integer = -1) As DataSet
            Dim sSql As String = sSelect & "WHERE h.ChallanID = @p0"
            If IsNumeric(Trim(If(sBudgetId, ""))) Then sSql &= " AND h.BudgetID = @p1"
            Return BP_Rows.AsDataSet(Db.Table(sSql & BP_Rows.TableOrderBy(sOrderBy, iSortOrder = 2, "SortID", "B_ProposalChallanHeads", "B_MstBudgetHeads") & ", h.ID",
                CLng(Val(If(oChallanId, 0))), CLng(Val(If(sBudgetId, 0)))))
        End Function

        ''' <summary>
        ''' Budget heads (of the master) by a list of head IDs (sBudgetIds) or one head (sBudgetId),
        ''' with the amounts and remarks they have on a challan (lChallanId above 0: only its heads).
        ''' </summary>
        Public Function GetChallanByBudgetId(ByVal sBudgetIds As String, Optional ByVal sBudgetId As String = "ALL", Optional ByVal i3 As Integer = -1,
                Optional ByVal s4 As String = "ALL", Optional ByVal s5 As String = "ALL", Optional ByVal i6 As Integer = -1,
                Optional ByVal sOrderBy As String = "SortID", Optional ByVal oChallanId As Object = -1, Optional ByVal iSortOrder As Integer = 0,
                Optional ByVal b10 As Boolean = False, Optional ByVal b11 As Boolean = False, Optional ByVal b12 As Boolean = False,
                Optional ByVal s13 As String = "", Optional ByVal s14 As String = "", Optional ByVal i15 As Integer = -1) As DataSet
            Dim lChallanId As Long = CLng(Val(If(oChallanId, 0)))
            Dim sSql As String = "SELECT m.*, COALESCE(h.AmountBySystem, 0) AS AmountBySystem, COALESCE(h.AmountByAuthority, 0) AS AmountByAuthority, " &
                "COALESCE(h.PreviousAmount, 0) AS PreviousAmount, COALESCE(h.PaidAmount, 0) AS PaidAmount, COALESCE(h.Remarks, '') AS Remarks, h.ChallanID, h.ID AS HeadID " &
                "FROM B_MstBudgetHeads m " & If(lChallanId > 0, "", "LEFT ") & "JOIN B_ProposalChallanHeads h ON h.BudgetID = m.ID AND h.ChallanID = @p0 WHERE 1 = 1"
            Dim sList As String = BP_Rows.NumberList(sBudgetIds)
            If sList IsNot Nothing Then sSql &= " AND m.ID IN (" & sList & ")"
            If IsNumeric(Trim(If(sBudgetId, ""))) Then sSql &= " AND m.ID = @p1"
            Return BP_Rows.AsDataSet(Db.Table(sSql & BP_Rows.TableOrderBy(sOrderBy, iSortOrder = 2, "SortID", "B_ProposalChallanHeads", "B_MstBudgetHeads"), lChallanId, CLng(Val(If(sBudgetId, 0)))))
        End Function

        ''' <summary>Loads the head of a challan into this object.</summary>
        Public Sub GetChallanBudgetHead(ByVal oBudgetId As Object, ByVal oChallanId As Object)
            BP_Rows.Load(Me, "SELECT * FROM B_ProposalChallanHeads WHERE BudgetID = @p0 AND ChallanID = @p1", CLng(Val(If(oBudgetId, 0))), CLng(Val(If(oChallanId, 0))))
        End Sub

        ''' <summary>The heads of the proposal's unpaid challans.</summary>
        Public Function GetUnpaidChallanBudgetHead(ByVal oProposalId As Object, Optional ByVal s2 As String = "") As DataSet
            Return BP_Rows.AsDataSet(Db.Table(sSelect & "JOIN B_ProposalChallans c ON c.ChallanId = h.ChallanID WHERE c.ProposalID = @p0 AND COALESCE(c.PaymentStatus, 0) = 0 ORDER BY h.ID",
                CLng(Val(If(oProposalId, 0)))))
        End Function

        ''' <summary>What a head has been charged (by authority) on the proposal's challans whose ChallanStatus is in sStatuses ("1,2").</summary>
        Public Function GetTotalBudgetHeadAmt(ByVal oProposalId As Object, ByVal oBudgetId As Object, ByVal sStatuses As String) As Double
            Return Total("h.AmountByAuthority", "c.ChallanStatus", oProposalId, oBudgetId, sStatuses)
        End Function

        ''' <summary>What has been paid on a head on the proposal's challans whose PaymentStatus is in sStatuses ("2,1").</summary>
        Public Function GetTotalBudgetHeadPaidAmt(ByVal oProposalId As Object, ByVal oBudgetId As Object, ByVal sStatuses As String) As Double
            Return Total("CASE WHEN COALESCE(h.PaidAmount, 0) > 0 THEN h.PaidAmount WHEN c.PaymentStatus = 1 THEN h.AmountByAuthority ELSE 0 END", "c.PaymentStatus", oProposalId, oBudgetId, sStatuses)
        End Function

        Private Function Total(ByVal sAmount As String, ByVal sStatusColumn As String, ByVal oProposalId As Object, ByVal oBudgetId As Object, ByVal sStatuses As String) As Double
            Dim sList As String = BP_Rows.NumberList(sStatuses)
            Dim sSql As String = "SELECT COALESCE(SUM(" & sAmount & "), 0) FROM B_ProposalChallanHeads h JOIN B_ProposalChallans c ON c.ChallanId = h.ChallanID WHERE c.ProposalID = @p0 AND h.BudgetID = @p1"
            If sList IsNot Nothing Then sSql &= " AND COALESCE(" & sStatusColumn & ", 0) IN (" & sList & ")"
            Return CDbl(Db.Scalar(sSql, CLng(Val(If(oProposalId, 0))), CLng(Val(If(oBudgetId, 0)))))
        End Function

        ''' <summary>Removes one head (a B_MstBudgetHeads.ID) from a challan, or with enHeadValue.AmountBysystem every head without an amount.</summary>
        Public Sub RemoveBudgetHeadsFromChallan(ByVal oChallanId As Object, ByVal oBudgetId As Object)
            Dim lChallanId As Long = CLng(Val(If(oChallanId, 0)))
            Dim lBudgetId As Long = CLng(Val(If(oBudgetId, 0)))
            If lBudgetId = enHeadValue.AmountBysystem Then
                Db.Execute("DELETE FROM B_ProposalChallanHeads WHERE ChallanID = @p0 AND COALESCE(AmountByAuthority, 0) = 0 AND COALESCE(AmountBySystem, 0) = 0", lChallanId)
            Else
                Db.Execute("DELETE FROM B_ProposalChallanHeads WHERE ChallanID = @p0 AND BudgetID = @p1", lChallanId, lBudgetId)
            End If
        End Sub

        ''' <summary>Adds this head to its challan; ID holds the new row's ID.</summary>
        Public Sub CreateChallanBudgetHeads()
            ID = 0
            BP_Rows.Insert(Me, "B_ProposalChallanHeads", "ID")
        End Sub

        ''' <summary>
        ''' Writes this head, found by ID or else by its challan and budget head. A paid amount of 0
        ''' and empty remarks keep what the row holds.
        ''' </summary>
        Public Sub updateChallanBudgetHeads()
            Dim sSql As String = "UPDATE B_ProposalChallanHeads SET ChallanID = @p0, BudgetID = @p1, AmountBySystem = @p2, AmountByAuthority = @p3, PreviousAmount = @p4, " &
                "PaidAmount = CASE WHEN @p5 > 0 THEN @p5 ELSE PaidAmount END, ChallanFormula = @p6, Remarks = CASE WHEN @p7 <> '' THEN @p7 ELSE Remarks END WHERE "
            If ID > 0 Then
                sSql &= "ID = @p8"
            Else
                sSql &= "ChallanID = @p0 AND BudgetID = @p1"
            End If
            Db.Execute(sSql, ChallanID, BudgetID, AmountBySystem, AmountByAuthority, PreviousAmount, PaidAmount, If(ChallanFormula, ""), If(Remarks, ""), ID)
        End Sub
    End Class
End Namespace
