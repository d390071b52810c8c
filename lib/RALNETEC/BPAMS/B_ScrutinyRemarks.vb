Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' A note-sheet (scrutiny) remark on a proposal's file: the pages key it by the message
    ''' (ProposalId holds the message ID they pass), with its text (Remarks plain, Description as
    ''' entered), date, kind (NoType, a clsEnums.enRemarksType value), author and language.
    ''' </summary>
    Public Class B_ScrutinyRemarks
        Public Property Id As Integer
        Public Property ProposalId As Integer
        Public Property Remarks As String = ""
        Public Property Description As String = ""
        Public Property RemarksDate As Date = #1/1/1900#
        Public Property NoType As Integer
        Public Property AuthorityId As Integer
        Public Property LanguageId As Integer

        ''' <summary>Loads the remark of that ID into this object.</summary>
        Public Sub GetMyDetail(ByVal oId As Object)
            BP_Rows.Load(Me, "SELECT * FROM B_ScrutinyRemarks WHERE Id = @p0", CLng(Val(If(oId, 0))))
        End Sub

        ''' <summary>Writes the text of the remark of that ID (and its language when iLanguageId is 0 or more).</summary>
        Public Sub UpdateById(ByVal oId As Object, Optional ByVal iLanguageId As Integer = -1)
            Db.Execute("UPDATE B_ScrutinyRemarks SET Remarks = @p0, Description = @p1, LanguageId = CASE WHEN @p2 >= 0 THEN @p2 ELSE LanguageId END WHERE Id = @p3",
                If(Remarks, ""), If(Description, ""), iLanguageId, CLng(Val(If(oId, 0))))
        End Sub

        ''' <summary>Adds this remark; Id holds its new ID.</summary>
        Public Function Save() As Integer
            Id = 0
            Return CInt(BP_Rows.Insert(Me, "B_ScrutinyRemarks", "Id"))
        End Function

        ''' <summary>
        ''' The remarks of a message, oldest first: of a kind (iNoType 0 or more), by an author
        ''' (above 0) and in a language (0 or more), each with its author's name (AutorityName).
        ''' </summary>
        Public Function GetScrutinyRemarks(ByVal oMessageId As Object, Optional ByVal iNoType As Integer = -1, Optional ByVal oAuthorityId As Object = -1,
                Optional ByVal iLanguageId As Integer = -1, Optional ByVal i5 As Integer = -1, Optional ByVal sFlowId As String = "") As DataTable
            Dim sSql As String = "SELECT r.*, e.Name AS AutorityName FROM B_ScrutinyRemarks r LEFT JOIN Expert e ON e.ExpertID = r.AuthorityId WHERE r.ProposalId = @p0"
            If iNoType >= 0 Then sSql &= " AND r.NoType = @p1"
            If Val(If(oAuthorityId, 0)) > 0 Then sSql &= " AND r.AuthorityId = @p2"
            If iLanguageId >= 0 Then sSql &= " AND r.LanguageId = @p3"
            Return Db.Table(sSql & " ORDER BY r.RemarksDate, r.Id", CLng(Val(If(oMessageId, 0))), iNoType, CLng(Val(If(oAuthorityId, 0))), iLanguageId)
        End Function

        ''' <summary>The remarks of a proposal or its message of the kinds listed ("1,2,12"), with AutorityName, oldest first.</summary>
        Public Function GetScrutinyRemarksByProposalId(ByVal oProposalId As Object, Optional ByVal sNoTypes As String = "", Optional ByVal i3 As Integer = -1,
                Optional ByVal i4 As Integer = -1, Optional ByVal i5 As Integer = -1, Optional ByVal oMessageId As Object = -1) As DataTable
            Dim sSql As String = "SELECT r.*, e.Name AS AutorityName FROM B_ScrutinyRemarks r LEFT JOIN Expert e ON e.ExpertID = r.AuthorityId WHERE r.ProposalId IN (@p0, @p1)"
            Dim sList As String = BP_Rows.NumberList(sNoTypes)
            If sList IsNot Nothing Then sSql &= " AND r.NoType IN (" & sList & ")"
            Return Db.Table(sSql & " ORDER BY r.RemarksDate, r.Id", CLng(Val(If(oProposalId, 0))), CLng(Val(If(oMessageId, 0))))
        End Function
    End Class
End Namespace
