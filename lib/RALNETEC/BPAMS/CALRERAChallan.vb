Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' A demand note (challan) of the older structure, with its budget heads in
    ''' CALRERABudgetChallanDetails: ChallanStatus 0 unpaid, 1 paid.
    ''' </summary>
    Public Class CALRERAChallan

        ''' <summary>Status filter of GetChallanRecord: unpaid, paid, or All (2).</summary>
        Public Enum ChallanStatusEnum
            UnPaid = 0
            Paid = 1
            All = 2
        End Enum

        Public Property ChallanId As Integer
        Public Property ProposalID As Integer
        Public Property ChallanNo As String = ""
        Public Property ChallanType As String = ""
        Public Property FileNo As String = ""
        Public Property ArchitectName As String = ""
        Public Property TotalChallanAmount As Double
        Public Property ChallanStatus As Integer
        Public Property CreatedOn As Date = Today
        Public Property Challandate As Date = Today
        Public Property CreatorId As Integer
        Public Property CreatorClsId As Integer

        ''' <summary>Saves this challan as a new one; ChallanId is then its ID.</summary>
        Public Sub CreateCALRERAChallan()
            ChallanId = 0
            BP_Rows.Insert(Me, "CALRERAChallan", "ChallanId")
        End Sub

        ''' <summary>
        ''' The challans of a proposal (of that challan when lChallanId is above 0), oldest first: of
        ''' that type unless "ALL", of that status unless iStatus is ChallanStatusEnum.All (or -1),
        ''' and, when sBudgetHeads lists budget IDs, only those having one of those heads.
        ''' </summary>
        Public Function GetChallanRecord(ByVal oProposalID As Object, Optional ByVal lChallanId As Long = -1, Optional ByVal sChallanType As String = "ALL",
                Optional ByVal s4 As String = "ALL", Optional ByVal dFrom As Date = #1/1/1900#, Optional ByVal dTo As Date = #1/1/1900#,
                Optional ByVal iStatus As Integer = ChallanStatusEnum.All, Optional ByVal sOrderBy As String = "", Optional ByVal iSortOrder As Integer = 1,
                Optional ByVal i10 As Integer = -1, Optional ByVal s11 As String = "", Optional ByVal sBudgetHeads As String = "",
                Optional ByVal b13 As Boolean = False, Optional ByVal i14 As Integer = 1, Optional ByVal s15 As String = "0",
                Optional ByVal i16 As Integer = 0, Optional ByVal s17 As String = "") As DataSet
            sChallanType = Trim(If(sChallanType, ""))
            If UCase(sChallanType) = "ALL" Then sChallanType = ""
            Dim sHeads As String = BP_Rows.NumberList(sBudgetHeads)
            Dim sWhere As String = ""
            If sHeads IsNot Nothing Then sWhere = " AND EXISTS (SELECT 1 FROM CALRERABudgetChallanDetails b WHERE b.ChallanID = c.ChallanId AND b.BudgetID IN (" & sHeads & "))"
            Return BP_Rows.AsDataSet(Db.Table("SELECT c.* FROM CALRERAChallan c WHERE c.ProposalID = @p0 AND (@p1 <= 0 OR c.ChallanId = @p1)" &
                " AND (@p2 = '' OR c.ChallanType = @p2) AND (@p3 IN (-1, 2) OR c.ChallanStatus = @p3)" & sWhere &
                BP_Rows.OrderBy(sOrderBy, iSortOrder, "ChallanId", "ChallanId", "ChallanNo", "Challandate", "CreatedOn"),
                CLng(Val(oProposalID)), lChallanId, sChallanType, iStatus))
        End Function

        ''' <summary>Deletes the unpaid challan of that number with its budget heads; False when there is none.</summary>
        Public Function DeleteUnPaidChallan(ByVal sChallanNo As String) As Boolean
            Dim dt As DataTable = Db.Table("SELECT ChallanId FROM CALRERAChallan WHERE ChallanNo = @p0 AND ChallanStatus = 0", If(sChallanNo, ""))
            If dt.Rows.Count = 0 Then Return False
            For Each dr As DataRow In dt.Rows
                Db.Execute("DELETE FROM CALRERABudgetChallanDetails WHERE ChallanID = @p0", dr(0))
                Db.Execute("DELETE FROM CALRERAChallan WHERE ChallanId = @p0", dr(0))
            Next
            Return True
        End Function
    End Class
End Namespace
