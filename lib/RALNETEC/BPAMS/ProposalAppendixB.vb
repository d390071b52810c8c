Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The land parcel part ("Appendix B") of a proposal in the older structure.</summary>
    Public Class ProposalAppendixB
        Public Property ProposalID As Long
        Public Property DocID As Long

        ''' <summary>Loads the proposal's parcel row: iGetBy 1 by ProposalID, 2 by message id. Returns Me.</summary>
        Public Function getCALRERAProposalAppendixB(ByVal iGetBy As Integer, ByVal oID As Object) As ProposalAppendixB
            Dim lID As Long = CLng(Val(If(oID Is Nothing OrElse IsDBNull(oID), "", oID.ToString)))
            Dim dt As DataTable = Db.Table("SELECT * FROM ProposalAppendixB WHERE " & If(iGetBy = 2, "DocID", "ProposalID") & " = @p0", lID)
            If dt.Rows.Count > 0 Then clsDataAccessFunctions.FillAnyCase(Me, dt.Rows(0))
            Return Me
        End Function
    End Class
End Namespace
