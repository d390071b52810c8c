Namespace RALNETEC.BPAMS
    ''' <summary>Document processes of a proposal (the document checklist's process ID).</summary>
    Public Enum enumCaseType
        AutoDCR_Submission = 1
    End Enum
End Namespace
