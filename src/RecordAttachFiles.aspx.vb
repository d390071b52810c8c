Imports System.IO
Imports FarPoint.Web.Spread
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.WebControls
Imports CSWorkFlow
Imports seConfigBPAMS

''' <summary>
''' Shows, adds, downloads and removes the file attachments of one record in a FarPoint spread grid,
''' with the record, its type and the display options all taken from the query string. Page_Load
''' fills the grid once, through fillAttachmentDetails. After that, each grid action arrives as a
''' Telerik ajax request whose argument is "Remove", "Download" or "Attachment". The grid uses fixed
''' columns: 0 holds AttachID, 1 the Download link, 2 the Remove link, 3 the file name and 4 the
''' stored path. Hidden fields carry the selected path, row index and counts between the client
''' script and the server. After every add or remove, fillHidPath rebuilds the "$$$"-joined name,
''' path and id lists from the grid.
''' </summary>
Public Class RecordAttachFiles
    Inherits System.Web.UI.Page

    ''The number of attachment to be attached is given in the querystring 'iAttachCount'.
    ''If the limit is reached no of attachments will not be added.
    ''On Remove the attachment is physically deleted and its details are deleted with DeleteByRecordAttachID.
    ''clkDownload method is defined in the aspx page.All user defined javascript methods are defined in the aspx page.

#Region "Controls"
    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents frmOtherAttachment As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents Table4 As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents lblGroupName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblMsg As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblError As Global.System.Web.UI.WebControls.Label
    Protected WithEvents trBtmAttach As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents fpOtherAttachmentFile As Global.FarPoint.Web.Spread.FpSpread
    Protected WithEvents RadAjaxManagerOther As Global.Telerik.WebControls.RadAjaxManager
    Protected WithEvents hidCount As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hisRemove As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidRemoveIndex As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidFileName As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidFilePath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAttachPagePath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAllName As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAllPath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAttachId As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAttachCount As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAttachFPCount As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Attached12 As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents hidReferenceId As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidVirtualPath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidCheckOnLoad As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDocCheckFlag As Global.System.Web.UI.WebControls.HiddenField
