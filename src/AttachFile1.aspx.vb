Option Strict Off
Option Explicit On

Imports seConfigBPAMS
Imports seConfigBPAMS.Web
Imports seConfigBPAMS.Web.Config
Imports RALNETEC.BPAMS
Imports CSWorkFlow
Imports System.IO

Imports System.Web.UI.WebControls

Imports FarPoint.Web.Spread
Imports System.Data.SqlClient
Imports System.Xml
Imports CSMsgFLow


Partial Public Class AttachFile1
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Holds the organisation short name read from session on the first load only. As a page field
    ''' it is not kept across postbacks, so on a postback it is Nothing until it is set again.
    ''' </summary>
    Dim strOrgShortName As String

    ''' <summary>
    ''' Query-string values are converted to Integer under Option Strict Off. A missing key gives
    ''' Nothing, which becomes 0, and a non-numeric value throws when read.
    ''' </summary>
    Public ReadOnly Property MessageID() As Integer
        Get
            Return Request.QueryString("iMessageID")
        End Get
    End Property
    ''' <summary>
    ''' Compared case-insensitively with "true" after trimming. Any other value, or no value, leaves
    ''' attaching and removing enabled.
    ''' </summary>
    Public ReadOnly Property bDisable() As String
        Get
            Return Request.QueryString("bDisable")
        End Get
    End Property
    ''' <summary>
    ''' The maximum number of attachments. It also sizes the grid at 25 pixels per row, and 0 or a
    ''' missing value means no limit.
    ''' </summary>
    Public ReadOnly Property iAttachCount() As Integer
        Get
            Return Request.QueryString("iAttachCount")
        End Get
    End Property
    Public ReadOnly Property sError() As String
        Get
            Return Request.QueryString("sError")
        End Get
    End Property
    Public ReadOnly Property iVal() As Integer
        Get
            Return Request.QueryString("iVal")
        End Get
    End Property
    Public ReadOnly Property bSingleAttachment() As String
        Get
            Return Request.QueryString("bSingleAttachment")
        End Get
    End Property
    Public ReadOnly Property sType() As String
        Get
            Return Request.QueryString("sType")
        End Get
    End Property
    Public ReadOnly Property Category() As String
        Get
            Return Request.QueryString("Category")
        End Get
    End Property
    Public ReadOnly Property iSubCategory() As String
        Get
            Return Request.QueryString("iSubCategory")
        End Get
    End Property
    ''' <summary>
    ''' Passed with Category and iSubCategory to filter note-sheet attachments.
    ''' </summary>
    Public ReadOnly Property iCondID() As Integer
        Get
            Return Request.QueryString("iCondID")
        End Get
    End Property
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Put user code to initialize the page here
        seConfigBPAMS.Web.Config.IniPage(Page, "")
        ' All set-up runs only on the first request. Postbacks rely on the grid and hidden fields
        ' keeping their state.
        If Not IsPostBack Then


            strOrgShortName = Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_Short_Name)
            ' Gives client script the upload page URL, carrying iVal through.
            hidAttachPagePath.Value = "CommonAttachmentFiles.aspx?ival=" & iVal

            lblShowtext.Visible = False
            ' The extra label is shown only when the session's organisation short name equals this
            ' fixed value.
            If strOrgShortName = "ZALNEBEX" Then
                lblShowtext.Visible = True
            End If
            ' With no positive message ID nothing is loaded, and the grid keeps whatever rows its
            ' markup defines.
            If (MessageID > 0) Then
                If Not (bDisable Is Nothing) Then
                    If bDisable.ToLower().Trim() = "true" Then
                        ' Hides the attach controls and grid column 2, which holds the Remove
                        ' links, so the list is read-only. The reason shown is the encoded sError
                        ' text, or a default message when sError is missing or blank.
                        trBtmAttach.Visible = False
                        fpAttachmentFile.ActiveSheetView.Columns(2).Visible = False
                        If Not (sError Is Nothing) Then
                            If sError.Trim() <> "" Then
                                lblError.Text = Server.HtmlEncode(sError)
                            Else
                                lblError.Text = "You can not Attach and Remove."
                            End If

                        Else
                            lblError.Text = "You can not Attach and Remove."
                        End If

                    End If
                End If

                If Not (bSingleAttachment Is Nothing) Then
                    If bSingleAttachment.ToLower().Trim() = "true" Then
                        ' Single-attachment mode clears the group styling and title and loads no
                        ' existing rows. In every other case, an empty sType picks drawing
                        ' attachments and a non-empty sType picks note-sheet attachments.
                        Table4.Attributes.Add("class", "")
                        lblGroupName.Text = ""
                    Else
                        If sType = String.Empty Then
                            lblGroupName.Text = "AutoCAD File"
                            fillAttachmentDetails()
                        Else
                            lblGroupName.Text = "Notesheet Files"
                            fillNoteSheetAttachment()
                        End If
                    End If

                Else
                    If sType = String.Empty Then
                        lblGroupName.Text = "AutoCAD File"
                        fillAttachmentDetails()
                    Else
                        lblGroupName.Text = "Notesheet Files"
                        fillNoteSheetAttachment()
                    End If
                End If
            End If

            Dim unSS As Unit
            ' Comparing an Integer with Nothing tests it against 0. For example, iAttachCount=4
            ' gives a 100 px grid, and a missing value also falls back to 100 px.
            If iAttachCount <> Nothing Then
                hidAttachCount.Value = iAttachCount
                unSS = Unit.Pixel(iAttachCount * 25)
            Else
                unSS = Unit.Pixel(100)
            End If

            fpAttachmentFile.Height = unSS
            ' When the current activity is the configured DCR cell, the attach row is hidden.
            ' fillAttachmentDetails also omits the Remove links for that activity.
            If Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.CurrentActivityID) = Val(Config_Session.GetConfigValue("DCRCellID")) Then
                trBtmAttach.Visible = False
            End If

        End If
    End Sub


    ''' <summary>
    ''' Loads the approved drawing attachments of the message into the grid. Column 0 gets the
    ''' AttachID, 1 a Download link, 2 a Remove link, 3 the display name and 4 the stored relative
    ''' path. The other handlers read these columns back by index.
    ''' </summary>
    Sub fillAttachmentDetails()
        Dim objE As New HRMS.Expert
        Dim objFn As New fnCommon()
        Dim dt As New DataTable()


        Dim strExts As String = Config_Session.GetConfigValue("UseExtension")
        Try

            ' If MessageID is not positive, dt stays an empty table, intRecords is 0 and the grid
            ' is left untouched.
            If MessageID > 0 Then
                'Below logic is done because according to the view cabinet extension for attachments does not matter;
                If Not (strExts Is Nothing) And (strExts <> "") Then
                    ' When a UseExtension setting is configured it is passed as the extension
                    ' filter; otherwise an empty filter is passed.
                    dt = CSMsgFLow.VMsgDocument.GetApprovedDrawing(MessageID, -1, 0, "AttachID", True, strExts).Tables(0)

                Else
                    dt = CSMsgFLow.VMsgDocument.GetApprovedDrawing(MessageID, -1, 0, "AttachID", True, "").Tables(0)
                End If
            End If
            Dim intLoop, intRecords As Integer

            intRecords = dt.Rows.Count
            If intRecords > 0 Then
                fpAttachmentFile.ActiveSheetView.Rows.Count = 0
                hidCount.Value = intRecords
                Dim objSheetView As SheetView
                objSheetView = fpAttachmentFile.ActiveSheetView
                objSheetView.Rows.Count = intRecords

                For intLoop = 0 To objSheetView.Rows.Count - 1
                    objSheetView.Cells(intLoop, 0).Value = dt.Rows(intLoop)("AttachID")

                    objSheetView.Cells(intLoop, 3).Value = dt.Rows(intLoop)("AttachedFileName")
                    objSheetView.Cells(intLoop, 4).Value = dt.Rows(intLoop)("Attachment")
                    ' Backslashes in the path are encoded as "##" so they can sit inside a
                    ' JavaScript string literal. The server handlers turn "##" back into "\"
                    ' before building the physical path.
                    objSheetView.Cells(intLoop, 1).CellType = New HyperLinkCellType("javascript:clkDownload('" & BPAMSCommon.ScriptText((dt.Rows(intLoop)("Attachment")).ToString.Replace("\", "##")) & "')", "", """_self""")
                    objSheetView.Cells(intLoop, 1).Text = "Download |"
                    ' The empty Then branch means a Remove link is added only when the current
                    ' activity is not the DCR cell.
                    If Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.CurrentActivityID) = seConfigBPAMS.Config_Session.GetConfigValue("DCRCellID") Then
                    Else
                        ' The row index is embedded in the link, so links must be rebuilt whenever
                        ' rows shift (see ChangeRemoveButton).
                        objSheetView.Cells(intLoop, 2).CellType = New HyperLinkCellType("javascript:clkRemove('" & BPAMSCommon.ScriptText((dt.Rows(intLoop)("Attachment")).ToString.Replace("\", "##")) & "','" & intLoop & "')", "", """_self""")
                        objSheetView.Cells(intLoop, 2).Text = "Remove |"

                    End If

                Next


                hidAttachFPCount.Value = intRecords
                objSheetView = Nothing
            End If
        Catch ex As Exception
            ' On any failure the grid and all counters are reset to zero rather than left partly
            ' filled.
            fpAttachmentFile.ActiveSheetView.Rows.Count = 0
            hidCount.Value = 0
            hidAttachFPCount.Value = 0
            lblError.Text = "Unable to load attachment(s)."
        End Try
    End Sub


    'Fill Note Sheet Attachments.

    Sub fillNoteSheetAttachment()
        Dim objE As New HRMS.Expert
        Dim objFn As New fnCommon()
        Dim dt As New DataTable()

        Try
            If MessageID > 0 Then


                ' clsScrutiney is created but only cls is used to fetch the rows.
                Dim cls = New CSWorkFlow.Record_Attachments()
                Dim clsScrutiney = New RALNETEC.BPAMS.B_ScrutinyRemarks()
                ' Rows are filtered by message, Category, iSubCategory and iCondID with no sort
                ' order. The reader below expects ATTACHEDBY and ATTACHEDON columns as well as the
                ' shared ones.
                dt = cls.GetRecordAttachment(MessageID, Category, iSubCategory, iCondID, 0, -1, "", "", CSWorkFlow.Record_Attachments.SortOrd.NONE).Tables(0)

            End If
            Dim intLoop, intRecords As Integer


            '------------------- Add extented column to sreadsheet---------------

            intRecords = dt.Rows.Count
            If intRecords > 0 Then
                fpAttachmentFile.ActiveSheetView.Rows.Count = 0
                hidCount.Value = intRecords
                Dim objSheetView As SheetView
                objSheetView = fpAttachmentFile.ActiveSheetView

                ' This method runs again on postbacks through ChangeRemoveButton. The ViewState
                ' flag makes sure the date and added-by columns 5 and 6 are inserted only once per
                ' page, not once per call.
                If ViewState("NoteSheetCols") Is Nothing Then
                objSheetView.Columns.Add(5, 1)

                objSheetView.Columns(5).Font.Size = "8.5"
                objSheetView.Columns(5).Font.Name = "Verdana"
                objSheetView.Columns(5).Width = "120"

                objSheetView.Columns.Add(6, 1)
                objSheetView.Columns(6).Font.Size = "8.5"
                objSheetView.Columns(6).Font.Name = "Verdana"
                objSheetView.Columns(6).Width = "170"
                    ViewState("NoteSheetCols") = True
                End If


                ' Column 4 still holds the stored path that the links, ChangeRemoveButton and
                ' fillHidPath read, but it is squeezed to 1 pixel with a tiny font so it is not
                ' visibly shown.
                objSheetView.Columns(4).Width = "1"
                objSheetView.Columns(4).Font.Size = "0.00001"

                objSheetView.Columns(3).Width = "250"


                objSheetView.Rows.Count = intRecords

                For intLoop = 0 To objSheetView.Rows.Count - 1
                    objSheetView.Cells(intLoop, 0).Value = dt.Rows(intLoop)("AttachID")

                    objSheetView.Cells(intLoop, 3).Value = dt.Rows(intLoop)("AttachedFileName")
                    objSheetView.Cells(intLoop, 4).Value = dt.Rows(intLoop)("Attachment")
                    objSheetView.Cells(intLoop, 1).CellType = New HyperLinkCellType("javascript:clkDownload('" & BPAMSCommon.ScriptText((dt.Rows(intLoop)("Attachment")).ToString.Replace("\", "##")) & "')", "", """_self""")
                    objSheetView.Cells(intLoop, 1).Text = "Download |"
                    ' Only the expert who attached a file gets a Remove link for it; other users'
                    ' rows show Download only.
                    If dt.Rows(intLoop)("ATTACHEDBY") = Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.Login_ExpertID) Then
                        objSheetView.Cells(intLoop, 2).CellType = New HyperLinkCellType("javascript:clkRemove('" & BPAMSCommon.ScriptText((dt.Rows(intLoop)("Attachment")).ToString.Replace("\", "##")) & "','" & intLoop & "')", "", """_self""")
                        objSheetView.Cells(intLoop, 2).Text = "Remove |"

                    End If
                    ' objE is replaced by the looked-up expert on each row. Any "$" in the name is
                    ' shown as a space.
                    objE = objE.GetExpertByID(dt.Rows(intLoop)("ATTACHEDBY"), "DataSource")
                    objSheetView.Cells(intLoop, 5).Value = "Date : " + objFn.convertdate(dt.Rows(intLoop)("ATTACHEDON"))
                    objSheetView.Cells(intLoop, 6).Value = "Added By : " + Replace(objE.Name, "$", " ")
                Next


                hidAttachFPCount.Value = intRecords
                objSheetView = Nothing
            Else
                ' Unlike fillAttachmentDetails, an empty result is reported to the user.
                lblError.Text = "No Attachment(s) found!!"
            End If
        Catch ex As Exception
            lblError.Text = "Unable to load attachment(s)."
        End Try
    End Sub


    ''' <summary>
    ''' Handles the client's AJAX callbacks. The argument selects Remove, Download or Attachment,
    ''' and hisRemove carries the "##"-encoded relative path of the file being acted on.
    ''' </summary>
    Private Sub RadAjaxManager12_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager12.AjaxRequest

        lblError.Text = ""
        If e.Argument = "Remove" Then
            Dim strRemovePath As String = hisRemove.Value.Replace("##", "\")
            Dim strActualPath As String = Config_Session.UploadedFilePhysicalPath & "\" & strRemovePath
            ' Only a file that a row of this grid lists is removed, from the row that lists it.
            Dim iRow As Integer = BPAMSCommon.RowOfPath(fpAttachmentFile.ActiveSheetView, strRemovePath)
            If iRow >= 0 AndAlso BPAMSCommon.IsInsideUploadFolder(strActualPath) AndAlso File.Exists(strActualPath) Then
                ' The matched row index is stored in a hidden field, and that field is then used
                ' both to read the AttachID and to delete the grid row.
                hidRemoveIndex.Value = iRow
                ' The physical file is deleted before the database record. Rows added during this
                ' visit carry AttachID 0 and have no database record, so only the file and the
                ' grid row go.
                File.Delete(strActualPath)
                If fpAttachmentFile.ActiveSheetView.Cells(hidRemoveIndex.Value, 0).Value <> 0 Then
                    Dim iAttachID As Integer = CInt(fpAttachmentFile.ActiveSheetView.Cells(hidRemoveIndex.Value, 0).Value)
                    ' The delete routine follows the same choice as loading: an empty sType means
                    ' message attachments, otherwise record attachments.
                    If sType = String.Empty Then
                        Dim objAttachment As New CSMsgFLow.Attachment
                        objAttachment.DeleteAttachmentByAttachId(iAttachID)
                    Else
                        Dim objRecordAttachments As New CSWorkFlow.Record_Attachments()
                        objRecordAttachments.DeleteByRecordAttachID(iAttachID, "")
                    End If
                End If
                fpAttachmentFile.ActiveSheetView.Rows.Remove(hidRemoveIndex.Value, 1)
                ' hidCount is reduced by one. ChangeRemoveButton then renumbers the remaining
                ' Remove links, because row indices shifted; for example, after removing row 1 of
                ' 3, the old row 2 becomes row 1 and its link must carry '1'.
                hidCount.Value = CInt(hidCount.Value) - 1
                ChangeRemoveButton()
            End If
            ' Runs even when nothing was removed, so the hidden path, name and ID lists always
            ' match the grid after a Remove request.
            fillHidPath()
        End If

        If e.Argument = "Download" Then
            Dim strRemovePath As String = hisRemove.Value.Replace("##", "\")
            Dim strActualPath As String = Config_Session.UploadedFilePhysicalPath & "\" & strRemovePath
            Dim physicalpath As String = Config_Session.UploadedFilePAth & "\" & strRemovePath
            If BPAMSCommon.IsInsideUploadFolder(strActualPath) AndAlso File.Exists(strActualPath) Then
                Dim objFileInfo As New System.IO.FileInfo(strActualPath)
                If objFileInfo.Exists Then
                    Response.Clear()
                    ' The download name is the part of the stored file name after the first "$_$".
                    ' For example, "12$_$plan.dwg" is sent as "plan.dwg".
                    Response.AddHeader("Content-Disposition", "attachment; filename=" & Split(Path.GetFileName(strActualPath), "$_$")(1).ToString)
                    Response.AddHeader("Content-Length", objFileInfo.Length.ToString())
                    Response.ContentType = "application/octet-stream"
                    Response.WriteFile(objFileInfo.FullName)
                    ' Response.End stops the page here, so no further output follows the file
                    ' bytes.
                    Response.End()

                Else
                    lblError.Text = "File Does not Exist!"
                End If
            Else
                lblError.Text = "File Does not Exist!"
            End If

        End If
        If e.Argument = "Attachment" Then

            ' hidFileName and hidFilePath must both be non-blank. They are expected to be filled
            ' by client script after an upload.
            If Trim(hidFileName.Text) <> "" And Trim(hidFilePath.Text) <> "" Then

                ' Pulls client-side grid edits into the sheet before rows are counted and
                ' appended.
                fpAttachmentFile.SaveChanges()
                If iAttachCount <> Nothing Then

                    ' Refuses once the row count equals the limit. For example, with
                    ' iAttachCount=3 and 3 rows, the fourth attach is rejected before any row is
                    ' added.
                    If iAttachCount = fpAttachmentFile.ActiveSheetView.Rows.Count Then
                        lblError.Text = "You cannot attach more than " & iAttachCount & " files."
                        Exit Sub
                    End If
                End If

                fpAttachmentFile.ActiveSheetView.Rows.Count = fpAttachmentFile.ActiveSheetView.Rows.Count + 1
                Dim rowIndex As Integer = fpAttachmentFile.ActiveSheetView.Rows.Count
                If rowIndex > 0 Then
                    Dim objSheetView As SheetView
                    objSheetView = fpAttachmentFile.ActiveSheetView

                    ' AttachID 0 marks a row that is not yet saved. The Remove handler skips the
                    ' database delete for such rows.
                    objSheetView.Cells(rowIndex - 1, 0).Value = 0

                    objSheetView.Cells(rowIndex - 1, 3).Value = hidFileName.Text
                    objSheetView.Cells(rowIndex - 1, 4).Value = hidFilePath.Text
                    ' The new row's path is encoded with "##" but does not go through ScriptText,
                    ' unlike loaded rows.
                    objSheetView.Cells(rowIndex - 1, 1).CellType = New HyperLinkCellType("javascript:clkDownload('" & hidFilePath.Text.ToString.Replace("\", "##") & "')", "", """_self""")



                    objSheetView.Cells(rowIndex - 1, 1).Text = "Download |"

                    objSheetView.Cells(rowIndex - 1, 2).CellType = New HyperLinkCellType("javascript:clkRemove('" & hidFilePath.Text.ToString.Replace("\", "##") & "','" & rowIndex - 1 & "')", "", """_self""")
                    objSheetView.Cells(rowIndex - 1, 2).Text = "Remove |"

                    ' hidCount is set to the new total and the hidden lists are rebuilt, so client
                    ' script can see the newly attached file.
                    hidCount.Value = rowIndex
                    fillHidPath()
                    objSheetView = Nothing
                End If
            Else
                lblError.Text = "Please attach file."
            End If

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds every Remove link from column 4 so each link carries its current row index after a
    ''' deletion.
    ''' </summary>
    Private Sub ChangeRemoveButton()

        Dim intRecords As Integer = fpAttachmentFile.ActiveSheetView.Rows.Count
        If intRecords > 0 Then

            Dim objSheetView As SheetView
            objSheetView = fpAttachmentFile.ActiveSheetView

            Dim intLoop As Integer
            For intLoop = 0 To intRecords - 1
                objSheetView.Cells(intLoop, 2).CellType = New HyperLinkCellType("javascript:clkRemove('" & BPAMSCommon.ScriptText(objSheetView.Cells(intLoop, 4).Value.ToString.Replace("\", "##")) & "','" & intLoop & "')", "", """_self""")
                objSheetView.Cells(intLoop, 2).Text = "Remove |"
            Next
            objSheetView = Nothing
        End If
        ' For note sheets the grid is then reloaded from the database. This resets each row's
        ' Remove link according to who attached it.
        If sType <> String.Empty Then
            fillNoteSheetAttachment()
        End If
    End Sub

    ''' <summary>
    ''' Serialises the grid into three hidden fields for client script. Each value is followed by
    ''' "$$$" and prepended, so the order is the reverse of the grid; for example, rows A then B
    ''' give "B$$$A$$$".
    ''' </summary>
    Private Sub fillHidPath()
        hidAllPath.Value = ""
        hidAllName.Value = ""
        hidAttachId.Value = ""
        Dim rowIndex As Integer = fpAttachmentFile.ActiveSheetView.Rows.Count
        If rowIndex > 0 Then
            Dim objSheetView As SheetView
            objSheetView = fpAttachmentFile.ActiveSheetView

            For iCount As Integer = 0 To rowIndex - 1
                ' Rows with an empty name or path are left out of the lists, yet hidAttachFPCount
                ' below still counts every row.
                If Trim(objSheetView.Cells(iCount, 3).Value).ToString <> "" And Trim(objSheetView.Cells(iCount, 4).Value).ToString <> "" Then
                    hidAllName.Value = objSheetView.Cells(iCount, 3).Value & "$$$" & hidAllName.Value
                    hidAllPath.Value = objSheetView.Cells(iCount, 4).Value & "$$$" & hidAllPath.Value

                    hidAttachId.Value = objSheetView.Cells(iCount, 0).Value & "$$$" & hidAttachId.Value
                End If
            Next

            objSheetView = Nothing
        End If
        hidAttachFPCount.Value = rowIndex
    End Sub

    ''' <summary>
    ''' Full-postback twin of the AJAX Download branch: it applies the same folder and existence
    ''' checks and writes the file the same way.
    ''' </summary>
    Sub Attached12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Attached12.Click

        Dim strRemovePath As String = hisRemove.Value.Replace("##", "\")
        Dim strActualPath As String = Config_Session.UploadedFilePhysicalPath & "\" & strRemovePath
        Dim physicalpath As String = Config_Session.UploadedFilePAth & "\" & strRemovePath
        If BPAMSCommon.IsInsideUploadFolder(strActualPath) AndAlso File.Exists(strActualPath) Then
            Dim objFileInfo As New System.IO.FileInfo(strActualPath)
            If objFileInfo.Exists Then
                Response.Clear()
                Response.AddHeader("Content-Disposition", "attachment; filename=" & Split(Path.GetFileName(strActualPath), "$_$")(1).ToString)
                Response.AddHeader("Content-Length", objFileInfo.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(objFileInfo.FullName)
                Response.End()
            Else
                lblError.Text = "File Does not Exist!"
            End If
        Else
            lblError.Text = "File Does not Exist!"
        End If

    End Sub

    ''' <summary>
    ''' Reads the organisation's AddApplicant.xml from its configuration folder and applies
    ''' attribute values to the attach label. Setting XmlResolver to Nothing stops the reader from
    ''' resolving external resources.
    ''' </summary>
    Private Sub getXMlValue()

        Dim strName, strValue As String
        Dim tovisible As String


        Try
            strName = ""
            strValue = ""


            Dim strFilePAth As String = Config_Session.ORGConfigPhysicalPath & "\" & Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.ORG_Short_Name) & "\AddApplicant.xml"
            Dim textReader As New XmlTextReader(strFilePAth)
            textReader.XmlResolver = Nothing

            Dim loop1, iCount, noOfAttributes As Integer
            Dim dbID As Double
            Dim strLocator As String
            Dim option1 As Integer
            ' The name, value and visibility variables live outside the loop. Each attribute
            ' therefore calls setLabelValue with whatever values have been read so far, including
            ' values carried over from earlier elements.
            While textReader.Read()
                Select Case textReader.NodeType

                    Case XmlNodeType.Element

                        If textReader.AttributeCount > 0 Then

                            textReader.MoveToFirstAttribute()
                            For loop1 = 0 To textReader.AttributeCount - 1
                                If textReader.Name = "ID" Then dbID = CDbl(textReader.Value)
                                If textReader.Name = "dbname" Then strName = textReader.Value
                                If textReader.Name = "tovisible" Then tovisible = textReader.Value
                                If textReader.Name = "option" Then option1 = textReader.Value
                                If textReader.Name = "SetValue" Then strValue = textReader.Value
                                setLabelValue(strName, strValue, tovisible)
                                textReader.MoveToNextAttribute()
                            Next
                        End If

                    Case XmlNodeType.Text
                        strLocator = textReader.Value

                End Select

            End While
            textReader.Close()
        Catch ex As Exception
            ' Any read or parse error ends the scan and is shown to the user as the exception
            ' message.
            lblError.Text = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Maps a "dbname" key to a property of lblAttach. "CssClass" sets the style and "Attachments"
    ''' sets the text; any other key only writes to the console.
    ''' </summary>
    Private Sub setLabelValue(ByVal dbname As String, ByVal strValue As String, ByVal tovisible As String)
        Try

            ' If tovisible is Nothing, ToLower throws, and the empty Catch swallows it, so the
            ' label is left unchanged for that call.
            If tovisible.ToLower = "no" Then tovisible = "false"
            If tovisible.ToLower = "yes" Then tovisible = "true"

            Select Case dbname
                Case "CssClass"
                    lblAttach.CssClass = strValue
                Case "Attachments"
                    lblAttach.Text = strValue
                Case Else
                    Console.WriteLine("Invalid Input !!")
            End Select
        Catch ex As Exception

        End Try
    End Sub


End Class
