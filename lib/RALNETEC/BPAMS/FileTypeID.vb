Namespace RALNETEC.BPAMS
    ''' <summary>Kinds of files and pages whose client path is looked up (BPAMSCommon.getClientPath).</summary>
    Public Enum FileTypeID
        MST_Challan = 1
    End Enum
End Namespace
