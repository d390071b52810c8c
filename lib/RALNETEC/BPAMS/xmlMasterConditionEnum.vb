Namespace RALNETEC.BPAMS
    ''' <summary>Keys of seConfigBPAMS.XMLRead.xmlreadMasterCondition.</summary>
    Public Enum xmlMasterConditionEnum
        ''' <summary>
        ''' The two values are separate keys; the sub-type key is not an alias of the first.
        ''' </summary>
        DirectDoCheckRefresh = 1
        DirectDoCheckRefresh_SubType = 2
    End Enum
End Namespace
