Imports seConfigBPAMS
Imports seConfigBPAMS.Config_Session
Imports System.IO
Imports CSWorkFlow
Imports seCommon.fnCommon
Imports seConfigBPAMS.Config_Session.enConfigKeys
Imports ralnetecControls.ralnetecControls
Imports RALNETEC.BPAMS.clsEnums
Imports RALNETEC.BPAMS.WebUserControls
Imports RALNETEC.BPAMS.clsEnums.enQuaterType
Imports RALNETEC.BPAMS.clsEnums.enSortedColoumnIndex
Imports RALNETEC.BPAMS.clsEnums.enAddProjectSteps
Imports RALNETEC.BPAMS.clsEnums.enDisbursements
Imports RALNETEC.BPAMS.clsEnums.enSchemeName
Imports RALNETEC.BPAMS.clsEnums.enDisbursementLetterType
Imports RALNETEC.BPAMS.clsEnums.enAffidavit
Imports HRMS
Imports RALNETEC.BPAMS
Imports System.Data
Imports System.Collections.Generic
Imports FarPoint.Web.Spread
Imports RALNETEC.Notification
Imports CSWorkFlow.Record_Attachments
Partial Class AttchAffidavitFiles
 Inherits System.Web.UI.Page

    ''' <summary>
    ''' Each query-string property reads Request again every time it is used. CInt turns a missing
    ''' key into 0, because Nothing converts to 0, but a non-numeric value throws
    ''' InvalidCastException. So 0 means "not supplied" for every integer property below.
    ''' </summary>
    ReadOnly Property iAttachCount() As Integer
        Get
            Return CInt(Request.QueryString("iAttachCount"))
        End Get
    End Property
    ReadOnly Property iCategory() As Integer
        Get
            Return CInt(Request.QueryString("iCategory"))
        End Get
    End Property

    ReadOnly Property iVal() As Integer
        Get
            Return CInt(Request.QueryString("ival"))
        End Get
    End Property
    ''' <summary>
    ''' Kept as the raw string. Page_Load tests it through Val, so a missing or non-numeric value
    ''' counts as 0. fillNoteSheetAttachment instead compares it directly with 1.
    ''' </summary>
    ReadOnly Property iViewOnly() As String
        Get
            Return Request.QueryString("iViewOnly")
        End Get
    End Property
    ''' <summary>
    ''' Returns the original query text only when it converts to a positive number. A missing value
    ''' converts to 0 and gives Nothing, and non-numeric text throws. This string, not a number,
    ''' goes into every ProposalId field and into the reload URL.
    ''' </summary>
    ReadOnly Property iProposalid() As String
        Get
            If CDbl(Request.QueryString("iProposalid")) > 0 Then
                Return Request.QueryString("iProposalid")
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' sFilePath and sFileName are read only by fillTempAttach, which shows them as a single
    ''' unsaved row.
    ''' </summary>
    ReadOnly Property sFilePath() As String
        Get
            Return Request.QueryString("sFilePath")
        End Get
    End Property
    ReadOnly Property sFileName() As String
        Get
            Return Request.QueryString("sFileName")
        End Get
    End Property
    ''' <summary>
    ''' A value of 0, which includes an absent key, makes fillNoteSheetAttachment add a Remove link
    ''' to each saved row.
    ''' </summary>
    ReadOnly Property sFileRemove() As Integer
        Get
            Return CInt(Request.QueryString("sFileRemove"))
        End Get
    End Property
    ReadOnly Property isubCategory() As Integer
        Get
            Return CInt(Request.QueryString("isubCategory"))
        End Get
    End Property
    ReadOnly Property iAffidavit() As Integer
        Get
            Return CInt(Request.QueryString("iAffidavit"))
        End Get
    End Property
    ReadOnly Property iAttch() As Integer
        Get
            Return CInt(Request.QueryString("iAttch"))
        End Get
    End Property
    ReadOnly Property IsDeveloper() As Integer
        Get
            Return CInt(Request.QueryString("IsDeveloper"))
        End Get
    End Property
    ReadOnly Property IsSitePhoto() As Integer
        Get
            Return CInt(Request.QueryString("IsSitePhoto"))
        End Get
    End Property
    ''' <summary>
    ''' Years and isubCategory (as QuarterType) are copied onto every B_ProjectAffidavits record
    ''' that this page loads, updates or creates.
    ''' </summary>
    ReadOnly Property Years() As Integer
        Get
            Return CInt(Request.QueryString("Years"))
        End Get
    End Property
    ReadOnly Property iStatus() As Integer
        Get
            Return CInt(Request.QueryString("iStatus"))
        End Get
    End Property
    ''' <summary>
    ''' Page_Load does all its setup on the first request only. Later postbacks and Ajax requests
    ''' depend on the grid rows, toolbar state and hidden fields it builds here.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Page, "")
        If Not IsPostBack Then
            SeTb1.ImagePath = Config_Session.ImagePath & "/icons"
            hidAttachPagePath.Value = "../CommonPages/CommonAttachmentFiles.aspx?ival=" & iVal
            ' Called first so that hidecheckAllAttachment holds the current affidavit state before
            ' the check below and fillNoteSheetAttachment read it. With status 0 the call never
            ' saves anything.
            Call checkAllAttachment(0)
            ' HidView = 1 marks view-only mode for the client script. Users in the three engineer
            ' designations stay editable unless the final status is already verified
            ' (hidecheckAllAttachment "True"). Every other user becomes view-only.
            If Val(iViewOnly) > 0 Then
                If (Config_Session.SessionValue(enConfigKeys.DesigId) = GetConfigValue("ArchitectID")) Or (Config_Session.SessionValue(enConfigKeys.DesigId) = GetConfigValue("StructuralEngineer")) Or (Config_Session.SessionValue(enConfigKeys.DesigId) = GetConfigValue("LicenseEngineer")) Then
                    If hidecheckAllAttachment.Value = "True" Then
                        HidView.Value = 1
                        SeTb1.Items(0).Visible = False
                    End If
                Else
                    HidView.Value = 1
                End If
            End If
            ' Must run after checkAllAttachment(0) for the same reason: hiding the Remove links
            ' depends on hidecheckAllAttachment.
            fillNoteSheetAttachment()

            hidProposalid.Value = iProposalid
            ' Loads the proposal's appendix record so its ArchitectID and DeveloperName are
            ' available to the blocked-status checks below. When iProposalid is Nothing, the
            ' record is looked up with that empty id.
            Dim objProposalAppendixA As New RALNETEC.BPAMS.ProposalAppendixA
            objProposalAppendixA.getTMCProposalAppendixA(1, iProposalid)

            ' The designations configured as ArchitectID, StructuralEngineer and LicenseEngineer
            ' get toolbar item 0 and no officer verification table. All other users get the table,
            ' and items 1 and 2 subject to the checks that follow.
            If (Config_Session.SessionValue(enConfigKeys.DesigId) = GetConfigValue("ArchitectID")) Or (Config_Session.SessionValue(enConfigKeys.DesigId) = GetConfigValue("StructuralEngineer")) Or (Config_Session.SessionValue(enConfigKeys.DesigId) = GetConfigValue("LicenseEngineer")) Then
                tblOfficerVerification.Visible = False
                SeTb1.Items(0).Visible = True
                SeTb1.Items(1).Visible = False
                SeTb1.Items(2).Visible = False
            Else
                tblOfficerVerification.Visible = True
                SeTb1.Items(0).Visible = False
                ' Category 11 works from the developer. An empty DeveloperName hides items 1 and
                ' 2. Otherwise DeveloperName is converted with CInt and used as a firm id, and
                ' that firm's PersonId is looked up in the architect history.
                If iCategory = 11 Then
                    If Trim(objProposalAppendixA.DeveloperName) = "" Then
                        SeTb1.Items(1).Visible = False
                        SeTb1.Items(2).Visible = False
                    Else
                        SeTb1.Items(2).Visible = True
                        Dim ArchitectHistoryObj As New BP_ArchitectHistory
                        Dim Vdt As New DataTable
                        Dim dtArchitect As New DataTable
                        Dim B_FirmDetails As New B_FirmDetails
                        B_FirmDetails.GetFirmDetailById(CInt(objProposalAppendixA.DeveloperName))
                        Vdt = ArchitectHistoryObj.GetList(0, B_FirmDetails.PersonId, 1)
                        ' Only the first history row is inspected. A Status of 1 leaves the items
                        ' as they are; any other value hides them and shows the blocked message.
                        ' With no history rows the items stay visible.
                        If Vdt.Rows.Count > 0 Then
                            If Trim(Vdt.Rows(0).Item("Status")) = 1 Then

                            Else
                                SeTb1.Items(1).Visible = False
                                SeTb1.Items(2).Visible = False
                                lblerror1.Text = "This developer is blocked"
                            End If
                        End If
                    End If
                ElseIf iCategory = 12 Then
                    SeTb1.Items(1).Visible = False
                    SeTb1.Items(2).Visible = False
                Else
                    SeTb1.Items(1).Visible = True
                    SeTb1.Items(2).Visible = True
                    Dim ArchitectHistoryObj As New BP_ArchitectHistory
                    Dim Vdt As New DataTable
                    Dim dtArchitect As New DataTable


                    Vdt = ArchitectHistoryObj.GetList(0, objProposalAppendixA.ArchitectID, 1)
                    If Vdt.Rows.Count > 0 Then
                        If Trim(Vdt.Rows(0).Item("Status")) = 1 Then

                        Else
                            SeTb1.Items(1).Visible = False
                            SeTb1.Items(2).Visible = False
                            lblerror1.Text = "This architect is blocked"
                        End If
                    End If
                End If
                ' This block runs after the blocked checks. So with iStatus 4, category 10, and
                ' category 11 with a developer, show items 1 and 2 whatever the history said,
                ' while category 12 keeps its earlier state. For any other iStatus, item 2 is
                ' hidden.
                If iStatus = 4 Then
                    If iCategory = 12 Then
                    ElseIf iCategory = 11 Then
                        If Trim(objProposalAppendixA.DeveloperName) = "" Then
                            SeTb1.Items(1).Visible = False
                            SeTb1.Items(2).Visible = False
                        Else
                            SeTb1.Items(2).Visible = True
                            SeTb1.Items(1).Visible = True
                        End If
                    ElseIf iCategory = 10 Then
                        SeTb1.Items(2).Visible = True
                        SeTb1.Items(1).Visible = True
                    End If
                Else
                    SeTb1.Items(2).Visible = False
                End If
                ' With icheck 1 the call only reports and never saves. It returns 1 when all three
                ' flags already equal Completed_Verified_By_Architect, and then the whole toolbar
                ' and the verification table are hidden.
                If checkAllAttachment(enAffidavitStatus.Completed_Verified_By_Architect, 1) = 1 Then
                    SeTb1.Visible = False
                    tblOfficerVerification.Visible = False
                End If
            End If


            ' The height allows 25 pixels per permitted file: iAttachCount 6 gives 150 pixels. A
            ' count of 0 means no limit and gets a fixed 100 pixels. This assignment comes after
            ' fillNoteSheetAttachment, so it replaces the height set there.
            If iAttachCount <> 0 Then
                hidAttachCount.Value = iAttachCount
                fpAttachmentFile.Height = Unit.Pixel(iAttachCount * 25)
            Else
                fpAttachmentFile.Height = Unit.Pixel(100)
            End If
            ' Preselects the radio list only when the query already carries one of the two
            ' verification results.
            If iAttch = enAffidavitStatus.Completed_Verified_By_Architect Or iAttch = enAffidavitStatus.Not_Completed_Verified_With_Warnings Then
                rdoaffidavitname.SelectedValue = iAttch
            End If
            ' checkAllAttachment(0) returns only 0, 1, 4, 5 or 6, and each of those branches sets
            ' item 0, so this block decides item 0's final visibility. Code 0 comes from a
            ' NotCompleted flag or an unmatched category. Codes 4 and 1 lock the page into view
            ' mode. Codes 5 and 6 leave editing to the three designations, and for code 6 only
            ' while iStatus is not 4.
            Dim iFlowStatus As Integer = checkAllAttachment(0)
            If iFlowStatus = 0 Then

                SeTb1.Items(0).Visible = True
            ElseIf iFlowStatus = 5 Then
                If Config_Session.SessionValue(enConfigKeys.DesigId) = GetConfigValue("ArchitectID") Or Config_Session.SessionValue(enConfigKeys.DesigId) = GetConfigValue("StructuralEngineer") Or Config_Session.SessionValue(enConfigKeys.DesigId) = GetConfigValue("LicenseEngineer") Then
                    SeTb1.Items(0).Visible = True
                Else
                    SeTb1.Items(0).Visible = False
                End If
            ElseIf iFlowStatus = 4 Then

                SeTb1.Items(0).Visible = False
                HidView.Value = 1
            ElseIf iFlowStatus = 6 Then
                If Config_Session.SessionValue(enConfigKeys.DesigId) = GetConfigValue("ArchitectID") Or Config_Session.SessionValue(enConfigKeys.DesigId) = GetConfigValue("StructuralEngineer") Or Config_Session.SessionValue(enConfigKeys.DesigId) = GetConfigValue("LicenseEngineer") Then
                    If iStatus = 4 Then

                        SeTb1.Items(0).Visible = False
                        HidView.Value = 1
                    Else
                        SeTb1.Items(0).Visible = True
                        HidView.Value = ""
                    End If

                Else

                    SeTb1.Items(0).Visible = False
                    HidView.Value = 1
                End If
            ElseIf iFlowStatus = 1 Then

                SeTb1.Items(0).Visible = False
                HidView.Value = 1
            Else

            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the saved attachments for this category, subcategory, affidavit and proposal into the
    ''' grid. The column layout used throughout the page is: 0 AttachID, 1 Download link, 2 Remove
    ''' link, 3 display name, 4 stored relative path, 5 date, 6 added-by text. If the query returns
    ''' no rows, the grid is left as it was. Any exception is shown in lblError, possibly leaving a
    ''' partly filled grid.
    ''' </summary>
    Sub fillNoteSheetAttachment()
        Dim objExpert As New HRMS.Expert()
        Dim Expert As HRMS.Person
        Dim fn As New seCommon.fnCommon
        Dim dt As New DataTable
        Try

            Dim RecordAttachObj As New CSWorkFlow.Record_Attachments
            dt = RecordAttachObj.GetRecordAttachment(-1, iCategory, isubCategory, iAffidavit, iProposalid).Tables(0)
            Dim rowcount As Integer = dt.Rows.Count
            If rowcount > 0 Then
                fpAttachmentFile.ActiveSheetView.Rows.Count = 0
                hidCount.Value = rowcount
                With fpAttachmentFile.ActiveSheetView
                    ' The ColumnCount checks stop repeated calls from adding more columns once the
                    ' sheet already has seven.
                    If .ColumnCount < 7 Then
                        .Columns.Add(5, 1)
                    End If
                    .Columns(5).Font.Size = "8.5"
                    .Columns(5).Font.Name = "Verdana"
                    .Columns(5).Width = "120"
                    If .ColumnCount < 7 Then
                        .Columns.Add(6, 1)
                    End If
                    .Columns(6).Font.Size = "8.5"
                    .Columns(6).Font.Name = "Verdana"
                    .Columns(6).Width = "170"
                    ' Column 4 is shrunk to almost nothing but still carries the stored path.
                    ' RowOfPath, ChangeRemoveButton and fillHidPath all read that path back.
                    .Columns(4).Width = "1"
                    .Columns(4).Font.Size = "0.00001"
                    .Columns(3).Width = "250"
                    .Rows.Count = rowcount
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        .Cells(i, 0).Value = dt.Rows(i).Item("AttachID")
                        .Cells(i, 3).Value = dt.Rows(i).Item("AttachedFileName")
                        .Cells(i, 4).Value = dt.Rows(i).Item("Attachment")
                        ' Backslashes in the path become "##" so the path can sit inside a
                        ' JavaScript string literal. The Ajax handler and Attached12_Click turn
                        ' "##" back into "\". For example, "docs\a.pdf" is sent as "docs##a.pdf"
                        ' and restored on the server.
                        .Cells(i, 1).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:clkDownload('" & BPAMSCommon.ScriptText(dt.Rows(i).Item("Attachment").ToString.Replace("\", "##")) & "')", "", """_self""")
                        .Cells(i, 1).Text = "Download |"
                        If sFileRemove = 0 Then
                            ' The Remove link embeds the row index i. That is why
                            ' ChangeRemoveButton has to rebuild every link after a row is deleted.
                            .Cells(i, 2).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:clkRemove('" & BPAMSCommon.ScriptText(dt.Rows(i).Item("Attachment").ToString.Replace("\", "##")) & "','" & i & "')", "", """_self""")

                            .Cells(i, 2).Text = "Remove |"
                        End If
                        ' In view-only mode the Remove text is blanked, though the link cell type
                        ' stays. For the three designations this happens only when the final
                        ' status is verified; for everyone else it always happens.
                        If iViewOnly = 1 Then

                            If (Config_Session.SessionValue(enConfigKeys.DesigId) = GetConfigValue("ArchitectID")) Or (Config_Session.SessionValue(enConfigKeys.DesigId) = GetConfigValue("StructuralEngineer")) Or (Config_Session.SessionValue(enConfigKeys.DesigId) = GetConfigValue("LicenseEngineer")) Then
                                If hidecheckAllAttachment.Value = "True" Then
                                    .Cells(i, 2).Text = " "
                                End If
                            Else
                                .Cells(i, 2).Text = " "
                            End If
                        End If
                        ' Only rows with a recorded ATTACHEDBY get a name. It is looked up through
                        ' HRMS.Expert, with "$" in the name shown as a space.
                        If Trim(dt.Rows(i).Item("ATTACHEDBY")) <> "" Then
                            Expert = objExpert.GetExpertByID(dt.Rows(i).Item("ATTACHEDBY"))
                            .Cells(i, 6).Value = "Added By : " & Replace(Expert.Name, "$", " ")
                        End If
                        .Cells(i, 5).Value = "Date : " & fn.convertdate(dt.Rows(i).Item("ATTACHEDON"))
                    Next
                    hidAttachFPCount.Value = rowcount
                End With
            End If
            ' Runs even when no rows were loaded.
            seCommon.fnCommon.setExactSpreadHeight(fpAttachmentFile)

        Catch ex As Exception
            lblError.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Has two modes. With a nonzero iStatusValue, it acts only if all three flags already equal
    ''' that status: it sets FinalStatus, then saves, or with icheck 1 just returns 1 without
    ''' saving. Otherwise it returns 0. With iStatusValue 0, it maps the current category's flag to
    ''' a flow code and records in hidecheckAllAttachment whether the final status is verified.
    ''' </summary>
    Function checkAllAttachment(ByVal iStatusValue As Integer, Optional ByVal icheck As Integer = 0) As Integer
        Dim iFlowStatus As Integer = 0
        Dim obj As New B_ProjectAffidavits()
        With obj
            ' The record is loaded by iAffidavit, then Id, QuarterType, ProposalId and Years are
            ' overwritten from the query string. Any Update below therefore writes those query
            ' values back as well.
            .GetDetailsById(iAffidavit)
            .Id = iAffidavit
            .QuarterType = isubCategory
            .ProposalId = iProposalid
            .Years = Years

            ' Callers also pass plain literals such as 1, 4 and 5. Such a literal does anything
            ' only if it equals one of the constants tested in this chain.
            If iStatusValue = enAffidavitStatus.Completed_Verified_By_Architect Then
                If .IsArchitect = enAffidavitStatus.Completed_Verified_By_Architect Then
                    If .IsDeveloper = enAffidavitStatus.Completed_Verified_By_Architect Then
                        If .IsSitePhoto = enAffidavitStatus.Completed_Verified_By_Architect Then
                            .IsArchitect = enAffidavitStatus.Completed_Verified_By_Architect
                            .IsDeveloper = enAffidavitStatus.Completed_Verified_By_Architect
                            .IsSitePhoto = enAffidavitStatus.Completed_Verified_By_Architect
                            .FinalStatus = 4
                            If icheck = 1 Then
                                iFlowStatus = 1
                            Else
                                .Update()
                            End If

                        End If
                    End If
                End If
            ElseIf iStatusValue = enAffidavitStatus.Not_Completed_Verified_With_Warnings Then
                If .IsArchitect = enAffidavitStatus.Not_Completed_Verified_With_Warnings Then
                    If .IsDeveloper = enAffidavitStatus.Not_Completed_Verified_With_Warnings Then
                        If .IsSitePhoto = enAffidavitStatus.Not_Completed_Verified_With_Warnings Then
                            .IsArchitect = enAffidavitStatus.Not_Completed_Verified_With_Warnings
                            .IsDeveloper = enAffidavitStatus.Not_Completed_Verified_With_Warnings
                            .IsSitePhoto = enAffidavitStatus.Not_Completed_Verified_With_Warnings
                            .FinalStatus = enVerified.Rejected
                            If icheck = 1 Then
                                iFlowStatus = 1
                            Else
                                .Update()
                            End If

                        End If
                    End If
                End If
            ElseIf iStatusValue = enVerified.Verified Then
                If .IsArchitect = enVerified.Verified Then
                    If .IsDeveloper = enVerified.Verified Then
                        If .IsSitePhoto = enVerified.Verified Then
                            .IsArchitect = enVerified.Verified
                            .IsDeveloper = enVerified.Verified
                            .IsSitePhoto = enVerified.Verified
                            .FinalStatus = enVerified.Verified
                            If icheck = 1 Then
                                iFlowStatus = 1
                            Else
                                .Update()
                            End If

                        End If
                    End If
                End If
            ElseIf iStatusValue = 0 Then
                ' The flag is tested against warnings, NotCompleted and Completed first.
                ' FinalStatus Verified counts only when the flag is none of those. Only code 1
                ' sets hidecheckAllAttachment to "True", and code 4 leaves the field unchanged. A
                ' category outside these three returns 0 without touching the field.
                If iCategory = enAffidavit.Architect Then
                    If .IsArchitect = enAffidavitStatus.Not_Completed_Verified_With_Warnings Then
                        iFlowStatus = 5
                        hidecheckAllAttachment.Value = "False"
                    ElseIf .IsArchitect = enAffidavitStatus.NotCompleted Then
                        iFlowStatus = 0
                        hidecheckAllAttachment.Value = "False"
                    ElseIf .IsArchitect = enAffidavitStatus.Completed_Verified_By_Architect Then
                        iFlowStatus = 4
                    ElseIf .FinalStatus = enVerified.Verified Then
                        hidecheckAllAttachment.Value = "True"
                        iFlowStatus = 1
                    Else
                        hidecheckAllAttachment.Value = "False"
                        iFlowStatus = 6

                    End If
                ElseIf iCategory = enAffidavit.Developer Then
                    If .IsDeveloper = enAffidavitStatus.Not_Completed_Verified_With_Warnings Then
                        iFlowStatus = 5
                        hidecheckAllAttachment.Value = "False"
                    ElseIf .IsDeveloper = enAffidavitStatus.NotCompleted Then
                        iFlowStatus = 0
                        hidecheckAllAttachment.Value = "False"
                    ElseIf .IsDeveloper = enAffidavitStatus.Completed_Verified_By_Architect Then
                        iFlowStatus = 4
                    ElseIf .FinalStatus = enVerified.Verified Then
                        hidecheckAllAttachment.Value = "True"
                        iFlowStatus = 1
                    Else
                        hidecheckAllAttachment.Value = "False"
                        iFlowStatus = 6

                    End If
                ElseIf iCategory = enAffidavit.SitePhoto Then

                    If .IsSitePhoto = enAffidavitStatus.Not_Completed_Verified_With_Warnings Then
                        iFlowStatus = 5
                        hidecheckAllAttachment.Value = "False"
                    ElseIf .IsSitePhoto = enAffidavitStatus.NotCompleted Then
                        iFlowStatus = 0
                        hidecheckAllAttachment.Value = "False"
                    ElseIf .IsSitePhoto = enAffidavitStatus.Completed_Verified_By_Architect Then
                        iFlowStatus = 4
                    ElseIf .FinalStatus = enVerified.Verified Then
                        hidecheckAllAttachment.Value = "True"
                        iFlowStatus = 1
                    Else
                        hidecheckAllAttachment.Value = "False"
                        iFlowStatus = 6

                    End If
                End If
            End If
        End With
        Return iFlowStatus
    End Function

    ''' <summary>
    ''' e.Argument selects the action. Before raising Remove, TempRemove or Download, the client
    ''' puts the "##"-encoded relative path into hisRemove.
    ''' </summary>
    Private Sub RadAjaxManager12_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager12.AjaxRequest
        lblError.Text = ""
        If e.Argument = "Remove" Then
            ' The file is deleted only if the resolved path lies inside the upload folder, the
            ' file exists, and RowOfPath finds a grid row whose stored path matches.
            Dim filePath As String = hisRemove.Value.Replace("##", "\")
            Dim physicalfileName As String = Config_Session.UploadedFilePhysicalPath & "\" & filePath
            Dim iRow As Integer = BPAMSCommon.RowOfPath(fpAttachmentFile.ActiveSheetView, filePath)
            If BPAMSCommon.IsInsideUploadFolder(physicalfileName) AndAlso File.Exists(physicalfileName) AndAlso iRow >= 0 Then
                hidRemoveIndex.Value = iRow
                File.Delete(physicalfileName)
                ' Column 0 holds the database AttachID. Rows added in this session carry 0 and
                ' exist only in the grid and the hidden lists, so only a nonzero id leads to
                ' deleting a database record.
                If fpAttachmentFile.ActiveSheetView.Cells(CInt(hidRemoveIndex.Value), 0).Value <> 0 Then
                    Dim iAttachID As Integer = CInt(fpAttachmentFile.ActiveSheetView.Cells(CInt(hidRemoveIndex.Value), 0).Value)
                    Dim obj As New CSWorkFlow.Record_Attachments

                    obj.DeleteByRecordAttachID(iAttachID, "")
                End If
                fpAttachmentFile.ActiveSheetView.Rows.Remove(hidRemoveIndex.Value, 1)
                ' Deleting a row shifts the later indices embedded in the Remove links. For
                ' example, removing row 1 of 3 turns old row 2 into row 1, and its link must now
                ' pass 1.
                Call ChangeRemoveButton()
                hidCount.Value = fpAttachmentFile.ActiveSheetView.Rows.Count
            End If
            ' Runs whether or not a file was deleted. The hidden lists are rebuilt, and this
            ' category's flag is reset to NotCompleted while the other two keep their loaded
            ' values, so the affidavit has to be submitted again.
            Call fillHidPath()
            Dim objProjectAffidavits As New B_ProjectAffidavits()
            With objProjectAffidavits
                .GetDetailsById(iAffidavit)
                .Id = iAffidavit
                If iCategory = enAffidavit.Architect Then
                    .IsArchitect = enAffidavitStatus.NotCompleted
                    .IsDeveloper = .IsDeveloper
                    .IsSitePhoto = .IsSitePhoto
                ElseIf iCategory = enAffidavit.Developer Then
                    .IsDeveloper = enAffidavitStatus.NotCompleted
                    .IsArchitect = .IsArchitect
                    .IsSitePhoto = .IsSitePhoto
                ElseIf iCategory = enAffidavit.SitePhoto Then
                    .IsSitePhoto = enAffidavitStatus.NotCompleted
                    .IsArchitect = .IsArchitect
                    .IsDeveloper = .IsDeveloper
                End If
                .QuarterType = isubCategory
                .ProposalId = iProposalid
                .Years = Years
                .Update()
            End With

        End If
        ' Deletes only the file and its grid row. No database record or status changes. The
        ' response then tells the client to run clkWinClosed.
        If e.Argument = "TempRemove" Then
            Dim filePath As String = hisRemove.Value.Replace("##", "\")
            Dim physicalfileName As String = Config_Session.UploadedFilePhysicalPath & "\" & filePath
            Dim iRow As Integer = BPAMSCommon.RowOfPath(fpAttachmentFile.ActiveSheetView, filePath)
            If BPAMSCommon.IsInsideUploadFolder(physicalfileName) AndAlso File.Exists(physicalfileName) AndAlso iRow >= 0 Then
                File.Delete(physicalfileName)
                fpAttachmentFile.ActiveSheetView.Rows.Remove(iRow, 1)
            End If

            RadAjaxManager12.ResponseScripts.Add("javascript:clkWinClosed();")
        End If
        If e.Argument = "Download" Then

            Dim filePath As String = hisRemove.Value.Replace("##", "\")
            Dim physicalfileName As String = Config_Session.UploadedFilePhysicalPath & "\" & filePath
            Dim localfileName As String = Config_Session.UploadedFilePAth & "\" & filePath

            ' Both checks must pass before any bytes are sent. Otherwise only the error label is
            ' set.
            If BPAMSCommon.IsInsideUploadFolder(physicalfileName) AndAlso File.Exists(physicalfileName) Then
                Dim FileObj As New FileInfo(physicalfileName)
                If FileObj.Exists Then
                    Response.Clear()
                    ' The stored file name must contain "$_$"; the text between the first and
                    ' second separator becomes the download name. For example, "17$_$plan.pdf"
                    ' downloads as "plan.pdf". Response.End then ends the request, so nothing else
                    ' renders.
                    Response.AddHeader("Content-Disposition", "attachment; filename=" & Split(Path.GetFileName(physicalfileName), "$_$")(1).ToString())
                    Response.AddHeader("Content-Length", FileObj.Length.ToString())
                    Response.ContentType = "application/octet-stream"
                    Response.WriteFile(FileObj.FullName)
                    Response.End()
                Else
                    lblError.Text = "File Does not Exist!"
                End If
            Else
                lblError.Text = "File Does not Exist!"
            End If
        End If
        ' hidFileName and hidFilePath are filled on the client after an upload. SaveChanges
        ' applies the client's grid edits before the rows are counted.
        If e.Argument = "Attachment" Then
            If Trim(hidFileName.Text) <> "" And Trim(hidFilePath.Text) <> "" Then
                fpAttachmentFile.SaveChanges()
                ' iAttachCount 0 means unlimited. With iAttachCount 3 and three rows already
                ' present, the new row is refused with a message.
                If iAttachCount <> 0 Then
                    If iAttachCount = fpAttachmentFile.ActiveSheetView.Rows.Count Then
                        lblError.Text = "You can not attach more then " & iAttachCount & " files."
                        Exit Sub
                    End If
                End If
                fpAttachmentFile.ActiveSheetView.Rows.Count = fpAttachmentFile.ActiveSheetView.Rows.Count + 1
                Dim iRowcount As Integer = fpAttachmentFile.ActiveSheetView.Rows.Count
                If iRowcount > 0 Then
                    With fpAttachmentFile.ActiveSheetView
                        ' AttachID 0 marks the row as unsaved. saveall creates database records
                        ' only for entries whose id is "0".
                        .Cells(iRowcount - 1, 0).Value = 0
                        .Cells(iRowcount - 1, 3).Value = hidFileName.Text
                        .Cells(iRowcount - 1, 4).Value = hidFilePath.Text
                        .Cells(iRowcount - 1, 1).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:clkDownload('" & BPAMSCommon.ScriptText(hidFilePath.Text.ToString.Replace("\", "##")) & "')", "", """_self""")
                        .Cells(iRowcount - 1, 1).Text = "Download |"
                        .Cells(iRowcount - 1, 2).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:clkRemove('" & BPAMSCommon.ScriptText(hidFilePath.Text.ToString.Replace("\", "##")) & "','" & iRowcount - 1 & "')", "", """_self""")
                        .Cells(iRowcount - 1, 2).Text = "Remove |"
                        hidCount.Value = iRowcount
                        Call fillHidPath()
                    End With
                End If

            Else
                lblError.Text = "Please attach file."
            End If
        End If

    End Sub
    ''' <summary>
    ''' Rewrites every Remove link from the path in column 4 and the row's current index. It also
    ''' restores the "Remove |" text on every row, including rows where view-only mode had blanked
    ''' it.
    ''' </summary>
    Private Sub ChangeRemoveButton()
        Dim irowcount As Integer = fpAttachmentFile.ActiveSheetView.Rows.Count
        If irowcount > 0 Then
            With fpAttachmentFile.ActiveSheetView
                Dim j As Integer
                For j = 0 To (.Rows.Count - 1)
                    .Cells(j, 2).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:clkRemove('" & BPAMSCommon.ScriptText(.Cells(j, 4).Value.ToString.Replace("\", "##")) & "','" & j & "')", "", """_self""")
                    .Cells(j, 2).Text = "Remove |"
                Next
            End With
        End If
    End Sub
    ''' <summary>
    ''' Each kept row is prepended with a "$$$" suffix. The lists therefore run in reverse grid
    ''' order and end with an empty element: rows A then B give hidAllName "B$$$A$$$", which splits
    ''' into "B", "A", "". A row missing a name or a path is skipped in all three lists, which keeps
    ''' them index-aligned for saveall.
    ''' </summary>
    Private Sub fillHidPath()
        hidAllPath.Value = ""
        hidAllName.Value = ""
        hidAttachId.Value = ""
        Dim irowcount As Integer = fpAttachmentFile.ActiveSheetView.Rows.Count
        If irowcount > 0 Then
            With fpAttachmentFile.ActiveSheetView
                Dim j As Integer
                For j = 0 To (.Rows.Count - 1)
                    If Trim(.Cells(j, 3).Value).ToString <> "" And Trim(.Cells(j, 4).Value).ToString <> "" Then
                        hidAllName.Value = .Cells(j, 3).Value & "$$$" & hidAllName.Value
                        hidAllPath.Value = .Cells(j, 4).Value & "$$$" & hidAllPath.Value
                        hidAttachId.Value = .Cells(j, 0).Value & "$$$" & hidAttachId.Value

                    End If

                Next
            End With
        End If
        ' Counts every grid row, including rows left out of the lists.
        hidAttachFPCount.Value = irowcount
    End Sub

    ''' <summary>
    ''' Same download steps as the Ajax Download action, triggered by a postback button instead. It
    ''' relies on the same "$_$" naming rule.
    ''' </summary>
    Sub Attached12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Attached12.Click
        Dim filePath As String = hisRemove.Value.Replace("##", "\")
        Dim physicalfileName As String = Config_Session.UploadedFilePhysicalPath & "\" & filePath
        Dim localfileName As String = Config_Session.UploadedFilePAth & "\" & filePath
        If BPAMSCommon.IsInsideUploadFolder(physicalfileName) AndAlso File.Exists(physicalfileName) Then
            Dim FileObj As New FileInfo(physicalfileName)
            If FileObj.Exists Then
                Response.Clear()
                Response.AddHeader("Content-Disposition", "attachment; filename=" & Split(Path.GetFileName(physicalfileName), "$_$")(1).ToString())
                Response.AddHeader("Content-Length", FileObj.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(FileObj.FullName)
                Response.End()
            Else
                lblError.Text = "File Does not Exist!"
            End If
        Else
            lblError.Text = "File Does not Exist!"
        End If
    End Sub
    ''' <summary>
    ''' Saves this category's status, adds any new attachments, then rechecks the combined status
    ''' and closes the window. Without an affidavit id, it creates records for quarters 1 to 4 of
    ''' Years. Otherwise it updates the existing record and sets FinalStatus back to NotVerified.
    ''' </summary>
    Private Sub saveall()
        Try
            Dim intDtlCtr As Integer
            Dim dt As New DataTable
            Dim obj As New B_ProjectAffidavits()
            If iAffidavit = 0 Then
                ' Worked example with isubCategory 2. Quarter 1 gets 2 for all three flags.
                ' Quarter 2 gets 1 for this category and NotCompleted for the others. Quarters 3
                ' and 4 get Not_Applicable. The same object is reused for every Save.
                For jRow As Integer = 1 To 4
                    If isubCategory = jRow Then
                        If iCategory = enAffidavit.Architect Then
                            obj.IsArchitect = 1
                            obj.IsDeveloper = enAffidavitStatus.NotCompleted
                            obj.IsSitePhoto = enAffidavitStatus.NotCompleted
                        ElseIf iCategory = enAffidavit.Developer Then
                            obj.IsArchitect = enAffidavitStatus.NotCompleted
                            obj.IsDeveloper = 1
                            obj.IsSitePhoto = enAffidavitStatus.NotCompleted
                        ElseIf iCategory = enAffidavit.SitePhoto Then
                            obj.IsArchitect = enAffidavitStatus.NotCompleted
                            obj.IsDeveloper = enAffidavitStatus.NotCompleted
                            obj.IsSitePhoto = 1
                        End If

                        obj.QuarterType = jRow
                        obj.ProposalId = iProposalid
                        obj.Years = Years
                        obj.FinalStatus = enVerified.NotVerified

                        obj.Save()
                        ' intDtlCtr becomes the FlowId of the new attachments. If isubCategory is
                        ' outside 1 to 4, no quarter matches and it stays 0.
                        intDtlCtr = obj.Id
                    End If
                    If isubCategory < jRow Then
                        obj.IsArchitect = enAffidavitStatus.Not_Applicable
                        obj.IsDeveloper = enAffidavitStatus.Not_Applicable
                        obj.IsSitePhoto = enAffidavitStatus.Not_Applicable
                        obj.QuarterType = jRow
                        obj.ProposalId = iProposalid
                        obj.Years = Years
                        obj.FinalStatus = enVerified.NotVerified

                        obj.Save()
                    ElseIf isubCategory > jRow Then
                        obj.IsArchitect = 2
                        obj.IsDeveloper = 2
                        obj.IsSitePhoto = 2
                        obj.QuarterType = jRow
                        obj.ProposalId = iProposalid
                        obj.Years = Years
                        obj.FinalStatus = enVerified.NotVerified
                        obj.Save()
                    End If
                Next
            Else
                obj.GetDetailsById(iAffidavit)
                obj.Id = iAffidavit
                If iCategory = enAffidavit.Architect Then
                    obj.IsArchitect = 1
                    obj.IsDeveloper = obj.IsDeveloper
                    obj.IsSitePhoto = obj.IsSitePhoto
                ElseIf iCategory = enAffidavit.Developer Then
                    obj.IsDeveloper = 1
                    obj.IsArchitect = obj.IsArchitect
                    obj.IsSitePhoto = obj.IsSitePhoto
                ElseIf iCategory = enAffidavit.SitePhoto Then
                    obj.IsSitePhoto = 1
                    obj.IsArchitect = obj.IsArchitect
                    obj.IsDeveloper = obj.IsDeveloper
                End If
                obj.QuarterType = isubCategory
                obj.ProposalId = iProposalid
                obj.Years = Years
                obj.FinalStatus = enVerified.NotVerified
                obj.Update()
                intDtlCtr = iAffidavit
            End If
            Dim RecordAttachObj As New CSWorkFlow.Record_Attachments
            ' Split of an empty string returns a one-element array holding "", so the Length > 0
            ' tests always pass. The length > 2 filter is what skips that element and the trailing
            ' empty element left by fillHidPath.
            Dim FileName() As String = Split(hidAllName.Value, "$$$")
            Dim FilePath() As String = Split(hidAllPath.Value, "$$$")
            Dim AttachmentId() As String = Split(hidAttachId.Value, "$$$")
            If FileName.Length > 0 And FilePath.Length > 0 Then
                If FileName.Length = FilePath.Length Then

                    For j As Integer = 0 To FileName.Length - 1
                        If FileName(j).ToString.Length > 2 And FilePath(j).ToString.Length > 2 Then
                            ' Rows loaded from the database carry their real AttachID and are not
                            ' saved again. ReferenceId takes iAffidavit from the query, which is 0
                            ' for a new affidavit, while FlowId takes intDtlCtr.
                            If AttachmentId(j).ToString.Trim = "0" Then
                                RecordAttachObj.ReferenceId = iAffidavit
                                RecordAttachObj.RecordType = iCategory
                                RecordAttachObj.RecordSubType = isubCategory
                                RecordAttachObj.ProposalId = iProposalid
                                RecordAttachObj.FlowId = intDtlCtr
                                RecordAttachObj.AttachedFileName = (FileName(j))
                                RecordAttachObj.AttachedOn = Now.Date
                                RecordAttachObj.Attachment = (FilePath(j))
                                RecordAttachObj.AttachedBy = Config_Session.SessionValue(enConfigKeys.UserId)
                                RecordAttachObj.Save()
                            End If
                        End If
                    Next
                End If
            End If
            ' The literal 1 is matched against the status constants in checkAllAttachment and acts
            ' only if all three flags agree with it.
            Call checkAllAttachment(1)
            ' Reached only when nothing above threw. On an error the message is shown and the
            ' popup stays open.
            Call CloseWindowWithParentRelaodDCR(Me)
        Catch ex As Exception
            lblError.Text = ex.Message
        End Try
    End Sub
    Protected Sub save_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        saveall()
    End Sub
    ''' <summary>
    ''' Registers its script under the key "End", the same key that CloseWindowWithParentRelaodDCR
    ''' uses. A page keeps only the first script registered for a given key, so at most one of the
    ''' two runs in a request.
    ''' </summary>
    Protected Sub windowclose(ByVal pobjPage As System.Web.UI.Page)
        Dim strScript As String
        strScript = "<script language=javascript>"
        strScript = strScript & vbCrLf & "window.opener.location.reload();" & vbCrLf
        strScript = strScript & vbCrLf & "window.close();" & vbCrLf & "</script>"
        pobjPage.RegisterStartupScript("End", strScript)
    End Sub
    ''' <summary>
    ''' The script sends the opener to AddAffidavits.aspx with the current proposal and status, then
    ''' closes the popup. It runs in the browser when the response renders.
    ''' </summary>
    Private Sub CloseWindowWithParentRelaodDCR(ByVal pobjPage As System.Web.UI.Page)
        Dim strScript As String
        Dim str As String
        str = "AddAffidavits.aspx?iProposalid=" & iProposalid & "&iStatus=" & iStatus
        strScript = "<script language=javascript>"
        strScript = strScript & vbCrLf & "window.opener.location.href = '" & str & "';" & vbCrLf
        strScript = strScript & vbCrLf & "window.close();" & vbCrLf & "</script>"
        pobjPage.RegisterStartupScript("End", strScript)
    End Sub
    ''' <summary>
    ''' Shows one unsaved row built from sFileName and sFilePath. Columns 5 and 6 are added without
    ''' the ColumnCount check used in fillNoteSheetAttachment. Download and Remove are plain text
    ''' with no link cell type, and no AttachID is set.
    ''' </summary>
    Protected Sub fillTempAttach()
        fpAttachmentFile.ActiveSheetView.Rows.Count = 0
        With fpAttachmentFile.ActiveSheetView
            .Columns.Add(5, 1)
            .Columns(5).Font.Size = "8.5"
            .Columns(5).Font.Name = "Verdana"
            .Columns(5).Width = "120"
            .Columns.Add(6, 1)
            .Columns(6).Font.Size = "8.5"
            .Columns(6).Font.Name = "Verdana"
            .Columns(6).Width = "170"
            .Columns(4).Width = "1"
            .Columns(4).Font.Size = "0.00001"
            .Columns(3).Width = "250"
            .Rows.Count = 1
            Dim iRow As Integer
            For iRow = 0 To .Rows.Count - 1
                .Cells(iRow, 3).Value = sFileName
                .Cells(iRow, 4).Value = sFilePath
                .Cells(iRow, 1).Text = "Download |"
                .Cells(iRow, 2).Text = "Remove |"
                .Cells(iRow, 5).Value = "Date : " & seCommon.fnCommon.convertdate(Now)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Radio value "4" or "5" sets only this category's flag, and the other two keep their loaded
    ''' values. "4" also sets FinalStatus to NotVerified and then deactivates notifications. "5"
    ''' sets FinalStatus to Rejected. Both then ask checkAllAttachment to promote the record and
    ''' close the popup.
    ''' </summary>
    Protected Sub ibtnSubmit_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibtnSubmit.Click

        If rdoaffidavitname.SelectedValue = "4" Then
            Dim objProjectAffidavits As New B_ProjectAffidavits()
            With objProjectAffidavits
                .GetDetailsById(iAffidavit)
                .Id = iAffidavit
                If iCategory = enAffidavit.Architect Then
                    .IsArchitect = enAffidavitStatus.Completed_Verified_By_Architect
                    .IsDeveloper = .IsDeveloper
                    .IsSitePhoto = .IsSitePhoto
                ElseIf iCategory = enAffidavit.Developer Then
                    .IsDeveloper = enAffidavitStatus.Completed_Verified_By_Architect
                    .IsArchitect = .IsArchitect
                    .IsSitePhoto = .IsSitePhoto
                ElseIf iCategory = enAffidavit.SitePhoto Then
                    .IsSitePhoto = enAffidavitStatus.Completed_Verified_By_Architect
                    .IsArchitect = .IsArchitect
                    .IsDeveloper = .IsDeveloper
                End If
                .QuarterType = isubCategory
                .ProposalId = iProposalid
                .Years = Years
                .FinalStatus = enVerified.NotVerified
                .Update()
            End With
            ' The literal 4 takes effect only if it equals a constant tested in checkAllAttachment
            ' and all three flags already match it.
            Call checkAllAttachment(4)
            checkIssueWarning()
            Call CloseWindowWithParentRelaodDCR(Me)
            RadAjaxManager12.Alert("Save successfully! ")
        ElseIf rdoaffidavitname.SelectedValue = "5" Then
            Dim objProjectAffidavits As New B_ProjectAffidavits()
            With objProjectAffidavits
                .GetDetailsById(iAffidavit)
                .Id = iAffidavit
                If iCategory = enAffidavit.Architect Then
                    .IsArchitect = enAffidavitStatus.Not_Completed_Verified_With_Warnings
                    .IsDeveloper = .IsDeveloper
                    .IsSitePhoto = .IsSitePhoto
                ElseIf iCategory = enAffidavit.Developer Then
                    .IsDeveloper = enAffidavitStatus.Not_Completed_Verified_With_Warnings
                    .IsArchitect = .IsArchitect
                    .IsSitePhoto = .IsSitePhoto
                ElseIf iCategory = enAffidavit.SitePhoto Then
                    .IsSitePhoto = enAffidavitStatus.Not_Completed_Verified_With_Warnings
                    .IsArchitect = .IsArchitect
                    .IsDeveloper = .IsDeveloper
                End If
                .QuarterType = isubCategory
                .ProposalId = iProposalid
                .FinalStatus = enVerified.Rejected
                .Years = Years
                .Update()
            End With
            Call checkAllAttachment(5)
            Call CloseWindowWithParentRelaodDCR(Me)
            RadAjaxManager12.Alert("Save successfully! ")
        Else
            ' With no selection nothing is saved; only an alert is shown.
            RadAjaxManager12.Alert("Please select Is this attach architect affidavit! ")
        End If
    End Sub

    ''' <summary>
    ''' Deactivates the notifications for the proposal's architect, or for the person behind the
    ''' developer firm. Every lookup and update uses the "TCDataSource" data source. For SitePhoto,
    ''' or a blank DeveloperName, dt stays the empty new table and nothing changes.
    ''' </summary>
    Public Sub checkIssueWarning()

        Dim objProposalAppendixA As New RALNETEC.BPAMS.ProposalAppendixA
        objProposalAppendixA.getTMCProposalAppendixA(1, iProposalid)

        Dim dt As New DataTable
        Dim objClsNoti As New RALNETEC.Notification.clsNotification()

        If iCategory = enAffidavit.Architect Then
            dt = objClsNoti.GetAllNotification(clsNotification.enModeType.Architect, objProposalAppendixA.ArchitectID, True, 1, -1, iProposalid, "TCDataSource").Tables(0)
        ElseIf iCategory = enAffidavit.Developer Then
            If Trim(objProposalAppendixA.DeveloperName) = "" Then
            Else
                Dim B_FirmDetails As New B_FirmDetails
                B_FirmDetails.GetFirmDetailById(CInt(objProposalAppendixA.DeveloperName), "TCDataSource")
                ' Developer notifications are also fetched with the Architect mode, keyed by the
                ' firm's PersonId rather than by the firm id.
                dt = objClsNoti.GetAllNotification(clsNotification.enModeType.Architect, B_FirmDetails.PersonId, True, 1, -1, iProposalid, "TCDataSource").Tables(0)
            End If
        End If
        If dt.Rows.Count > 0 Then
            For i As Integer = 0 To dt.Rows.Count - 1
                ' Each row is reloaded by ID into the shared objClsNoti. Mode, target, status,
                ' proposal and date are then overwritten before the update, so any field not set
                ' here keeps its reloaded value.
                Call objClsNoti.GetNotificationByID(dt.Rows(i)("ID"), 0, "TCDataSource")
                objClsNoti.Mode = clsNotification.enModeType.Architect
                If iCategory = enAffidavit.Architect Then
                    objClsNoti.TargetID = objProposalAppendixA.ArchitectID
                ElseIf iCategory = enAffidavit.Developer Then
                    If Trim(objProposalAppendixA.DeveloperName) = "" Then
                    Else
                        Dim B_FirmDetails As New B_FirmDetails
                        B_FirmDetails.GetFirmDetailById(CInt(objProposalAppendixA.DeveloperName), "TCDataSource")
                        objClsNoti.TargetID = B_FirmDetails.PersonId
                    End If
                End If
                objClsNoti.Status = enNotifiCationStatusTYpe.InActive
                objClsNoti.ProposalId = iProposalid
                objClsNoti.ModifiedOn = Today.Date
                objClsNoti.ID = dt.Rows(i)("ID")
                ' write the warning into database.
                objClsNoti.Update("TCDataSource")
            Next
        End If
    End Sub

End Class
