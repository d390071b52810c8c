Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The discretion conditions of a proposal (from the AutoDCR discretions), by condition category and sub-category.</summary>
    Public Class BP_DiscretionCondition

        ''' <summary>The proposal's discretion conditions (Remarks, ConditionType, ConditionSubType); of that category and sub-category when above 0.</summary>
        Public Function GetListOfDiscretionConditions(ByVal oProposalID As Object, ByVal i2 As Integer, ByVal iConditionType As Integer,
                ByVal iConditionSubType As Integer, ByVal i5 As Integer) As DataTable
            Return Db.Table("SELECT * FROM BP_DiscretionCondition WHERE ProposalID = @p0 AND (@p1 <= 0 OR ConditionType = @p1)" &
                " AND (@p2 <= 0 OR ConditionSubType = @p2) ORDER BY ID", CLng(Val(oProposalID)), iConditionType, iConditionSubType)
        End Function
    End Class
End Namespace