#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns "" rather than Nothing when the key is absent, so the .ToLower.Trim() calls
    ''' elsewhere never run on Nothing. The value "true" hides the bottom attach row and the Remove
    ''' column (column 2).
    ''' </summary>
    Public ReadOnly Property bDisable() As String
        Get
            If Request.QueryString("bDisable") Is Nothing Then
                Return ""
            Else
                Return Request.QueryString("bDisable").ToString
            End If
        End Get
    End Property
    'get the Attachment count for the attachment grid from query string 
    Public ReadOnly Property iAttachCount() As Integer
        Get
            ' Val yields 0 for a missing or non-numeric value, and 0 means no attachment limit.
            ' The same value also sets the grid height in Page_Load.
            Return Val(Request.QueryString("iAttachCount"))
        End Get
    End Property

    ''' <summary>
    ''' Read only in the record type 7 branch of fillAttachmentDetails, where it loads one
    ''' attachment by its id.
    ''' </summary>
    Public ReadOnly Property iAttachmentID() As Integer
        Get
            Return Val(Request.QueryString("iAttachmentID"))
        End Get
    End Property

    'get the error string from query string 
    Public ReadOnly Property sError() As String
        Get
            If Not Request.QueryString("sError") Is Nothing Then
                Return Request.QueryString("sError")
            Else
                Return ""
            End If
        End Get
    End Property

    'get the ival value from query string 
    Public ReadOnly Property iVal() As Integer
        Get
            If Request.QueryString("iVal") Is Nothing Then
                Return 0
            Else
                ' The value is parsed with Val, so a leading numeric part counts, for example
                ' "12abc" gives 12. It is passed on in the attachment page path.
                Return CLng(Val(Request.QueryString("iVal")))
            End If
        End Get
    End Property

    'get the iProposalId from querystring
    Public ReadOnly Property iProposalId() As Long
        Get
            If Request.QueryString("iProposalId") Is Nothing Then
                Return 0
            Else
                ' Val parses the leading number, for example "45x" gives 45. A missing key gives
                ' 0, which the save step treats as no proposal.
                Return Val(Request.QueryString("iProposalId"))
            End If
        End Get
    End Property
    'get the iReferenceId from querystring
    Public ReadOnly Property iReferenceId() As Long
        Get
            If Request.QueryString("iReferenceId") Is Nothing Then
                Return 0
            Else
                ' A positive value selects the record whose attachments are listed. 0 falls into
                ' the blank-reference handling in fillAttachmentDetails.
                Return Val(Request.QueryString("iReferenceId"))
            End If
        End Get
    End Property
    'get the iRecordType from querystring
    Public ReadOnly Property iRecordType() As Integer
        Get
            If Request.QueryString("iRecordType") Is Nothing Then
                Return 0
            Else
                Return Val(Request.QueryString("iRecordType"))
            End If
        End Get
    End Property
    'get the iRecordSubType from querystring
    Public ReadOnly Property iRecordSubType() As Integer
        Get
            If Request.QueryString("iRecordSubType") Is Nothing Then
                Return 0
            Else
                Return Val(Request.QueryString("iRecordSubType"))
            End If
        End Get
    End Property
    'get the sCheckName from querystring
    Public ReadOnly Property sCheckName() As String
        Get
            If Not Request.QueryString("CheckName") Is Nothing Then
                Return Request.QueryString("CheckName")
            Else
                Return ""
            End If
        End Get
    End Property
    'get the PhysicalFileNotDelete from querystring
    Public ReadOnly Property PhysicalFileNotDelete() As Integer
        Get
            ' A value of 1 keeps both files on disk during Remove. The database row and the grid
            ' row are still removed.
            If Request.QueryString("PhysicalFileNotDelete") Is Nothing Then
                Return 0
            Else
                Return Val(Request.QueryString("PhysicalFileNotDelete"))
            End If
        End Get
    End Property
    ''' <summary>
    ''' A value of 1 suppresses Remove links when the grid is filled or reindexed. Rows added
    ''' through "Attachment" still get a Remove link.
    ''' </summary>
    Public ReadOnly Property isOnlyNewPlotDelete() As Integer
        Get
            If Request.QueryString("isOnlyNewPlotDelete") Is Nothing Then
                Return 0
            Else
                Return Val(Request.QueryString("isOnlyNewPlotDelete"))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Latitude, longitude, remarks, attacher and flow id are copied unchanged onto each attachment
    ''' that saveall stores.
    ''' </summary>
    Public ReadOnly Property sLatitude() As String
        Get
            If Not Request.QueryString("sLatitude") Is Nothing Then
                Return Request.QueryString("sLatitude")
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property sLongitude() As String
        Get
            If Not Request.QueryString("sLongitude") Is Nothing Then
                Return Request.QueryString("sLongitude")
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property sRemarks() As String
        Get
            If Not Request.QueryString("sRemarks") Is Nothing Then
                Return Request.QueryString("sRemarks")
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' When this is empty, saveall falls back to the session user id.
    ''' </summary>
    Public ReadOnly Property sAttachedBy() As String
        Get
            If Not Request.QueryString("sAttachedBy") Is Nothing Then
                Return Request.QueryString("sAttachedBy")
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property iFlowId() As Integer
        Get
            If Request.QueryString("iFlowId") Is Nothing Then
                Return 0
            Else
                Return Val(Request.QueryString("iFlowId"))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returned as an integer and copied into hidDocCheckFlag. A value of 1 makes Page_Load load
    ''' attachments even when there is no reference id.
    ''' </summary>
    Public ReadOnly Property sAttachedOrg() As Integer
        Get
            Return Val(Request.QueryString("sAttachedOrg"))
        End Get
    End Property
    Public ReadOnly Property iHideRemove() As Integer
        Get
            ' A value of 3 hides the Remove link only for rows loaded by reference in
            ' fillAttachmentDetails.
            Return Val(Request.QueryString("iHideRemove"))
        End Get
    End Property
