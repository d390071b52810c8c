Namespace RALNETEC.BPAMS
    ''' <summary>A stage of the scrutiny flow template of a service: who (post, person) handles the next level.</summary>
    Public Class Mst_ScrutinyFlowTemplate
        Public Property ID As Long
        Public Property PostId As Long
        Public Property PersonId As Long

        ''' <summary>Loads the stage of level iLevelID of service iServiceID for that drawing sub-status and office; ID stays 0 when there is none.</summary>
        Public Sub GetNextTemplateStage(ByVal iServiceID As Integer, ByVal iLevelID As Integer, ByVal iDwgSubStatus As Integer, ByVal iOfficeID As Integer)
            Throw New NotImplementedException("Issue 15: workflow: status, remarks, approval flow, toolbars")
        End Sub
    End Class
End Namespace
