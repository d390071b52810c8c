Imports CoUtility
Imports CoServer
Imports seConfigBPAMS.Web
Imports RALNETEC.BPAMS
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports seFormtemplatedll
Imports System.Data.SqlClient
Imports System.Data
Imports System.Web
Imports System.Object
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Linq
Imports HRMS
Imports System.Web.Mail
Imports CSMsgFLow
Imports System.Transactions

''' <summary>
''' Renders a pop-up page that blocks, revokes or warns an architect or developer tied to one
''' proposal, driven by the query-string values ival, iProposalID, iCategory and isubCategory. On
''' first load, Page_Load picks which form rows to show from ival, then GetArcDetails and
''' getProposalDetails fill labels and text boxes from the same proposal record. Button1_Click
''' writes a history record, changes the person's status through HRMS.Expert, then calls sendMail to
''' send email and SMS. btnIssueWarning_Click instead sends a warning for the selected quarters and
''' stores a website notification. Both handlers finish by registering script that reloads the
''' opener window and closes this one.
''' </summary>
Public Class BlockUser
    Inherits Page

    ''' <summary>
    ''' Converted implicitly from the query string, so a missing key reads as 0 and non-numeric text
    ''' raises a cast error; the other three properties behave the same way.
    ''' </summary>
    Public ReadOnly Property ival As Integer
        Get
            Return (Request.QueryString("ival"))
        End Get
    End Property
    Public ReadOnly Property ProposalID As Integer
        Get
            Return (Request.QueryString("iProposalID"))
        End Get
    End Property

    Public ReadOnly Property iCategory As Integer
        Get
            Return (Request.QueryString("iCategory"))
        End Get
    End Property
    Public ReadOnly Property isubCategory As Integer
        Get
            Return (Request.QueryString("isubCategory"))
        End Get
    End Property

    ''' <summary>
    ''' Config.IniPage runs on every request, but the form is only set up on the first GET, so
    ''' postbacks keep the control values the user has edited.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Config.IniPage(Page, "")
        If Not IsPostBack Then

            ' An ival of 1 or 3 shows the blocked row and 2 shows the warning row; with 3, the
            ' same blocked form is relabelled for revoking. Any other value leaves the markup
            ' defaults in place.
            If ival = 1 Then
                trIssueWarning.Visible = False
                trBlocked.Visible = True
                tdBlockeddetails.Visible = False
            ElseIf ival = 2 Then
                trIssueWarning.Visible = True
                trBlocked.Visible = False
                tdBlockeddetails.Visible = False
            ElseIf ival = 3 Then
                tdBlockeddetails.Visible = False
                trIssueWarning.Visible = False
                trBlocked.Visible = True
                Button1.Text = "Revoke"
                lblBlockedDate.Text = "Revoke Date"
            End If
            ' Both loaders fetch the same proposal separately; GetArcDetails must fill lblVPNo1
            ' before either button handler reads it as the file number and mail text.
            GetArcDetails()
            getProposalDetails()
            ' Hidden fields copy the query values so client script can read them after load.
            iproposalid.Value = ProposalID
            iival.Value = ival
            Category.Value = iCategory
        End If

    End Sub
    ''' <summary>
    ''' Fills the read-only text boxes. Any exception is shown in lblerror rather than failing the
    ''' page.
    ''' </summary>
    Private Sub getProposalDetails()
        Dim obj As New ProposalAppendixA
        Dim objFN As New fnCommon
        Dim caseType As Integer
        Dim ID As Integer
        Dim objStatus As New BP_Proposal_Status
        Try
            obj.getCALRERAProposalAppendixA(1, ProposalID)
            ID = obj.ProposalID
            caseType = obj.CaseType
            If Not obj Is Nothing Then
                With obj
                    Dim recLoc As New CoServer.VRecordLocation
                    If Trim(.VPNo) <> "" Then
                        txtVPNo.Text = .VPNo


                    Else
                        txtVPNo.Text = .TempNo
                    End If
                    Dim revno As String
                    ' RevNo is compared numerically, so "0" yields an empty suffix while, say, "2"
                    ' gives "<case type name>  2".
                    If Trim(.RevNo) = 0 Then
                        revno = ""
                    Else
                        revno = .RevNo
                    End If

                    txtCaseType.Text = objFN.getCaseType(.CaseType, fnCommon.enCaseNameType.FullName) & "  " & revno

                    ' Category 10 uses the proposal's architect; 11 treats DeveloperName as a firm
                    ' identifier and looks up the firm's name, showing "-" when it is blank.
                    If iCategory = 10 Then
                        txtArchName.Text = .ArchitectTypeName
                    ElseIf iCategory = 11 Then
                        lblArchName.Text = "Developer Name"
                        If Trim(.DeveloperName) = "" Then
                            txtArchName.Text = "-"
                        Else
                            Dim firm As New RALNETEC.BPAMS.B_FirmDetails
                            firm.GetFirmDetailById(.DeveloperName, "TCDataSource")
                            txtArchName.Text = firm.FirmName

                        End If
                    End If

                End With
            End If
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try

    End Sub
    ''' <summary>
    ''' Fills the labels on the block and warning forms, sets the hidden person id, and shows the
    ''' most recent history entry for this proposal and person.
    ''' </summary>
    Private Sub GetArcDetails()
        Dim objda As New RALNETEC.BPAMS.ProposalAppendixA
        objda.getCALRERAProposalAppendixA(1, ProposalID)
        Dim objhistory As RALNETEC.BPAMS.BP_ArchitectHistory
        Dim dt As DataTable
        If Not objda Is Nothing Then
            Dim ob As RALNETEC.BPAMS.ProposalAppendixA = objda
            ' lblVPNo1 is set only when a VP number exists; with a temporary number it keeps its
            ' markup text, which later feeds FileNo and the messages.
            If Trim(ob.VPNo) <> "" Then
                lblVPno.Text = ob.VPNo
                lblVPNo1.Text = ob.VPNo
            Else
                lblVPno.Text = ob.TempNo
            End If
            If iCategory = 10 Then
                lblArchitectName1.Text = ob.ArchitectTypeName
                lblArchitectWarningName1.Text = ob.ArchitectTypeName
                iArchitectID.Value = ob.ArchitectID
            ElseIf iCategory = 11 Then

                If Trim(ob.DeveloperName) = "" Then
                    lblArchitectName1.Text = "-"
                    lblArchitectWarningName1.Text = "-"
                    ' With no developer, the person id is 0, so the history lookup below also runs
                    ' against id 0.
                    iArchitectID.Value = 0
                Else
                    Dim getfirm As New RALNETEC.BPAMS.B_FirmDetails
                    getfirm.GetFirmDetailById(ob.DeveloperName, "TCDataSource")
                    iArchitectID.Value = getfirm.PersonId
                    lblArchitectName1.Text = getfirm.FirmName
                    lblArchitectWarningName1.Text = getfirm.FirmName
                    lblArchitectName.Text = "Developer Name"
                    lblArchitectWarningName.Text = "Developer Name"
                End If

            End If
            ' Both date fields default to today's date formatted by fnCommon.convertdate.
            lblBlockedDate1.Text = fnCommon.convertdate(Today.Date)
            txtIssueWarningDate.Text = fnCommon.convertdate(Today.Date)

            objhistory = New RALNETEC.BPAMS.BP_ArchitectHistory
            dt = New DataTable

            ' When iCategory is neither 10 nor 11, dt stays an empty table, so the previous-entry
            ' labels are skipped.
            If iCategory = 10 Then
                dt = objhistory.GetList(ProposalID, ob.ArchitectID, 1, 0)
            ElseIf iCategory = 11 Then
                Dim getfirm As New RALNETEC.BPAMS.B_FirmDetails
                getfirm.GetFirmDetailById(ob.DeveloperName, "TCDataSource")
                dt = objhistory.GetList(ProposalID, getfirm.PersonId, 1, 0)
            End If
            
            ' Only row 0 is used, giving the earlier remarks and the FromDate of the first
            ' returned entry.
            If dt.Rows.Count > 0 Then
                lblOld.Text = dt.Rows(0).Item("Remarks")
                lblOldBlockedDate.Text = fnCommon.convertdate(dt.Rows(0).Item("FromDate"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records the block or revoke and updates the person's status. Mail is sent only if every
    ''' database step succeeds.
    ''' </summary>
    Protected Sub Button1_Click(sender As Object, e As System.EventArgs) Handles Button1.Click
        Dim objFN As New fnCommon
        Dim objmsg As New CSMsgFLow.VMsgDocument
        Dim obj As New RALNETEC.BPAMS.ProposalAppendixA
        obj.getCALRERAProposalAppendixA(1, ProposalID)
        ' Remarks are required; the alert is returned without any data being written.
        If Trim(txtRemarks.Text) = "" Then
            RadAjaxManager1.Alert("Please enter Remarks!")
            Exit Sub
        End If
        ' Hiding the button guards against a second submit while the request runs; the catch block
        ' shows it again so the user can retry.
        Button1.Visible = False
        
        Try
            Dim objhistory As New RALNETEC.BPAMS.BP_ArchitectHistory
            Dim dt As New DataTable
            dt = objhistory.GetList(ProposalID, 0, "0", "")


            ' The history entry always has type Blocked; a revoke is told apart only by Status =
            ' 1, set when ival is 3.
            With objhistory
                .ProposalID = obj.ProposalID
                If iCategory = 10 Then
                    .ArchitectID = obj.ArchitectID
                ElseIf iCategory = 11 Then
                    Dim firm As New RALNETEC.BPAMS.B_FirmDetails
                    firm.GetFirmDetailById(obj.DeveloperName, "TCDataSource")
                    .ArchitectID = firm.PersonId
                End If
                ' FromDate is the server's current date, not the date shown in the form.
                .FromDate = Today.Date
                .FileNo = lblVPNo1.Text
                .Remarks = txtRemarks.Text
                If ival = 3 Then 'runtime revocation
                    .Status = 1
                End If

                .HistoryType = BP_ArchitectHistory.enHistoryType.Blocked
                .Create()
            End With
            Dim objexpert As New HRMS.Expert()
            ' A revoke sets the person's status to 2, and a block sets it to 4; the person is the
            ' architect for category 10 or the developer firm's PersonId for category 11.
            If ival = 3 Then 'runtime revocation
                If iCategory = 10 Then
                    objexpert.UpdatePersonStatus(obj.ArchitectID, 2)
                ElseIf iCategory = 11 Then
                    Dim firm As New RALNETEC.BPAMS.B_FirmDetails
                    firm.GetFirmDetailById(obj.DeveloperName, "TCDataSource")
                    objexpert.UpdatePersonStatus(firm.PersonId, 2)
                End If
            Else
                If iCategory = 10 Then
                    objexpert.UpdatePersonStatus(obj.ArchitectID, 4)
                ElseIf iCategory = 11 Then
                    Dim firm As New RALNETEC.BPAMS.B_FirmDetails
                    firm.GetFirmDetailById(obj.DeveloperName, "TCDataSource")
                    objexpert.UpdatePersonStatus(firm.PersonId, 4)
                End If

            End If
            objexpert.Dispose()
            
        Catch ex As Exception
            lblerror.Text = ex.Message
            Button1.Visible = True
            Exit Sub
        End Try
        ' Both outcomes send mail, and sendMail picks its wording from ival; the window is closed
        ' afterwards through registered startup script.
        If ival = 3 Then
            sendMail()
            RadAjaxManager1.Alert("Revoke successfully")
        Else
            sendMail()
            RadAjaxManager1.Alert("Blocked successfully")
        End If
        CloseWindowWithParentRelaodDCR(Me.Page)
    End Sub
    ''' <summary>
    ''' Loads the affected person again and sends one email and one SMS whose wording depends on
    ''' ival.
    ''' </summary>
    Private Sub sendMail()
        Dim objFN As New fnCommon
        Dim objexpert As New HRMS.Expert()
        Dim obj As New RALNETEC.BPAMS.ProposalAppendixA
        obj.getCALRERAProposalAppendixA(1, ProposalID)
        Dim body, subject, Email, Mobile As String
        If Not obj Is Nothing Then
            With obj
                If iCategory = 10 Then

                    ' GetExpertByID replaces objexpert; when it returns Nothing, the check below
                    ' exits without sending anything.
                    objexpert = objexpert.GetExpertByID(.ArchitectID, "DataSource")
                    If Not objexpert Is Nothing Then
                        Email = Trim(objexpert.Email)
                        Mobile = Trim(objexpert.Mobile)
                    End If
                ElseIf iCategory = 11 Then
                    Dim firm As New RALNETEC.BPAMS.B_FirmDetails
                    firm.GetFirmDetailById(obj.DeveloperName, "TCDataSource")
                    objexpert = objexpert.GetExpertByID(firm.PersonId, "DataSource")
                    If Not objexpert Is Nothing Then
                        Email = Trim(objexpert.Email)
                        Mobile = Trim(objexpert.Mobile)
                    End If
                End If
                If objexpert Is Nothing Then
                    Exit Sub
                End If
                If ival = 3 Then
                    ' "$" characters in the stored name are turned into spaces for the subject
                    ' line.
                    subject = Replace(objexpert.Name, "$", " ") & " Architect or Developer login activated."
                    body = "You have to submit the required Affidavit(s) for VP No. " & lblVPNo1.Text & " to CALRERA,Your login credentials are activated by CALRERA Administrator. Please submit the required Affidavit(s)at the earliest."
                Else
                    subject = Replace(objexpert.Name, "$", " ") & " Architect or Developer login blocked"
                    ' isubCategory supplies the quarter number, so a value of 3 gives "quarter(s)
                    ' Q3".
                    body = "You have not submitted the required Affidavit(s) for VP No. " & lblVPNo1.Text & " for quarter(s) Q" & isubCategory & " to CALRERA,Your login credentials are blocked by CALRERA Administrator. Please contact CALRERA administrator for revoking."
                End If

                ' The same body goes out twice: by email with mode 2 and a subject, and by SMS
                ' with mode 1 to the mobile number.
                objFN.SentNotification("", "", Email, subject, body, 2, "", "", "", 0)
                objFN.SentNotification(Mobile, body, "", "", "", 1, "", "", "", 0)
            End With
        End If

    End Sub
    ''' <summary>
    ''' Sends a warning for the quarters ticked in CheckBoxList1 and also stores it as a website
    ''' notification for the person.
    ''' </summary>
    Protected Sub btnIssueWarning_Click(sender As Object, e As System.EventArgs) Handles btnIssueWarning.Click
        Dim objFN As New fnCommon
        Dim j As Integer = 0
        Dim quarr As String
        ' Selected values are joined with " , ", so ticking "Q1" and "Q3" gives "Q1 , Q3". quarr
        ' starts as Nothing, which VB treats as equal to "".
        For i = 0 To CheckBoxList1.Items.Count - 1
            If CheckBoxList1.Items(i).Selected = True Then
                If quarr = "" Then
                    quarr = CheckBoxList1.Items(i).Value
                Else
                    quarr = quarr & " , " & CheckBoxList1.Items(i).Value
                End If
            End If
        Next
        ' Without any quarter, the request ends before the button is hidden or anything is sent.
        If quarr = "" Then
            RadAjaxManager1.Alert("Please select Quarter(s)")
            Exit Sub
        End If
        btnIssueWarning.Visible = False
        Dim objexpert As New HRMS.Expert
        Dim obj As New RALNETEC.BPAMS.ProposalAppendixA
        obj.getCALRERAProposalAppendixA(1, ProposalID)

        Dim ApplicantCaption, Applyemail, ApplyMobile As String
        If Not obj Is Nothing Then
            With obj
                If iCategory = 10 Then

                    ' If the lookup returns Nothing, the address and mobile stay unset, but the
                    ' notification is still built and sent.
                    objexpert = objexpert.GetExpertByID(.ArchitectID, "DataSource")
                    If Not objexpert Is Nothing Then
                        Applyemail = Trim(objexpert.Email)
                        ApplyMobile = Trim(objexpert.Mobile)
                    End If
                ElseIf iCategory = 11 Then
                    Dim firm As New RALNETEC.BPAMS.B_FirmDetails

                    firm.GetFirmDetailById(obj.DeveloperName, "TCDataSource")
                    objexpert = objexpert.GetExpertByID(firm.PersonId, "DataSource")
                    If Not objexpert Is Nothing Then
                        Applyemail = Trim(objexpert.Email)
                        ApplyMobile = Trim(objexpert.Mobile)
                    End If
                End If
                ' The subject and body both embed the VP number and the quarter list, so the
                ' email, SMS and stored notification carry the same text.
                ApplicantCaption = "Affidavit(s) not submitted to CALRERA for VP No. " & lblVPNo1.Text & "  " & quarr & "   "
                Dim MailText As String = "You have not submitted the required Affidavit(s) for VP No. " & lblVPNo1.Text & " " & quarr & "   quarter(s) to CALRERA, Please submit the Affidavit(s) at the earliest otherwise your login credentials will be blocked."

                objFN.SentNotification("", "", Applyemail, ApplicantCaption, MailText, 2, "", "", "", 0)
                objFN.SentNotification(ApplyMobile, MailText, "", "", "", 1, "", "", "", 0)
                ' The website notification is stored with Status 1 against the same person id used
                ' for messaging, and is linked to this proposal.
                Dim objstatus As New RALNETEC.Notification.clsNotification
                objstatus.Body = MailText
                objstatus.CreatedOn = Now.Date
                objstatus.Mode = RALNETEC.Notification.clsNotification.enModeType.Website
                objstatus.Subject = ApplicantCaption
                If iCategory = 10 Then
                    objstatus.TargetID = obj.ArchitectID
                ElseIf iCategory = 11 Then
                    Dim firm As New RALNETEC.BPAMS.B_FirmDetails
                    firm.GetFirmDetailById(obj.DeveloperName, "TCDataSource")
                    objstatus.TargetID = firm.PersonId
                End If

                objstatus.Status = 1
                objstatus.ProposalId = ProposalID
                objstatus.AddNotification()

            End With

            ' The close-and-reload script is registered before the alert call.
            CloseWindowWithParentRelaodDCR(Me.Page)
            RadAjaxManager1.Alert("Issue Warning sent successfully")
        End If

    End Sub

    ''' <summary>
    ''' Registers startup script under the key "End" that force-reloads the opener page and closes
    ''' this window. A second registration with the same key on one request is ignored.
    ''' </summary>
    Private Sub CloseWindowWithParentRelaodDCR(ByVal pobjPage As Page)
        Dim jscript As String = "<script language=javascript>"
        jscript = jscript & vbCrLf & "window.opener.location.reload(true);" & vbCrLf
        jscript = jscript & vbCrLf & "window.close();" & vbCrLf & "</script>"
        pobjPage.RegisterStartupScript("End", jscript)
    End Sub


End Class
