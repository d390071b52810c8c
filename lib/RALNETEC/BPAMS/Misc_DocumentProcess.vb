Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' The miscellaneous documents of a proposal: the files attached under document type 51
    ''' (NT_DocumentAttachment rows of that type).
    ''' </summary>
    Public Class Misc_DocumentProcess
        Private Const iMiscDocumentType As Integer = 51

        ''' <summary>
        ''' The miscellaneous document files of a proposal (AttachID, DocumentId, ProposalID,
        ''' AttachedFileName, AttachedOn, AttachmentPath, Extension, Status); the other arguments
        ''' (names, numbers, dates and flags of the search form) do not narrow the list.
        ''' </summary>
        Public Function GetDocumentProcessList(ByVal lProposalID As Long, Optional ByVal s2 As String = "", Optional ByVal s3 As String = "",
                                              Optional ByVal s4 As String = "-1", Optional ByVal s5 As String = "-1", Optional ByVal b6 As Boolean = False,
                                              Optional ByVal s7 As String = "-1", Optional ByVal s8 As String = "-1", Optional ByVal s9 As String = "",
                                              Optional ByVal i10 As Integer = 1, Optional ByVal i11 As Integer = -1) As DataSet
            Dim dt As DataTable = Db.Table("SELECT AttachID, DocumentId, ProposalID, AttachedFileName, AttachedOn, AttachmentPath, Extension, Status " &
                                           "FROM NT_DocumentAttachment WHERE ProposalID = @p0 AND Type = @p1 ORDER BY AttachID", lProposalID, iMiscDocumentType)
            dt.TableName = "Misc_DocumentProcess"
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return ds
        End Function
    End Class
End Namespace
