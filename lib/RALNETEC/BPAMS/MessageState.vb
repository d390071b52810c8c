Namespace RALNETEC.BPAMS
    ''' <summary>State of a document checklist entry saved with a proposal's message.</summary>
    Public Enum MessageState
        Submitted = 1
    End Enum
End Namespace
