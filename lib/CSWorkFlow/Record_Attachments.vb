Imports RALNETEC.DataAccess

Namespace CSWorkFlow
    ''' <summary>
    ''' A file attached to a record other than the message itself (table Record_Attachments): a
    ''' note-sheet remark, a site visit, site photographs, an affidavit, a condition, a challan, the
    ''' structural and fire drawings of a message... The record is ReferenceId of type RecordType
    ''' and subtype RecordSubType (e.g. 4/1 site-visit photos of visit ReferenceId, 5/1-4 the north,
    ''' south, east and west site photographs, 6/1 structural and 6/2 fire drawings of message
    ''' ReferenceId, 2/1 note-sheet remarks, 9 challans), FlowId a further key (the remark, the
    ''' condition, the affidavit line; 3 for drawings and photos), ProposalId the proposal.
    ''' Attachment is the file's path under the upload folder, VirtualPath the path it was copied to.
    ''' The pages use RecordType and RecordSubType both as the enums below and as the values of the
    ''' record being saved (Record_Attachments.RecordType.X and obj.RecordType = n), which one member
    ''' can only be as a Shared property: each request thread keeps its own value, which Save and
    ''' Update write.
    ''' </summary>
    Public Class Record_Attachments

        ''' <summary>Record types that the pages name (the others they pass as numbers).</summary>
        Public Enum enRecordType
            StructuralDrawingAttachID = 6
            ''' <summary>A developer's registration, also used as a message's source class (Message.MsgSrcClsId).</summary>
            DevloperRegistration = 10
        End Enum

        ''' <summary>Record subtypes that the pages name.</summary>
        Public Enum enRecordSubType
            StructuralDrawingAttachID = 1
        End Enum

        ''' <summary>Order of GetRecordAttachment's rows: NONE by AttachID, Ascending by the given column.</summary>
        Public Enum SortOrd
            NONE = 0
            Ascending = 1
        End Enum

        <ThreadStatic> Private Shared m_RecordType As enRecordType
        <ThreadStatic> Private Shared m_RecordSubType As enRecordSubType

        ''' <summary>Type of the record being saved (see the class remarks), an enRecordType or any record-type number.</summary>
        Public Shared Property RecordType As enRecordType
            Get
                Return m_RecordType
            End Get
            Set(ByVal value As enRecordType)
                m_RecordType = value
            End Set
        End Property

        ''' <summary>Subtype of the record being saved (see the class remarks).</summary>
        Public Shared Property RecordSubType As enRecordSubType
            Get
                Return m_RecordSubType
            End Get
            Set(ByVal value As enRecordSubType)
                m_RecordSubType = value
            End Set
        End Property

        ''' <summary>A new attachment; the request's RecordType and RecordSubType start again at 0.</summary>
        Public Sub New()
            m_RecordType = 0
            m_RecordSubType = 0
        End Sub

        Public Property AttachID As Integer
        Public Property ReferenceId As Long
        Public Property FlowId As Long
        Public Property ProposalId As Long
        Public Property AttachedFileName As String = ""
        Public Property Attachment As String = ""
        ''' <summary>The user who attached it, as the session gave it.</summary>
        Public Property AttachedBy As String = ""
        Public Property AttachedOn As Date = FlowData.NoDate
        Public Property Extension As String = ""
        Public Property AttachmentSize As Long
        Public Property Remarks As String = ""
        Public Property Latitude As String = ""
        Public Property Longitude As String = ""
        Public Property VirtualPath As String = ""

        ''' <summary>Adds the attachment (each call adds a new row); returns its AttachID, which is also set.</summary>
        Public Function Save() As Integer
            If AttachedOn.Year <= 1900 Then AttachedOn = Now
            AttachID = CInt(Db.Insert("INSERT INTO Record_Attachments (ReferenceId, RecordType, RecordSubType, FlowId, ProposalId, AttachedFileName, " &
                "Attachment, AttachedBy, AttachedOn, Extension, AttachmentSize, Remarks, Latitude, Longitude, VirtualPath) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14)",
                ReferenceId, CInt(RecordType), CInt(RecordSubType), FlowId, ProposalId, If(AttachedFileName, ""), If(Attachment, ""),
                If(AttachedBy, ""), AttachedOn, If(Extension, ""), AttachmentSize, If(Remarks, ""), If(Latitude, ""), If(Longitude, ""),
                If(VirtualPath, "")))
            Return AttachID
        End Function

        ''' <summary>Saves the attachment of this AttachID.</summary>
        Public Sub Update()
            Db.Execute("UPDATE Record_Attachments SET ReferenceId = @p1, RecordType = @p2, RecordSubType = @p3, FlowId = @p4, ProposalId = @p5, " &
                "AttachedFileName = @p6, Attachment = @p7, AttachedBy = @p8, AttachedOn = @p9, Extension = @p10, AttachmentSize = @p11, " &
                "Remarks = @p12, Latitude = @p13, Longitude = @p14, VirtualPath = @p15 WHERE AttachID = @p0",
                AttachID, ReferenceId, CInt(RecordType), CInt(RecordSubType), FlowId, ProposalId, If(AttachedFileName, ""), If(Attachment, ""),
                If(AttachedBy, ""), AttachedOn, If(Extension, ""), AttachmentSize, If(Remarks, ""), If(Latitude, ""), If(Longitude, ""),
                If(VirtualPath, ""))
        End Sub

        ''' <summary>Loads the attachment of that ID into this object (and its type and subtype into RecordType, RecordSubType); returns this object.</summary>
        Public Function GetRecordAttachmentById(ByVal oAttachID As Object) As Record_Attachments
            Dim dt As DataTable = Db.Table("SELECT AttachID, ReferenceId, FlowId, ProposalId, AttachedFileName, Attachment, AttachedBy, AttachedOn, " &
                "Extension, AttachmentSize, Remarks, Latitude, Longitude, VirtualPath, RecordType AS TypeOfRecord, RecordSubType AS SubTypeOfRecord " &
                "FROM Record_Attachments WHERE AttachID = @p0", FlowData.Num(oAttachID))
            If dt.Rows.Count > 0 Then
                Db.Fill(Me, dt.Rows(0))
                RecordType = CType(FlowData.Num(dt.Rows(0)("TypeOfRecord")), enRecordType)
                RecordSubType = CType(FlowData.Num(dt.Rows(0)("SubTypeOfRecord")), enRecordSubType)
            End If
            Return Me
        End Function

        ''' <summary>
        ''' Attachments of records: of that record (oReferenceId; 0 or less: any), type (oRecordType;
        ''' 0 or less: any), subtype (oRecordSubType: a number or a list such as "1,2"; "" or -1: any),
        ''' further key (oFlowId; "", 0 or less: any), proposal (oProposalId; 0 or less: any), version
        ''' (iVersionID; -1: any) and extension (sExtension; "": any), ordered by the column sOrderBy
        ''' (by AttachID when none). Columns: those of table Record_Attachments.
        ''' </summary>
        Public Function GetRecordAttachment(ByVal oReferenceId As Object, Optional ByVal oRecordType As Object = -1,
                Optional ByVal oRecordSubType As Object = "", Optional ByVal oFlowId As Object = "", Optional ByVal oProposalId As Object = 0,
                Optional ByVal iVersionID As Integer = -1, Optional ByVal sExtension As String = "", Optional ByVal sOrderBy As String = "",
                Optional ByVal eSort As SortOrd = SortOrd.NONE) As DataSet
            Dim sSql As String = "SELECT * FROM Record_Attachments WHERE (@p0 <= 0 OR ReferenceId = @p0) AND (@p1 <= 0 OR RecordType = @p1) " &
                "AND (@p2 <= 0 OR FlowId = @p2) AND (@p3 <= 0 OR ProposalId = @p3) AND (@p4 = -1 OR VersionID = @p4) " &
                "AND (@p5 = '' OR lower(Extension) = lower(@p5))"
            Dim sSubTypes As String = FlowData.IdList(oRecordSubType)
            If sSubTypes <> "" Then sSql &= " AND RecordSubType IN (" & sSubTypes & ")"
            If Trim(If(sOrderBy, "")) <> "" Then
                sSql &= FlowData.OrderBy(sOrderBy, False, "AttachID") & ", AttachID"
            Else
                sSql &= " ORDER BY AttachID"
            End If
            Return FlowData.AsDataSet(Db.Table(sSql, FlowData.Num(oReferenceId), FlowData.Num(oRecordType), FlowData.Num(oFlowId),
                FlowData.Num(oProposalId), iVersionID, If(sExtension, "")))
        End Function

        ''' <summary>How many attachments match (the same filters as GetRecordAttachment).</summary>
        Public Function GetAttachmentCounts(ByVal oReferenceId As Object, ByVal oProposalId As Object, ByVal oRecordType As Object,
                Optional ByVal oRecordSubType As Object = "") As Integer
            Return GetRecordAttachment(oReferenceId, oRecordType, oRecordSubType, "", oProposalId).Tables(0).Rows.Count
        End Function

        ''' <summary>Deletes the attachment of that ID (sDeletedBy is accepted for the callers).</summary>
        Public Sub DeleteByRecordAttachID(ByVal oAttachID As Object, Optional ByVal sDeletedBy As String = "")
            Db.Execute("DELETE FROM Record_Attachments WHERE AttachID = @p0", FlowData.Num(oAttachID))
        End Sub

        ''' <summary>Deletes the attachments of a record of that type (4 by default: the photographs of a site visit).</summary>
        Public Sub DeleteByReferenceId(ByVal oReferenceId As Object, Optional ByVal iRecordType As Integer = 4)
            Db.Execute("DELETE FROM Record_Attachments WHERE ReferenceId = @p0 AND RecordType = @p1", FlowData.Num(oReferenceId), iRecordType)
        End Sub

        ''' <summary>Records the path (under the upload folder) the attachment was copied to.</summary>
        Public Sub UpdateRecordVitualPath(ByVal oAttachID As Object, ByVal sVirtualPath As String)
            Db.Execute("UPDATE Record_Attachments SET VirtualPath = @p1 WHERE AttachID = @p0", FlowData.Num(oAttachID), If(sVirtualPath, ""))
        End Sub
    End Class
End Namespace
