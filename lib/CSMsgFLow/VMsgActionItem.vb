Imports RALNETEC.DataAccess
Imports CSWorkFlow

Namespace CSMsgFLow
    ''' <summary>
    ''' An action item: a scheduled task on a file, such as a site visit (ActionType 6,
    ''' enmActionItemCategory.Span; ClassID 6, SubClassID 1), with its start (due) and end dates,
    ''' who it is assigned to and by whom, its details (the file number), its source and its status.
    ''' Table VMsgActionItem; LeafID is its ID. CreateActionByType also saves its MessageFlows
    ''' (CSWorkFlow.VMsgFlow, each with its Targets).
    ''' </summary>
    Public Class VMsgActionItem

        ''' <summary>Status of an action item: 1 pending, 2 postponed, 3 done (the site visit is on file).</summary>
        Public Enum Action_Status
            Pending = 1
            Postponed = 2
            Action_On_File = 3
        End Enum

        Public Property LeafID As Long
        ''' <summary>The category it was created with (CreateActionByType).</summary>
        Public Property ActionType As Integer
        ''' <summary>The item it belongs to (CreateActionByType), 0 for none.</summary>
        Public Property ParentLeafID As Long
        Public Property ClassID As Integer
        Public Property SubClassID As Integer
        Public Property AssignTo As Long
        Public Property ActionByID As Long
        Public Property Details As String = ""
        Public Property CreationDate As Date = FlowData.NoDate
        Public Property StartDate As Date = FlowData.NoDate
        Public Property EndDate As Date = FlowData.NoDate
        Public Property MsgSrcClsId As Integer
        Public Property MsgSrcId As Long
        ''' <summary>An Action_Status value.</summary>
        Public Property ActionStatus As Integer
        ''' <summary>Flows (CSWorkFlow.VMsgFlow) that CreateActionByType saves with the item.</summary>
        Public Property MessageFlows As New ArrayList

        ''' <summary>Adds the item with that category and parent item (LeafID is set to its new ID), then its MessageFlows and their targets.</summary>
        Public Sub CreateActionByType(ByVal iActionType As Integer, Optional ByVal lParentLeafID As Long = 0)
            ActionType = iActionType
            ParentLeafID = lParentLeafID
            If CreationDate.Year <= 1900 Then CreationDate = Now
            LeafID = Db.Insert("INSERT INTO VMsgActionItem (ActionType, ParentLeafID, ClassID, SubClassID, AssignTo, ActionByID, Details, " &
                "CreationDate, StartDate, EndDate, MsgSrcClsId, MsgSrcId, ActionStatus) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12)",
                ActionType, ParentLeafID, ClassID, SubClassID, AssignTo, ActionByID, If(Details, ""), CreationDate, StartDate, EndDate,
                MsgSrcClsId, MsgSrcId, ActionStatus)
            If MessageFlows Is Nothing Then Exit Sub
            For Each oFlow As Object In MessageFlows
                If TypeOf oFlow Is VMsgFlow Then
                    CType(oFlow, VMsgFlow).LeafID = LeafID
                    CType(oFlow, VMsgFlow).Create()
                End If
            Next
        End Sub

        ''' <summary>The action item of that ID, Nothing when there is none. The other two arguments (0, 0) are accepted for the callers.</summary>
        Public Function GetActionItemById(ByVal oLeafID As Object, Optional ByVal iOption1 As Integer = 0, Optional ByVal iOption2 As Integer = 0) As VMsgActionItem
            Dim dt As DataTable = Db.Table("SELECT * FROM VMsgActionItem WHERE LeafID = @p0", FlowData.Num(oLeafID))
            If dt.Rows.Count = 0 Then Return Nothing
            Dim oItem As New VMsgActionItem
            Db.Fill(oItem, dt.Rows(0))
            Return oItem
        End Function

        ''' <summary>Saves the item's dates, assignment, details and status.</summary>
        Public Sub Update()
            Db.Execute("UPDATE VMsgActionItem SET ClassID = @p1, SubClassID = @p2, AssignTo = @p3, ActionByID = @p4, Details = @p5, " &
                "StartDate = @p6, EndDate = @p7, MsgSrcClsId = @p8, MsgSrcId = @p9, ActionStatus = @p10 WHERE LeafID = @p0",
                LeafID, ClassID, SubClassID, AssignTo, ActionByID, If(Details, ""), StartDate, EndDate, MsgSrcClsId, MsgSrcId, ActionStatus)
        End Sub

        ''' <summary>
        ''' The site visits (tables B_ProjectSiteVisits, B_ProjectDetails and Expert) of the action
        ''' items of a category (enmActionItemCategory.Span: 6) in a span (enmSpanActionItemType):
        ''' 0 deferred (postponed), 1 due today or later (done ones included), 2 overdue (still
        ''' pending, due before today); the last two arguments, when later than 1900, limit the due
        ''' date (from, to). One row per item, with its latest visit: ActionId, Details, ActionStatus,
        ''' ProposalId, DueDate, OwnerName, the architect's Name and FlowId (the item's first flow, 0
        ''' for none), by due date. lUserId (the login's person; -1 for every officer) keeps the
        ''' items assigned to his post, and the unassigned ones he put on file himself (a report
        ''' made on SiteVisitDetails without a scheduled visit). The other arguments (other dates and filters: the callers
        ''' pass none) do not narrow the list.
        ''' </summary>
        Public Shared Function B_GetMessageActionItem(ByVal iActionType As Integer, ByVal iSpanType As Integer,
                Optional ByVal p3 As Object = Nothing, Optional ByVal p4 As Object = Nothing, Optional ByVal lUserId As Long = -1,
                Optional ByVal p6 As Object = Nothing, Optional ByVal p7 As Object = Nothing, Optional ByVal p8 As Object = Nothing,
                Optional ByVal p9 As Object = Nothing, Optional ByVal p10 As Object = Nothing, Optional ByVal p11 As Object = Nothing,
                Optional ByVal p12 As Object = Nothing, Optional ByVal p13 As Object = Nothing, Optional ByVal p14 As Object = Nothing,
                Optional ByVal p15 As Object = Nothing, Optional ByVal p16 As Object = Nothing, Optional ByVal p17 As Object = Nothing,
                Optional ByVal p18 As Object = Nothing, Optional ByVal p19 As Object = Nothing, Optional ByVal p20 As Object = Nothing,
                Optional ByVal p21 As Object = Nothing, Optional ByVal p22 As Object = Nothing, Optional ByVal p23 As Object = Nothing,
                Optional ByVal oDueFrom As Object = Nothing, Optional ByVal oDueTo As Object = Nothing) As DataTable
            Dim sSql As String = "SELECT a.LeafID AS ActionId, a.Details, a.ActionStatus, v.ProposalID AS ProposalId, v.DueDate, " &
                "IFNULL(p.OwnerName, '') AS OwnerName, IFNULL(e.Name, '') AS Name, " &
                "IFNULL((SELECT MIN(f.FlowId) FROM VMsgFlow f WHERE f.LeafID = a.LeafID), 0) AS FlowId FROM VMsgActionItem a " &
                "JOIN B_ProjectSiteVisits v ON v.ID = (SELECT MAX(x.ID) FROM B_ProjectSiteVisits x WHERE x.ActionId = a.LeafID) " &
                "LEFT JOIN B_ProjectDetails p ON p.ProposalId = v.ProposalID LEFT JOIN Expert e ON e.ExpertID = p.ApplicantId " &
                "WHERE a.ActionType = @p0"
            If lUserId <> -1 Then sSql &= " AND (a.AssignTo IN (SELECT PostID FROM Expert WHERE ExpertID = @p6) OR " &
                "(a.AssignTo = 0 AND a.ActionByID = @p6))"
            Select Case iSpanType
                Case enmSpanActionItemType.Span_Site_Visit_Deferred
                    sSql &= " AND a.ActionStatus = @p1"
                Case enmSpanActionItemType.Span_Site_Visit_Within_Due
                    sSql &= " AND a.ActionStatus <> @p1 AND substr(v.DueDate, 1, 10) >= @p3"
                Case enmSpanActionItemType.Span_Site_Visit_Overdue
                    sSql &= " AND a.ActionStatus = @p2 AND substr(v.DueDate, 1, 10) < @p3"
            End Select
            Dim dtFrom As Date = FlowData.DateOf(oDueFrom), dtTo As Date = FlowData.DateOf(oDueTo)
            If dtFrom.Year > 1900 Then sSql &= " AND substr(v.DueDate, 1, 10) >= @p4"
            If dtTo.Year > 1900 Then sSql &= " AND substr(v.DueDate, 1, 10) <= @p5"
            sSql &= " ORDER BY v.DueDate, a.LeafID"
            Return Db.Table(sSql, iActionType, CInt(Action_Status.Postponed), CInt(Action_Status.Pending), Today.ToString("yyyy-MM-dd"),
                dtFrom.ToString("yyyy-MM-dd"), dtTo.ToString("yyyy-MM-dd"), lUserId)
        End Function
    End Class
End Namespace
