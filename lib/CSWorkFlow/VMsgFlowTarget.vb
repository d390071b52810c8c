Imports RALNETEC.DataAccess

Namespace CSWorkFlow
    ''' <summary>
    ''' A target of a message's flow step (table VMsgFlowTarget): the person it was sent to
    ''' (TargetClsId, TargetId: an ExpertID, TargetPostId: the post), the kind of target
    ''' (TargetType: 1 approval, 2 copy) and whether the target still has to act on it
    ''' (ResponderActive, a ResponderStatus value). ID is its key.
    ''' </summary>
    Public Class VMsgFlowTarget

        ''' <summary>
        ''' Responder states (ResponderActive): 0 inactive, 1 active (in the target's inbox),
        ''' 2 seen by the target, 3 response pending, 4 closed (the file was sent on).
        ''' </summary>
        Public Enum ResponderStatus
            InActive = 0
            Active = 1
            Yes2 = 2
            Seen = 2
            ResponderView = 2
            Response_Pending = 3
            Closed = 4
            CloseBySystem = 4
        End Enum

        Public Property ID As Long
        Public Property FlowId As Long
        Public Property TargetClsId As Integer
        Public Property TargetId As Long
        Public Property TargetPostId As Long
        Public Property TargetType As Integer = 1
        ''' <summary>A ResponderStatus value.</summary>
        Public Property ResponderActive As Integer = ResponderStatus.Active

        Public Sub New()
        End Sub

        ''' <summary>Loads the latest target of the flow of that ID (an unknown flow leaves the object empty).</summary>
        Public Sub New(ByVal oFlowId As Object)
            Dim dt As DataTable = Db.Table("SELECT * FROM VMsgFlowTarget WHERE FlowId = @p0 ORDER BY ID DESC LIMIT 1", FlowData.Num(oFlowId))
            If dt.Rows.Count > 0 Then Db.Fill(Me, dt.Rows(0))
        End Sub

        ''' <summary>Saves the target's responder state and target.</summary>
        Public Sub Update()
            Db.Execute("UPDATE VMsgFlowTarget SET TargetClsId = @p1, TargetId = @p2, TargetPostId = @p3, TargetType = @p4, ResponderActive = @p5 WHERE ID = @p0",
                ID, TargetClsId, TargetId, TargetPostId, TargetType, ResponderActive)
        End Sub

        ''' <summary>Adds the target to its flow (FlowId); ID is set to its new ID.</summary>
        Public Sub Create()
            ID = Db.Insert("INSERT INTO VMsgFlowTarget (FlowId, TargetClsId, TargetId, TargetPostId, TargetType, ResponderActive) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", FlowId, TargetClsId, TargetId, TargetPostId, TargetType, ResponderActive)
        End Sub
    End Class
End Namespace
