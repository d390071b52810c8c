Namespace RALNETEC.BPAMS
    ''' <summary>The DCR-cell events a machine's person must authenticate for (DCR_Person_Security).</summary>
    Public Class BPM_Events
        Public Enum enEvents
            enRunPrint_DCR = 1
            enAutoDCR = 2
            enRunPrint = 3
            enChangeDocument = 4
        End Enum
    End Class
End Namespace
