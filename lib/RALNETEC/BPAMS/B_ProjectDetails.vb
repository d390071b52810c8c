Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' The proposal: file and temporary numbers, owner, applicant (architect, an ExpertID), case and
    ''' project type, its folder under Proposal\ and its message (DocId, the CSMsgFLow docket).
    ''' The callers look a proposal up by its ProposalId or by its DocId and often pass one for the
    ''' other, so a proposal row keeps ProposalId = DocId where it can.
    ''' </summary>
    Public Class B_ProjectDetails

        ''' <summary>What GetDetailById looks the proposal up by: 1 its ProposalId, 2 its message (DocId).</summary>
        Public Enum enGetByID
            ProposalId = 1
            GetDetailById = 1
            bycaseId = 1
            ID = 1
            iProjNo = 1
            ProjectDetailsId = 1
            DetailByProposalId = 1
            GetByProposalId = 1
            ProjID = 1
            DocumentId = 1
            CalreraProposal_APPROVED = 1
            Proposal_Temp_No = 1
            ProjectDetail_DocumentId = 1
            MessageID = 2
            GetByMsgID = 2
            msgid = 2
            ProposalByMessageId = 2
            Proposal_ID = 2
            ProjectDetailId = 2
            ProjectID = 2
            PropId = 2
            DocId = 2
        End Enum

        ''' <summary>How GetProposalList compares its two numeric filters.</summary>
        Public Enum enFilterType
            Equal = 1
            EqualTo = 1
        End Enum

        Public Property ProposalId As Integer
        Public Property DocId As Integer
        Public Property ParentProposalId As Integer
        Public Property FileNo As String = ""
        Public Property TempNo As String = ""
        Public Property FormNo As String = ""
        Public Property FolderPath As String = ""
        Public Property ProposalDate As Date = #1/1/1900#
        Public Property ApplicantId As Integer
        Public Property ApplicationType As Integer
        Public Property CaseType As Integer
        Public Property CaseTrack As Integer
        Public Property CaseDept As String = ""
        Public Property Category As Integer
        Public Property ProjectType As Integer
        Public Property RevisionNo As Integer
        Public Property NoofSubmission As Integer
        Public Property CreatedOfficeId As Integer
        Public Property LocationID As Integer
        Public Property Title As String = ""
        Public Property OwnerName As String = ""
        Public Property OwnerAddress As String = ""
        Public Property Address1 As String = ""
        Public Property City As String = ""
        Public Property OwnerPincode As String = ""
        Public Property DependentName As String = ""
        Public Property Owner_ContactNo As String = ""
        Public Property Owner_EmailId As String = ""
        Public Property LandlineNumber As String = ""
        Public Property DeveloperName As String = ""
        Public Property Developer_LicenceNo As String = ""
        Public Property Self_Selluse As Integer
        Public Property ApprovedByID As Integer
        Public Property ApprovedOn As Date = #1/1/1900#

        ''' <summary>Loads the proposal of that ProposalId (enGetByID 1) or message (2) into this object; Nothing when there is none.</summary>
        Public Function GetDetailById(ByVal eBy As enGetByID, ByVal oId As Object, Optional ByVal sConnName As String = "DataSource") As B_ProjectDetails
            Dim sColumn As String = If(eBy = enGetByID.MessageID, "DocId", "ProposalId")
            If BP_Rows.Load(Me, "SELECT * FROM B_ProjectDetails WHERE " & sColumn & " = @p0", CLng(Val(If(oId, 0)))) Then Return Me
            Return Nothing
        End Function

        ''' <summary>Loads the proposal whose site visit (B_ProjectSiteVisits) has that action item.</summary>
        Public Function GetDetailByActionId(ByVal oActionId As Object) As B_ProjectDetails
            If BP_Rows.Load(Me, "SELECT p.* FROM B_ProjectDetails p JOIN B_ProjectSiteVisits s ON s.ProposalID = p.ProposalId WHERE s.ActionId = @p0 ORDER BY s.ID DESC LIMIT 1", CLng(Val(If(oActionId, 0)))) Then Return Me
            Return Nothing
        End Function

        ''' <summary>The proposal's row (with MsgId, its message) as a table.</summary>
        Public Function GetDetailByProposalId(ByVal oProposalId As Object) As DataTable
            Return Db.Table("SELECT p.*, p.DocId AS MsgId FROM B_ProjectDetails p WHERE p.ProposalId = @p0", CLng(Val(If(oProposalId, 0))))
        End Function

        ''' <summary>The state of a message (CSMsgFLow VMsgDocument.State) as text; "0" when it is not known.</summary>
        Public Function GetMessageState(ByVal oDocId As Object) As String
            If Not BP_Rows.HasColumns("VMsgDocument", "DocID", "State") Then Return "0"
            Dim oState As Object = Db.Scalar("SELECT State FROM VMsgDocument WHERE DocID = @p0", CLng(Val(If(oDocId, 0))))
            If oState Is Nothing OrElse IsDBNull(oState) Then Return "0"
            Return CStr(oState)
        End Function

        ''' <summary>
        ''' Adds this proposal (for the code that creates proposals); with ProposalId 0 it takes its
        ''' message's number (DocId) when there is one, so that ProposalId = DocId. Returns ProposalId.
        ''' </summary>
        Public Function Save() As Integer
            If ProposalId <= 0 AndAlso DocId > 0 AndAlso CLng(Db.Scalar("SELECT COUNT(*) FROM B_ProjectDetails WHERE ProposalId = @p0", DocId)) = 0 Then ProposalId = DocId
            Return CInt(BP_Rows.Insert(Me, "B_ProjectDetails", "ProposalId"))
        End Function

        ''' <summary>Writes this proposal's row.</summary>
        Public Sub Update()
            BP_Rows.Update(Me, "B_ProjectDetails", "ProposalId")
        End Sub

        ''' <summary>Proposals by file (or temporary) number, with MsgId, their message.</summary>
        Public Function getListbyFileNo(ByVal sFileNo As String, Optional ByVal iArchitectId As Integer = -1, Optional ByVal iCaseType As Integer = -1,
                Optional ByVal sState As String = "", Optional ByVal iLocationId As Integer = -1, Optional ByVal sOrderBy As String = "ProposalId",
                Optional ByVal bDescending As Boolean = False, Optional ByVal iProjectType As Integer = -1, Optional ByVal sOwnerName As String = "",
                Optional ByVal bAll As Boolean = False, Optional ByVal iOfficeId As Integer = -1, Optional ByVal iOrgId As Integer = -1) As DataSet
            Return BP_Rows.AsDataSet(Db.Table("SELECT p.*, p.DocId AS MsgId FROM B_ProjectDetails p WHERE UPPER(p.FileNo) = UPPER(@p0) OR UPPER(p.TempNo) = UPPER(@p0)" &
                BP_Rows.TableOrderBy(sOrderBy, bDescending, "ProposalId", "B_ProjectDetails"), Trim(If(sFileNo, ""))))
        End Function

        ''' <summary>
        ''' The messages of a proposal's family (the proposal and the proposals made from it), newest
        ''' first: DocId, MsgId, ProposalId.
        ''' </summary>
        Public Function getProjectMessages(ByVal iListType As Integer, ByVal sMsgTypes As String, ByVal oProposalId As Object,
                Optional ByVal i4 As Integer = 0, Optional ByVal i5 As Integer = 0, Optional ByVal i6 As Integer = 0, Optional ByVal s7 As String = "",
                Optional ByVal s8 As String = "", Optional ByVal sOrderBy As String = "", Optional ByVal bDescending As Boolean = False,
                Optional ByVal i11 As Integer = 0, Optional ByVal s12 As String = "", Optional ByVal dFrom As Date = #1/1/1900#,
                Optional ByVal dTo As Date = #1/1/1900#, Optional ByVal i15 As Integer = 0, Optional ByVal i16 As Integer = 0,
                Optional ByVal i17 As Integer = 0, Optional ByVal iScrutiny As Integer = 0, Optional ByVal s19 As String = "") As DataSet
            Return BP_Rows.AsDataSet(Db.Table("SELECT p.DocId, p.DocId AS MsgId, p.ProposalId, p.FileNo, p.TempNo FROM B_ProjectDetails p " &
                "WHERE p.ProposalId = @p0 OR p.ParentProposalId = @p0 ORDER BY p.DocId DESC", CLng(Val(If(oProposalId, 0)))))
        End Function

        ''' <summary>
        ''' Proposals for the lists and consoles: the proposal's columns with MsgId (its message), State
        ''' (the message's state), DwgSubStatus (BP_Proposal_Status), FlowID and Remarks (the message's
        ''' last flow). Filters: the applicant (the architect), oApplicantId or oAppTypeID (the
        ''' session's AppTypeID, the logged-in applicant, which AllProposals also passes as the
        ''' applicant of its challans and console lists) when above 0; PersonPostID, a post the
        ''' message was sent to, when no applicant is given (as the officers' console passes it; the
        ''' applicant's own lists are not narrowed by it); the folder (AllProposals' window: 1 the
        ''' rejected files, message state 2; 2 the approved ones, state 3; else sStates, the message
        ''' states "0", "50", "1,2,4"); sDwgSubStatus, drawing sub-statuses; oProposalId when above 0.
        ''' </summary>
        Public Shared Function GetProposalList(ByVal iListType As Integer, Optional ByVal iFolder As Integer = 0, Optional ByVal oApplicantId As Object = -1,
                Optional ByVal oAppTypeID As Object = -1, Optional ByVal PersonPostID As String = "", Optional ByVal sStates As String = "",
                Optional ByVal iScrutiny As Integer = 0, Optional ByVal sDwgSubStatus As String = "", Optional ByVal sProjectTypes As String = "",
                Optional ByVal sOrderBy As String = "ProposalId", Optional ByVal bDescending As Boolean = False,
                Optional ByVal dFrom As Date = #1/1/1900#, Optional ByVal dTo As Date = #1/1/1900#, Optional ByVal s14 As String = "",
                Optional ByVal s15 As String = "", Optional ByVal i16 As Integer = -1, Optional ByVal d17 As Date = #1/1/1900#,
                Optional ByVal d18 As Date = #1/1/1900#, Optional ByVal s19 As String = "", Optional ByVal s20 As String = "",
                Optional ByVal i21 As Integer = -1, Optional ByVal sCaseTrack As String = "", Optional ByVal oProposalId As Object = -1,
                Optional ByVal i24 As Integer = -1, Optional ByVal s25 As String = "", Optional ByVal s26 As String = "",
                Optional ByVal s27 As String = "", Optional ByVal eFilter1 As enFilterType = enFilterType.Equal, Optional ByVal i29 As Integer = -1,
                Optional ByVal eFilter2 As enFilterType = enFilterType.Equal, Optional ByVal i31 As Integer = -1, Optional ByVal i32 As Integer = -1,
                Optional ByVal s33 As String = "", Optional ByVal s34 As String = "", Optional ByVal s35 As String = "",
                Optional ByVal s36 As String = "", Optional ByVal b37 As Boolean = False, Optional ByVal b38 As Boolean = False,
                Optional ByVal i39 As Integer = -1, Optional ByVal s40 As String = "", Optional ByVal s41 As String = "") As DataTable
            Dim sState As String = "COALESCE((SELECT m.State FROM VMsgDocument m WHERE m.DocID = p.DocId), 0)"
            Dim sDwg As String = "COALESCE((SELECT s.DwgSubStatus FROM BP_Proposal_Status s WHERE s.ProposalID = p.ProposalId LIMIT 1), 0)"
            Dim sFlow As String = "COALESCE((SELECT MAX(f.FlowId) FROM VMsgFlow f WHERE f.MsgId = p.DocId), 0)"
            Dim sRemarks As String = "COALESCE((SELECT f.Remarks FROM VMsgFlow f WHERE f.MsgId = p.DocId ORDER BY f.FlowId DESC LIMIT 1), '')"
            Dim lApplicantId As Long = CLng(Val(If(oApplicantId, 0)))
            If lApplicantId <= 0 Then lApplicantId = CLng(Val(If(oAppTypeID, 0)))
            Dim lPostId As Long = CLng(Val(If(PersonPostID, "")))
            Dim lProposalId As Long = CLng(Val(If(oProposalId, 0)))
            Dim oValues As New List(Of Object)
            Dim sWhere As String = ""
            If lApplicantId > 0 Then
                sWhere &= " AND p.ApplicantId = @p" & oValues.Count
                oValues.Add(lApplicantId)
            ElseIf lPostId > 0 Then
                sWhere &= " AND EXISTS (SELECT 1 FROM VMsgFlow tf JOIN VMsgFlowTarget tt ON tt.FlowId = tf.FlowId WHERE tf.MsgId = p.DocId AND tt.TargetPostId = @p" & oValues.Count & ")"
                oValues.Add(lPostId)
            End If
            If iFolder = 1 Then sStates = CStr(CSMsgFLow.clsMsgCommon.MsgState.Psstarch)
            If iFolder = 2 Then sStates = CStr(CSMsgFLow.clsMsgCommon.MsgState.Closed)
            If lProposalId > 0 Then
                sWhere &= " AND p.ProposalId = @p" & oValues.Count
                oValues.Add(lProposalId)
            End If
            Dim sList As String = BP_Rows.NumberList(sStates)
            If sList IsNot Nothing Then sWhere &= " AND " & sState & " IN (" & sList & ")"
            sList = BP_Rows.NumberList(sDwgSubStatus)
            If sList IsNot Nothing Then sWhere &= " AND " & sDwg & " IN (" & sList & ")"
            Return Db.Table("SELECT * FROM (SELECT p.*, p.DocId AS MsgId, " & sState & " AS State, " & sDwg & " AS DwgSubStatus, " & sFlow & " AS FlowID, " &
                sRemarks & " AS Remarks FROM B_ProjectDetails p WHERE 1 = 1" & sWhere & ") q" & BP_Rows.TableOrderBy(sOrderBy, bDescending, "ProposalId", "B_ProjectDetails"), oValues.ToArray())
        End Function
    End Class
End Namespace
