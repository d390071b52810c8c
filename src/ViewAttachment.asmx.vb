Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Data
Imports System.Xml
Imports CSWorkFlow
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
<System.Web.Services.WebService(Namespace:="TreeGrid")> _
Public Class ViewAttachment
    Inherits System.Web.Services.WebService

    <WebMethod(EnableSession:=True)> _
    Public Function GetAttachmentsList(ByVal iProposalID As Integer, ByVal ListType As Integer, ByVal iReferenceId As Integer, ByVal sCaseType As String, ByVal iDocumentType As Integer, ByVal iDepartmentID As Integer, ByVal iRecType As String, ByVal iRecSubType As String, ByVal iVersionId As String, ByVal iObjectionType As String, ByVal iConditionID As String, ByVal iCategoryType As String) As String
        Try
            Dim xmlDoc As XmlDocument
            Dim RootE1, ParentE1, ChildE1 As XmlElement
            xmlDoc = New XmlDocument()

            RootE1 = xmlDoc.CreateElement("Grid")
            xmlDoc.AppendChild(RootE1)
            RootE1.AppendChild(ServiceCommonFunctions.GetTGKey(xmlDoc))
            ParentE1 = xmlDoc.CreateElement("Body")
            RootE1.AppendChild(ParentE1)
            ChildE1 = xmlDoc.CreateElement("B")
            ParentE1.AppendChild(ChildE1)

            If ListType = 1 Then
                GetDocumentsAttachments(iProposalID, sCaseType, iDocumentType, iDepartmentID, xmlDoc, ChildE1)
            ElseIf ListType = 0 Then
                ' Both record type and subtype must have a positive numeric value; otherwise no
                ' helper runs and B stays empty.
                If Val(iRecType) > 0 And Val(iRecSubType) > 0 Then
                    ' The grouped NSEW listing is used only when IsActiveNSEWsiteVisit is
                    ' configured as non-empty and the record type compares equal to 4. Otherwise
                    ' iConditionID picks between the version-filtered lookup and the plain one.
                    If seConfigBPAMS.Config_Session.GetConfigValue("IsActiveNSEWsiteVisit") <> "" And iRecType = 4 Then
                        GetRecordsAttchments_NSEW(iProposalID, iReferenceId, iRecType, iRecSubType, xmlDoc, ChildE1)
                    Else
                        ' Only an iConditionID whose numeric value is 1 selects the
                        ' version-filtered lookup.
                        If Val(iConditionID) = 1 Then
                            GetRecordsAttchmentsCondition(iProposalID, iReferenceId, iRecType, iRecSubType, iVersionId, iObjectionType, iCategoryType, xmlDoc, ChildE1)
                        Else
                            GetRecordsAttchments(iProposalID, iReferenceId, iRecType, iRecSubType, xmlDoc, ChildE1)
                        End If
                    End If
                End If
            End If
            Return xmlDoc.InnerXml
        Catch ex As Exception
            ' A failure anywhere, including inside a helper, returns GetTGBlank instead of a
            ' partly built document.
            Return ServiceCommonFunctions.GetTGBlank
        End Try
    End Function

    Private Sub GetRecordsAttchments(ByVal iProposalID As Integer, ByVal iReferenceId As Integer, ByVal iRecType As Integer, ByVal iRecSubType As String, ByVal resourceXml As XmlDocument, ByVal B As XmlElement)
        Dim cAttachment As New Record_Attachments
        Dim DsAttachments As New DataSet
        Dim ChildE1 As XmlElement

        ' A non-positive reference id is passed on as -1, and a non-positive proposal id as 0.
        If iReferenceId < 1 Then
            iReferenceId = -1
        End If
        If iProposalID < 1 Then
            iProposalID = 0
        End If
        If Val(iRecType) > 0 And Val(iRecSubType) > 0 Then
            DsAttachments = cAttachment.GetRecordAttachment(iReferenceId, iRecType, iRecSubType, "", iProposalID)
        End If
        ' Reads as Not ((DsAttachments Is Nothing) = True), so rows are processed only when a
        ' DataSet is present.
        If Not DsAttachments Is Nothing = True Then
            If DsAttachments.Tables(0).Rows.Count > 0 Then
                For i As Integer = 0 To DsAttachments.Tables(0).Rows.Count - 1
                    ChildE1 = resourceXml.CreateElement("I")
                    ChildE1.SetAttribute("Path", DsAttachments.Tables(0).Rows(i).Item("Attachment"))
                    ChildE1.SetAttribute("FileName", DsAttachments.Tables(0).Rows(i).Item("AttachedFileName"))
                    ChildE1.SetAttribute("VirtualPath", DsAttachments.Tables(0).Rows(i).Item("VirtualPath"))
                    ChildE1.SetAttribute("RecordSubType", DsAttachments.Tables(0).Rows(i).Item("RecordSubType"))
                    B.AppendChild(ChildE1)
                Next
            End If
            ' The DataSet is released once its rows have been copied into the XML.
            DsAttachments = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Lists the attachments of the proposal's document checklist. FileName comes from
    ''' DocumentName, and VirtualPath is always blank.
    ''' </summary>
    Private Sub GetDocumentsAttachments(ByVal iProposalID As Integer, ByVal sCaseType As String, ByVal iDocumentType As Integer, ByVal iDepartmentID As Integer, ByVal resourceXml As XmlDocument, ByVal B As XmlElement)
        Dim cNTDocument As New RALNETEC.BPAMS.NT_DocumentMaster
        Dim DsAttachments As New DataSet
        Dim ChildE1 As XmlElement

        ' A document type below 1 defaults to 3.
        If iDocumentType < 1 Then iDocumentType = 3
        If iProposalID < 1 Then
            iProposalID = 0
        End If
        ' The checklist is queried only for a positive proposal id and a non-blank case type. It
        ' is ordered by DocumentID, DocumentGroupID and SortID ascending and filtered by
        ' iDepartmentID; the other arguments are fixed.
        If Val(iProposalID) > 0 And sCaseType.Trim <> "" Then
            DsAttachments = cNTDocument.GetDocumentCheckList(sCaseType, iDocumentType, iProposalID, False, 0, 0, -1, "  NTDM.DocumentID, DocumentGroupID, SortID ", System.Windows.Forms.SortOrder.Ascending, False, True, iDepartmentID, False, True, False, True, 0, "", False, False, False, -1, -1, -1, "", -1, "", "", "")
        End If
        If Not DsAttachments Is Nothing = True Then
            If DsAttachments.Tables(0).Rows.Count > 0 Then
                For i As Integer = 0 To DsAttachments.Tables(0).Rows.Count - 1
                    ' Checklist entries whose Attachment is blank after trimming are left out.
                    If Trim(DsAttachments.Tables(0).Rows(i).Item("Attachment")) <> "" Then
                        ChildE1 = resourceXml.CreateElement("I")
                        ChildE1.SetAttribute("Path", DsAttachments.Tables(0).Rows(i).Item("Attachment"))
                        ChildE1.SetAttribute("FileName", DsAttachments.Tables(0).Rows(i).Item("DocumentName"))
                        ChildE1.SetAttribute("VirtualPath", "")
                        B.AppendChild(ChildE1)
                    End If
                Next
            End If
            DsAttachments = Nothing
        End If
    End Sub
   
    ''' <summary>
    ''' A grouped variant of GetRecordsAttchments that puts a bold header row, labelled from the
    ''' IsActiveNSEWsiteVisit setting, before the files of each record subtype. Files whose subtype
    ''' has no label are left out.
    ''' </summary>
    Private Sub GetRecordsAttchments_NSEW(ByVal iProposalID As Integer, ByVal iReferenceId As Integer, ByVal iRecType As Integer, ByVal iRecSubType As String, ByVal resourceXml As XmlDocument, ByVal B As XmlElement)
        Dim cAttachment As New Record_Attachments
        Dim DsAttachments As New DataSet
        Dim ChildE1 As XmlElement
        If iReferenceId < 1 Then
            iReferenceId = -1
        End If
        If iProposalID < 1 Then
            iProposalID = 0
        End If
        If Val(iRecType) > 0 And Val(iRecSubType) > 0 Then
            DsAttachments = cAttachment.GetRecordAttachment(iReferenceId, iRecType, iRecSubType, "", iProposalID, -1, "", "RecordSubType")
        End If
        Dim iNo As Integer = 1
        Dim sOldType As String
        Dim iRow As String
        Dim sLable As String
        Dim catSubCat As String
        ' Holds entries written as label#subtype and separated by "$", for example
        ' "North#1$South#2", which getLable reads.
        catSubCat = seConfigBPAMS.Config_Session.GetConfigValue("IsActiveNSEWsiteVisit")
        If Not DsAttachments Is Nothing = True Then
            If DsAttachments.Tables(0).Rows.Count > 0 Then
                ' Starting from "-1" means the first labelled row always gets a header, unless its
                ' subtype is itself -1.
                sOldType = -1
                For i As Integer = 0 To DsAttachments.Tables(0).Rows.Count - 1
                    sLable = ""
                    iRow = DsAttachments.Tables(0).Rows(i).Item("RecordSubType")
                    ChildE1 = resourceXml.CreateElement("I")
                    sLable = getLable(iRow, catSubCat)
                    ' When no label is found for the subtype, neither the header nor the file row
                    ' is added.
                    If sLable <> "" Then
                        ChildE1.SetAttribute("FileName", sLable)
                        ChildE1.SetAttribute("FileNameClass", "boldletter")
                        ' A header is added only when the subtype differs from the previous
                        ' labelled row. Subtypes that are not consecutive in the result therefore
                        ' get a header for each run.
                        If sOldType <> iRow Then B.AppendChild(ChildE1)
                        ChildE1 = resourceXml.CreateElement("I")
                        ChildE1.SetAttribute("Path", DsAttachments.Tables(0).Rows(i).Item("Attachment"))
                        ChildE1.SetAttribute("FileName", DsAttachments.Tables(0).Rows(i).Item("AttachedFileName"))
                        ChildE1.SetAttribute("VirtualPath", DsAttachments.Tables(0).Rows(i).Item("VirtualPath"))
                        ChildE1.SetAttribute("RecordSubType", DsAttachments.Tables(0).Rows(i).Item("RecordSubType"))
                        sOldType = DsAttachments.Tables(0).Rows(i).Item("RecordSubType")
                        B.AppendChild(ChildE1)
                    End If
                Next
            End If
            DsAttachments = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Returns the label of the first "$"-separated "label#number" entry whose number equals iNo,
    ''' or "" when there is no match. A setting with no "$" in it always gives "", so a single entry
    ''' needs a trailing "$". For example, "North#1$South#2" with iNo 2 gives "South".
    ''' </summary>
    Private Function getLable(ByVal iNo As Integer, ByVal sLableCount As String) As String
        If sLableCount.Contains("$") Then
            Dim arStr As String()
            arStr = Split(sLableCount, "$")
            For i As Integer = 0 To arStr.Length - 1
                Dim arName As String()
                arName = Split(arStr(i), "#")
                If Val(arName(1)) = iNo Then
                    Return arName(0).ToCharArray
                End If
            Next
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Lists record attachments filtered by version, in the same row format as
    ''' GetRecordsAttchments. The objection and category arguments are accepted but are not used in
    ''' the lookup.
    ''' </summary>
    Private Sub GetRecordsAttchmentsCondition(ByVal iProposalID As Integer, ByVal iReferenceId As Integer, ByVal iRecType As Integer, ByVal iRecSubType As String, ByVal iVersionId As String, ByVal iObjectionType As String, ByVal iCategoryType As String, ByVal resourceXml As XmlDocument, ByVal B As XmlElement)
        Dim cAttachment As New Record_Attachments
        Dim DsAttachments As New DataSet
        Dim iRow As Integer
        Dim ChildE1 As XmlElement

        If iReferenceId < 1 Then
            iReferenceId = -1
        End If
        If iProposalID < 1 Then
            iProposalID = 0
        End If
        iRow = -1
        ' A blank version id gives -1, and otherwise its numeric value is used, so "3" becomes 3.
        If iVersionId <> "" Then
            iRow = Val(iVersionId)
        End If

        If Val(iRecType) > 0 And Val(iRecSubType) > 0 Then
            ' The lookup passes -1 as the reference id, so the normalized iReferenceId does not
            ' affect it.
            DsAttachments = cAttachment.GetRecordAttachment(-1, iRecType, iRecSubType, "", iProposalID, iRow)
        End If
        If Not DsAttachments Is Nothing = True Then
            If DsAttachments.Tables(0).Rows.Count > 0 Then
                For i As Integer = 0 To DsAttachments.Tables(0).Rows.Count - 1
                    ChildE1 = resourceXml.CreateElement("I")
                    ChildE1.SetAttribute("Path", DsAttachments.Tables(0).Rows(i).Item("Attachment"))
                    ChildE1.SetAttribute("FileName", DsAttachments.Tables(0).Rows(i).Item("AttachedFileName"))
                    ChildE1.SetAttribute("VirtualPath", DsAttachments.Tables(0).Rows(i).Item("VirtualPath"))
                    ChildE1.SetAttribute("RecordSubType", DsAttachments.Tables(0).Rows(i).Item("RecordSubType"))
                    B.AppendChild(ChildE1)
                Next
            End If
            DsAttachments = Nothing
        End If
    End Sub

End Class
