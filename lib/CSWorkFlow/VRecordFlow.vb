Imports RALNETEC.DataAccess

Namespace CSWorkFlow
    ''' <summary>
    ''' One step of a record's flow (table VRecordFlow), kept for the DCR cell and for events on a
    ''' proposal's message (RecId): the sender (MsgFlowSrcClsId, MsgFlowSrcId, MsgFlowSrcPostId)
    ''' with remarks, the received and sent-on dates, the status (VFlow.Flow_Status), the flow's
    ''' order, group and sequence number, the step it follows (PrevFlowId), its type
    ''' (VFlow.enFlowType), the event or DCR level it records (ActionType), the language of its
    ''' remarks and the designation it went to. Its targets are rows of table VRecordFlowTarget (class seConfigBPAMS.VRecordFlowTarget).
    ''' </summary>
    Public Class VRecordFlow
        Inherits VFlow

        Public Property FlowId As Long
        Public Property RecId As Long
        Public Property ActionType As Integer
        Public Property FlowOrder As Integer
        Public Property FlowGroup As Integer
        Public Property FlowSequenceNo As Integer
        ''' <summary>A VFlow.Flow_Status value.</summary>
        Public Property FlowStatus As Integer
        ''' <summary>A VFlow.enFlowType value.</summary>
        Public Property FlowType As Integer
        Public Property InwardDate As Date = FlowData.NoDate
        Public Property OutwardDate As Date = FlowData.NoDate
        ''' <summary>A VFlow.enLanguageType value.</summary>
        Public Property LanguageType As Integer = enLanguageType.English
        Public Property MsgFlowSrcClsId As Integer
        Public Property MsgFlowSrcId As Long
        Public Property MsgFlowSrcPostId As Long
        Public Property PrevFlowId As Long
        Public Property Remarks As String = " "
        Public Property TargetDesignationID As Integer

        Public Sub New()
        End Sub

        ''' <summary>Loads the flow of that ID (an unknown ID, such as 0, leaves the object empty).</summary>
        Public Sub New(ByVal oFlowId As Object)
            Dim dt As DataTable = Db.Table("SELECT * FROM VRecordFlow WHERE FlowId = @p0", FlowData.Num(oFlowId))
            If dt.Rows.Count > 0 Then Db.Fill(Me, dt.Rows(0))
        End Sub

        ''' <summary>Adds the flow; FlowId is set to its new ID.</summary>
        Public Sub Create()
            If InwardDate.Year <= 1900 Then InwardDate = Now
            FlowId = Db.Insert("INSERT INTO VRecordFlow (RecId, ActionType, FlowOrder, FlowGroup, FlowSequenceNo, FlowStatus, FlowType, InwardDate, " &
                "OutwardDate, LanguageType, MsgFlowSrcClsId, MsgFlowSrcId, MsgFlowSrcPostId, PrevFlowId, Remarks, TargetDesignationID) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15)",
                RecId, ActionType, FlowOrder, FlowGroup, FlowSequenceNo, FlowStatus, FlowType, InwardDate, OutwardDate, LanguageType,
                MsgFlowSrcClsId, MsgFlowSrcId, MsgFlowSrcPostId, PrevFlowId, If(Remarks, " "), TargetDesignationID)
        End Sub

        ''' <summary>Saves the flow's status, dates, sender and remarks.</summary>
        Public Sub Update()
            Db.Execute("UPDATE VRecordFlow SET ActionType = @p1, FlowOrder = @p2, FlowGroup = @p3, FlowSequenceNo = @p4, FlowStatus = @p5, " &
                "FlowType = @p6, InwardDate = @p7, OutwardDate = @p8, LanguageType = @p9, MsgFlowSrcClsId = @p10, MsgFlowSrcId = @p11, " &
                "MsgFlowSrcPostId = @p12, PrevFlowId = @p13, Remarks = @p14, TargetDesignationID = @p15 WHERE FlowId = @p0",
                FlowId, ActionType, FlowOrder, FlowGroup, FlowSequenceNo, FlowStatus, FlowType, InwardDate, OutwardDate, LanguageType,
                MsgFlowSrcClsId, MsgFlowSrcId, MsgFlowSrcPostId, PrevFlowId, If(Remarks, " "), TargetDesignationID)
        End Sub

        ''' <summary>The latest flow of the record, of that flow status and flow type (-1: any); 0 when none.</summary>
        Public Shared Function GetMaxRecordFlowID(ByVal oRecId As Object, Optional ByVal iFlowStatus As Integer = -1, Optional ByVal iFlowType As Integer = -1) As Integer
            Return CInt(FlowData.Num(Db.Scalar("SELECT MAX(FlowId) FROM VRecordFlow WHERE RecId = @p0 AND (@p1 = -1 OR FlowStatus = @p1) " &
                "AND (@p2 = -1 OR FlowType = @p2)", FlowData.Num(oRecId), iFlowStatus, iFlowType)))
        End Function

        ''' <summary>
        ''' The events of a record: the targets (VRecordFlowTarget) of its flows of type iFlowType
        ''' whose flow records one of the events iEvent1, iEvent2, iEvent3 (ActionType) and whose
        ''' target level (TargetType) is iTargetType (-1: any), oldest first, with the target's Name
        ''' (Expert) and ScrutinyStatus, Remarks, ReceivedDate, SentDate.
        ''' </summary>
        Public Function GetAllEvents(ByVal oRecId As Object, ByVal iFlowType As Integer, ByVal iEvent1 As Integer,
                Optional ByVal iTargetType As Integer = -1, Optional ByVal iEvent2 As Integer = -1, Optional ByVal iEvent3 As Integer = -1) As DataSet
            Return FlowData.AsDataSet(Db.Table("SELECT t.*, IFNULL(e.Name, '') AS Name, f.ActionType, f.FlowStatus FROM VRecordFlowTarget t " &
                "JOIN VRecordFlow f ON f.FlowId = t.FlowId LEFT JOIN Expert e ON e.ExpertID = t.TargetId " &
                "WHERE f.RecId = @p0 AND (@p1 = -1 OR f.FlowType = @p1) AND f.ActionType IN (@p2, @p4, @p5) " &
                "AND (@p3 <= 0 OR t.TargetType = @p3) ORDER BY t.ID",
                FlowData.Num(oRecId), iFlowType, iEvent1, iTargetType, iEvent2, iEvent3))
        End Function
    End Class
End Namespace
