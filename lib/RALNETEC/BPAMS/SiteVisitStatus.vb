Namespace RALNETEC.BPAMS
    ''' <summary>Site state of a proposal (BP_Proposal_Status.SiteSubStatus).</summary>
    Public Enum SiteVisitStatus
        NotDone = 0
        NotValid = 2
        Valid = 3
    End Enum
End Namespace
