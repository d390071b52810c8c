Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' Case type of the older proposal structure (ProposalAppendixA.CaseType), with the two document
    ''' checklist kinds of a plot's location (Urban, SubUrban) that stand in for a case type when the
    ''' documents are loaded by plot details.
    ''' </summary>
    Public Enum enCaseType
        NewProposal = 1
        Revised = 2
        Revalidation = 3
        RecordPlan = 4
        Repairs = 5
        ChangeOfUse = 6
        Temporary = 7
        Extension = 8
        CompoundWall = 9
        Renewal = 10
        Urban = 11
        SubUrban = 12
    End Enum
End Namespace
