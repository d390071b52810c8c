Imports RALNETEC.DataAccess
Imports CSWorkFlow

Namespace CSMsgFLow
    ''' <summary>
    ''' A message with its attachments (table Attachment): the docket of a proposal as the pages
    ''' read and save it. Its own columns (CurrentSequence, LastAttachOrder, IsCheckedOut, PrvMsgId)
    ''' are in table Message with those of Message.
    ''' </summary>
    Public Class VMsgDocument
        Inherits Message

        ''' <summary>Drawing states (BP_Proposal_Status.DwgSubStatus) in which the first listed drawing is marked as the approved one.</summary>
        Public Enum DrawingApproval
            Drawing = 10
            Split_Drawing = 11
            Drawing_Requested = 12
            Drawing_Prepared = 13
            Drawing_Forwarded = 14
        End Enum

        ''' <summary>Attachments of the message (Attachment values). Update adds those whose AttachID is 0.</summary>
        Public Property Attachments As New ArrayList
        ''' <summary>Step of the message in its approval sequence (level n of the flow settings).</summary>
        Public Property CurrentSequence As Integer
        Public Property LastAttachOrder As Integer
        ''' <summary>Check-out flag (RALNETEC.BPAMS.clsCheckOutState); 0 when the message is free.</summary>
        Public Property IsCheckedOut As Integer
        ''' <summary>The message this one revises (the proposal's earlier application).</summary>
        Public Property PrvMsgId As Long

        ''' <summary>The message's ID (its DocId).</summary>
        Public ReadOnly Property DocID As Long
            Get
                Return MsgId
            End Get
        End Property

        ''' <summary>
        ''' Loads the message of that ID and its attachments into this object; returns this object
        ''' (a message not in the table keeps only its ID, so Update adds it). The second argument
        ''' (0, False or Config_Session.Msg_Attachments) is accepted for the callers: the attachments
        ''' are always loaded.
        ''' </summary>
        Public Function GetDocumentById(ByVal oMsgId As Object, Optional ByVal oLoadOption As Object = 0) As VMsgDocument
            LoadMessage(FlowData.Num(oMsgId))
            Attachments = New ArrayList
            For Each dr As DataRow In Db.Table("SELECT * FROM Attachment WHERE MsgId = @p0 ORDER BY AttachID", MsgId).Rows
                Attachments.Add(Attachment.FromRow(dr))
            Next
            Return Me
        End Function

        ''' <summary>Saves the message (see Message.Update), its LastAttachOrder, and adds the attachments of the list that are new (AttachID 0).</summary>
        Public Overrides Sub Update()
            MyBase.Update()
            If MsgId <= 0 Then Exit Sub
            Db.Execute("UPDATE Message SET LastAttachOrder = @p1 WHERE MsgId = @p0", MsgId, LastAttachOrder)
            If Attachments Is Nothing Then Exit Sub
            Dim oSaved As New ArrayList
            For Each oItem As Object In Attachments
                If TypeOf oItem Is Attachment Then
                    Dim oAttachment As Attachment = CType(oItem, Attachment)
                    If oAttachment.AttachID = 0 Then oAttachment.AttachID = oAttachment.Insert(MsgId)
                    oSaved.Add(oAttachment)
                Else
                    oSaved.Add(oItem)
                End If
            Next
            Attachments = oSaved
        End Sub

        ''' <summary>Records CurrentSequence as the step of the message of that ID in its approval sequence.</summary>
        Public Sub UpdateCurrentSequence(ByVal oMsgId As Object)
            Db.Execute("UPDATE Message SET CurrentSequence = @p1 WHERE MsgId = @p0", FlowData.Num(oMsgId), CurrentSequence)
        End Sub

        ''' <summary>Sets the order of one attachment (0 takes it off the list of drawings).</summary>
        Public Sub UpdateAttachOrderById(ByVal oAttachID As Object, ByVal iAttachOrder As Integer)
            Db.Execute("UPDATE Attachment SET AttachOrder = @p1 WHERE AttachID = @p0", FlowData.Num(oAttachID), iAttachOrder)
        End Sub

        ''' <summary>
        ''' The attachments of a message still on its list (AttachOrder not 0): all of them
        ''' (iAttachOrder -1) or those of one attachment order, all files (iFilterType 0,
        ''' FilterMsgAttachmentTypeEnum.All) or those with extension sExtension (a list such as
        ''' ".dwg,.pdf" is allowed), every drawing (iResubmit -1) or only those with that
        ''' resubmission number (0: the current ones, not replaced by a newer drawing). Ordered by
        ''' the column sOrderBy, newest first unless bAscending. Columns: those of table Attachment
        ''' and FolderName (for a replaced drawing, the number of the folder its reports were moved to).
        ''' </summary>
        Public Shared Function GetApprovedDrawing(ByVal oMsgId As Object, Optional ByVal iAttachOrder As Integer = -1,
                Optional ByVal iFilterType As Integer = RALNETEC.BPAMS.FilterMsgAttachmentTypeEnum.All, Optional ByVal sOrderBy As String = "AttachedOn",
                Optional ByVal bAscending As Boolean = False, Optional ByVal sExtension As String = "",
                Optional ByVal iResubmit As Integer = -1) As DataSet
            Dim sSql As String = "SELECT *, CASE WHEN Resubmit > 0 THEN CAST(Resubmit - 1 AS TEXT) ELSE '' END AS FolderName " &
                "FROM Attachment WHERE MsgId = @p0 AND AttachOrder <> 0"
            Dim oValues As New List(Of Object) From {FlowData.Num(oMsgId)}
            If iAttachOrder <> -1 Then
                sSql &= " AND AttachOrder = @p1"
            End If
            oValues.Add(iAttachOrder)
            If iResubmit <> -1 Then sSql &= " AND IFNULL(Resubmit, 0) = @p2"
            oValues.Add(iResubmit)
            Dim oExtensions As New List(Of String)
            For Each sPart As String In Split(If(sExtension, ""), ",")
                If Trim(sPart) <> "" Then oExtensions.Add(Trim(sPart).ToLower())
            Next
            If oExtensions.Count > 0 Then
                Dim oNames As New List(Of String)
                For Each sExt As String In oExtensions
                    oNames.Add("@p" & oValues.Count)
                    oValues.Add(If(sExt.StartsWith("."), sExt, "." & sExt))
                Next
                sSql &= " AND lower(Extension) IN (" & String.Join(", ", oNames.ToArray()) & ")"
            End If
            sSql &= FlowData.OrderBy(sOrderBy, Not bAscending, "AttachedOn") & ", AttachID" & If(bAscending, "", " DESC")
            Return FlowData.AsDataSet(Db.Table(sSql, oValues.ToArray()))
        End Function

        ''' <summary>The latest flow (VMsgFlow.FlowId) of the message, of that flow status and flow type (-1: any); 0 when none.</summary>
        Public Shared Function GetMaxFlowID(ByVal oMsgId As Object, Optional ByVal iFlowStatus As Integer = -1, Optional ByVal iFlowType As Integer = -1) As Integer
            Return CInt(FlowData.Num(Db.Scalar("SELECT MAX(FlowId) FROM VMsgFlow WHERE MsgId = @p0 AND (@p1 = -1 OR FlowStatus = @p1) " &
                "AND (@p2 = -1 OR FlowType = @p2)", FlowData.Num(oMsgId), iFlowStatus, iFlowType)))
        End Function

        ''' <summary>
        ''' The proposals' messages of an inbox or list (ListProposal, ListProposalPRIRIVIA):
        ''' oApplicantID the applicant; oPersonID, oAbsPersonID a person the message was sent to;
        ''' msState the message states ("1,2,3"); sResponderStates the states of that person's (or
        ''' post's) target row (VMsgFlowTarget.ResponderActive): "1,2" or "1,2,3" the files on his
        ''' desk (new, seen, response pending), "4" those he has sent on (the receipts list), ""
        ''' any; sOrderBy the order column; the inward date ranges; psBCPNo, psTempNo parts of the
        ''' file or temporary number; psCaseTrack the case track ("RT", "OC", "ALL") or, as a
        ''' number, a person the message was sent to; psTargetPostID, DeptId a post it was sent to
        ''' or, as text, the case track; psCTSNo the file, temporary or CTS number; piAreaCode;
        ''' plot, final plot, hissa and survey numbers. The message type and subtype, the society
        ''' and the positions no caller fills do not narrow the list. Columns: see ProposalMessageList.
        ''' </summary>
        Public Shared Function GetMessageDocument(ByVal iMsgType As Integer, Optional ByVal piMsgSubTypeID As Object = Nothing, Optional ByVal p3 As Object = Nothing,
                Optional ByVal oApplicantID As Object = Nothing, Optional ByVal p5 As Object = Nothing, Optional ByVal p6 As Object = Nothing,
                Optional ByVal oPersonID As Object = Nothing, Optional ByVal msState As Object = Nothing, Optional ByVal p9 As Object = Nothing,
                Optional ByVal sResponderStates As Object = Nothing, Optional ByVal p11 As Object = Nothing, Optional ByVal p12 As Object = Nothing,
                Optional ByVal sOrderBy As Object = Nothing, Optional ByVal p14 As Object = Nothing, Optional ByVal p15 As Object = Nothing,
                Optional ByVal p16 As Object = Nothing, Optional ByVal dtFromDate As Object = Nothing, Optional ByVal dtToDate As Object = Nothing,
                Optional ByVal p19 As Object = Nothing, Optional ByVal p20 As Object = Nothing, Optional ByVal p21 As Object = Nothing,
                Optional ByVal dtInwardFrom As Object = Nothing, Optional ByVal dtInwardTo As Object = Nothing, Optional ByVal p24 As Object = Nothing,
                Optional ByVal p25 As Object = Nothing, Optional ByVal oAbsPersonID As Object = Nothing, Optional ByVal psBCPNo As Object = Nothing,
                Optional ByVal psCaseTrack As Object = Nothing, Optional ByVal psTempNo As Object = Nothing, Optional ByVal psTargetPostID As Object = Nothing,
                Optional ByVal psCTSNo As Object = Nothing, Optional ByVal DeptId As Object = Nothing, Optional ByVal piAreaCode As Object = Nothing,
                Optional ByVal p34 As Object = Nothing, Optional ByVal psPlotNo As Object = Nothing, Optional ByVal psFinalPlotNo As Object = Nothing,
                Optional ByVal psHissaNo As Object = Nothing, Optional ByVal psSurveyNo As Object = Nothing, Optional ByVal psSociety As Object = Nothing) As DataTable
            Dim oList As New ProposalMessageList
            oList.ApplicantId = FlowData.Num(oApplicantID)
            oList.TargetPersonId = Math.Max(FlowData.Num(oPersonID), FlowData.Num(oAbsPersonID))
            oList.States = If(msState Is Nothing, "", CStr(msState))
            oList.ResponderStates = If(sResponderStates Is Nothing, "", CStr(sResponderStates))
            oList.OrderBy = If(sOrderBy Is Nothing, "", CStr(sOrderBy))
            For Each oPair As Object() In {New Object() {dtFromDate, dtToDate}, New Object() {dtInwardFrom, dtInwardTo}}
                If FlowData.DateOf(oPair(0)).Year > 1900 Then oList.DateFrom = FlowData.DateOf(oPair(0))
                If FlowData.DateOf(oPair(1)).Year > 1900 Then oList.DateTo = FlowData.DateOf(oPair(1))
            Next
            oList.AddFileNo(psBCPNo)
            oList.AddFileNo(psTempNo)
            If psCaseTrack IsNot Nothing AndAlso IsNumeric(psCaseTrack) Then
                If FlowData.Num(psCaseTrack) > 0 Then oList.TargetPersonId = FlowData.Num(psCaseTrack)
            Else
                oList.TakeTrackOrPost(psCaseTrack)
            End If
            oList.TakeTrackOrPost(psTargetPostID)
            oList.TakeTrackOrPost(DeptId)
            oList.CTSNo = If(psCTSNo Is Nothing, "", CStr(psCTSNo))
            oList.AreaCode = FlowData.Num(piAreaCode)
            oList.PlotNo = If(psPlotNo Is Nothing, "", CStr(psPlotNo))
            oList.FinalPlotNo = If(psFinalPlotNo Is Nothing, "", CStr(psFinalPlotNo))
            oList.HissaNo = If(psHissaNo Is Nothing, "", CStr(psHissaNo))
            oList.SurveyNo = If(psSurveyNo Is Nothing, "", CStr(psSurveyNo))
            Return oList.Rows()
        End Function
    End Class
End Namespace
