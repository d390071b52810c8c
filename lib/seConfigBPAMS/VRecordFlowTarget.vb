Imports RALNETEC.DataAccess

Namespace seConfigBPAMS
    ''' <summary>
    ''' One target of a workflow step (VRecordFlowTarget table): who a flow of a message is sent
    ''' to, when, with which remarks and scrutiny status, and whether the responder is still
    ''' active (1 active, 4 closed).
    ''' </summary>
    Public Class VRecordFlowTarget
        Private mID As Long

        Public Property RecId As Long
        Public Property FlowId As Long
        Public Property TargetClsId As Integer
        Public Property TargetSubClsId As Integer
        Public Property TargetId As Long
        Public Property TargetPostId As Long
        Public Property TargetType As Integer
        Public Property ReceivedDate As DateTime
        Public Property SentDate As DateTime
        Public Property MachineDetailsID As Long
        Public Property Remarks As String
        Public Property ResponderActive As Integer
        Public Property ScrutinyStatus As Integer

        Public Sub New()
        End Sub

        ''' <summary>The target of that ID (an empty one when there is none).</summary>
        Public Sub New(ByVal lID As Long)
            Dim dt As DataTable = Db.Table("SELECT * FROM VRecordFlowTarget WHERE ID = @p0", lID)
            If dt.Rows.Count > 0 Then
                Db.Fill(Me, dt.Rows(0))
                mID = CLng(dt.Rows(0)("ID"))
            End If
        End Sub

        ''' <summary>The ID of the latest target of a flow (of a record too when lRecId is positive); 0 when it has none.</summary>
        Public Shared Function GetMaxID(ByVal lFlowId As Long, Optional ByVal lRecId As Long = -1) As Long
            Dim oMax As Object = Db.Scalar("SELECT MAX(ID) FROM VRecordFlowTarget WHERE FlowId = @p0 AND (@p1 <= 0 OR RecId = @p1)", lFlowId, lRecId)
            If oMax Is Nothing OrElse IsDBNull(oMax) Then Return 0
            Return CLng(oMax)
        End Function

        ''' <summary>Saves this target as a new row.</summary>
        Public Sub Create()
            mID = Db.Insert("INSERT INTO VRecordFlowTarget (RecId, FlowId, TargetClsId, TargetSubClsId, TargetId, TargetPostId, TargetType, ReceivedDate, SentDate, " &
                            "MachineDetailsID, Remarks, ResponderActive, ScrutinyStatus) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12)",
                            RecId, FlowId, TargetClsId, TargetSubClsId, TargetId, TargetPostId, TargetType, SqlDateTime(ReceivedDate), SqlDateTime(SentDate),
                            MachineDetailsID, Remarks, ResponderActive, ScrutinyStatus)
        End Sub

        ''' <summary>Writes this target back to its row; nothing when it was never loaded or created.</summary>
        Public Sub Update()
            If mID <= 0 Then Return
            Db.Execute("UPDATE VRecordFlowTarget SET RecId = @p1, FlowId = @p2, TargetClsId = @p3, TargetSubClsId = @p4, TargetId = @p5, TargetPostId = @p6, " &
                       "TargetType = @p7, ReceivedDate = @p8, SentDate = @p9, MachineDetailsID = @p10, Remarks = @p11, ResponderActive = @p12, ScrutinyStatus = @p13 WHERE ID = @p0",
                       mID, RecId, FlowId, TargetClsId, TargetSubClsId, TargetId, TargetPostId, TargetType, SqlDateTime(ReceivedDate), SqlDateTime(SentDate),
                       MachineDetailsID, Remarks, ResponderActive, ScrutinyStatus)
        End Sub
    End Class
End Namespace
