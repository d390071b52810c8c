Imports System.IO
Imports RALNETEC.BPAMS
Imports seConfigBPAMS

''' <summary>
''' The document checklist of a proposal: the master documents of its case type and document type
''' (mandatory, optional, NOC, affidavit), each with its attached and verified flags and its latest
''' attached file. The host page sets the properties, saves the ticks with saveDocumentList and
''' streams a file with DownloadAttachedFiles.
''' Columns: 0 attached, 1 serial number, 2 document, 3 attach, 4 verified, 5 validated,
''' 6 page from, 7 page to, 8 remarks, 9 attached file, 10 version.
''' </summary>
Partial Public Class DocumentChecklist
    Inherits System.Web.UI.UserControl

    ''' <summary>
    ''' Cache of the checklist rows for the current request only; it is not kept in ViewState, so
    ''' Documents fills it on first use and ChangeDocument clears it.
    ''' </summary>
    Private dtDocuments As DataTable

    ''' <summary>
    ''' Lets every property fall back to its default until the host page sets it, for example
    ''' ProposalId reads 0 and VisibleCheckBox reads True; a stored value is converted back to T
    ''' with CType.
    ''' </summary>
    Private Function GetValue(Of T)(ByVal sKey As String, ByVal oDefault As T) As T
        If ViewState(sKey) Is Nothing Then Return oDefault
        Return CType(ViewState(sKey), T)
    End Function

    ''' <summary>
    ''' A value of 0 or less makes saveDocumentList do nothing; Documents passes it to the query
    ''' only when IsPropsalChkRequired is False.
    ''' </summary>
    Public Property ProposalId() As Integer
        Get
            Return GetValue("ProposalId", 0)
        End Get
        Set(ByVal value As Integer)
            ViewState("ProposalId") = value
        End Set
    End Property

    Public Property Casetype() As String
        Get
            Return GetValue("Casetype", "")
        End Get
        Set(ByVal value As String)
            ViewState("Casetype") = value
        End Set
    End Property

    ''' <summary>NT_DocumentMaster.DocumentType of the list (1 mandatory, 2 optional, 4 NOC, 5 affidavit, 0 all).</summary>
    Public Property DocumentType() As Integer
        Get
            Return GetValue("DocumentType", 0)
        End Get
        Set(ByVal value As Integer)
            ViewState("DocumentType") = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text and turned into a number with Val wherever it is used, so "12" gives 12 and an
    ''' empty value gives 0.
    ''' </summary>
    Public Property DeptID() As String
        Get
            Return GetValue("DeptID", "")
        End Get
        Set(ByVal value As String)
            ViewState("DeptID") = value
        End Set
    End Property

    ''' <summary>Comma list of the columns shown; empty shows all.</summary>
    Public Property VisibleColumn() As String
        Get
            Return GetValue("VisibleColumn", "")
        End Get
        Set(ByVal value As String)
            ViewState("VisibleColumn") = value
        End Set
    End Property

    ''' <summary>Comma list of the columns whose inputs are read-only.</summary>
    Public Property DisableColumn() As String
        Get
            Return GetValue("DisableColumn", "")
        End Get
        Set(ByVal value As String)
            ViewState("DisableColumn") = value
        End Set
    End Property

    Public Property cssClassGrid() As String
        Get
            Return GetValue("cssClassGrid", "")
        End Get
        Set(ByVal value As String)
            ViewState("cssClassGrid") = value
        End Set
    End Property

    Public Property cssClassTable() As String
        Get
            Return GetValue("cssClassTable", "")
        End Get
        Set(ByVal value As String)
            ViewState("cssClassTable") = value
        End Set
    End Property

    Public Property GridHeight() As String
        Get
            Return GetValue("GridHeight", "")
        End Get
        Set(ByVal value As String)
            ViewState("GridHeight") = value
        End Set
    End Property

    Public Property DocNameFont_Size() As String
        Get
            Return GetValue("DocNameFont_Size", "")
        End Get
        Set(ByVal value As String)
            ViewState("DocNameFont_Size") = value
        End Set
    End Property

    ''' <summary>The caption above the list.</summary>
    Public Property ListLabel() As String
        Get
            Return GetValue("ListLabel", "")
        End Get
        Set(ByVal value As String)
            ViewState("ListLabel") = value
        End Set
    End Property

    ''' <summary>
    ''' When False, CheckBox writes "Yes" or nothing in place of inputs, so the page shows the ticks
    ''' but posts none.
    ''' </summary>
    Public Property VisibleCheckBox() As Boolean
        Get
            Return GetValue("VisibleCheckBox", True)
        End Get
        Set(ByVal value As Boolean)
            ViewState("VisibleCheckBox") = value
        End Set
    End Property

    ''' <summary>Whether the list is narrowed to the department (DeptID).</summary>
    Public Property PassAllparameter() As Boolean
        Get
            ' When False, Documents passes -1 as the department and DeptID is not used for the
            ' query.
            Return GetValue("PassAllparameter", True)
        End Get
        Set(ByVal value As Boolean)
            ViewState("PassAllparameter") = value
        End Set
    End Property

    ''' <summary>Whether a blank checklist is shown (the pages pass False for the proposal's own ticks and files).</summary>
    Public Property IsPropsalChkRequired() As Boolean
        Get
            ' When True, Documents passes -1 as the proposal instead of ProposalId.
            Return GetValue("IsPropsalChkRequired", False)
        End Get
        Set(ByVal value As Boolean)
            ViewState("IsPropsalChkRequired") = value
        End Set
    End Property

    ''' <summary>"Yes" leaves out the documents that have no file attached.</summary>
    Public Property RemoveOptionalDocuments() As String
        Get
            Return GetValue("RemoveOptionalDocuments", "")
        End Get
        Set(ByVal value As String)
            ViewState("RemoveOptionalDocuments") = value
        End Set
    End Property

    ''' <summary>The AttachID of the file DownloadAttachedFiles sends.</summary>
    Public Property DocAttachRowID() As String
        Get
            Return GetValue("DocAttachRowID", "")
        End Get
        Set(ByVal value As String)
            ViewState("DocAttachRowID") = value
        End Set
    End Property

    Public Property bMultipleAttachFiles() As Boolean
        Get
            Return GetValue("bMultipleAttachFiles", False)
        End Get
        Set(ByVal value As Boolean)
            ViewState("bMultipleAttachFiles") = value
        End Set
    End Property

    Public Property bFileNetAttachFiles() As Boolean
        Get
            Return GetValue("bFileNetAttachFiles", False)
        End Get
        Set(ByVal value As Boolean)
            ViewState("bFileNetAttachFiles") = value
        End Set
    End Property

    ''' <summary>The documents of the list, read again after the properties change.</summary>
    Private Function Documents() As DataTable
        ' Within one request, the first call runs the query and later calls reuse the table until
        ' ChangeDocument clears it.
        If dtDocuments Is Nothing Then
            ' For example, PassAllparameter True with DeptID "7" gives 7, while PassAllparameter
            ' False gives -1 whatever DeptID holds.
            Dim iDept As Integer = If(PassAllparameter, CInt(Val(DeptID)), -1)
            Dim iProposal As Integer = If(IsPropsalChkRequired, -1, ProposalId)
            ' Only the first table of the returned DataSet is used.
            dtDocuments = New NT_DocumentMaster().GetDocumentCheckList(Casetype, DocumentType, iProposal, oDeptID:=iDept).Tables(0)
            ' The comparison is exact and case-sensitive, so "yes" keeps every row.
            If RemoveOptionalDocuments = "Yes" Then
                ' Select returns an array, so deleting rows inside this loop does not disturb the
                ' loop; rows with AttachID 0 are those with no file.
                For Each dr As DataRow In dtDocuments.Select("AttachID = 0")
                    dr.Delete()
                Next
                ' Deleted rows stay in Rows, marked Deleted, until AcceptChanges; reading their
                ' fields during render or save would fail.
                dtDocuments.AcceptChanges()
            End If
        End If
        Return dtDocuments
    End Function

    ''' <summary>Reads the list again, for a new case type or department.</summary>
    Public Sub ChangeDocument()
        ' The next call to Documents runs the query again with the current property values.
        dtDocuments = Nothing
    End Sub

    ''' <summary>Saves the attached and verified ticks posted for each document of the list (a hidden or disabled column keeps its stored ticks).</summary>
    Public Sub saveDocumentList()
        ' With no proposal there is nothing to save against.
        If ProposalId <= 0 Then Exit Sub
        Dim objMaster As New NT_DocumentMaster
        ' Saves the same filtered rows that Render shows, so rows dropped by
        ' RemoveOptionalDocuments are not written.
        For Each dr As DataRow In Documents().Rows
            Dim sID As String = CStr(dr("DocumentID"))
            ' A browser posts a checkbox only when it is ticked and enabled, so a missing key
            ' means 0. If the column is hidden or listed in DisableColumn, no usable input was
            ' posted and the stored flag is kept. For example, column 0 shown and enabled with the
            ' box ticked gives 1.
            Dim iAttached As Integer = If(IsColumnEnabled(0) AndAlso IsColumnVisible(0), If(Request.Form(InputName("a", sID)) Is Nothing, 0, 1), CInt(dr("AttachedFlag")))
            Dim iVerified As Integer = If(IsColumnEnabled(4) AndAlso IsColumnVisible(4), If(Request.Form(InputName("v", sID)) Is Nothing, 0, 1), CInt(dr("VerifiedFlag")))
            ' Page numbers and the validate flag are written back unchanged from the stored row;
            ' only the two ticks come from the form.
            objMaster.SaveDocmentCheckList(ProposalId, dr("DocumentID"), iAttached, iVerified, dr("PageNo"), Casetype, dr("ValidateFlag"), Val(DeptID), dr("PageToNo"))
        Next
        ' Clears the cache so a render after the save reads the saved flags.
        ChangeDocument()
    End Sub

    ''' <summary>Sends the file of DocAttachRowID to the browser, if it lies inside the upload folder.</summary>
    Public Sub DownloadAttachedFiles()
        ' Val and CLng turn DocAttachRowID into a number before it goes into the filter
        ' expression, so an empty value gives "AttachID = 0". Only files listed in the current
        ' checklist can match.
        For Each dr As DataRow In Documents().Select("AttachID = " & CLng(Val(DocAttachRowID)))
            Dim sRoot As String = Path.GetFullPath(Config_Session.UploadedFilePhysicalPath())
            ' Backslashes become forward slashes and leading slashes are removed, so Path.Combine
            ' does not treat the stored path as rooted; GetFullPath then resolves any ".."
            ' segments.
            Dim sFile As String = Path.GetFullPath(Path.Combine(sRoot, CStr(dr("Attachment")).Replace("\", "/").TrimStart("/"c)))
            ' The resolved path must begin with the upload root and the file must exist; otherwise
            ' nothing is sent.
            If sFile.StartsWith(sRoot) AndAlso File.Exists(sFile) Then
                Response.Clear()
                Response.ContentType = "application/octet-stream"
                Response.AddHeader("Content-Disposition", "attachment; filename=" & Path.GetFileName(sFile))
                Response.WriteFile(sFile)
                ' Ends the response at the first matching file, so no page markup is written after
                ' the file bytes.
                Response.End()
            End If
        Next
    End Sub

    ''' <summary>
    ''' For example, UniqueID "ctl00$chk", kind "a" and document 15 give "ctl00$chk$a15". CheckBox
    ''' writes inputs under this name and saveDocumentList reads them back by the same name.
    ''' </summary>
    Private Function InputName(ByVal sKind As String, ByVal sDocumentID As String) As String
        Return UniqueID & "$" & sKind & sDocumentID
    End Function

    Private Function IsColumnVisible(ByVal iColumn As Integer) As Boolean
        ' An empty setting shows all columns. Spaces are removed before splitting, so "0, 2,4"
        ' shows columns 0, 2 and 4 and hides column 1.
        Return VisibleColumn = "" OrElse Array.IndexOf(VisibleColumn.Replace(" ", "").Split(","c), CStr(iColumn)) >= 0
    End Function

    Private Function IsColumnEnabled(ByVal iColumn As Integer) As Boolean
        ' An empty setting splits to a single empty entry, which matches no column number, so
        ' every column is enabled.
        Return Array.IndexOf(DisableColumn.Replace(" ", "").Split(","c), CStr(iColumn)) < 0
    End Function

    ''' <summary>
    ''' Builds the table as raw HTML. The header array and each row's cell array share the column
    ''' numbers 0 to 10, so IsColumnVisible drops a header and its cells together.
    ''' </summary>
    Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        Dim sHeaders() As String = {"", "Sr. No.", "Document", "Attach", "Verified", "Validated", "Page From", "Page To", "Remarks", "Attached File", "Version"}
        If ListLabel <> "" Then writer.Write("<div class=""" & cssClassTable & """>" & HttpUtility.HtmlEncode(ListLabel) & "</div>")
        ' GridHeight is taken as a number of pixels; when set, the wrapper gets that height and
        ' scrolls.
        writer.Write("<div" & If(GridHeight <> "", " style=""overflow:auto;height:" & HttpUtility.HtmlAttributeEncode(GridHeight) & "px""", "") & ">")
        writer.Write("<table id=""" & ClientID & """ class=""" & HttpUtility.HtmlAttributeEncode(cssClassGrid) & """ border=""1"" cellspacing=""0""><tr>")
        For i As Integer = 0 To sHeaders.Length - 1
            If IsColumnVisible(i) Then writer.Write("<th>" & sHeaders(i) & "</th>")
        Next
        writer.Write("</tr>")
        Dim iRow As Integer = 0
        For Each dr As DataRow In Documents().Rows
            ' The serial number counts the rows left after filtering, starting at 1, not
            ' DocumentID.
            iRow += 1
            Dim sID As String = CStr(dr("DocumentID"))
            ' Column 3 shows the Attach link only when the column is enabled. Column 5 shows "Yes"
            ' for ValidateFlag 1. Column 9 links to the file only when AttachID is above 0. Both
            ' links call client functions named in the markup with the id.
            Dim sCells() As String = {
                CheckBox("a", sID, CInt(dr("AttachedFlag")) = 1, 0),
                CStr(iRow),
                "<span" & If(DocNameFont_Size <> "", " style=""font-size:" & HttpUtility.HtmlAttributeEncode(DocNameFont_Size) & """", "") & ">" & HttpUtility.HtmlEncode(CStr(dr("DocumentName"))) & "</span>",
                If(IsColumnEnabled(3), "<a href=""#"" onclick=""return DocAttach(" & sID & ");"">Attach</a>", ""),
                CheckBox("v", sID, CInt(dr("VerifiedFlag")) = 1, 4),
                If(CInt(dr("ValidateFlag")) = 1, "Yes", ""),
                CStr(dr("PageNo")), CStr(dr("PageToNo")),
                HttpUtility.HtmlEncode(CStr(dr("Remarks"))),
                If(CLng(dr("AttachID")) > 0, "<a href=""#"" onclick=""return DocDownload(" & CLng(dr("AttachID")) & ");"">" & HttpUtility.HtmlEncode(CStr(dr("AttachmentFileName"))) & "</a>", ""),
                HttpUtility.HtmlEncode(CStr(dr("VersionNo")))}
            writer.Write("<tr>")
            For i As Integer = 0 To sCells.Length - 1
                If IsColumnVisible(i) Then writer.Write("<td>" & sCells(i) & "</td>")
            Next
            writer.Write("</tr>")
        Next
        writer.Write("</table></div>")
    End Sub

    ''' <summary>
    ''' The column number decides whether the input is written disabled; browsers do not post
    ''' disabled inputs, which is why saveDocumentList keeps stored flags for disabled columns.
    ''' </summary>
    Private Function CheckBox(ByVal sKind As String, ByVal sDocumentID As String, ByVal bChecked As Boolean, ByVal iColumn As Integer) As String
        If Not VisibleCheckBox Then Return If(bChecked, "Yes", "")
        Return "<input type=""checkbox"" name=""" & InputName(sKind, sDocumentID) & """" & If(bChecked, " checked=""checked""", "") & If(IsColumnEnabled(iColumn), "", " disabled=""disabled""") & " />"
    End Function

End Class
