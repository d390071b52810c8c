Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' The document checklist: the master documents (NT_DocumentMaster: which case types, document
    ''' types and departments each applies to) and, per proposal, the state of each document
    ''' (NT_DocumentChecklist: attached, verified, validated, pages, remarks), joined with the latest
    ''' file attached for it (NT_DocumentAttachment).
    ''' </summary>
    Public Class NT_DocumentMaster

        ''' <summary>The kind of document list. A document's own DocumentType is 1 to 5.</summary>
        Public Enum DocumentType
            All = 0
            Mandatory = 1
            [Optional] = 2
            Optional_Document = 2
            Additional = 3
            NOC_Document = 4
            Affidavit_Document = 5
            ''' <summary>The documents received at inward: mandatory ones.</summary>
            Inward = 6
            ''' <summary>The optional documents (of the ID list the caller gives).</summary>
            Optional1 = 7
            ''' <summary>The attached documents of the document type given as first argument.</summary>
            AllBPIndentRelatedCheckListID = 8
        End Enum

        ''' <summary>Document group filter: All and None list every group.</summary>
        Public Enum DocumentGroup
            All = -1
            None = 0
        End Enum

        ''' <summary>
        ''' The checklist of a case type: one row per master document with DocumentID, DocumentName,
        ''' OtherLang_Name, DocumentType, DocumentGroupID, SortID, ObjectionRequire and, for proposal
        ''' oProposalID (-1: none; its row of that case type, else one without or of another case type), AttachedFlag, VerifiedFlag, ValidateFlag, PageNo, PageToNo, Remarks,
        ''' RemarkBy, RemarkDate, VersionNo, Attachment (path of the latest file), AttachmentFileName and
        ''' AttachID. Filters: oDocumentType (DocumentType), iDocumentGroup (&gt; 0), lDocumentID (&gt; 0),
        ''' oDeptID (&gt; 0: documents of that department or of all), sDocumentIDs (a list of IDs).
        ''' bByReceipt: only the documents received (ValidateFlag) if bReceived, else those not received. sOrderBy
        ''' is a list of columns (NTDM.DocumentID, SortID, ...). The other flags do not narrow the list.
        ''' </summary>
        Public Function GetDocumentCheckList(ByVal oCaseType As Object, ByVal oDocumentType As Object, ByVal oProposalID As Object,
                Optional ByVal b4 As Boolean = False, Optional ByVal i5 As Integer = 0, Optional ByVal iDocumentGroup As Integer = 0,
                Optional ByVal lDocumentID As Long = -1, Optional ByVal sOrderBy As String = "", Optional ByVal iSortOrder As Integer = 1,
                Optional ByVal b10 As Boolean = False, Optional ByVal b11 As Boolean = True, Optional ByVal oDeptID As Object = -1,
                Optional ByVal bByReceipt As Boolean = False, Optional ByVal bReceived As Boolean = True, Optional ByVal b15 As Boolean = False,
                Optional ByVal b16 As Boolean = True, Optional ByVal i17 As Integer = 0, Optional ByVal sDocumentIDs As String = "",
                Optional ByVal b19 As Boolean = False, Optional ByVal b20 As Boolean = False, Optional ByVal b21 As Boolean = False,
                Optional ByVal i22 As Integer = -1, Optional ByVal i23 As Integer = -1, Optional ByVal i24 As Integer = -1,
                Optional ByVal s25 As String = "", Optional ByVal i26 As Integer = -1, Optional ByVal s27 As String = "",
                Optional ByVal s28 As String = "", Optional ByVal s29 As String = "", Optional ByVal s30 As String = "",
                Optional ByVal s31 As String = "", Optional ByVal i32 As Integer = 0, Optional ByVal i33 As Integer = 0,
                Optional ByVal i34 As Integer = -1, Optional ByVal i35 As Integer = -1, Optional ByVal i36 As Integer = -1,
                Optional ByVal i37 As Integer = -1) As DataSet
            Dim sCase As String = Trim(ToText(oCaseType))
            Dim iFirst As Integer = CInt(Val(sCase))
            Dim iType As Integer = CInt(Val(ToText(oDocumentType)))
            Dim lProposalID As Long = CLng(Val(ToText(oProposalID)))
            Dim iDept As Integer = CInt(Val(ToText(oDeptID)))
            Dim sWhere As String = ""
            Select Case iType
                Case DocumentType.All
                Case DocumentType.Inward
                    sWhere &= " AND M.DocumentType IN (1, 6)"
                Case DocumentType.Optional1
                    sWhere &= " AND M.DocumentType IN (2, 7)"
                Case DocumentType.AllBPIndentRelatedCheckListID
                    ' the first argument is the document type; only attached documents
                    sWhere &= " AND M.DocumentType = @p3 AND IFNULL(C.AttachedFlag, 0) = 1"
                    sCase = ""
                Case Else
                    sWhere &= " AND M.DocumentType = @p1"
            End Select
            If sCase <> "" Then sWhere &= " AND (IFNULL(M.CaseType, '') = '' OR (',' || REPLACE(M.CaseType, ' ', '') || ',') LIKE '%,' || @p0 || ',%')"
            If iDocumentGroup > 0 Then sWhere &= " AND M.DocumentGroupID = @p4"
            If lDocumentID > 0 Then sWhere &= " AND M.DocumentID = @p5"
            If iDept > 0 Then sWhere &= " AND IFNULL(M.DeptID, 0) IN (0, @p6)"
            If Trim(If(sDocumentIDs, "")) <> "" Then sWhere &= " AND M.DocumentID IN (" & clsDataAccessFunctions.IdList(sDocumentIDs) & ")"
            ' bByReceipt: only the documents received (bReceived True) or not yet received (bReceived False): the receiver's ValidateFlag
            If bByReceipt Then sWhere &= " AND IFNULL(C.ValidateFlag, 0) = @p7"
            Dim sSql As String =
                "SELECT * FROM (SELECT M.DocumentID, M.DocumentName, M.OtherLang_Name, M.DocumentType, M.DocumentGroupID, M.SortID, M.CaseType, " &
                "M.DeptID, M.ObjectionRequire, IFNULL(C.AttachedFlag, 0) AS AttachedFlag, IFNULL(C.VerifiedFlag, 0) AS VerifiedFlag, " &
                "IFNULL(C.ValidateFlag, 0) AS ValidateFlag, IFNULL(C.PageNo, 0) AS PageNo, IFNULL(C.PageToNo, 0) AS PageToNo, " &
                "IFNULL(C.Remarks, '') AS Remarks, IFNULL(C.RemarkBy, '') AS RemarkBy, C.RemarkDate, IFNULL(C.VersionNo, '') AS VersionNo, " &
                "IFNULL(A.AttachmentPath, '') AS Attachment, IFNULL(A.AttachedFileName, '') AS AttachmentFileName, IFNULL(A.AttachID, 0) AS AttachID " &
                "FROM NT_DocumentMaster M " &
                "LEFT JOIN NT_DocumentChecklist C ON C.rowid = (SELECT X.rowid FROM NT_DocumentChecklist X WHERE X.ProposalID = @p2 AND X.DocumentID = M.DocumentID " &
                "ORDER BY (X.CaseType = @p0) DESC, (X.CaseType = '') DESC, X.rowid LIMIT 1) " &
                "LEFT JOIN NT_DocumentAttachment A ON A.AttachID = (SELECT MAX(AttachID) FROM NT_DocumentAttachment X WHERE X.ProposalID = @p2 AND X.DocumentId = M.DocumentID) " &
                "WHERE 1 = 1" & sWhere & ") AS NTDM" & clsDataAccessFunctions.OrderBy(sOrderBy, "SortID", iSortOrder)
            Dim dt As DataTable = Db.Table(sSql, sCase, iType, lProposalID, iFirst, iDocumentGroup, lDocumentID, iDept, If(bReceived, 1, 0))
            dt.TableName = "NT_DocumentMaster"
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return ds
        End Function

        ''' <summary>GetDocumentCheckList for the documents of the ID list sDocumentIDs ("12,13").</summary>
        Public Function GetAttachedDocumentCheckListById(ByVal oCaseType As Object, ByVal oDocumentType As Object, ByVal oProposalID As Object,
                Optional ByVal b4 As Boolean = False, Optional ByVal i5 As Integer = 0, Optional ByVal iDocumentGroup As Integer = 0,
                Optional ByVal sDocumentIDs As String = "", Optional ByVal sOrderBy As String = "", Optional ByVal iSortOrder As Integer = 1,
                Optional ByVal b10 As Boolean = False, Optional ByVal b11 As Boolean = True, Optional ByVal oDeptID As Object = -1,
                Optional ByVal bByReceipt As Boolean = False, Optional ByVal bReceived As Boolean = True, Optional ByVal b15 As Boolean = False,
                Optional ByVal b16 As Boolean = True) As DataSet
            If Trim(If(sDocumentIDs, "")) = "" Then sDocumentIDs = "-1"
            Return GetDocumentCheckList(oCaseType, oDocumentType, oProposalID, b4, i5, iDocumentGroup, -1, sOrderBy, iSortOrder, b10, b11, oDeptID,
                                        bByReceipt, bReceived, b15, b16, 0, sDocumentIDs)
        End Function

        ''' <summary>
        ''' Records the state of document oDocumentID for the proposal and case type (NT_DocumentChecklist:
        ''' a follow-on application's case type keeps its own rows): attached, verified and validated
        ''' flags, page range, department, remarks and version. Values that are Nothing or not numbers count as 0.
        ''' </summary>
        Public Sub SaveDocmentCheckList(ByVal oProposalID As Object, ByVal oDocumentID As Object, ByVal oAttachedFlag As Object, ByVal oVerifiedFlag As Object,
                Optional ByVal oPageNo As Object = 0, Optional ByVal oCaseType As Object = "", Optional ByVal oValidateFlag As Object = 0,
                Optional ByVal oDeptID As Object = 0, Optional ByVal oPageToNo As Object = 0, Optional ByVal s10 As String = "",
                Optional ByVal sRemarkBy As String = "", Optional ByVal sRemarks As String = "", Optional ByVal sVersionNo As String = "",
                Optional ByVal o14 As Object = Nothing, Optional ByVal o15 As Object = Nothing, Optional ByVal o16 As Object = Nothing,
                Optional ByVal o17 As Object = Nothing, Optional ByVal o18 As Object = Nothing, Optional ByVal o19 As Object = Nothing,
                Optional ByVal s20 As String = "", Optional ByVal o21 As Object = Nothing, Optional ByVal s22 As String = "",
                Optional ByVal o23 As Object = Nothing, Optional ByVal o24 As Object = Nothing)
            Dim lProposalID As Long = CLng(Val(ToText(oProposalID)))
            Dim lDocumentID As Long = CLng(Val(ToText(oDocumentID)))
            If lProposalID <= 0 OrElse lDocumentID <= 0 Then Exit Sub
            Dim oValues() As Object = {lProposalID, lDocumentID, CInt(Val(ToText(oAttachedFlag))), CInt(Val(ToText(oVerifiedFlag))),
                CInt(Val(ToText(oValidateFlag))), CInt(Val(ToText(oPageNo))), CInt(Val(ToText(oPageToNo))), CInt(Val(ToText(oDeptID))),
                Trim(ToText(oCaseType)), If(sRemarks, ""), If(sRemarkBy, ""), If(sVersionNo, ""), Now}
            If CLng(Db.Scalar("SELECT COUNT(*) FROM NT_DocumentChecklist WHERE ProposalID = @p0 AND DocumentID = @p1 AND CaseType IN (@p2, '')", lProposalID, lDocumentID, oValues(8))) > 0 Then
                ' The row of the case type, else the one an attachment made without a case type (NT_DocumentAttachment.UpdateNTDocumentChecklist).
                Db.Execute("UPDATE NT_DocumentChecklist SET AttachedFlag = @p2, VerifiedFlag = @p3, ValidateFlag = @p4, PageNo = @p5, PageToNo = @p6, " &
                           "DeptID = @p7, CaseType = @p8, Remarks = @p9, RemarkBy = @p10, VersionNo = @p11, RemarkDate = @p12 " &
                           "WHERE rowid = (SELECT rowid FROM NT_DocumentChecklist WHERE ProposalID = @p0 AND DocumentID = @p1 AND CaseType IN (@p8, '') ORDER BY CaseType = @p8 DESC LIMIT 1)", oValues)
            Else
                Db.Execute("INSERT INTO NT_DocumentChecklist (ProposalID, DocumentID, AttachedFlag, VerifiedFlag, ValidateFlag, PageNo, PageToNo, DeptID, " &
                           "CaseType, Remarks, RemarkBy, VersionNo, RemarkDate) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12)", oValues)
            End If
        End Sub

        Private Shared Function ToText(ByVal o As Object) As String
            If o Is Nothing OrElse IsDBNull(o) Then Return ""
            If TypeOf o Is [Enum] Then Return CInt(o).ToString
            Return o.ToString
        End Function
    End Class
End Namespace
