Namespace RALNETEC.BPAMS
    ''' <summary>The workflow templates (which zone, ward and service a flow applies to) and their levels.</summary>
    Public Class clsWorkFlowTemplate

        ''' <summary>The templates matching zone, ward and the other keys (-1 or 0: any); ID, ...</summary>
        Public Function GetAllWorkFlowTemplate(ByVal i1 As Integer, ByVal i2 As Integer, ByVal iZoneID As Integer, ByVal iWardID As Integer,
                                               ByVal i5 As Integer, ByVal i6 As Integer, ByVal i7 As Integer, ByVal i8 As Integer,
                                               ByVal i9 As Integer, ByVal i10 As Integer) As DataSet
            Throw New NotImplementedException("Issue 15: workflow: status, remarks, approval flow, toolbars")
        End Function

        ''' <summary>The level (DesignationID, PostID, ...) that follows or precedes in the template matching the keys.</summary>
        Public Function GetNextflowlevel(ByVal i1 As Integer, ByVal i2 As Integer, ByVal i3 As Integer, ByVal i4 As Integer,
                                         ByVal i5 As Integer, ByVal i6 As Integer, ByVal i7 As Integer, ByVal i8 As Integer,
                                         ByVal iFlow As Integer, ByVal i10 As Integer, Optional ByVal i11 As Integer = -1,
                                         Optional ByVal i12 As Integer = -1) As DataSet
            Throw New NotImplementedException("Issue 15: workflow: status, remarks, approval flow, toolbars")
        End Function
    End Class
End Namespace
