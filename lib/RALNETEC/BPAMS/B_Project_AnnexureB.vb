Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>Annexure B (the challan checklist) of a proposal; a proposal has one once it is filled in.</summary>
    Public Class B_Project_AnnexureB
        Public Property ProposalID As Integer

        ''' <summary>Loads the proposal's annexure into this object (ProposalID stays 0 when there is none).</summary>
        Public Sub GetByProposalID(ByVal oProposalId As Object)
            BP_Rows.Load(Me, "SELECT * FROM B_Project_AnnexureB WHERE ProposalID = @p0", CLng(Val(If(oProposalId, 0))))
        End Sub
    End Class
End Namespace
