Imports System.Net
Imports System.Text.RegularExpressions

Public Class ProposalCreationTests
    Implements IClassFixture(Of Site)
    Private ReadOnly oSite As Site

    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    ''' <summary>Creates a proposal through AddProposal1 as the architect, with the documents ticked; returns its ProposalId.</summary>
    Private Function CreateProposal(ByVal b As Browser, ByVal ParamArray sTicks() As String) As Integer
        ' Opens the new-proposal form (iVal=1) so the save postback carries that page's state.
        b.Get("AddProposal1.aspx?iVal=1")
        ' Case type 1 answers with a redirect. Case types 6 and the follow-on pages' own types
        ' answer with a script instead, as later tests show, which would fail the redirect assert.
        Dim oFields As New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}, {"txtCaseType", "1"}}
        For Each sTick In sTicks
            ' A ticked checkbox posts the value "on", and an unticked one is absent from the form.
            ' Each name passed in is therefore marked as ticked.
            oFields(sTick) = "on"
        Next
        b.PostBack(oFields)
        Assert.Equal(HttpStatusCode.Redirect, b.Status)
        ' The new id is parsed from iProposalId in the redirect. If that parameter were missing,
        ' the match would be empty and CInt would throw.
        Return CInt(Regex.Match(b.Location, "iProposalId=(\d+)").Groups(1).Value)
    End Function

    <Fact>
    Public Sub FollowOnApplicationKeepsItsOwnChecklistApartFromTheProposals()
        Dim b As New Browser(oSite)
        b.Login("arch")
        ' Only mandatory document 1 is ticked on the proposal. This gives the follow-on
        ' application a different tick to keep apart.
        Dim iId = CreateProposal(b, "DocumentChecklistMandatory$a1")
        ' The occupancy application (case type 200) of the proposal ticks another document.
        b.Get("CreateProposalOccupancy.aspx?iVal=1&iId=" & iId & "&iMsgSubTypeID=6&mode=1&FlowId=0")
        ' Only document 2 is ticked on the occupancy application. If the two checklists shared
        ' rows, document 1 would come back unticked on the proposal.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}, {"DocumentChecklistMandatory$a2", "on"}})
        Assert.Equal(HttpStatusCode.Redirect, b.Status)
        ' The proposal's own checklist is as it was; the application's is its own.
        b.Get("AddProposal1.aspx?iVal=2&iId=" & iId & "&mode=1&FlowId=0")
        ' Matches takes a regular expression, so the $ in the field name is escaped. The
        ' assertions that use Contains do not need this.
        Assert.Matches("name=""DocumentChecklistMandatory\$a1"" checked", b.Html)
        Assert.DoesNotMatch("name=""DocumentChecklistMandatory\$a2"" checked", b.Html)
        b.Get("CreateProposalOccupancy.aspx?iVal=2&iId=" & iId & "&iMsgSubTypeID=6&mode=1&FlowId=0")
        Assert.Matches("name=""DocumentChecklistMandatory\$a2"" checked", b.Html)
        Assert.DoesNotMatch("name=""DocumentChecklistMandatory\$a1"" checked", b.Html)
    End Sub

    <Fact>
    Public Sub ArchitectCreatesAProposalWithItsChecklistAndFolderThenEditsIt()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("AddProposal1.aspx?iVal=1")
        ' The checklists of the new proposal: mandatory and optional (the NOC and affidavit lists are off in the settings).
        Assert.Contains("name=""DocumentChecklistMandatory$a1""", b.Html)
        Assert.Contains("name=""DocumentChecklistOptional$a4""", b.Html)
        Assert.DoesNotContain("DocumentChecklistNoc$a6", b.Html)
        Assert.DoesNotContain("DocumentChecklistAffi$a7", b.Html)
        Dim iId = CreateProposal(b, "DocumentChecklistMandatory$a1", "DocumentChecklistOptional$a4")
        ' The temporary file number is "TMP/", then the current year, then the id padded to four
        ' digits. For example, id 7 becomes TMP/<year>/0007.
        Dim sTempNo = "TMP/" & Now.Year & "/" & iId.ToString("0000")
        Assert.StartsWith("ListProposal.aspx?mode=1&error=Proposal with File Number: " & sTempNo & " is Created.", b.Location)
        ' The proposal is the architect's, its message (DocId = ProposalId) is with the architect, its folder is made.
        Assert.Equal(iId & "|1|1", oSite.Query("SELECT DocId, ApplicantId, CaseType FROM B_ProjectDetails WHERE ProposalId = " & iId))
        ' Source class 10 for a new proposal, where the follow-on applications in the theory below
        ' expect 5 with the same source 1.
        Assert.Equal("10|1|1", oSite.Query("SELECT MsgSrcClsId, MsgSrcId, CurrentDesignationID FROM Message WHERE MsgId = " & iId))
        ' FolderPath is stored with backslashes. They are turned into forward slashes before being
        ' combined with the data folder path.
        Dim sFolder = oSite.Query("SELECT FolderPath FROM B_ProjectDetails WHERE ProposalId = " & iId).Replace("\", "/")
        Assert.True(IO.Directory.Exists(IO.Path.Combine(oSite.DataFolder, "UploadedFiles/Proposal", sFolder, "Drawings")))

        ' The edit wizard reads the ticks back; a save changes them and returns to the proposal's view.
        b.Get("AddProposal1.aspx?iVal=2&iId=" & iId & "&mode=1&FlowId=0")
        Assert.Matches("name=""DocumentChecklistMandatory\$a1"" checked", b.Html)
        Assert.Matches("name=""DocumentChecklistOptional\$a4"" checked", b.Html)
        Assert.DoesNotMatch("name=""DocumentChecklistMandatory\$a2"" checked", b.Html)
        ' Only document 2 is posted, so documents 1 and 4 are absent and get unticked. Read in
        ' DocumentID order 1, 2, 4, the flags become "0|1|0".
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}, {"DocumentChecklistMandatory$a2", "on"}})
        Assert.Equal(HttpStatusCode.Redirect, b.Status)
        Assert.StartsWith("/ViewProposal.aspx?mode=1&iID=" & iId & "&", b.Location)
        Assert.EndsWith("&sError=Proposal Updated.", b.Location)
        ' The inner ORDER BY fixes the order in which group_concat joins the flags, so the
        ' expected string does not depend on row order.
        Assert.Equal("0|1|0", oSite.Query("SELECT group_concat(AttachedFlag, '|') FROM (SELECT AttachedFlag FROM NT_DocumentChecklist WHERE ProposalID = " & iId & " AND DocumentID IN (1, 2, 4) ORDER BY DocumentID)"))
        ' A developer's proposal (case type 6) is announced by a script that goes to the same list.
        b.Get("AddProposal1.aspx?iVal=1")
        ' Case type 6 is saved from a fresh new-proposal form, without going through
        ' CreateProposal, because it answers 200 with a script and not with a redirect.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}, {"txtCaseType", "6"}})
        Assert.Equal(HttpStatusCode.OK, b.Status)
        Assert.StartsWith("<script language='javascript'> {  location.href = 'ListProposal.aspx?mode=1&error=Proposal with File Number: TMP/", b.Html)
    End Sub

    <Fact>
    Public Sub ExpiredRegistrationHidesTheCreateToolbar()
        ' This expires the registration of expert 4. The Finally block puts the date back even
        ' when an assert fails, so other tests on the shared Site still see a valid registration.
        oSite.Query("UPDATE Exp_ServiceDetails SET RelievingDate = '2020-01-01' WHERE ExpertID = 4")
        Try
            Dim b As New Browser(oSite)
            b.Login("sup")
            b.Get("AddProposal1.aspx?iVal=1")
            ' The page names the expired registration in lblerror and leaves out the create
            ' toolbar.
            Assert.Equal("License validity of Demo Supervisor has been expired with corporation,Please renew it.", b.TextOf("lblerror"))
            Assert.DoesNotContain("id=""SeTb1""", b.Html)
        Finally
            oSite.Query("UPDATE Exp_ServiceDetails SET RelievingDate = '2099-12-31' WHERE ExpertID = 4")
        End Try
    End Sub
    <Fact>
    Public Sub ArchitectSavesTheOwnerDetailsAndTheApplicationFormReadsTheProposalBack()
        Dim b As New Browser(oSite)
        b.Login("arch")
        ' The proposal is created with no document ticked. Only the owner details matter here.
        Dim iId = CreateProposal(b)
        b.Get("ApplicantInfo.aspx?iProposalID=" & iId)
        Assert.Contains("id=""dvArcView""", b.Html)
        ' Status "Others" asks for the dependent's name.
        Assert.DoesNotContain("ApplicantControl$txtDependentName", b.Html)
        ' Changing the status dropdown posts back with the dropdown as the event target. That
        ' postback must add the dependent-name field the page did not have before.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "ApplicantControl$ddlStatusOption"}, {"__EVENTARGUMENT", ""}, {"ApplicantControl$ddlStatusOption", "Others"}})
        Assert.Contains("ApplicantControl$txtDependentName", b.Html)
        ' The save posts Others again along with the dependent name. Without it, the field would
        ' be missing from the form, as it was before the change.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkBtnSave"}, {"__EVENTARGUMENT", ""},
            {"ApplicantControl$txtOwnerName", "Ravi Kumar"}, {"ApplicantControl$txtOwnerAddress", "5 Lake Road"},
            {"ApplicantControl$txtOwnerEmail", "ravi@example.com"}, {"ApplicantControl$txtOwnerPhoneNO", "9876543210"},
            {"ApplicantControl$ddlStatusOption", "Others"}, {"ApplicantControl$txtDependentName", "Mohan"},
            {"ApplicantControl$txtCorrespondanceAddress", "PO Box 9"}})
        Assert.Equal("Applicant information updated successfully.", b.TextOf("lblerr"))
        b.Get("ApplicantInfo.aspx?iProposalID=" & iId)
        Assert.Equal("Ravi Kumar", b.ValueOf("ApplicantControl_txtOwnerName"))
        Assert.Equal("ravi@example.com", b.ValueOf("ApplicantControl_txtOwnerEmail"))
        Assert.Equal("Mohan", b.ValueOf("ApplicantControl_txtDependentName"))
        ' The address is read with TextOf rather than ValueOf because its content is the element's
        ' text. Contains allows for anything around it.
        Assert.Contains("5 Lake Road", b.TextOf("ApplicantControl_txtOwnerAddress"))
        Assert.Matches("selected=""selected"" value=""Others""", b.Html)
        ' The applicant is the architect who made the proposal, shown locked.
        Assert.Matches("<option value=""1"" selected=""selected"">Demo Architect</option>", b.Html)

        ' The application form shows the proposal's number and applicant, and frames the applicant page;
        ' the applicant gets the certification text instead of the time limit.
        b.Get("ApplicationFrm.aspx?iProposalID=" & iId & "&iID=" & iId & "&mode=1&FlowId=0")
        ' The application form shows the same temporary number that the creation message gave.
        Assert.Equal("TMP/" & Now.Year & "/" & iId.ToString("0000"), b.TextOf("lblFileNo"))
        Assert.Equal("Demo Architect(REG/1/2020)", b.TextOf("lblApplicant"))
        Assert.Contains("src=""ApplicantInfo.aspx?iProposalID=" & iId & "&amp;mode=1", b.Html)
        Assert.StartsWith("I hereby certify", b.TextOf("lblApprovalTimeLimit"))
        ' With FlowId=0 the architect's view leaves out the proposal-flow tab.
        Assert.DoesNotContain("id=""liProposalFlow""", b.Html)
        ' Without a proposal the form has no file header or toolbar, and its tabs are disabled.
        b.Get("ApplicationFrm.aspx?mode=1")
        Assert.DoesNotContain("id=""dvFileInfo""", b.Html)
        Assert.DoesNotContain("id=""dvToolbar""", b.Html)
        ' The second argument of ValueOf names the attribute to read. Here it is disabled rather
        ' than value.
        Assert.Equal("disabled", b.ValueOf("liApplicantInfo", "disabled"))
    End Sub

    <Fact>
    Public Sub OwnerDetailsCannotBeSavedByAnOfficerOrInAPlinthFlow()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        ' An officer may open the owner details of proposal 1. The officer sees the stored owner
        ' but gets no architect edit panel.
        b.Get("ApplicantInfo.aspx?iProposalID=1")
        Assert.Equal("Demo Owner", b.ValueOf("ApplicantControl_txtOwnerName"))
        Assert.DoesNotContain("id=""dvArcView""", b.Html)
        ' Logging in again on the same Browser switches the user. The plinth flow must hide the
        ' edit panel even from the architect.
        b.Login("arch")
        b.Get("ApplicantInfo.aspx?iProposalID=1&FlowType=Plinth")
        Assert.DoesNotContain("id=""dvArcView""", b.Html)
    End Sub

    <Fact>
    Public Sub OfficerSeesTheWorkingDaysLeftFromTheInwardDateLessHolidays()
        ' The proposal reached the officer 10 days ago (a flow step of its message); one holiday since.
        oSite.Query("INSERT INTO VMsgFlow (FlowId, MsgId, InwardDate) VALUES (9001, 1, date('now', '-10 days'));" &
            "INSERT INTO VMsgFlow (FlowId, MsgId, InwardDate) VALUES (9002, 1, date('now', '-20 days'));" &
            "INSERT INTO VRecordHoliday (OrgID, HolidayDate, Description) VALUES (1, date('now', '-3 days'), 'Festival')")
        Dim b As New Browser(oSite)
        b.Login("ee")
        ' Flow 9001 leaves 6 working days. Flow 9002, ten days older, is past the limit and gets
        ' the overdue message.
        b.Get("ApplicationFrm.aspx?iProposalID=1&iID=1&mode=1&FlowId=9001")
        Assert.Equal("Please forward or return the proposal within 6 working days.", b.TextOf("lblApprovalTimeLimit"))
        b.Get("ApplicationFrm.aspx?iProposalID=1&iID=1&mode=1&FlowId=9002")
        Assert.Equal("Your time limit has been overdue for this proposal.", b.TextOf("lblApprovalTimeLimit"))
        ' No time limit is set for the building inspector: the warning is hidden.
        b.Login("bi")
        ' The same flow viewed by the building inspector must drop the whole time-limit block, not
        ' just its text.
        b.Get("ApplicationFrm.aspx?iProposalID=1&iID=1&mode=1&FlowId=9001")
        Assert.DoesNotContain("id=""dvApprovalTimeLimit""", b.Html)
        ' The page method lists the sub-uses of a use.
        Using oClient As New Net.Http.HttpClient
            ' The page method is called with a plain HttpClient, outside the Browser and without
            ' its login. The body exists only to carry the application/json content type on the
            ' GET.
            Dim oRequest As New Net.Http.HttpRequestMessage(Net.Http.HttpMethod.Get, oSite.BaseUrl & "ApplicationFrm.aspx/fillSubUse?parentId=1&isOne=false")
            oRequest.Content = New Net.Http.StringContent("", Text.Encoding.UTF8, "application/json")
            ' The answer must contain the child ids 101, 102 and 103 of use 1, in that order,
            ' after the expected prefix.
            Assert.Contains("^@^|0|101|102|103", oClient.SendAsync(oRequest).Result.Content.ReadAsStringAsync().Result)
        End Using
    End Sub
    ''' <summary>
    ''' Each row gives the follow-on page, the case type under which its checklist is stored, the
    ''' view that an edit returns to, and the case type that this page confirms by script instead of
    ''' a redirect.
    ''' </summary>
    <Theory>
    <InlineData("CreateProposalOccupancy", "200", "/ViewProposalOccupancy.aspx", "8")>
    <InlineData("CreateProposalPlinth", "300", "/ViewProposalCC.aspx", "9")>
    <InlineData("CreateProposalProgress", "100", "/ViewProposalProgress.aspx", "10")>
    <InlineData("CreateProposalCCExtension", "400", "/ViewProposalCCExtension.aspx", "7")>
    Public Sub ArchitectFilesAndEditsAFollowOnApplication(ByVal sPage As String, ByVal sProcess As String, ByVal sView As String, ByVal sConfirmCase As String)
        Dim b As New Browser(oSite)
        b.Login("arch")
        ' The follow-on application is filed against a fresh proposal. The ticks and the message
        ' checks below then see only this run's rows.
        Dim iId = CreateProposal(b)
        b.Get(sPage & ".aspx?iVal=1&iId=" & iId & "&iMsgSubTypeID=6&mode=1&FlowId=0")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}, {"DocumentChecklistMandatory$a2", "on"}})
        Assert.Equal(HttpStatusCode.Redirect, b.Status)
        ' The follow-on application reuses the proposal's temporary number in its creation
        ' message.
        Assert.Equal("ListProposal.aspx?mode=1&error=Proposal with File Number: TMP/" & Now.Year & "/" & iId.ToString("0000") & " is Created.", b.Location)
        ' The checklist is kept as the application's (its document process), the message is the architect's.
        Assert.Equal("1|" & sProcess, oSite.Query("SELECT AttachedFlag, CaseType FROM NT_DocumentChecklist WHERE ProposalID = " & iId & " AND DocumentID = 2 AND CaseType = '" & sProcess & "'"))
        ' The message now has source class 5, where a new proposal's message has 10.
        Assert.Equal("5|1", oSite.Query("SELECT MsgSrcClsId, MsgSrcId FROM Message WHERE MsgId = " & iId))

        ' Editing shows the ticks and returns to the application's view.
        b.Get(sPage & ".aspx?iVal=2&iId=" & iId & "&iMsgSubTypeID=6&mode=1&FlowId=0")
        Assert.Matches("name=""DocumentChecklistMandatory\$a2"" checked", b.Html)
        ' Only document 1 is posted, so document 2 is unticked. Ordered by DocumentID, the
        ' application's flags become "1|0".
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}, {"DocumentChecklistMandatory$a1", "on"}})
        Assert.StartsWith(sView & "?mode=1&iID=" & iId & "&FlowId=0&", b.Location)
        Assert.EndsWith("&sError=Proposal Updated.", b.Location)
        Assert.Equal("1|0", oSite.Query("SELECT group_concat(AttachedFlag, '|') FROM (SELECT AttachedFlag FROM NT_DocumentChecklist WHERE ProposalID = " & iId & " AND DocumentID IN (1, 2) AND CaseType = '" & sProcess & "' ORDER BY DocumentID)"))
        ' A document from the document depot is sent by the page's download link.
        IO.Directory.CreateDirectory(IO.Path.Combine(oSite.DataFolder, "UploadedFiles/Doc/DocDepo"))
        ' The file is written under UploadedFiles/Doc/DocDepo. The posted hidDocAttachFilePath
        ' gives the same file relative to UploadedFiles, with backslashes.
        IO.File.WriteAllText(IO.Path.Combine(oSite.DataFolder, "UploadedFiles/Doc/DocDepo/" & iId & "_note.pdf"), "NOTE-PDF")
        b.Get(sPage & ".aspx?iVal=2&iId=" & iId & "&iMsgSubTypeID=6&mode=1&FlowId=0")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "DocAttached"}, {"__EVENTARGUMENT", ""}, {"hidDocAttachFilePath", "Doc\DocDepo\" & iId & "_note.pdf"}})
        ' The response body starts with the file's content, so the page sends the file itself and
        ' not an HTML page.
        Assert.StartsWith("NOTE-PDF", b.Html)

        ' For the page's own case type the creation message is shown by script instead.
        b.Get(sPage & ".aspx?iVal=1&iId=" & iId & "&iMsgSubTypeID=6&mode=1&FlowId=0")
        ' Posting the page's own case type makes the save answer 200 with a ConfirmMsg script
        ' carrying the creation message.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}, {"txtCaseType", sConfirmCase}})
        Assert.Equal(HttpStatusCode.OK, b.Status)
        Assert.Contains("ConfirmMsg('Proposal with File Number: TMP/" & Now.Year & "/" & iId.ToString("0000") & " is Created.'", b.Html)
    End Sub
    <Fact>
    Public Sub OlderFormSavesTheChecklistAndBothFormsSendTheAttachedDrawing()
        Dim b As New Browser(oSite)
        b.Login("arch")
        Dim iId = CreateProposal(b)
        ' The drawing the attachment panel listed is saved with the edit; its file lies in the proposal's Drawings folder.
        b.Get("AddProposal1.aspx?iVal=2&iId=" & iId & "&mode=1&FlowId=0")
        ' The hidden fields list attachments separated by "$$$". Here there is one drawing, with
        ' attach id 0, whose name and path are given.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""},
            {"hidAllName", "plan.dwg$$$"}, {"hidAllPath", "\Doc\DocDepo\17_plan.dwg$$$"}, {"hidAttachId", "0$$$"}})
        ' The drawing's row keeps the name and the extension from the name, with attach order 1
        ' and attached-by 1.
        Assert.Equal("plan.dwg|.dwg|1|1", oSite.Query("SELECT AttachedFileName, Extension, AttachOrder, AttachedBy FROM Attachment WHERE MsgId = " & iId))
        Dim sFolder = oSite.Query("SELECT FolderPath FROM B_ProjectDetails WHERE ProposalId = " & iId).Replace("\", "/")
        ' The file is placed in the proposal's Drawings folder under the file name from the saved
        ' path. The download must find it there.
        IO.File.WriteAllText(IO.Path.Combine(oSite.DataFolder, "UploadedFiles/Proposal", sFolder, "Drawings/17_plan.dwg"), "DWG-CONTENT")
        b.Get("AddProposal1.aspx?iVal=2&iId=" & iId & "&mode=1&FlowId=0")
        ' hidFileNo 0 picks the first listed attachment. The response starts with the file's
        ' content.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Attached"}, {"__EVENTARGUMENT", ""}, {"hidFileNo", "0"}})
        Assert.StartsWith("DWG-CONTENT", b.Html)

        ' The older form: the same proposal's checklist, saved and read back; the drawing download; the redirects.
        b.Get("AddProposal.aspx?caseTrack=2&iId=" & iId & "&mode=1&FlowId=0&CaseType=1")
        Assert.Contains("src=""AttachFile.aspx?iMessageId=" & iId & "&amp;iAttachCount=1", b.Html)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Attached"}, {"__EVENTARGUMENT", ""}, {"hidFileNo", "0"}})
        Assert.StartsWith("DWG-CONTENT", b.Html)
        ' A document from the document depot is copied to the architect's download folder and sent; a missing one is refused.
        IO.Directory.CreateDirectory(IO.Path.Combine(oSite.DataFolder, "UploadedFiles/Doc/DocDepo"))
        IO.File.WriteAllText(IO.Path.Combine(oSite.DataFolder, "UploadedFiles/Doc/DocDepo/" & iId & "_report.pdf"), "REPORT-PDF")
        b.Get("AddProposal.aspx?caseTrack=2&iId=" & iId & "&mode=1&FlowId=0&CaseType=1")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "DocAttached"}, {"__EVENTARGUMENT", ""}, {"hidDocAttachFilePath", "Doc\DocDepo\" & iId & "_report.pdf"}})
        Assert.StartsWith("REPORT-PDF", b.Html)
        ' The download also leaves a copy in a folder named after the architect. In that copy the
        ' "<id>_" prefix is dropped from the file name.
        Assert.True(IO.File.Exists(IO.Path.Combine(oSite.DataFolder, "UploadedFiles/DownLoad/Demo Architect/report.pdf")))
        b.Get("AddProposal.aspx?caseTrack=2&iId=" & iId & "&mode=1&FlowId=0&CaseType=1")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "DocAttached"}, {"__EVENTARGUMENT", ""}, {"hidDocAttachFilePath", "Doc\DocDepo\none.pdf"}})
        ' A depot path with no file behind it must give the page's error text and no download.
        Assert.Equal("File Does not Exit!", b.TextOf("lblerror"))
        b.Get("AddProposal.aspx?caseTrack=2&iId=" & iId & "&mode=1&FlowId=0&CaseType=1")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}, {"DocumentChecklistMandatory$a3", "on"}})
        ' TrimStart("/") removes any leading slash, so the comparison holds whether or not
        ' Location starts with one.
        Assert.Equal("Proposals/ViewProposal.aspx?ManDoc=Yes&OptDoc=Yes&AllDoc=No&mode=1&sError=Proposal Updated.&iID=" & iId & "&FlowId=0", b.Location.TrimStart("/"c))
        b.Get("AddProposal.aspx?caseTrack=1&iId=" & iId & "&mode=1&FlowId=0")
        ' The older form reads document 3 back as ticked. It then saves with no ticks, which
        ' resets document 3 to 0.
        Assert.Matches("name=""DocumentChecklistMandatory\$a3"" checked", b.Html)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}})
        Assert.StartsWith("ListProposal.aspx?mode=1&error=Proposal with File Number: TMP/", b.Location)
        Assert.Equal("0", oSite.Query("SELECT AttachedFlag FROM NT_DocumentChecklist WHERE ProposalID = " & iId & " AND DocumentID = 3"))
    End Sub
    <Fact>
    Public Sub ChecklistFollowsTheCaseTypeAndSendsAnAttachedDocument()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("AddProposal1.aspx?iVal=1")
        ' Case type 1, the default, does not list document 601.
        Assert.DoesNotContain("DocumentChecklistMandatory$a601", b.Html)
        ' Picking case type 2 (the page's script) re-reads the four lists: the revised proposal's document appears.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "ChangeDocument"}, {"txtCaseType", "2"}})
        Assert.Contains("DocumentChecklistMandatory$a601", b.Html)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}, {"DocumentChecklistMandatory$a601", "on"}})
        ' The id is parsed directly from the redirect, because this save went through the changed
        ' form and not through CreateProposal.
        Dim iId = CInt(Regex.Match(b.Location, "iProposalId=(\d+)").Groups(1).Value)
        Assert.Equal("2", oSite.Query("SELECT CaseType FROM B_ProjectDetails WHERE ProposalId = " & iId))
        ' Document 601 is stored ticked under case type 2, the type of the saved proposal.
        Assert.Equal("1|2", oSite.Query("SELECT AttachedFlag, CaseType FROM NT_DocumentChecklist WHERE ProposalID = " & iId & " AND DocumentID = 601"))

        ' A file attached to the document (by the attachment page) is listed and sent by the checklist.
        Dim sFolder = oSite.Query("SELECT FolderPath FROM B_ProjectDetails WHERE ProposalId = " & iId)
        ' The file is written in the proposal's folder, where the attachment row inserted next
        ' points.
        IO.File.WriteAllText(IO.Path.Combine(oSite.DataFolder, "UploadedFiles/Proposal", sFolder.Replace("\", "/"), "plan601.pdf"), "PDF-CONTENT")
        ' INSERT ... RETURNING hands back the new AttachID, which the listing's download link and
        ' the postback both use.
        Dim sAttachId = oSite.Query("INSERT INTO NT_DocumentAttachment (DocumentId, ProposalID, AttachedFileName, AttachmentPath, Extension) VALUES " &
            "(601, " & iId & ", 'plan601.pdf', 'Proposal\" & sFolder & "\plan601.pdf', '.pdf') RETURNING AttachID")
        b.Get("AddProposal1.aspx?iVal=2&iId=" & iId & "&mode=1&FlowId=0")
        Assert.Contains("return DocDownload(" & sAttachId & ");"">plan601.pdf</a>", b.Html)
        ' The posted row id selects the attachment. The body must be exactly the file's content,
        ' with no page markup around it.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "DocAttachedxyz"}, {"__EVENTARGUMENT", ""}, {"hidFindDocIsMorO", "1"}, {"hidDocAttachRowID", sAttachId}})
        Assert.Equal("PDF-CONTENT", b.Html)
    End Sub
End Class
