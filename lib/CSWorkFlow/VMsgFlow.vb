Imports RALNETEC.DataAccess

Namespace CSWorkFlow
    ''' <summary>
    ''' One step of a message's flow (table VMsgFlow): who sent the file (MsgFlowSrcClsId,
    ''' MsgFlowSrcId: the sender's ExpertID, MsgFlowSrcPostId: the sender's post) with which remarks,
    ''' to whom (its VMsgFlowTarget rows; TargetDesignationID, NextPostId), when it was received
    ''' (InwardDate, InwardNo) and sent on (OutwardDate, 1 Jan 1900 until then), its status
    ''' (VFlow.Flow_Status), its submission (FlowGroup), its type (VFlow.enFlowType), the event it
    ''' records (ActionType) and the language of its remarks.
    ''' </summary>
    Public Class VMsgFlow
        Inherits VFlow

        Public Property FlowId As Long
        Public Property MsgId As Long
        Public Property ActionType As Integer
        Public Property FlowGroup As Integer = 1
        ''' <summary>A VFlow.Flow_Status value.</summary>
        Public Property FlowStatus As Integer
        ''' <summary>A VFlow.enFlowType value.</summary>
        Public Property FlowType As Integer
        Public Property InwardDate As Date = FlowData.NoDate
        Public Property OutwardDate As Date = FlowData.NoDate
        Public Property InwardNo As String = ""
        ''' <summary>A VFlow.enLanguageType value.</summary>
        Public Property LanguageType As Integer = enLanguageType.English
        Public Property MsgFlowSrcClsId As Integer
        Public Property MsgFlowSrcId As Long
        Public Property MsgFlowSrcPostId As Long
        ''' <summary>The post the file goes to next, 0 when not fixed.</summary>
        Public Property NextPostId As Long
        Public Property Remarks As String = " "
        Public Property TargetDesignationID As Integer
        ''' <summary>The action item (CSMsgFLow.VMsgActionItem) the flow was created with, 0 for none.</summary>
        Public Property LeafID As Long
        ''' <summary>Targets (VMsgFlowTarget) saved with the flow by VMsgActionItem.CreateActionByType.</summary>
        Public Property Targets As New ArrayList

        Public Sub New()
        End Sub

        ''' <summary>Loads the flow of that ID (an unknown ID leaves the object empty).</summary>
        Public Sub New(ByVal oFlowId As Object)
            LoadFlow(Db.Table("SELECT * FROM VMsgFlow WHERE FlowId = @p0", FlowData.Num(oFlowId)))
        End Sub

        Private Sub LoadFlow(ByVal dt As DataTable)
            If dt.Rows.Count > 0 Then Db.Fill(Me, dt.Rows(0))
        End Sub

        ''' <summary>Saves the flow's status, dates, sender, remarks and target designation.</summary>
        Public Sub Update()
            Db.Execute("UPDATE VMsgFlow SET ActionType = @p1, FlowGroup = @p2, FlowStatus = @p3, FlowType = @p4, InwardDate = @p5, " &
                "OutwardDate = @p6, InwardNo = @p7, LanguageType = @p8, MsgFlowSrcClsId = @p9, MsgFlowSrcId = @p10, MsgFlowSrcPostId = @p11, " &
                "NextPostId = @p12, Remarks = @p13, TargetDesignationID = @p14 WHERE FlowId = @p0",
                FlowId, ActionType, FlowGroup, FlowStatus, FlowType, InwardDate, OutwardDate, If(InwardNo, ""), LanguageType,
                MsgFlowSrcClsId, MsgFlowSrcId, MsgFlowSrcPostId, NextPostId, If(Remarks, " "), TargetDesignationID)
        End Sub

        ''' <summary>Adds the flow (FlowId is set to its new ID), then its Targets.</summary>
        Public Sub Create()
            If InwardDate.Year <= 1900 Then InwardDate = Now
            FlowId = Db.Insert("INSERT INTO VMsgFlow (MsgId, ActionType, FlowGroup, FlowStatus, FlowType, InwardDate, OutwardDate, InwardNo, " &
                "LanguageType, MsgFlowSrcClsId, MsgFlowSrcId, MsgFlowSrcPostId, NextPostId, Remarks, TargetDesignationID, LeafID) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15)",
                MsgId, ActionType, FlowGroup, FlowStatus, FlowType, InwardDate, OutwardDate, If(InwardNo, ""), LanguageType,
                MsgFlowSrcClsId, MsgFlowSrcId, MsgFlowSrcPostId, NextPostId, If(Remarks, " "), TargetDesignationID, LeafID)
            If Targets Is Nothing Then Exit Sub
            For Each oTarget As Object In Targets
                If TypeOf oTarget Is VMsgFlowTarget Then
                    With CType(oTarget, VMsgFlowTarget)
                        .FlowId = FlowId
                        .Create()
                    End With
                End If
            Next
        End Sub

        ''' <summary>The flows of a message (VMsgFlow objects, each with its FlowId), oldest first.</summary>
        Public Shared Function GetFlowOfMessage(ByVal oMsgId As Object) As ArrayList
            Dim alFlows As New ArrayList
            For Each dr As DataRow In Db.Table("SELECT * FROM VMsgFlow WHERE MsgId = @p0 ORDER BY FlowId", FlowData.Num(oMsgId)).Rows
                Dim oFlow As New VMsgFlow
                Db.Fill(oFlow, dr)
                alFlows.Add(oFlow)
            Next
            Return alFlows
        End Function

        ''' <summary>
        ''' The targets of a message's flows, oldest first: columns of VMsgFlowTarget (ID, FlowId,
        ''' TargetClsId, TargetId, TargetPostId, TargetType, ResponderActive) with the flow's
        ''' FlowStatus, InwardDate, OutwardDate, Remarks and FlowGroup.
        ''' </summary>
        Public Function GetFlowOfMessageTarget(ByVal oMsgId As Object) As DataTable
            Return Db.Table("SELECT t.*, f.FlowStatus, f.InwardDate, f.OutwardDate, f.Remarks, f.FlowGroup FROM VMsgFlowTarget t " &
                "JOIN VMsgFlow f ON f.FlowId = t.FlowId WHERE f.MsgId = @p0 ORDER BY f.FlowId, t.ID", FlowData.Num(oMsgId))
        End Function

        ''' <summary>The number of submissions of a message (its highest FlowGroup), in column "column1" (0 when it has no flow).</summary>
        Public Function GetMaxFlowGroup(ByVal oMsgId As Object) As DataTable
            Return Db.Table("SELECT IFNULL(MAX(FlowGroup), 0) AS column1 FROM VMsgFlow WHERE MsgId = @p0", FlowData.Num(oMsgId))
        End Function

        ''' <summary>
        ''' The steps of one submission (FlowGroup) of a message, oldest first unless bAscending is
        ''' False, of that flow type (-1: any): one row per target with flowid, InwardDate,
        ''' OutwardDate, FlowStatus, Remarks, responderactive, SourceName and SourceDesignationName
        ''' (the sender), TargetName and TargetDesignationName (the target).
        ''' </summary>
        Public Function GetFlowGroup(ByVal oMsgId As Object, ByVal iFlowGroup As Integer, Optional ByVal bAscending As Boolean = True,
                Optional ByVal iFlowType As Integer = -1) As DataTable
            Return Db.Table("SELECT f.FlowId AS flowid, f.InwardDate, f.OutwardDate, f.FlowStatus, f.Remarks, " &
                "IFNULL(t.ResponderActive, 0) AS responderactive, IFNULL(s.Name, '') AS SourceName, IFNULL(sd.DesignationName, '') AS SourceDesignationName, " &
                "IFNULL(e.Name, '') AS TargetName, IFNULL(td.DesignationName, '') AS TargetDesignationName " &
                "FROM VMsgFlow f LEFT JOIN VMsgFlowTarget t ON t.FlowId = f.FlowId " &
                "LEFT JOIN Expert s ON s.ExpertID = f.MsgFlowSrcId LEFT JOIN Designation sd ON sd.DesignationID = s.DesignationID " &
                "LEFT JOIN Expert e ON e.ExpertID = t.TargetId " &
                "LEFT JOIN Designation td ON td.DesignationID = IFNULL(e.DesignationID, f.TargetDesignationID) " &
                "WHERE f.MsgId = @p0 AND f.FlowGroup = @p1 AND (@p2 = -1 OR f.FlowType = @p2) ORDER BY f.FlowId" & If(bAscending, "", " DESC") & ", t.ID",
                FlowData.Num(oMsgId), iFlowGroup, iFlowType)
        End Function

        ''' <summary>
        ''' Time the message spent in one submission (bAllSubmissions False) or in all of them: from
        ''' the first step's InwardDate to the last step's OutwardDate (now while it is still open),
        ''' written as "2days 3hrs 5min"; "-" when there is no step. bWorkingDays and iFlowType
        ''' (-1: any) are accepted for the callers; the time is counted in calendar days.
        ''' </summary>
        Public Function GetTotalFlowTime(ByVal oMsgId As Object, ByVal iFlowGroup As Integer, Optional ByVal bWorkingDays As Boolean = False,
                Optional ByVal bAllSubmissions As Boolean = False, Optional ByVal iFlowType As Integer = -1) As String
            Dim dt As DataTable = Db.Table("SELECT InwardDate, OutwardDate FROM VMsgFlow WHERE MsgId = @p0 AND (@p1 = 1 OR FlowGroup = @p2) " &
                "AND (@p3 = -1 OR FlowType = @p3) ORDER BY FlowId", FlowData.Num(oMsgId), If(bAllSubmissions, 1, 0), iFlowGroup, iFlowType)
            If dt.Rows.Count = 0 Then Return "-"
            Dim dtStart As Date = FlowData.DateOf(dt.Rows(0)("InwardDate"))
            Dim dtEnd As Date = FlowData.DateOf(dt.Rows(dt.Rows.Count - 1)("OutwardDate"))
            If dtEnd.Year <= 1900 Then dtEnd = Now
            If dtEnd < dtStart Then Return FlowData.SpanText(TimeSpan.Zero)
            Return FlowData.SpanText(dtEnd.Subtract(dtStart))
        End Function

        ''' <summary>
        ''' Loads a step of the message into this object: the flow of that ID, or (oFlowId 0 or
        ''' less) the message's latest one of that flow status (-1: any); returns this object.
        ''' </summary>
        Public Function GetMessageFlowDetails(ByVal oMsgId As Object, Optional ByVal iFlowStatus As Integer = -1, Optional ByVal oFlowId As Object = -1) As VMsgFlow
            Dim lFlowId As Long = FlowData.Num(oFlowId)
            If lFlowId > 0 Then
                LoadFlow(Db.Table("SELECT * FROM VMsgFlow WHERE FlowId = @p0", lFlowId))
            Else
                LoadFlow(Db.Table("SELECT * FROM VMsgFlow WHERE MsgId = @p0 AND (@p1 = -1 OR FlowStatus = @p1) ORDER BY FlowId DESC LIMIT 1",
                    FlowData.Num(oMsgId), iFlowStatus))
            End If
            Return Me
        End Function
    End Class
End Namespace
