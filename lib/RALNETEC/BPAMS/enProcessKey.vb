Namespace RALNETEC.BPAMS
    ''' <summary>Document process keys (setting DefaultDocProcessId).</summary>
    Public Enum enProcessKey
        SubUrban = 2
    End Enum
End Namespace
