Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The reference consultant (an ExpertID) of a proposal.</summary>
    Public Class B_ConsultantDetails
        Public Property ProposalId As Integer
        Public Property ConsultantId As Integer

        ''' <summary>Loads the proposal's consultant into this object.</summary>
        Public Sub GetConsultantDetailsById(ByVal oProposalId As Object)
            BP_Rows.Load(Me, "SELECT * FROM B_ConsultantDetails WHERE ProposalId = @p0", CLng(Val(If(oProposalId, 0))))
        End Sub
    End Class
End Namespace
