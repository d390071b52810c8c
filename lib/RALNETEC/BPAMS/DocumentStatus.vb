Namespace RALNETEC.BPAMS
    ''' <summary>Document state of a proposal (BP_Proposal_Status.DocSubStatus).</summary>
    Public Enum DocumentStatus
        NotReceived = 0
        Received = 1
        NotValid = 2
        Valid = 3
    End Enum
End Namespace
