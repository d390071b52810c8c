Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' Drawing (technical) state of a proposal, BP_Proposal_Status.DwgSubStatus, in the numbering of
    ''' clsEnums.enDrawingState: 3 scrutiny can not be done, 9 failed in rules, 10 rejected, 12
    ''' conversion can not be done.
    ''' </summary>
    Public Enum TechStatus
        NotAttached = 0
        Attached = 1
        Veryfied = 2
        ScrutinyFailed = 3
        InformationAddedComplete = 4
        NotInformat = 6
        CheckOutSuccessfully = 7
        CheckInSuccessfully = 8
        Failed = 9
        InformationAddedIncomplete = 10
        DataNotRetrived = 11
        ConversionFailed = 12
        Approved = 14
        Rejected = 15
    End Enum
End Namespace
