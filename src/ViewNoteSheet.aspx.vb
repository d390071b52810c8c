Imports BPAMS.Common.BPAMSCommon
Imports System.Data.SqlClient
Imports System.Web.Services
Imports System.Web.UI
Imports System.Drawing
Imports FarPoint.Web.Spread
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports Telerik.WebControls
Imports System.Collections
Imports CSMsgFLow
Imports RALNETEC.BPAMS

''' <summary>
''' Shows the remarks on one message as a collapsible panel bar, with one panel per remark, and
''' fills the header labels with details of the proposal. All inputs come from the query string and
''' are copied into hidden fields on the first load.
''' </summary>
Public Class ViewNoteSheet
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' The query-string text converts implicitly to Integer: a missing key gives 0 and non-numeric
    ''' text throws. The same holds for the three properties below.
    ''' </summary>
    Public ReadOnly Property MessageId() As Integer
        Get
            Return Request.QueryString("iID")
        End Get
    End Property
    Public ReadOnly Property ProposalId() As Integer
        Get
            Return Request.QueryString("iProposalID")
        End Get
    End Property
    ''' <summary>
    ''' iCheck chooses the remark filter value passed to GetScrutinyRemarks (1 for a value of 1,
    ''' otherwise 0), unless isMultiLang is 1. When it is above 0, SetSpreadHeaders colours the
    ''' headers green.
    ''' </summary>
    Public ReadOnly Property iCheck() As Integer
        Get
            Return Request.QueryString("iCheck")
        End Get
    End Property
    ''' <summary>
    ''' Only the value 1 counts. It loads remarks with the filter set to -1 and shows them as
    ''' encoded plain-text labels instead of HTML editors.
    ''' </summary>
    Public ReadOnly Property isMultiLang() As Integer
        Get
            Return Request.QueryString("isMultiLang")
        End Get
    End Property

    ''' <summary>
    ''' The page and toolbar are configured from the session on every request, but the hidden
    ''' fields, labels and panels are filled only on the first request.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        seConfigBPAMS.Web.Config.IniPage(Page) ' ''To set the Company Header  

        ' The toolbar takes its rights and icon folder from the session; fillAttachmentDetails may
        ' later hide it for the same request.
        seTB.AccessRight = seConfigBPAMS.Config_Session.AccessRights
        seTB.ImagePath = seConfigBPAMS.Config_Session.ImagePath & "icons"

        If Not IsPostBack Then
            ' These hidden fields keep the query-string values on the page; fnProposalStatus reads
            ' the message id back from hidMsgID, so they must be set before it runs.
            hidProposalID.Value = ProposalId
            hidMsgID.Value = MessageId
            hidCheck.Value = iCheck
            hidisMultiLang.Value = isMultiLang
            ''getting attachment details 
            Call fillAttachmentDetails()
            ''getting project details
            Dim sDatabaseUsed As String = Trim(UCase(seConfigBPAMS.Config_Session.GetConfigValue("DataBaseUsed")))
            ' The config value is trimmed and upper-cased, so "new " also matches. Any other
            ' value, including an empty one, takes the older getDetails path.
            If sDatabaseUsed = "NEW" Then
                Call getDetailFromNewDBStructure()
            Else
                Call getDetails()
            End If
            ' If no client path is configured for NoteSheet under Processing, the fallback is a
            ' NoteSheet.aspx URL that ends in the iProposalId parameter.
            Dim sPath As String = Trim(getClientPath("NoteSheet", Common_Web.enAuthorites.Processing, 0))
            If sPath = String.Empty Then
                hidPath.Value = "NoteSheet.aspx?iProposalId="
            Else
                hidPath.Value = sPath
            End If
            ' Runs last, after the panels are built. It only hides btnAdd, based on the message
            ' state.
            fnProposalStatus()
        End If
    End Sub
    ''' <summary>
    ''' Fills the header labels from B_ProjectDetails loaded by proposal id from "TCDataSource". The
    ''' architect label comes from a separate applicant lookup against "DataSource".
    ''' </summary>
    Private Sub getDetailFromNewDBStructure()
        Dim oProjectDetail As New B_ProjectDetails

        With oProjectDetail
            Call .GetDetailById(B_ProjectDetails.enGetByID.Proposalid, Me.ProposalId, "TCDataSource")

            ' Both numbers are trimmed before GetFileNo, so a whitespace-only permanent number
            ' counts as absent and the temporary number is shown.
            lblProposalNo.Text = GetFileNo(Trim(.FileNo), Trim(.TempNo))

            ' Val gives 0 for missing or non-numeric config text, so the revision suffix is added
            ' only for a positive setting. For example, 2 submissions append " (Rev-2)" to the
            ' case type description.
            If Val(seConfigBPAMS.Config_Session.GetConfigValue("RenameResubmittedCases")) > 0 Then
                lblCaseType.Text = GetCaseType(.CaseType) & GetResubmissionCount(.NoofSubmission)
            Else
                lblCaseType.Text = GetCaseType(.CaseType)
            End If


            Call GetApplicantDetail(.ApplicantId)
            ' The owner name is HTML-encoded because it goes straight into label markup.
            lblOwnerName.Text = Server.HtmlEncode(.OwnerName)
        End With
    End Sub
    ''' <summary>
    ''' Zero or negative counts give an empty string. A count of 3 gives " (Rev-3)", with a leading
    ''' space so it reads after the description.
    ''' </summary>
    Private Function GetResubmissionCount(ByVal iNoOfSubmissions As Integer) As String
        Dim sResubmissionCount As String = String.Empty
        If iNoOfSubmissions > 0 Then
            sResubmissionCount = " (Rev-" & iNoOfSubmissions & ")"
        End If
        Return sResubmissionCount
    End Function
    ''' <summary>
    ''' Only an exact empty string counts as missing. For ("", "T1") the result is "T1", and for
    ''' ("P1", "T1") it is "P1".
    ''' </summary>
    Private Function GetFileNo(ByVal sPermanentFileNo As String, ByVal sTemporaryFileNo As String) As String
        If sPermanentFileNo = "" Then
            GetFileNo = sTemporaryFileNo
        Else
            GetFileNo = sPermanentFileNo
        End If
    End Function
    ''' <summary>
    ''' Returns the configured description for a value of the enCaseType enum, read through
    ''' clsOrgEnumConfig from "TCDataSource".
    ''' </summary>
    Private Function GetCaseType(ByVal iCaseType As Integer) As String
        Dim oOrg1 As New clsOrgEnumConfig
        Call oOrg1.GetMyDetail(1, GetType(clsEnums.enCaseType), iCaseType, "TCDataSource")
        Return oOrg1.Description
    End Function
    ''' <summary>
    ''' Names are stored with "$" between parts. Each "$" becomes a space, so "A$B" shows as "A B",
    ''' and the result is then encoded.
    ''' </summary>
    Private Sub GetApplicantDetail(ByVal iApplicantID As Integer)
        Dim oApplicant As New HRMS.Expert
        oApplicant.GetExpertByID(iApplicantID, "DataSource")
        lblArchitectName.Text = Server.HtmlEncode(Replace(DirectCast(oApplicant, HRMS.Person).Name, "$", " "))
    End Sub
    ''' <summary>
    ''' Gives the row header and column header the same default style: grey-blue borders, a black
    ''' bottom border 2 wide, and bold 8pt Verdana text centred on a background colour set by
    ''' iCheck.
    ''' </summary>
    Private Sub SetSpreadHeaders(ByVal fpSpreadName As FarPoint.Web.Spread.SheetView)
        Dim fpImage As New ImageCellType
        ' The sheet corner reuses the gray-area colour so the top-left cell matches the empty
        ' area.
        fpSpreadName.HeaderGrayAreaColor = ColorTranslator.FromHtml("#ffffcc")
        fpSpreadName.SheetCornerStyle.BackColor = fpSpreadName.HeaderGrayAreaColor

        With fpImage
            .CssClass = "dgHeader"
        End With

        With fpSpreadName.RowHeader
            With .DefaultStyle
                ' Reset clears any earlier default style first, so only the properties set below
                ' apply.
                .Reset()
                With .Border
                    .BorderColorLeft = ColorTranslator.FromHtml("#b3c6cd")
                    .BorderColorTop = ColorTranslator.FromHtml("#b3c6cd")
                    .BorderColorRight = ColorTranslator.FromHtml("#b3c6cd")
                    .BorderColorBottom = Drawing.Color.Black
                    .BorderSize = 2
                    .BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
                End With
                ' Green when iCheck is positive, otherwise the same pale yellow as the gray area.
                If iCheck > 0 Then .BackColor = ColorTranslator.FromHtml("#d8f7d7") Else .BackColor = ColorTranslator.FromHtml("#ffffcc")
                .ForeColor = Drawing.Color.Black
                .Font.Bold = True
                .Font.Size = 8
                .Font.Name = "Verdana"
                .HorizontalAlign = HorizontalAlign.Center
            End With
        End With

        With fpSpreadName.ColumnHeader
            With .DefaultStyle
                .Reset()
                With .Border
                    .BorderColorLeft = ColorTranslator.FromHtml("#b3c6cd")
                    .BorderColorTop = ColorTranslator.FromHtml("#b3c6cd")
                    .BorderColorRight = ColorTranslator.FromHtml("#b3c6cd")
                    .BorderColorBottom = Drawing.Color.Black
                    .BorderSize = 2
                    .BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
                End With
                If iCheck > 0 Then .BackColor = ColorTranslator.FromHtml("#d8f7d7") Else .BackColor = ColorTranslator.FromHtml("#ffffcc")
                .ForeColor = Drawing.Color.Black
                .Font.Bold = True
                .Font.Size = 8
                .Font.Name = "Verdana"
                .HorizontalAlign = HorizontalAlign.Center
            End With

        End With

    End Sub
    ''' <summary>
    ''' Used when DataBaseUsed is not "NEW". It fills the same labels from the ProposalAppendixA
    ''' record for the proposal id.
    ''' </summary>
    Private Sub getDetails()
        Dim oPropAppndxA As New ProposalAppendixA
        oPropAppndxA.getTMCProposalAppendixA(1, ProposalId)
        If Not oPropAppndxA Is Nothing Then
            Dim sCaseType As String
            With oPropAppndxA
                Dim oCommon As New fnCommon
                ' A case type is built only when CaseType is not blank. Otherwise sCaseType stays
                ' Nothing and the case-type label renders empty.
                If Not Trim(.CaseType) = "" Then
                    If .RevNo = 0 Then
                        sCaseType = XMLRead.xmlread("CaseType", CInt(.CaseType))
                    Else
                        ' A non-zero revision number is appended with no separator, so description
                        ' "X" with RevNo 2 becomes "X2".
                        sCaseType = XMLRead.xmlread("CaseType", CInt(.CaseType)) & .RevNo

                    End If

                End If
            End With
            With oPropAppndxA
                ' The proposal number is VPNo if present, else TempNo; if both are blank, the
                ' AutoDCRRunKey is shown.
                If Trim(.VPNo) = "" Then
                    lblProposalNo.Text = .TempNo
                Else
                    lblProposalNo.Text = .VPNo
                End If
                If Trim(.TempNo) = "" And Trim(.VPNo) = "" Then
                    lblProposalNo.Text = .AutoDCRRunKey
                End If

                lblCaseType.Text = sCaseType
                ' On this path the architect label takes ArchitectTypeName from the appendix
                ' record rather than an applicant lookup.
                lblArchitectName.Text = Server.HtmlEncode(.ArchitectTypeName)
                lblOwnerName.Text = Server.HtmlEncode(.OwnerFName)

            End With
        End If
    End Sub
    ''' <summary>
    ''' Loads the current remarks for the message and builds one RadPanelItem per remark. Each item
    ''' has the author's name as its header, a child row with the date, edit icon and attachment
    ''' icon, and a child holding the remark body. It also hides the toolbar and the rows tr1, tr2
    ''' and trTB when the viewer wrote a remark or the message is in state 3.
    ''' </summary>
    Private Sub fillAttachmentDetails()
        Dim arrDetails As New ArrayList
        Dim oExpert As New HRMS.Expert
        Dim pnlItem As RadPanelItem
        Dim oAttachment As Attachment = Nothing
        Dim oCommon As New fnCommon
        Dim dt As New DataTable
        Dim k As Integer
        Dim i As Integer = 1
        Dim oScrutinyremark As New RALNETEC.BPAMS.B_ScrutinyRemarks
        Dim oMessage As New CSMsgFLow.VMsgDocument
        ' The document is loaded before the Try, so an error here is not turned into the notesheet
        ' messages below.
        oMessage = oMessage.GetDocumentById(MessageId, 0)
        Try
            ' Only the fourth filter argument differs: -1 when isMultiLang is 1, otherwise 1 or 0
            ' from iCheck.
            If isMultiLang = 1 Then
                dt = oScrutinyremark.GetScrutinyRemarks(MessageId, clsEnums.enRemarksType.Current, -1, -1, -1, "")
            Else

                If iCheck = 1 Then
                    dt = oScrutinyremark.GetScrutinyRemarks(MessageId, clsEnums.enRemarksType.Current, -1, 1, -1, "")
                Else
                    dt = oScrutinyremark.GetScrutinyRemarks(MessageId, clsEnums.enRemarksType.Current, -1, 0, -1, "")
                End If
            End If

            Dim Img1, Img2 As System.Web.UI.WebControls.Image
            Dim lblDate As Label
            Dim Outertbl1, Outertbl2 As Table
            Dim OuterTblCell11, OuterTblCell12, OuterTblCell13, OuterTblCell21 As TableCell
            Dim OuterTblrow1, OuterTblrow2 As TableRow
            ' Existing panels are cleared before rebuilding, so a failure part-way leaves only the
            ' panels added in this call.
            RadPanelbar1.Items.Clear()
            Try

                ' An empty result shows a notice instead of panels, and the visibility checks in
                ' the loop never run.
                If dt.Rows.Count > 0 Then
                    Dim MsgAttachId As Integer
                    For k = 0 To dt.Rows.Count - 1
                        ' Each row needs its own author lookup for the panel header.
                        oExpert = oExpert.GetExpertByID(dt.Rows(k).Item("AuthorityId"), "DataSource")
                        ' Once any remark belongs to the logged-in authority, the toolbar and rows
                        ' stay hidden; later rows never show them again.
                        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.LoggedInAuthorityId) = dt.Rows(k).Item("AuthorityId") Then
                            seTB.Visible = False
                            tr1.Visible = False
                            tr2.Visible = False
                            trTB.Visible = False
                        End If
                        ' State 3 hides the same controls whoever wrote the remark. The check sits
                        ' inside the loop, so it applies only when at least one remark exists.
                        If oMessage.State = 3 Then
                            seTB.Visible = False
                            tr1.Visible = False
                            tr2.Visible = False
                            trTB.Visible = False
                        End If

                        pnlItem = New RadPanelItem()
                        ' Set the Header text of the RadPanelItem
                        pnlItem.Text = Replace(DirectCast(oExpert, HRMS.Person).Name, "$", " ")
                        pnlItem.Font.Bold = True
                        pnlItem.CssClass = "Styles"


                        Dim pnlMsgDate As RadPanelItem = New RadPanelItem()
                        lblDate = New Label
                        lblDate.CssClass = "smallfont"
                        lblDate.ForeColor = Drawing.Color.Blue
                        ' RemarksDate is late-bound, so a non-date value such as DBNull throws.
                        ' The inner Catch then keeps the panels built so far.
                        lblDate.Text = "Remark Date : " & dt.Rows(k).Item("RemarksDate").ToLongDateString

                        Img2 = New System.Web.UI.WebControls.Image
                        Img2.ImageUrl = seConfigBPAMS.Config_Session.ImagePath & "..\images\icons\edit.png"
                        Img2.ToolTip = "Edit Remark"
                        ' Only the author's own remarks get the Edit handler; other viewers see
                        ' the icon with no click action. The client Edit call receives the remark
                        ' id, iCheck and isMultiLang.
                        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.LoggedInAuthorityId) = dt.Rows(k).Item("AuthorityId") Then
                            Img2.Attributes.Add("onclick", "Edit(" & dt.Rows(k).Item("Id") & "," & iCheck & "," & isMultiLang & ")")
                        End If

                        Img1 = New System.Web.UI.WebControls.Image
                        Img1.ImageUrl = seConfigBPAMS.Config_Session.ImagePath & "..\images\icons\attachment.png"
                        Img1.ToolTip = "Attachment"

                        ' The attachment icon is clickable for every remark and passes the remark
                        ' id, message id and author id.
                        Img1.Attributes.Add("onclick", "Attachment(" & dt.Rows(k).Item("Id") & "," & MessageId & "," & dt.Rows(k).Item("AuthorityId") & ")")

                        Outertbl1 = New Table()
                        OuterTblrow1 = New TableRow()
                        OuterTblrow2 = New TableRow()
                        OuterTblCell11 = New TableCell()
                        OuterTblCell11.Width = Unit.Percentage(100)
                        OuterTblCell12 = New TableCell()
                        OuterTblCell12.Width = Unit.Percentage(60)
                        OuterTblCell12.Controls.Add(Img2)

                        OuterTblCell13 = New TableCell()
                        OuterTblCell13.Width = Unit.Percentage(30)
                        OuterTblCell13.Controls.Add(Img1)

                        OuterTblCell21 = New TableCell()
                        OuterTblCell21.Width = Unit.Percentage(100)
                        OuterTblCell21.Controls.Add(lblDate)

                        ' The single row is ordered date cell, then edit icon, then attachment
                        ' icon.
                        OuterTblrow1.Controls.Add(OuterTblCell21)
                        OuterTblrow1.Controls.Add(OuterTblCell12)
                        OuterTblrow1.Controls.Add(OuterTblCell13)
                        Outertbl1.Controls.Add(OuterTblrow1)
                        pnlMsgDate.Controls.Add(Outertbl1)
                        pnlItem.Items.Add(pnlMsgDate)


                        Dim pnlComment As RadPanelItem = New RadPanelItem()
                        ' Multi-language remarks are encoded plain text from the Remarks column.
                        ' LanguageId "1" gets the textLangshreeDev class at size 12, and every
                        ' other language gets smallfont at size 10.
                        If isMultiLang = 1 Then
                            Dim lblComment As Label = New Label
                            lblComment.Text = Server.HtmlEncode(CStr(dt.Rows(k).Item("Remarks")))

                            If dt.Rows(k).Item("LanguageId") = "1" Then
                                lblComment.CssClass = "textLangshreeDev"
                                lblComment.Font.Size = "12"
                            Else
                                lblComment.CssClass = "smallfont"
                                lblComment.Font.Size = "10"
                            End If

                            pnlComment.Controls.Add(lblComment)
                        Else
                            ' Otherwise the Description column is rendered as HTML in a RadEditor
                            ' set to preview mode without HTML view, so markup in the remark is
                            ' not encoded.
                            Dim lblComment As RadEditor = New RadEditor
                            lblComment.BorderStyle = System.Web.UI.WebControls.BorderStyle.None
                            lblComment.Width = Unit.Percentage(99)
                            lblComment.Html = dt.Rows(k).Item("Description")
                            lblComment.ShowSubmitCancelButtons = False
                            lblComment.NewLineBr = False
                            lblComment.RadControlsDir = "../RadControls/"
                            lblComment.SkinsPath = "../RadControls/Editor/Skins"
                            lblComment.ToolsFile = "ToolsFile.xml"
                            lblComment.ToolbarMode = EditorToolbarMode.ShortToolBar
                            lblComment.ShowHtmlMode = False
                            lblComment.ShowSubmitCancelButtons = False
                            lblComment.ShowPreviewMode = True
                            pnlComment.Controls.Add(lblComment)
                        End If
                        pnlItem.Items.Add(pnlComment)
                        RadPanelbar1.Items.Add(pnlItem)
                        i = i + 1

                    Next

                Else
                    lblnote.Text = "There is no notesheet available !!!"
                End If
            Catch ex As Exception
                ' An error while building panels keeps those already added and replaces the notice
                ' text. Errors from the remark query reach the outer Catch instead.
                lblnote.Text = "Unable to display the complete notesheet."
            End Try

        Catch ex As Exception
            lblnote.Text = "Unable to load the notesheet remarks."
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Reads the message by the id in hidMsgID, so it depends on Page_Load having set that field.
    ''' Add is hidden when the message is Closed or OnHold.
    ''' </summary>
    Protected Function fnProposalStatus() As Boolean
        Dim iMsgCount As Integer = Nothing
        Dim oMsg As New CSMsgFLow.Message
        oMsg.GetMessageById(hidMsgID.Value)
        If oMsg.State = clsMsgCommon.MsgState.Closed Or oMsg.State = clsMsgCommon.MsgState.OnHold Then
            btnAdd.Visible = False
        End If


    End Function

End Class
