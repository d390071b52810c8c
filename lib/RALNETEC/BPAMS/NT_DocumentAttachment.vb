Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' A file attached to a checklist document of a proposal. Status 0 is a file of the current
    ''' submission; 1 a file kept from an earlier one.
    ''' </summary>
    Public Class NT_DocumentAttachment
        Public Property AttachID As Long
        Public Property DocumentId As Long
        ''' <summary>The proposal (the callers' spelling).</summary>
        Public Property ProposaID As Long
        ''' <summary>The document type of the page that attached it (51: a miscellaneous document).</summary>
        Public Property Type As Integer
        Public Property AttachedFileName As String = ""
        Public Property AttachedOn As Date = Today
        Public Property AttachmentPath As String = ""
        Public Property Extension As String = ""

        ''' <summary>
        ''' The files of a proposal's document (AttachID, DocumentId, ProposalID, Type, AttachedFileName,
        ''' AttachedOn, AttachmentPath, Extension, Status). The document type narrows the list only
        ''' when no document is given; iStatus &gt;= 0 keeps that status only.
        ''' </summary>
        Public Function GetAttachmentDetails(ByVal oProposalID As Object, ByVal oDocumentID As Object, Optional ByVal oType As Object = -1,
                                             Optional ByVal iStatus As Integer = -1) As DataSet
            Dim lDocumentID As Long = CLng(Val(If(oDocumentID, "").ToString))
            Dim iType As Integer = CInt(Val(If(oType, "").ToString))
            Dim sWhere As String = " WHERE ProposalID = @p0"
            If lDocumentID > 0 Then
                sWhere &= " AND DocumentId = @p1"
            ElseIf iType >= 0 Then
                sWhere &= " AND DocumentId = @p1 AND Type = @p2"
            End If
            If iStatus >= 0 Then sWhere &= " AND Status = @p3"
            Dim dt As DataTable = Db.Table("SELECT AttachID, DocumentId, ProposalID, Type, AttachedFileName, AttachedOn, AttachmentPath, Extension, Status FROM NT_DocumentAttachment" &
                                           sWhere & " ORDER BY AttachID", CLng(Val(If(oProposalID, "").ToString)), lDocumentID, iType, iStatus)
            dt.TableName = "NT_DocumentAttachment"
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return ds
        End Function

        ''' <summary>Adds this file (Status 0); sets AttachID.</summary>
        Public Sub Save()
            AttachID = Db.Insert("INSERT INTO NT_DocumentAttachment (DocumentId, ProposalID, Type, AttachedFileName, AttachedOn, AttachmentPath, Extension, Status) " &
                                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, 0)", DocumentId, ProposaID, Type, AttachedFileName, AttachedOn, AttachmentPath, Extension)
        End Sub

        ''' <summary>
        ''' Removes the files of a proposal's document before new ones are attached: those of status
        ''' iStatus, or all when iStatus is -1. The document type narrows it only when no document is given.
        ''' </summary>
        Public Sub DeleteByProposalID(ByVal lProposalID As Long, ByVal lDocumentID As Long, ByVal iType As Integer, Optional ByVal iStatus As Integer = -1)
            Db.Execute("DELETE FROM NT_DocumentAttachment WHERE ProposalID = @p0 AND DocumentId = @p1" &
                       If(lDocumentID > 0, "", " AND Type = @p2") & If(iStatus >= 0, " AND Status = @p3", ""),
                       lProposalID, lDocumentID, iType, iStatus)
        End Sub

        ''' <summary>Removes one file.</summary>
        Public Sub DeleteByAttachID(ByVal lAttachID As Long)
            Db.Execute("DELETE FROM NT_DocumentAttachment WHERE AttachID = @p0", lAttachID)
        End Sub

        ''' <summary>Marks the proposal's document attached (sStatus "Attached") or not (anything else) in its checklist.</summary>
        Public Sub UpdateNTDocumentChecklist(ByVal lProposalID As Long, ByVal lDocumentID As Long, ByVal sStatus As String)
            Dim iAttached As Integer = If(String.Equals(Trim(sStatus), "Attached", StringComparison.OrdinalIgnoreCase), 1, 0)
            If Db.Execute("UPDATE NT_DocumentChecklist SET AttachedFlag = @p2 WHERE ProposalID = @p0 AND DocumentID = @p1", lProposalID, lDocumentID, iAttached) = 0 Then
                Db.Execute("INSERT INTO NT_DocumentChecklist (ProposalID, DocumentID, AttachedFlag, VerifiedFlag, ValidateFlag) VALUES (@p0, @p1, @p2, 0, 0)",
                           lProposalID, lDocumentID, iAttached)
            End If
        End Sub
    End Class
End Namespace
