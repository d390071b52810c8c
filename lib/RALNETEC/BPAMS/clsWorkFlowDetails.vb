Namespace RALNETEC.BPAMS
    ''' <summary>The levels (steps) of a workflow template.</summary>
    Public Class clsWorkFlowDetails

        Public Enum enNextPreviuos
            Next_Level = 1
            Previous_Level = 2
        End Enum

        ''' <summary>The level after (or before) iCurrentSequence in template lTemplateID (CurrentLevel, PostID, DesignationID, ...).</summary>
        Public Function GetFlowTemplateDetailsNextPrevious(ByVal iDirection As enNextPreviuos, ByVal iCurrentSequence As Integer, ByVal lTemplateID As Long,
                                                           ByVal iWorkFlowType As Integer, ByVal iOfficeID As Integer) As DataSet
            Throw New NotImplementedException("Issue 15: workflow: status, remarks, approval flow, toolbars")
        End Function
    End Class
End Namespace
