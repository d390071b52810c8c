Namespace CSWorkFlow
    ''' <summary>Flow statuses the pages filter record flows by (VRecordFlow.GetMaxRecordFlowID); the same numbers as VFlow.Flow_Status.</summary>
    Public Enum enumWorkFlowStatus
        CompleteProject = VFlow.Flow_Status.Completed
    End Enum
End Namespace
