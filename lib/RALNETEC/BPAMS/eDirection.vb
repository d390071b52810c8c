Namespace RALNETEC.BPAMS
    ''' <summary>Direction of a client path lookup (BPAMSCommon.getClientPath).</summary>
    Public Enum eDirection
        Up = 1
        Down = 2
    End Enum
End Namespace