#End Region

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Me.Page, "")

        'Cache Clear
        Response.Expires = 0
        ' Turns off caching, so each visit asks the server for the attachment list again instead
        ' of showing a stored copy.
        Response.Cache.SetNoStore()
        Response.AppendHeader("Pragma", "no-cache")

        ' The grid is built only on the first request. Postbacks work from the state the spread
        ' keeps.
        If Not IsPostBack Then
            'assign the attachment page path
            hidAttachPagePath.Value = "CommonAttachmentFiles.aspx?ival=" & iVal

            'assign attachment flag value 
            hidDocCheckFlag.Value = sAttachedOrg
            'clear the Attachment grid
            Try
                ' Any error from clearing is ignored, because setting the row count to 0 on the
                ' next line empties the grid anyway.
                fpOtherAttachmentFile.ActiveSheetView.Rows.Clear()
            Catch ex As Exception

            End Try
            fpOtherAttachmentFile.ActiveSheetView.Rows.Count = 0
            'To get the attachment records and show in Attachment grid
            hidReferenceId.Value = iReferenceId
            ' A positive reference id loads its attachments, and bDisable "true" then makes the
            ' list read-only. A flag value of 1 loads them without a reference.
            If iReferenceId > 0 Then
                'Fill the Attachment details
                fillAttachmentDetails()
                If Not bDisable Is Nothing Then
                    If bDisable.ToLower.Trim() = "true" Then
                        trBtmAttach.Visible = False
                        fpOtherAttachmentFile.ActiveSheetView.Columns(2).Visible = False
                    End If
                End If
            ElseIf hidDocCheckFlag.Value = "1" Then
                'Fill the Attachment details
                fillAttachmentDetails()
            End If
            'find the height of the grid
            Dim ilenght As Unit
            ' Each allowed attachment gets 25 pixels of height, so iAttachCount 6 gives 150px. No
            ' limit gives a fixed 100px.
            If iAttachCount <> 0 Then
                hidAttachCount.Value = iAttachCount
                ilenght = Unit.Pixel(iAttachCount * 25)
            Else
                ilenght = Unit.Pixel(100)
            End If
            If Not sError Is Nothing Then
                If sError <> "" Then
                    ' The error text comes from the query string, so it is HTML-encoded before it
                    ' goes into the label.
                    lblMsg.Text = HttpUtility.HtmlEncode(sError)
                Else
                    lblMsg.Text = ""
                End If
            Else
                lblMsg.Text = ""
            End If

            fpOtherAttachmentFile.Height = ilenght
        End If

    End Sub

    'To fill the attachment table 
    Public Sub fillAttachmentDetails()
        ' idsrows starts as an empty table. If none of the queries below runs, it has 0 rows and
        ' the "No Attachment(s) found" message is shown.
        Dim idsrows As New DataTable
        Dim i As Integer
        Try

            If iReferenceId > 0 Then
                Dim objRecord_Attachments As New Record_Attachments
                idsrows = objRecord_Attachments.GetRecordAttachment(iReferenceId, iRecordType, iRecordSubType, "", iProposalId, -1, "", "", Nothing).Tables(0)
            End If
            ' With no reference and bDisable "true", attachments are queried with reference -1.
            ' The next block may replace this result.
            If iReferenceId < 1 And bDisable.ToLower.Trim() = "true" Then
                Dim objRecord_Attachments As New Record_Attachments
                idsrows = objRecord_Attachments.GetRecordAttachment(-1, iRecordType, iRecordSubType, "", iProposalId, -1, "", "", Nothing).Tables(0)
            End If
            ' Unless the config key CheckForiReferenceIdUseBlank equals 1, a reference id of 0 is
            ' queried again. With bDisable "true" the call is (0, -1, "-1"), which also hides the
            ' add row and the Remove column. Otherwise the call is (-1, type, subtype). When the
            ' key is 1 and bDisable is not "true", a reference of 0 leaves idsrows empty.
            If Val(Config_Session.GetConfigValue("CheckForiReferenceIdUseBlank")) <> 1 Then

                If iReferenceId = 0 Then
                    Dim objRecord_Attachments As New Record_Attachments
                    If bDisable.ToLower.Trim() = "true" Then
                        trBtmAttach.Visible = False
                        fpOtherAttachmentFile.ActiveSheetView.Columns(2).Visible = False
                        idsrows = objRecord_Attachments.GetRecordAttachment(0, -1, "-1", "", iProposalId, -1, "", "", Nothing).Tables(0)
                    Else
                        idsrows = objRecord_Attachments.GetRecordAttachment(-1, iRecordType, iRecordSubType, "", iProposalId, -1, "", "", Nothing).Tables(0)
                    End If
                End If
            End If
            Dim No As Integer = idsrows.Rows.Count
            If No > 0 Then
                fpOtherAttachmentFile.ActiveSheetView.Rows.Count = 0

                hidCount.Value = No
                With fpOtherAttachmentFile.ActiveSheetView
                    .Rows.Count = No
                    ' Each database row maps to a grid row: AttachID goes to column 0, the file
                    ' name to column 3 and the stored path to column 4.
                    For i = 0 To .Rows.Count - 1
                        .Cells(i, 0).Value = idsrows.Rows(i).Item("AttachID")
                        .Cells(i, 3).Value = idsrows.Rows(i).Item("AttachedFileName")
                        .Cells(i, 4).Value = idsrows.Rows(i).Item("Attachment")

                        ' The stored path and the virtual path are escaped with JsArg and passed
                        ' to clkDownload. They come back to the server in hisRemove and
                        ' hidVirtualPath.
                        .Cells(i, 1).CellType = New HyperLinkCellType("javascript:clkDownload('" & JsArg(idsrows.Rows(i).Item("Attachment").ToString()) & "','" & JsArg(idsrows.Rows(i).Item("VirtualPath").ToString()) & "')", "", Chr(34) & "_self" & Chr(34))
                        .Cells(i, 1).Text = "Download |"

                        If isOnlyNewPlotDelete <> 1 Then  'If isOnlyNewPlotDelete<>1 then remove button is visible
                            If iHideRemove <> 3 Then
                                ' The row index i is placed in the link. The server reads it back
                                ' from hidRemoveIndex to know which grid row to delete.
                                .Cells(i, 2).CellType = New HyperLinkCellType("javascript:clkRemove('" & JsArg(idsrows.Rows(i).Item("Attachment").ToString()) & "','" & i & "','" & JsArg(idsrows.Rows(i).Item("VirtualPath").ToString()) & "')", "", Chr(34) & "_self" & Chr(34))
                                .Cells(i, 2).Text = "Remove |"
                            End If
                        End If
                    Next
                    ' Records how many rows the grid holds for the client script.
                    hidAttachFPCount.Value = No
                End With

            Else
                lblError.Text = "No Attachment(s) found!!"
            End If

            ' For record type 7 with no reference and a nonzero iAttachmentID, the grid is
            ' replaced by the single attachment loaded by id. This holds even when rows were
            ' loaded above.
            If hidDocCheckFlag.Value = "1" Then 'If flag for attachment is 1 then Display the attachments from Plot_entity where Recordattachment were empty
                If Val(iRecordType) = 7 Then
                    If iReferenceId = 0 Then

                        If iAttachmentID <> 0 Then

                            Dim objRecord_Attachments As New Record_Attachments
                            Dim rowIndex As Integer = 0
                            ' GetRecordAttachmentById fills the object's own properties, which the
                            ' lines below then read.
                            objRecord_Attachments.GetRecordAttachmentById(Val(iAttachmentID))


                            fpOtherAttachmentFile.ActiveSheetView.Rows.Count = 0

                            With fpOtherAttachmentFile.ActiveSheetView
                                hidCount.Value = 1
                                ' hidCount was just set to "1", so the grid gets exactly one row,
                                ' at index 0.
                                .Rows.Count = hidCount.Value
                                .Cells(rowIndex, 0).Value = objRecord_Attachments.AttachID.ToString()
                                .Cells(rowIndex, 3).Value = objRecord_Attachments.AttachedFileName.ToString()
                                .Cells(rowIndex, 4).Value = objRecord_Attachments.Attachment.ToString()

                                .Cells(rowIndex, 1).CellType = New HyperLinkCellType("javascript:clkDownload('" & JsArg(objRecord_Attachments.Attachment.ToString()) & "','" & JsArg(objRecord_Attachments.VirtualPath.ToString()) & "')", "", Chr(34) & "_self" & Chr(34))
                                .Cells(rowIndex, 1).Text = "Download |"

                                If isOnlyNewPlotDelete <> 1 Then 'If isOnlyNewPlotDelete<>1 then remove button is visible
                                    ' Unlike the by-reference rows, this Remove link does not
                                    ' check iHideRemove.
                                    .Cells(rowIndex, 2).CellType = New HyperLinkCellType("javascript:clkRemove('" & JsArg(objRecord_Attachments.Attachment.ToString()) & "','" & rowIndex & "','" & JsArg(objRecord_Attachments.VirtualPath.ToString()) & "')", "", Chr(34) & "_self" & Chr(34))
                                    .Cells(rowIndex, 2).Text = "Remove |"
                                End If
                            End With
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors are written straight into the response rather than into lblError.
            Response.Write(ex.Message)
        End Try

    End Sub

    'The Click process in the Attachment Grid spread fires this event
    Private Sub RadAjaxManager12_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManagerOther.AjaxRequest
        ' Clears the previous message, so each ajax action shows only its own result.
        lblError.Text = ""
        'when the link remove is clicked place the selected[remove] attachment deletion and fill attachment grid set attachment count increment
        If e.Argument = "Remove" Then
            'Remove attachment process when Link Remove is clicked
            Dim sFilePath As String = GetUploadFilePath(hisRemove.Value)
            ' Both paths are resolved under the upload folder. A path outside it comes back as "",
            ' and File.Exists("") is false.
            Dim sRemoveSFilePath As String = GetUploadFilePath(hidVirtualPath.Value)
            ' The existence check is taken before the delete, so the condition below still counts
            ' the virtual file after it has been removed.
            Dim bVirtualFileExists As Boolean = File.Exists(sRemoveSFilePath)
            If bVirtualFileExists Then
                If PhysicalFileNotDelete <> 1 Then
                    File.Delete(sRemoveSFilePath)
                End If
            End If

            ' The database row and the grid row are removed only when at least one of the two
            ' files existed. If neither exists, only the hidden lists are rebuilt.
            If File.Exists(sFilePath) OrElse bVirtualFileExists Then
                If PhysicalFileNotDelete <> 1 AndAlso File.Exists(sFilePath) Then
                    Dim sLdbPath As String
                    sLdbPath = System.IO.Path.ChangeExtension(sFilePath, "ldb")
                    System.Threading.Thread.Sleep(1000)
                    ' The stored file is deleted after a one-second pause, unless
                    ' PhysicalFileNotDelete is 1.
                    File.Delete(sFilePath)
                End If
                Dim objRecord_Attachments As New Record_Attachments
                Dim iAttachId As Integer
                ' Column 0 holds 0 for a row that was never saved. Only rows with a database id
                ' are deleted from the table.
                If fpOtherAttachmentFile.ActiveSheetView.Cells(hidRemoveIndex.Value, 0).Value <> 0 Then
                    iAttachId = fpOtherAttachmentFile.ActiveSheetView.Cells(hidRemoveIndex.Value, 0).Value
                    objRecord_Attachments.DeleteByRecordAttachID(iAttachId, "")
                End If
                ' Removing the row shifts every later row up by one. This is why the Remove links
                ' are rebuilt next with their new indexes.
                fpOtherAttachmentFile.ActiveSheetView.Rows.Remove(hidRemoveIndex.Value, 1)

                ''Change the Remove links and change the index
                ChangeRemoveButton(objRecord_Attachments)

                ' hidCount is a string, so it is converted, decremented and stored back. For
                ' example "3" becomes 2.
                hidCount.Value = CInt(hidCount.Value) - 1
            End If
            fillHidPath()

        End If

        'when the Link download button is clicked
        If e.Argument = "Download" Then
            ' The virtual-path file is preferred when it exists; otherwise the stored path is
            ' used.
            Dim sDfilepath As String = GetUploadFilePath(hisRemove.Value)
            Dim sDownSFilePath As String = GetUploadFilePath(hidVirtualPath.Value)

            If File.Exists(sDownSFilePath) Then
                sDfilepath = sDownSFilePath
            End If
            If File.Exists(sDfilepath) Then
                Dim objFile As System.IO.FileInfo = New System.IO.FileInfo(sDfilepath)
                If objFile.Exists() Then
                    Response.Clear()
                    ' The download name is the part after the last "$_$". For example
                    ' "77$_$plan.pdf" gives "plan.pdf", and a name without the marker is used
                    ' whole.
                    Dim sNameParts() As String = Split(System.IO.Path.GetFileName(sDfilepath), "$_$")
                    Response.AddHeader("Content-Disposition", "attachment; filename=" & sNameParts(sNameParts.Length - 1))
                    Response.AddHeader("Content-Length", objFile.Length.ToString())
                    Response.ContentType = "application/octet-stream"
                    Response.WriteFile(objFile.FullName)
                    ' Response.End stops page processing, so nothing after the file is written to
                    ' the response.
                    Response.End()
                Else
                    lblError.Text = "File Does not Exist!"
                End If
            Else
                lblError.Text = "File Does not Exist!"
            End If
        End If

        'New attachment button Clicked process
        If e.Argument = "Attachment" Then
            'When attachment number is one check the name with the defined name
            If iAttachCount = 1 Then
                ' For a single-file attachment with a required name, the uploaded name must match
                ' it, ignoring case, or nothing is added.
                If sCheckName.Trim() <> "" Then
                    If UCase(hidFileName.Value) <> UCase(sCheckName) Then
                        lblError.Text = "Your File Name should be : " & HttpUtility.HtmlEncode(sCheckName) & " Only."
                        Exit Sub
                    End If
                End If
            End If

            'Check file Name and path variables contains values if not exit sub
            If Not Trim(hidFileName.Value) = "" And Not Trim(hidFilePath.Value) = "" Then


                ' Applies any edits made to the spread on the client before its rows are counted.
                fpOtherAttachmentFile.SaveChanges()

                If iAttachCount <> 0 Then
                    ' The add is refused once the row count reaches the limit. For example, with
                    ' iAttachCount 3 and 3 rows, no fourth row is added.
                    If iAttachCount = fpOtherAttachmentFile.ActiveSheetView.Rows.Count Then
                        lblError.Text = "You can not attach more than " & iAttachCount & " files."
                        Exit Sub
                    End If
                End If
                fpOtherAttachmentFile.ActiveSheetView.Rows.Count = fpOtherAttachmentFile.ActiveSheetView.Rows.Count + 1
                Dim iRowRsult As Integer = fpOtherAttachmentFile.ActiveSheetView.Rows.Count
                If iRowRsult > 0 Then
                    With fpOtherAttachmentFile.ActiveSheetView
                        ' AttachID 0 marks the row as unsaved until saveall writes the id returned
                        ' by the database.
                        .Cells(iRowRsult - 1, 0).Value = 0
                        .Cells(iRowRsult - 1, 3).Value = hidFileName.Value
                        .Cells(iRowRsult - 1, 4).Value = hidFilePath.Value
                        ' A newly added row has no virtual path, so its Download and Remove links
                        ' pass "" for it.
                        .Cells(iRowRsult - 1, 1).CellType = New HyperLinkCellType("javascript:clkDownload('" & JsArg(hidFilePath.Value.ToString()) & "','')", "", Chr(34) & "_self" & Chr(34))
                        .Cells(iRowRsult - 1, 1).Text = "Download |"
                        .Cells(iRowRsult - 1, 2).CellType = New HyperLinkCellType("javascript:clkRemove('" & JsArg(hidFilePath.Value.ToString()) & "','" & iRowRsult - 1 & "','')", "", Chr(34) & "_self" & Chr(34))
                        .Cells(iRowRsult - 1, 2).Text = "Remove |"
                        ' hidCount is set to the new row count before saving. If the save fails,
                        ' saveall corrects it.
                        hidCount.Value = iRowRsult
                        ''Save the attachment and return its AttachId to the grid
                        saveall(iRowRsult - 1)

                        fillHidPath()
                    End With

                End If
            Else
                lblError.Text = "Please attach file."
            End If

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds every Remove link with its current row index after a row is deleted. Each link is
    ''' rebuilt from the path in column 4, with an empty virtual path.
    ''' </summary>
    Private Sub ChangeRemoveButton(ByVal objAttachment As Record_Attachments)
        'Place the Remove Button for the Attachment with changed link button[Remove] index
        If isOnlyNewPlotDelete <> 1 Then  'If isOnlyNewPlotDelete<>1 then remove button is visible
            ' With isOnlyNewPlotDelete set to 1 the links are left as they are, which matches the
            ' grid being filled without Remove links.
            Dim iRowRsult As Integer = fpOtherAttachmentFile.ActiveSheetView.Rows.Count
            If iRowRsult > 0 Then
                With fpOtherAttachmentFile.ActiveSheetView
                    For i = 0 To iRowRsult - 1
                        .Cells(i, 2).CellType = New HyperLinkCellType("javascript:clkRemove('" & JsArg(.Cells(i, 4).Value.ToString()) & "','" & i & "','')", "", Chr(34) & "_self" & Chr(34))
                        .Cells(i, 2).Text = "Remove |"
                    Next
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the "$$$"-separated name, path and id lists that the client reads.
    ''' </summary>
    Private Sub fillHidPath()
        hidAllPath.Value = ""
        hidAllName.Value = ""
        hidAttachId.Value = ""
        Dim iRowRsult As Integer = fpOtherAttachmentFile.ActiveSheetView.Rows.Count
        If iRowRsult > 0 Then
            With fpOtherAttachmentFile.ActiveSheetView
                For i = 0 To iRowRsult - 1
                    ' Rows with a blank name or path are left out of the lists, but
                    ' hidAttachFPCount below still counts them.
                    If Not Trim(.Cells(i, 3).Value).ToString() = "" And Not Trim(.Cells(i, 4).Value).ToString() = "" Then
                        ' Each entry is prepended, so the lists run from the last row to the
                        ' first. For example, rows A then B give "B$$$A$$$".
                        hidAllName.Value = .Cells(i, 3).Value & "$$$" & hidAllName.Value
                        hidAllPath.Value = .Cells(i, 4).Value & "$$$" & hidAllPath.Value
                        hidAttachId.Value = .Cells(i, 0).Value & "$$$" & hidAttachId.Value
                    End If
                Next
            End With
        End If

        hidAttachFPCount.Value = iRowRsult
    End Sub

    'The download button clicked in the grid
    Public Sub Attached12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Attached12.Click
        ' Works like the ajax "Download" branch, but names the file by the second "$_$" part. For
        ' example "77$_$plan.pdf" gives "plan.pdf".
        Dim sDfilepath As String = GetUploadFilePath(hisRemove.Value)
        Dim sDownSFilePath As String = GetUploadFilePath(hidVirtualPath.Value)

        If File.Exists(sDownSFilePath) Then
            sDfilepath = sDownSFilePath
        End If
        If File.Exists(sDfilepath) Then
            Dim objFile As System.IO.FileInfo = New System.IO.FileInfo(sDfilepath)
            If objFile.Exists() Then
                Response.Clear()
                Response.AddHeader("Content-Disposition", "attachment; filename=" & Split(System.IO.Path.GetFileName(sDfilepath), "$_$")(1).ToString())
                Response.AddHeader("Content-Length", objFile.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(objFile.FullName)
                Response.End()
            Else
                lblError.Text = "File Does not Exist!"
            End If
        Else
            lblError.Text = "File Does not Exist!"
        End If

    End Sub

    'Resolve a grid file path under the upload folder; returns "" when it lies outside
    Private Function GetUploadFilePath(ByVal sRelativePath As String) As String
        Try
            ' The trailing "\" on the base makes the prefix test match only whole folder names. A
            ' base of "D:\Up\" does not match "D:\Upload2\x".
            Dim sBase As String = Path.GetFullPath(Config_Session.UploadedFilePhysicalPath + "\")
            ' "##" is turned back into "\", reversing the encoding applied by JsArg. GetFullPath
            ' also collapses ".." segments before the prefix test.
            Dim sFull As String = Path.GetFullPath(Config_Session.UploadedFilePhysicalPath + "\" + sRelativePath.Replace("##", "\"))
            If sFull.StartsWith(sBase, StringComparison.OrdinalIgnoreCase) Then
                Return sFull
            End If
        Catch ex As Exception

        End Try
        Return ""
    End Function

    'Escape a grid value for use inside a quoted javascript string argument
    Private Function JsArg(ByVal sValue As String) As String
        ' Backslashes become "##" before ScriptText, so the value survives the client round trip
        ' and GetUploadFilePath can restore them.
        Return BPAMSCommon.ScriptText(sValue.Replace("\", "##"))
    End Function

    'on click of ADD button
    Private Sub saveall(ByVal i As Integer)
        ' Builds a Record_Attachments from grid row i and the query-string values, saves it, and
        ' writes the new id into column 0, which Remove relies on.
        Try
            Dim objAttachment As New Record_Attachments
            Dim iRecordAttchID As Integer = 0
            Dim Rowcount As Integer = 0

            Rowcount = fpOtherAttachmentFile.ActiveSheetView.Rows.Count

            If Rowcount > 0 Then
                With fpOtherAttachmentFile.ActiveSheetView
                    If iProposalId > 0 Then
                        ' ProposalId is assigned only when positive; otherwise the object keeps
                        ' its own default.
                        objAttachment.ProposalId = iProposalId
                    End If
                    objAttachment.ReferenceId = iReferenceId
                    objAttachment.RecordType = iRecordType
                    objAttachment.RecordSubType = iRecordSubType
                    objAttachment.AttachedFileName = .Cells(i, 3).Value
                    ' Only the date part of the current time is stored.
                    objAttachment.AttachedOn = Now.Date
                    objAttachment.Attachment = .Cells(i, 4).Value

                    If sAttachedBy = "" Then
                        objAttachment.AttachedBy = Config_Session.SessionValue(Config_Session.enConfigKeys.USERID)
                    Else
                        objAttachment.AttachedBy = sAttachedBy
                    End If


                    objAttachment.FlowId = iFlowId
                    objAttachment.Latitude = sLatitude
                    objAttachment.Longitude = sLongitude
                    objAttachment.Remarks = sRemarks
                    Try
                        ' Extension and size are read from the stored path. If the file cannot be
                        ' read, both are left unset and the save still goes ahead.
                        Dim FInfo As New System.IO.FileInfo(.Cells(i, 4).Value)
                        objAttachment.Extension = FInfo.Extension
                        objAttachment.AttachmentSize = FInfo.Length
                    Catch ex As Exception

                    End Try


                    ' Save returns the new record id, and Remove later reads it from column 0.
                    iRecordAttchID = objAttachment.Save()
                    .Cells(i, 0).Value = iRecordAttchID
                End With
            End If
        Catch ex As Exception
            ' On failure the unsaved row is removed and hidCount is resynced, so the grid does not
            ' show an attachment without a database row.
            fpOtherAttachmentFile.ActiveSheetView.Rows.Remove(i, 1)
            hidCount.Value = fpOtherAttachmentFile.ActiveSheetView.Rows.Count
            lblError.Text = HttpUtility.HtmlEncode(ex.Message)
        End Try

    End Sub

    'The function closes the window and set the sReturnValue to window.returnValue
    Private Sub closewindow(ByVal pobjPage As Page, ByVal psReturnValue As String)
        ' Builds a startup script that sets window.returnValue, but only for a non-empty value,
        ' and then closes the window.
        Dim sScript As String = "<script language=javascript>"

        If psReturnValue <> "" Then
            sScript += vbCrLf + "window.returnValue='" + psReturnValue + "';"
        End If

        sScript += vbCrLf + "window.close();" + vbCrLf + "</script>"

        ' Registered under the key "End", so a second registration with the same key on one page
        ' is ignored.
        pobjPage.RegisterStartupScript("End", sScript)

    End Sub

End Class
