Imports RALNETEC.DataAccess
Imports CSWorkFlow

Namespace CSMsgFLow
    ''' <summary>
    ''' A file attached to a message (the drawings and documents of a proposal's docket): its name,
    ''' its path under the upload folder, who attached it and when, and its order. A value type: the
    ''' pages fill one variable and add it to VMsgDocument.Attachments once per file, each Add keeping
    ''' its own copy; VMsgDocument.Update saves the new ones (AttachID 0). Table Attachment also keeps
    ''' the message (MsgId), the virtual path the drawing was copied to (VirtualPath) and, for a
    ''' drawing replaced by a newer one, its resubmission number (Resubmit, 0 for the current one).
    ''' </summary>
    Public Structure Attachment
        Public Property AttachID As Long
        Public Property AttachedFileName As String
        ''' <summary>Path of the file under the upload folder.</summary>
        Public Property Attachment As String
        ''' <summary>The person (ExpertID) who attached it.</summary>
        Public Property AttachedBy As Long
        Public Property AttachedOn As Date
        Public Property Extension As String
        ''' <summary>Order of the file in the message; 0 marks a file taken off the list.</summary>
        Public Property AttachOrder As Integer

        ''' <summary>Deletes the attachment of that ID.</summary>
        Public Shared Sub DeleteAttachmentByAttachId(ByVal oAttachID As Object)
            Db.Execute("DELETE FROM Attachment WHERE AttachID = @p0", FlowData.Num(oAttachID))
        End Sub

        ''' <summary>
        ''' How many times the message's drawing (.dwg) was replaced (its highest resubmission number),
        ''' -1 when it has no drawing yet.
        ''' </summary>
        Public Shared Function GetAttachmentCount(ByVal oMsgId As Object) As Integer
            Dim dt As DataTable = Db.Table("SELECT COUNT(*) AS Drawings, IFNULL(MAX(Resubmit), 0) AS MaxResubmit FROM Attachment " &
                "WHERE MsgId = @p0 AND lower(Extension) = '.dwg'", FlowData.Num(oMsgId))
            If CLng(dt.Rows(0)("Drawings")) = 0 Then Return -1
            Return CInt(dt.Rows(0)("MaxResubmit"))
        End Function

        ''' <summary>The newest attachment of the message with that extension (all when it is empty), 0 when none.</summary>
        Public Shared Function GetMaxAttachID(ByVal oMsgId As Object, Optional ByVal sExtension As String = "") As Long
            Return FlowData.Num(Db.Scalar("SELECT MAX(AttachID) FROM Attachment WHERE MsgId = @p0 AND (@p1 = '' OR lower(Extension) = lower(@p1))",
                FlowData.Num(oMsgId), If(sExtension, "")))
        End Function

        ''' <summary>Marks the attachment as replaced by a newer drawing: its resubmission number.</summary>
        Public Sub Update(ByVal oAttachID As Object, ByVal iResubmit As Integer)
            Db.Execute("UPDATE Attachment SET Resubmit = @p1 WHERE AttachID = @p0", FlowData.Num(oAttachID), iResubmit)
        End Sub

        ''' <summary>Records the folder (under the upload folder) the attachment was copied to.</summary>
        Public Shared Sub UpdateVitualPath(ByVal oAttachID As Object, ByVal sVirtualPath As String)
            Db.Execute("UPDATE Attachment SET VirtualPath = @p1 WHERE AttachID = @p0", FlowData.Num(oAttachID), sVirtualPath)
        End Sub

        ''' <summary>An attachment from a row of table Attachment.</summary>
        Friend Shared Function FromRow(ByVal dr As DataRow) As Attachment
            Dim oAttachment As New Attachment
            oAttachment.AttachID = FlowData.Num(dr("AttachID"))
            oAttachment.AttachedFileName = If(IsDBNull(dr("AttachedFileName")), "", CStr(dr("AttachedFileName")))
            oAttachment.Attachment = If(IsDBNull(dr("Attachment")), "", CStr(dr("Attachment")))
            oAttachment.AttachedBy = FlowData.Num(dr("AttachedBy"))
            oAttachment.AttachedOn = FlowData.DateOf(dr("AttachedOn"))
            oAttachment.Extension = If(IsDBNull(dr("Extension")), "", CStr(dr("Extension")))
            oAttachment.AttachOrder = CInt(FlowData.Num(dr("AttachOrder")))
            Return oAttachment
        End Function

        ''' <summary>Adds this attachment to the message; returns its new AttachID.</summary>
        Friend Function Insert(ByVal lMsgId As Long) As Long
            Return Db.Insert("INSERT INTO Attachment (MsgId, AttachedFileName, Attachment, AttachedBy, AttachedOn, Extension, AttachOrder) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)", lMsgId, If(AttachedFileName, ""), If(Attachment, ""), AttachedBy,
                If(AttachedOn = Date.MinValue, Now, AttachedOn), If(Extension, ""), AttachOrder)
        End Function
    End Structure
End Namespace
