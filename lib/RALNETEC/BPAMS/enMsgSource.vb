Namespace RALNETEC.BPAMS
    ''' <summary>Source/target class of a message or flow: inward (from the applicant) or outward (from the office).</summary>
    Public Enum enMsgSource
        Inward = 1
        Outward = 2
    End Enum
End Namespace
