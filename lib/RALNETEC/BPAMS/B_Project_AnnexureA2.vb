Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>Annexure A2 of a proposal: CheckList1 is 1 once the DCR cell has run the file.</summary>
    Public Class B_Project_AnnexureA2
        Public Property ProposalID As Integer
        Public Property CheckList1 As Integer

        ''' <summary>Loads the proposal's annexure into this object (ProposalID stays 0 when there is none).</summary>
        Public Sub GetByProposalID(ByVal oProposalId As Object)
            BP_Rows.Load(Me, "SELECT * FROM B_Project_AnnexureA2 WHERE ProposalID = @p0", CLng(Val(If(oProposalId, 0))))
        End Sub

        Public Sub Save()
            Db.Execute("INSERT OR REPLACE INTO B_Project_AnnexureA2 (ProposalID, CheckList1) VALUES (@p0, @p1)", ProposalID, CheckList1)
        End Sub

        Public Sub Update()
            BP_Rows.Update(Me, "B_Project_AnnexureA2", "ProposalID")
        End Sub
    End Class
End Namespace
