Imports RALNETEC.DataAccess
Imports CSWorkFlow

Namespace CSMsgFLow
    ''' <summary>
    ''' The proposals' messages of the listing pages (VMsgDocument.GetMessageDocument,
    ''' ProposalAppendixA.getProposalMessages): one row per message of a B_ProjectDetails proposal,
    ''' with its latest flow. Each filter is left unset (0, -1, "" or "ALL") to take every row.
    ''' </summary>
    Friend Class ProposalMessageList
        ''' <summary>The applicant (B_ProjectDetails.ApplicantId, the architect's ExpertID).</summary>
        Public ApplicantId As Long
        ''' <summary>A person a flow step of the message was sent to (VMsgFlowTarget.TargetId).</summary>
        Public TargetPersonId As Long
        ''' <summary>A post a flow step was sent to (VMsgFlowTarget.TargetPostId); not used with ApplicantId (the applicant's own list).</summary>
        Public TargetPostId As Long
        Public ProposalId As Long
        Public OfficeId As Long
        Public CaseType As Long
        Public WardId As Long
        Public AreaCode As Long
        ''' <summary>Lists of numbers: message states (Message.State), ProposalAppendixA.ProposalStatus.</summary>
        Public States As String = ""
        Public ProposalStatus As String = ""
        ''' <summary>States (VMsgFlowTarget.ResponderActive) of the target row of TargetPersonId or TargetPostId; no target, no narrowing.</summary>
        Public ResponderStates As String = ""
        ''' <summary>Case track (ProposalAppendixA.CaseTrack; a proposal without one is a regular "RT" case).</summary>
        Public CaseTrack As String = ""
        ''' <summary>Parts of the file or temporary number (each must match); CTSNo matches the CTS number too.</summary>
        Public FileNos As New List(Of String)
        Public CTSNo As String = ""
        Public PlotNo As String = ""
        Public FinalPlotNo As String = ""
        Public HissaNo As String = ""
        Public SurveyNo As String = ""
        ''' <summary>Inward (proposal) date range, whole days; 1900 leaves that end open.</summary>
        Public DateFrom As Date = FlowData.NoDate
        Public DateTo As Date = FlowData.NoDate
        Public OrderBy As String = ""
        Public Descending As Boolean

        Private Shared ReadOnly oColumns As String() = {"ProposalID", "MsgId", "State", "BCPNO", "TempNO", "ReservationID", "CaseType",
            "CaseTrack", "ProposedProject", "ProposalInwardDate", "MsgCreateDt", "CreateOn", "RevNo", "Name", "ArchitectTypeName",
            "FlowID", "FlowStatus", "StartDate", "ResponderActive", "FolderPath"}

        ''' <summary>Sets the case track (text) or the post (a number above 0) from a value that callers pass in either form.</summary>
        Public Sub TakeTrackOrPost(ByVal oValue As Object)
            Dim sValue As String = Trim(If(oValue Is Nothing OrElse IsDBNull(oValue), "", CStr(oValue)))
            If sValue = "" Then Exit Sub
            If IsNumeric(sValue) Then
                If Val(sValue) > 0 Then TargetPostId = CLng(Val(sValue))
            Else
                CaseTrack = sValue
            End If
        End Sub

        Public Sub AddFileNo(ByVal oValue As Object)
            Dim sValue As String = Trim(If(oValue Is Nothing OrElse IsDBNull(oValue), "", CStr(oValue)))
            If sValue <> "" Then FileNos.Add(sValue)
        End Sub

        Public Function Rows() As DataTable
            Dim oValues As New List(Of Object)
            Dim sWhere As String = ""
            Dim fAdd = Sub(sClause As String, oValue As Object)
                           sWhere &= " AND " & Replace(sClause, "@v", "@p" & oValues.Count)
                           oValues.Add(oValue)
                       End Sub
            If ApplicantId > 0 Then fAdd("p.ApplicantId = @v", ApplicantId)
            If ProposalId > 0 Then fAdd("p.ProposalId = @v", ProposalId)
            If OfficeId > 0 Then fAdd("p.CreatedOfficeId = @v", OfficeId)
            If CaseType > 0 Then fAdd("p.CaseType = @v", CaseType)
            If WardId > 0 Then fAdd("a.WardID = @v", WardId)
            If AreaCode > 0 Then fAdd("a.AreaCode = @v", AreaCode)
            Dim sList As String = FlowData.IdList(ResponderStates)
            Dim sResponder As String = If(sList <> "", " AND tt.ResponderActive IN (" & sList & ")", "")
            If TargetPersonId > 0 Then fAdd("EXISTS (SELECT 1 FROM VMsgFlow tf JOIN VMsgFlowTarget tt ON tt.FlowId = tf.FlowId WHERE tf.MsgId = m.MsgId AND tt.TargetId = @v" & sResponder & ")", TargetPersonId)
            If TargetPostId > 0 AndAlso ApplicantId <= 0 Then fAdd("EXISTS (SELECT 1 FROM VMsgFlow tf JOIN VMsgFlowTarget tt ON tt.FlowId = tf.FlowId WHERE tf.MsgId = m.MsgId AND tt.TargetPostId = @v" & sResponder & ")", TargetPostId)
            sList = FlowData.IdList(States)
            If sList <> "" Then sWhere &= " AND m.State IN (" & sList & ")"
            sList = FlowData.IdList(ProposalStatus)
            If sList <> "" Then sWhere &= " AND CAST(COALESCE(a.ProposalStatus, '0') AS INTEGER) IN (" & sList & ")"
            If CaseTrack <> "" AndAlso UCase(CaseTrack) <> "ALL" Then fAdd("UPPER(COALESCE(NULLIF(TRIM(a.CaseTrack), ''), 'RT')) = @v", UCase(CaseTrack))
            For Each sNo As String In FileNos
                fAdd("(UPPER(p.FileNo) LIKE @v OR UPPER(p.TempNo) LIKE @v)", "%" & UCase(sNo) & "%")
            Next
            If Trim(CTSNo) <> "" Then fAdd("(UPPER(p.FileNo) LIKE @v OR UPPER(p.TempNo) LIKE @v OR UPPER(a.CTSNo) LIKE @v)", "%" & UCase(Trim(CTSNo)) & "%")
            If Trim(PlotNo) <> "" Then fAdd("a.PlotNo LIKE @v", "%" & Trim(PlotNo) & "%")
            If Trim(FinalPlotNo) <> "" Then fAdd("a.FinalPlotNo LIKE @v", "%" & Trim(FinalPlotNo) & "%")
            If Trim(HissaNo) <> "" Then fAdd("a.HissaNo LIKE @v", "%" & Trim(HissaNo) & "%")
            If Trim(SurveyNo) <> "" Then fAdd("a.GutNo LIKE @v", "%" & Trim(SurveyNo) & "%")
            If DateFrom.Year > 1900 Then fAdd("date(p.ProposalDate) >= @v", DateFrom.ToString("yyyy-MM-dd"))
            If DateTo.Year > 1900 Then fAdd("date(p.ProposalDate) <= @v", DateTo.ToString("yyyy-MM-dd"))
            Dim sOrder As String = "ProposalInwardDate"
            For Each sPart As String In Split(If(OrderBy, ""), ",")
                Dim sName As String = Trim(sPart)
                If sName.Contains(".") Then sName = sName.Substring(sName.LastIndexOf(".") + 1)
                If Array.Exists(oColumns, Function(c) String.Equals(c, sName, StringComparison.OrdinalIgnoreCase)) Then sOrder = sName : Exit For
            Next
            Return Db.Table("SELECT p.ProposalId AS ProposalID, m.MsgId AS MsgId, m.State AS State, p.FileNo AS BCPNO, p.TempNo AS TempNO, " &
                "COALESCE(a.ReservationID, 0) AS ReservationID, p.CaseType AS CaseType, COALESCE(NULLIF(TRIM(a.CaseTrack), ''), 'RT') AS CaseTrack, " &
                "p.ProjectType AS ProposedProject, p.ProposalDate AS ProposalInwardDate, p.ProposalDate AS MsgCreateDt, p.ProposalDate AS CreateOn, " &
                "p.RevisionNo AS RevNo, e.Name AS Name, COALESCE(NULLIF(a.ArchitectTypeName, ''), e.Name) AS ArchitectTypeName, " &
                "COALESCE(f.FlowId, 0) AS FlowID, f.FlowStatus AS FlowStatus, f.InwardDate AS StartDate, " &
                "(SELECT t.ResponderActive FROM VMsgFlowTarget t WHERE t.FlowId = f.FlowId ORDER BY t.ID LIMIT 1) AS ResponderActive, p.FolderPath AS FolderPath " &
                "FROM Message m JOIN B_ProjectDetails p ON p.DocId = m.MsgId LEFT JOIN ProposalAppendixA a ON a.ProposalID = p.ProposalId " &
                "LEFT JOIN Expert e ON e.ExpertID = p.ApplicantId " &
                "LEFT JOIN VMsgFlow f ON f.FlowId = (SELECT MAX(x.FlowId) FROM VMsgFlow x WHERE x.MsgId = m.MsgId) " &
                "WHERE 1 = 1" & sWhere & " ORDER BY " & sOrder & If(Descending, " DESC", " ASC") & ", MsgId", oValues.ToArray())
        End Function
    End Class
End Namespace
