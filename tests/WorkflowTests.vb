Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>Workflow: the proposal toolbar's send, the flow pages, remarks and status changes.</summary>
Public Class WorkflowTests
    Implements IClassFixture(Of Site)
    ''' <summary>
    ''' The one Site that xUnit builds for this class through IClassFixture and hands to the
    ''' constructor, so every test here writes to the same database and data folder.
    ''' </summary>
    Private ReadOnly oSite As Site

    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    ''' <summary>An architect's proposal ready to send (plot, owner, land area, building, optionally the drawing), as the proposal pages leave it.</summary>
    Private Sub AddProposal(ByVal iId As Integer, Optional ByVal bDrawing As Boolean = True)
        ' Seeds the rows for one proposal in a single SQL string built by concatenating iId. MsgId
        ' and DocId both equal the proposal id, FileNo starts empty, TempNo is 'TMP/' plus the id,
        ' and FolderPath is 'I15_' plus the id. For iId 1501 this gives TMP/1501 and folder
        ' I15_1501, the values the later assertions look for. The plot area and the land area are
        ' both 400, and the proposal has one building.
        oSite.Query("INSERT INTO B_ProjectDetails (ProposalId, DocId, FileNo, TempNo, FolderPath, ProposalDate, ApplicantId, ProjectType, CaseType, CreatedOfficeId, OwnerName) " &
            "VALUES (" & iId & ", " & iId & ", '', 'TMP/" & iId & "', 'I15_" & iId & "', '2024-05-01 10:00:00', 1, 1, 1, 1, 'Owner " & iId & "');" &
            "INSERT INTO Message (MsgId, State, MsgSrcClsId, MsgSrcId) VALUES (" & iId & ", 0, 5, 1);" &
            "INSERT INTO B_Colony_Plots (ProposalId, PlotName, PlotArea) VALUES (" & iId & ", 'Plot " & iId & "', 400);" &
            "INSERT INTO CALRERAAreaDetails (ProposalID, ExtractArea_7_12) VALUES (" & iId & ", 400);" &
            "INSERT INTO B_ProjectBuildings (ProposalId, BuildingName) VALUES (" & iId & ", 'Block A');")
        ' The drawing attachment's path points into the proposal's Drawings folder. Passing False
        ' leaves it out, which is what makes the architect's send fail with the AutoCAD alert.
        If bDrawing Then
            oSite.Query("INSERT INTO Attachment (MsgId, AttachedFileName, Attachment, AttachedBy, AttachedOn, Extension, AttachOrder) " &
                "VALUES (" & iId & ", 'plan.dwg', 'Proposal\I15_" & iId & "\Drawings\plan.dwg', 1, '2024-05-01 10:00:00', '.dwg', 1);")
        End If
    End Sub

    <Fact>
    Public Sub ArchitectSendsProposalToTheFirstOfficerOfTheFlow()
        ' Each Browser keeps its own login, so the architect and the clerk below act in separate
        ' sessions against the same site.
        Dim b As New Browser(oSite)
        b.Login("arch")
        AddProposal(1501)
        ' Mode 1 with FlowId 0 opens the proposal from the architect's side with no flow step
        ' chosen yet; this is the toolbar page that renders btnSend.
        b.Get("ApplicationFrm.aspx?iProposalID=1501&iID=1501&mode=1&FlowId=0")
        Assert.Equal("Send", b.ValueOf("btnSend"))
        Assert.Equal("clkSend();", b.ValueOf("btnSend", "onclick"))
        ' A toolbar action is a postback whose event target is the toolbar's ajax manager and
        ' whose argument names the action. Here the action is "Send".
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "ToolbarControl$RadAjaxManager1"}, {"__EVENTARGUMENT", "Send"}})
        ' The FileNo is still empty, so the reply names the file by its TempNo in the error text
        ' passed to clkSendFromArc.
        Assert.Contains("clkSendFromArc('../../Bpams.common/CommonPages/TG_PLst.aspx?error=This Proposal is Sent to Corporation. Please refer the file no. TMP/1501", b.Html)
        ' Joining the columns with '|' turns the row into one string, so a single Assert.Equal
        ' checks all three. The expected row reads State 1, CurrentSequence 1 and
        ' CurrentDesignationID 6.
        Assert.Equal("1|1|6", oSite.Query("SELECT State || '|' || CurrentSequence || '|' || CurrentDesignationID FROM Message WHERE MsgId = 1501").Trim())
        ' Before the send this message had no flow rows, so the join yields exactly the one step
        ' the send created. That step targets user 6 and post 6 with ResponderActive 1.
        Assert.Equal("6|6|1|File Submitted", oSite.Query("SELECT t.TargetId || '|' || t.TargetPostId || '|' || t.ResponderActive || '|' || f.Remarks FROM VMsgFlow f JOIN VMsgFlowTarget t ON t.FlowId = f.FlowId WHERE f.MsgId = 1501").Trim())
        ' The architect's notice (Notification.xml, event 1) is queued.
        Assert.Equal("9000000001", oSite.Query("SELECT Target FROM clsNotification WHERE Mode = 1 AND Body LIKE 'Your proposal was received as file TMP/1501 on %'"))
        ' The single window clerk finds it in the inbox.
        Dim c As New Browser(oSite)
        c.Login("sw")
        ' Mode 1 of the list page is the inbox, where the file is found by its TempNo.
        c.Get("ListProposal.aspx?mode=1")
        Assert.Contains("TMP/1501", c.Html)
        ' The flow page shows the step.
        c.Get("flowPage.aspx?MessageId=1501")
        ' The flow page labels the first step Submission1 and titles it with the sender's and
        ' receiver's names and designations.
        Assert.Contains("Submission1", c.Html)
        Assert.Contains("title='Send from Demo Architect (Architect) to Demo Single Window Clerk (Single Window Clerk)'", c.Html)
        ' The step is still pending, so it has no outward date.
        Assert.Contains("O/w:-</div>", c.Html)
    End Sub

    <Fact>
    Public Sub EditFlowMakesTheClosedLastStepActiveAgain()
        Dim b As New Browser(oSite)
        ' Logged in as "ee", which is the officer who opens EditFlow in this test.
        b.Login("ee")
        AddProposal(1503)
        ' last_insert_rowid() ties the target row to the flow row inserted just before it, so the
        ' two statements must stay in this order in one call. The seeded target has
        ' ResponderActive 4.
        oSite.Query("INSERT INTO VMsgFlow (MsgId, FlowStatus, InwardDate, MsgFlowSrcId) VALUES (1503, 0, '2024-05-02 10:00:00', 1);" &
            "INSERT INTO VMsgFlowTarget (FlowId, TargetId, TargetPostId, ResponderActive) VALUES (last_insert_rowid(), 9, 9, 4);")
        b.Get("EditFlow.aspx?iID=1503")
        ' EditFlow shows the file's TempNo in txtVPNo because the FileNo is still empty.
        Assert.Equal("TMP/1503", b.TextOf("txtVPNo"))
        Assert.Contains("id='btnMakeActive'", b.Html)
        Assert.Contains("O/w:-</div>", b.Html)
        ' The MakeActive argument sent through the page's own ajax manager is what triggers the
        ' update.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "MakeActive"}})
        Assert.Equal("Flow Updated!!!", b.TextOf("lblError"))
        ' MIN(FlowId) picks the first flow row of 1503, which is also its only one, and MakeActive
        ' has turned its 4 into 1.
        Assert.Equal("1", oSite.Query("SELECT ResponderActive FROM VMsgFlowTarget WHERE FlowId = (SELECT MIN(FlowId) FROM VMsgFlow WHERE MsgId = 1503)"))
        ' The page activates its own file's flow only.
        Dim sOther = oSite.Query("INSERT INTO VMsgFlow (MsgId, FlowStatus, InwardDate, MsgFlowSrcId) VALUES (1599, 0, '2024-05-02 10:00:00', 1);" &
            "INSERT INTO VMsgFlowTarget (FlowId, TargetId, TargetPostId, ResponderActive) VALUES (last_insert_rowid(), 9, 9, 4) RETURNING FlowId;")
        ' The page is reloaded so that the next postback starts from a fresh form.
        b.Get("EditFlow.aspx?iID=1503")
        ' hfFlowId is set to the other message's flow id, which came back through RETURNING. The
        ' assertion below expects that foreign row to keep its 4.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "MakeActive"}, {"hfFlowId", sOther}})
        Assert.Equal("4", oSite.Query("SELECT ResponderActive FROM VMsgFlowTarget WHERE FlowId = " & sOther))
    End Sub

    <Fact>
    Public Sub ArchitectSendIsRefusedWithoutTheDrawingOrANextLevel()
        Dim b As New Browser(oSite)
        b.Login("arch")
        ' Passing False adds no drawing, so the send must stop at the AutoCAD check.
        AddProposal(1502, False)
        b.Get("ApplicationFrm.aspx?iProposalID=1502&iID=1502&mode=1&FlowId=0")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "ToolbarControl$RadAjaxManager1"}, {"__EVENTARGUMENT", "Send"}})
        ' The refusal comes back as a script alert rather than a redirect.
        Assert.Contains("alert('Please Attach AutoCAD File.');", b.Html)
        ' showAllToolBar() brings the toolbar back so the architect can try again.
        Assert.Contains("showAllToolBar();", b.Html)
        ' The refused send leaves no flow row behind.
        Assert.Equal("0", oSite.Query("SELECT COUNT(*) FROM VMsgFlow WHERE MsgId = 1502").Trim())
        ' A file past the last level of the office's flow has nobody to go to.
        AddProposal(1515)
        ' CurrentSequence 5 places the file beyond the office's last flow level, while the drawing
        ' and everything else are present.
        oSite.Query("UPDATE Message SET CurrentSequence = 5 WHERE MsgId = 1515;")
        b.Get("ApplicationFrm.aspx?iProposalID=1515&iID=1515&mode=1&FlowId=0")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "ToolbarControl$RadAjaxManager1"}, {"__EVENTARGUMENT", "Send"}})
        ' With no next level to send to, the send asks for a work flow to be added instead.
        Assert.Contains("alert('Please Add Work Flow.');", b.Html)
        ' This refusal, too, writes no flow row.
        Assert.Equal("0", oSite.Query("SELECT COUNT(*) FROM VMsgFlow WHERE MsgId = 1515"))
    End Sub
    <Fact>
    Public Sub RejectionRemarksListTheHistoryRemarksOfItsOwnSubmissions()
        Dim b As New Browser(oSite)
        ' The DCR cell user opens the rejection remarks page in this test.
        b.Login("dcr")
        AddProposal(1504)
        ' Seeds two history rows. The first is group 1, EventType 1, by user 16, with drawing and
        ' other remarks. The second is group 0, EventType 2, by user 1, with old drawing and
        ' document remarks.
        oSite.Query("INSERT INTO BP_Proposal_StatusHistory (ProposalID, RejectedBy, RejectionDate, DwgRemarks, DocRemarks, GroupId, EventType, OtherRemarks) VALUES " &
            "(1504, 16, '2024-05-03 11:30:00', 'Side margin short', '', 1, 1, 'Revise the plan'), (1504, 1, '2024-05-04 09:00:00', 'Old remark', 'Old doc', 0, 2, '');")
        ' isPageHeader=0 comes back in hidPageHeader, next to the proposal id in hidProposalID.
        b.Get("RejectionRemarks.aspx?iPID=1504&isPageHeader=0")
        Assert.Equal("1504", b.ValueOf("hidProposalID"))
        Assert.Equal("0", b.ValueOf("hidPageHeader"))
        ' The grid loads its rows from the web service named in Data_Url. The test calls that
        ' service directly below.
        Assert.Contains("Data_Url=""DataServices/RejectionRemark.asmx/GetRejectionRemarkDetails""", b.Html)
        ' The service takes the proposal id as sProposalID. The assertions search the text that
        ' GridXml returns from the reply.
        Dim sXml As String = GridXml(b.Post("DataServices/RejectionRemark.asmx/GetRejectionRemarkDetails", New Dictionary(Of String, String) From {{"sProposalID", "1504"}}))
        ' EventType 1 is shown as "Rejected". The date prints as day/month/year with a 12-hour
        ' clock, and the empty DocRemarks becomes "-".
        Assert.Contains("RejectResubmitBy=""Demo DCR Cell"" DrawingRejectionRemarks=""Side margin short"" EventExecuted=""Rejected"" EventDate=""03/05/2024 11:30 AM"" DocumentRejectionRemarkse=""-""", sXml)
        ' Remarks of group 0 are not shown; a resubmission is named as such.
        Assert.Contains("RejectResubmitBy=""Demo Architect"" DrawingRejectionRemarks=""-"" EventExecuted=""Resubmitted""", sXml)
        Assert.DoesNotContain("Old remark", sXml)
    End Sub

    <Fact>
    Public Sub UserRemarksFilterOfficersFromSystemRemarks()
        Dim b As New Browser(oSite)
        ' The "ee" login opens the user remarks page with the remark filter shown.
        b.Login("ee")
        AddProposal(1505)
        ' Seeds three flow rows. The first is an officer's remark with ActionType 0. The second is
        ' a later remark by user 16 with ActionType 4. The third is an ActionType 0 row whose
        ' remark is only a space.
        oSite.Query("INSERT INTO VMsgFlow (MsgId, InwardDate, MsgFlowSrcId, MsgFlowSrcPostId, ActionType, Remarks) VALUES " &
            "(1505, '2024-05-05 10:00:00', 9, 9, 0, 'Site seen, forward'), (1505, '2024-05-05 12:00:00', 16, 16, 4, 'Passed in rules'), (1505, '2024-05-06 10:00:00', 8, 8, 0, ' ');")
        b.Get("UserRemarks.aspx?iMessageID=1505&iProposalID=1505&ShowUserRemarkFilter=1")
        ' With ShowUserRemarkFilter=1 the page starts with radio value 1 in hidRdoUR.
        Assert.Equal("1", b.ValueOf("hidRdoUR"))
        ' Choosing the radio item with value 2 makes the page hand that value to the grid as
        ' Data_Param_rdoSelection.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "rdoUserRemarks$1"}, {"rdoUserRemarks", "2"}})
        Assert.Contains("Data_Param_rdoSelection=""2""", b.Html)
        ' rdoSelection 0 returns every remark the service lists.
        Dim sAll As String = GridXml(b.Post("DataServices/UserRemark.asmx/GetUserRemarkDetails", New Dictionary(Of String, String) From {{"MessageID", "1505"}, {"rdoSelection", "0"}}))
        ' The designation is wrapped in brackets, and the C and H1 fields carry ":" and "-".
        Assert.Contains("EngineerName=""Demo DCR Cell"" Designation=""(DCR Cell)"" C="":"" H1=""-"" InwardDate=""05/05/2024 12:00 PM"" Remark=""Passed in rules""", sAll)
        ' Rows come newest first: the later inward time is listed before the earlier one.
        Assert.True(sAll.IndexOf("Passed in rules") < sAll.IndexOf("Site seen, forward"))
        ' Each grid row starts with "<I ", so three flow rows giving two rows shows the space-only
        ' remark is left out.
        Assert.Equal(2, Regex.Matches(sAll, "<I ").Count)
        ' Selection 2 keeps the ActionType 0 officer remark and drops the ActionType 4 one;
        ' selection 3 below does the reverse.
        Dim sOfficers As String = GridXml(b.Post("DataServices/UserRemark.asmx/GetUserRemarkDetails", New Dictionary(Of String, String) From {{"MessageID", "1505"}, {"rdoSelection", "2"}}))
        Assert.Contains("Remark=""Site seen, forward""", sOfficers)
        Assert.DoesNotContain("Passed in rules", sOfficers)
        Dim sSystem As String = GridXml(b.Post("DataServices/UserRemark.asmx/GetUserRemarkDetails", New Dictionary(Of String, String) From {{"MessageID", "1505"}, {"rdoSelection", "3"}}))
        Assert.Contains("Remark=""Passed in rules""", sSystem)
        Assert.DoesNotContain("Site seen", sSystem)
        ' The file's own remarks frame (ApplicationFrm) lists them all.
        b.Get("UsersRemark.aspx?iProposalID=1505&iMessageID=1505")
        ' UsersRemark.aspx, a different page from UserRemarks.aspx, takes the message id in
        ' hidMessageID and starts the grid at selection 0.
        Assert.Equal("1505", b.ValueOf("hidMessageID"))
        Assert.Contains("Data_Param_rdoSelection=""0""", b.Html)
    End Sub
    <Fact>
    Public Sub SingleWindowFileNumberIsRefusedUntilHardCopiesAndDocumentsAreReceived()
        Dim b As New Browser(oSite)
        b.Login("sw")
        AddProposal(1506)
        ' DocSubStatus 0 is the state in which the hard-copy check refuses to generate a number.
        oSite.Query("INSERT INTO BP_Proposal_Status (ProposalID, MsgID, DocSubStatus) VALUES (1506, 1506, 0);")
        ' Mode 2 is the office side of the proposal page, which renders btnGenerateNo.
        b.Get("ApplicationFrm.aspx?iProposalID=1506&iID=1506&mode=2&FlowId=0")
        Assert.Equal("Generate File No.", b.ValueOf("btnGenerateNo"))
        ' The first page is kept so it can be restored before the second postback. That way the
        ' retry is posted from the original form and not from the alert reply.
        Dim sPage As String = b.Html
        Dim oGenerate As New Dictionary(Of String, String) From {{"__EVENTTARGET", "ToolbarControl$RadAjaxManager1"}, {"__EVENTARGUMENT", "GenerateNo"}}
        b.PostBack(oGenerate)
        ' With DocSubStatus 0 the check stops at the hard copies.
        Assert.Contains("alert('Hard copies Not received.');", b.Html)
        ' DocSubStatus 1 gets past the hard-copy check. No document has been received on a
        ' checklist, though, so the next check fails.
        oSite.Query("UPDATE BP_Proposal_Status SET DocSubStatus = 1 WHERE ProposalID = 1506;")
        b.Html = sPage
        b.PostBack(oGenerate)
        Assert.Contains("alert('All attached documents are not received.');", b.Html)
        ' Neither refusal writes a file number; FileNo stays empty.
        Assert.Equal("", oSite.Query("SELECT FileNo FROM B_ProjectDetails WHERE ProposalId = 1506"))
    End Sub
    <Fact>
    Public Sub SingleWindowGeneratesTheFileNumberOnceTheDocumentsAreReceived()
        AddProposal(1516)
        ' Seeds three attached checklist documents, plus a challan with ChallanType 3 whose status
        ' and payment status are 1.
        oSite.Query("INSERT INTO BP_Proposal_Status (ProposalID, MsgID, DocSubStatus) VALUES (1516, 1516, 0);" &
            "INSERT INTO NT_DocumentChecklist (ProposalID, DocumentID, AttachedFlag) VALUES (1516, 1, 1), (1516, 2, 1), (1516, 3, 1);" &
            "INSERT INTO B_ProposalChallans (ProposalID, ChallanNo, ChallanType, ChallanStatus, PaymentStatus, TotalAmountByAuthority) VALUES (1516, 'CH/1516', 3, 1, 1, 2500);")
        ' The clerk confirms the hard copies and receives the attached documents on the checklist.
        Dim b As New Browser(oSite)
        b.Login("sw")
        ' The clerk receives documents on the checklist page first; the file number comes after
        ' that.
        b.Get("DocChklst.aspx?iProposalID=1516&iCaseType=1&mode=1")
        ' Confirm records the proposal receipt date, given as day/month/year.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Confirm"}, {"txtProposalRecDate", "16/01/2024"}})
        ' HidSaveDocData holds '#'-separated entries, each a comma list that begins with the
        ' document id. These entries cover documents 1, 2 and 3.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}, {"HidSaveDocData", "1,1,1,0,0#2,1,1,0,0#3,1,1,0,0"}})
        Assert.Contains("radalert('Document(s) Recieved!'", b.Html)
        b.Get("ApplicationFrm.aspx?iProposalID=1516&iID=1516&mode=2&FlowId=0")
        ' The number is generated only after both the confirm and the save above.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "ToolbarControl$RadAjaxManager1"}, {"__EVENTARGUMENT", "GenerateNo"}})
        Assert.DoesNotContain("are not received", b.Html)
        Dim sFileNo As String = oSite.Query("SELECT FileNo FROM B_ProjectDetails WHERE ProposalId = 1516")
        ' The generated number follows DMC/BP/, then four digits, then a number. Because the
        ' digits aren't fixed, the test reads the value back from the table instead of predicting
        ' it.
        Assert.Matches("^DMC/BP/\d{4}/\d+$", sFileNo)
        ' The reply pushes the new number into the toolbar label through UpdateLabel.
        Assert.Contains("UpdateLabel('" & sFileNo & "');", b.Html)
        ' The received-file notice is queued with the new file number in place of the TempNo.
        Assert.Equal("9000000001", oSite.Query("SELECT Target FROM clsNotification WHERE Mode = 1 AND Body LIKE 'Your proposal was received as file " & sFileNo & " on %'"))
        ' The file opened again shows its number.
        b.Get("ApplicationFrm.aspx?iProposalID=1516&iID=1516&mode=2&FlowId=0")
        ' When the file is opened again, the number sits in the toolbar's hidFileNo field.
        Assert.Equal(sFileNo, b.ValueOf("ToolbarControl_hidFileNo"))
    End Sub
    <Fact>
    Public Sub ArchitectSavesTheChecklistWithTheWholePathOfTheAttachedFile()
        AddProposal(1518)
        ' The stored path starts with a backslash and joins a prefix and the original file name
        ' with "$_$". Saving must keep the whole of it.
        Const sPath As String = "\Proposal\I15_1518\Documents\2-17-12-2024 10-00-00$_$site-plan.pdf"
        oSite.Query("INSERT INTO NT_DocumentChecklist (ProposalID, DocumentID, AttachedFlag) VALUES (1518, 2, 1);" &
            "INSERT INTO NT_DocumentAttachment (DocumentId, ProposalID, Type, AttachedFileName, AttachedOn, AttachmentPath, Extension) VALUES (2, 1518, 1, 'site-plan.pdf', '2024-12-17 10:00:00', '" & sPath & "', '.pdf');")
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("DocChklst.aspx?iProposalID=1518&iCaseType=1&mode=1")
        ' A single entry for document 2 is saved from the architect's side.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}, {"HidSaveDocData", "2,1,0,0,0"}})
        Assert.Contains("radalert('Document(s) Saved Successfully!'", b.Html)
        ' group_concat with '|' would add a separator if more than one checklist row matched. An
        ' exact match therefore proves one row whose Remarks is the whole path.
        Assert.Equal(sPath, oSite.Query("SELECT group_concat(Remarks, '|') FROM NT_DocumentChecklist WHERE ProposalID = 1518 AND DocumentID = 2"))
    End Sub
    <Fact>
    Public Sub OnlyTheAuthorityOverridesTheStatuses()
        Dim b As New Browser(oSite)
        b.Login("ee")
        AddProposal(1507)
        ' The seeded statuses are document 2, drawing verify 0, site 1, and remark "Pending".
        oSite.Query("INSERT INTO BP_Proposal_Status (ProposalID, MsgID, DocSubStatus, DwgVerifyState, SiteSubStatus, Remark) VALUES (1507, 1507, 2, 0, 1, 'Pending');")
        ' A combo value of -1 means nothing was chosen for the site. The same form is posted first
        ' by "ee" and then by "comm".
        Dim oChange As New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkSubmit"}, {"cboDocument", "3"}, {"cboTechnical", "1"}, {"cboSite", "-1"}, {"txtRemarks", "Cleared by the commissioner"}}
        b.Get("ChangeStatusbyAuthority.aspx?iProposalId=1507&iDocCheck=1&iTechCheck=1&iSiteCheck=1")
        ' The page preselects the stored document status 2, which is shown as "Which has mistake".
        Assert.Contains("<option selected=""selected"" value=""2"">Which has mistake</option>", b.Html)
        b.PostBack(oChange)
        ' The "ee" login is refused.
        Assert.Equal("You can not change status.", b.TextOf("lblerror"))
        ' The refusal leaves every column of the status row as it was.
        Assert.Equal("2|0|1|Pending", oSite.Query("SELECT DocSubStatus || '|' || DwgVerifyState || '|' || SiteSubStatus || '|' || Remark FROM BP_Proposal_Status WHERE ProposalID = 1507"))
        Dim c As New Browser(oSite)
        c.Login("comm")
        c.Get("ChangeStatusbyAuthority.aspx?iProposalId=1507&iDocCheck=1&iTechCheck=1&iSiteCheck=1")
        c.PostBack(oChange)
        Assert.Equal("Status Changed.", c.TextOf("lblerror"))
        ' After a change, the reply reloads the window that opened the page.
        Assert.Contains("window.opener.location.reload();", c.Html)
        ' A status left unselected keeps its value.
        Assert.Equal("3|1|1|Cleared by the commissioner", oSite.Query("SELECT DocSubStatus || '|' || DwgVerifyState || '|' || SiteSubStatus || '|' || Remark FROM BP_Proposal_Status WHERE ProposalID = 1507"))
        c.Get("ChangeStatusbyAuthority.aspx?iProposalId=1507&iDocCheck=1&iTechCheck=1&iSiteCheck=1")
        ' The technical status chosen as 1 reappears preselected as "Verified".
        Assert.Contains("<option selected=""selected"" value=""1"">Verified</option>", c.Html)
    End Sub
    <Fact>
    Public Sub AdminMovesAnApprovedProposalBackToInProcess()
        Dim b As New Browser(oSite)
        ' The "comm" login runs the stage change.
        b.Login("comm")
        AddProposal(1508)
        AddProposal(1509)
        ' 1508 is set up as approved, with Message State 3 and ProposalStatus '3', and has one
        ' demand note with ChallanStatus 0. 1509 has ProposalStatus '4'. Both get FileNo 'BP/'
        ' plus the id.
        oSite.Query("UPDATE B_ProjectDetails SET FileNo = 'BP/' || ProposalId WHERE ProposalId IN (1508, 1509); UPDATE Message SET State = 3 WHERE MsgId = 1508;" &
            "INSERT INTO ProposalAppendixA (ProposalID, DocID, VPNo, ProposalStatus, ArchitectID, CaseType) VALUES (1508, 1508, 'BP/1508', '3', 1, '1'), (1509, 1509, 'BP/1509', '4', 1, '1');" &
            "INSERT INTO CALRERAChallan (ProposalID, ChallanNo, ChallanType, TotalChallanAmount, ChallanStatus) VALUES (1508, 'DN/1508', '1', 5000, 0);")
        b.Get("ChangeProposalStage.aspx")
        Assert.Equal("Enter File No.", b.TextOf("lblFileNotext"))
        ' The empty page is kept so the second lookup is posted from it rather than from the
        ' refusal.
        Dim sPage As String = b.Html
        ' A proposal not yet approved is refused.
        b.PostBack(New Dictionary(Of String, String) From {{"txtFileNo", "BP/1509"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "get"}})
        ' Looking up 1509, whose status is not '3', is refused.
        Assert.Equal("This proposal is not yet approved, you can not change it's stage to inprocess", b.TextOf("lblError"))
        ' After the refusal the change button is rendered disabled.
        Assert.Equal("disabled", b.ValueOf("btnChangeStage", "disabled"))
        b.Html = sPage
        b.PostBack(New Dictionary(Of String, String) From {{"txtFileNo", "BP/1508"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "get"}})
        Assert.Equal("BP/1508", b.TextOf("lblFileno"))
        ' ProposalStatus '3' is shown as "Approved".
        Assert.Equal("Approved", b.TextOf("lblProposalstatus"))
        ' The lookup lists the proposal's demand notes.
        Assert.Contains("DN/1508", b.Html)
        ' "change" is posted with the same file number as the "get" that preceded it.
        b.PostBack(New Dictionary(Of String, String) From {{"txtFileNo", "BP/1508"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "change"}})
        Assert.Equal("Proposal moved to In Process/ Complied by Architect list.", b.TextOf("lblError"))
        ' After the change, ProposalStatus is '4', Message State is 1, and no demand note is left.
        Assert.Equal("4|1|0", oSite.Query("SELECT a.ProposalStatus || '|' || m.State || '|' || (SELECT COUNT(*) FROM CALRERAChallan WHERE ProposalID = 1508) FROM ProposalAppendixA a JOIN Message m ON m.MsgId = a.DocID WHERE a.ProposalID = 1508"))
    End Sub
    <Fact>
    Public Sub MovingBackToInProcessDeletesEveryUnpaidDemandNote()
        Dim b As New Browser(oSite)
        b.Login("comm")
        AddProposal(1517)
        ' Two demand notes with ChallanStatus 0 are seeded for one proposal.
        oSite.Query("UPDATE B_ProjectDetails SET FileNo = 'BP/1517' WHERE ProposalId = 1517; UPDATE Message SET State = 3 WHERE MsgId = 1517;" &
            "INSERT INTO ProposalAppendixA (ProposalID, DocID, VPNo, ProposalStatus, ArchitectID, CaseType) VALUES (1517, 1517, 'BP/1517', '3', 1, '1');" &
            "INSERT INTO CALRERAChallan (ProposalID, ChallanNo, ChallanType, TotalChallanAmount, ChallanStatus) VALUES (1517, 'DN/1517/1', '1', 5000, 0), (1517, 'DN/1517/2', '1', 700, 0);")
        b.Get("ChangeProposalStage.aspx")
        b.PostBack(New Dictionary(Of String, String) From {{"txtFileNo", "BP/1517"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "get"}})
        b.PostBack(New Dictionary(Of String, String) From {{"txtFileNo", "BP/1517"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "change"}})
        Assert.Equal("Proposal moved to In Process/ Complied by Architect list.", b.TextOf("lblError"))
        ' The count of 0 shows that both notes were removed, not only one.
        Assert.Equal("4|0", oSite.Query("SELECT ProposalStatus || '|' || (SELECT COUNT(*) FROM CALRERAChallan WHERE ProposalID = 1517) FROM ProposalAppendixA WHERE ProposalID = 1517"))
    End Sub
    <Fact>
    Public Sub ArchitectResubmitsOnlyWhatWasFaulted()
        Dim b As New Browser(oSite)
        b.Login("arch")
        AddProposal(1510)
        ' The seeded statuses are document 1, site 0 and drawing 0. None of them lets a
        ' resubmission open.
        oSite.Query("INSERT INTO BP_Proposal_Status (ProposalID, MsgID, DocSubStatus, SiteSubStatus, DwgSubStatus) VALUES (1510, 1510, 1, 0, 0);")
        b.Get("ApplicationFrm.aspx?iProposalID=1510&iID=1510&mode=1&FlowId=0")
        Dim sPage As String = b.Html
        Dim oResubmit As New Dictionary(Of String, String) From {{"__EVENTTARGET", "ToolbarControl$RadAjaxManager1"}, {"__EVENTARGUMENT", "Resubmit"}}
        b.PostBack(oResubmit)
        ' The refusal is an alert.
        Assert.Contains("alert('You cannot Resubmit now.');", b.Html)
        ' Documents found with a mistake: the resubmission opens for the documents only.
        oSite.Query("UPDATE BP_Proposal_Status SET DocSubStatus = 2 WHERE ProposalID = 1510;")
        b.Html = sPage
        b.PostBack(oResubmit)
        ' With only the document status at 2, the opened address carries sDocStatus=1 and 0 for
        ' site and drawing.
        Assert.Contains("sDocStatus=1&sSiteStatus=0&sDwgStatus=0&iID=1510');", b.Html)
        Assert.DoesNotContain("You cannot Resubmit now.", b.Html)
    End Sub
    <Fact>
    Public Sub DcrCellRejectsTheScrutinyAndTheFileGoesBackToTheArchitect()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        AddProposal(1511)
        ' Drawing status 6, with a flow step from user 1 to user 16 whose ResponderActive is left
        ' unset.
        oSite.Query("INSERT INTO BP_Proposal_Status (ProposalID, MsgID, DwgSubStatus) VALUES (1511, 1511, 6);" &
            "INSERT INTO VMsgFlow (MsgId, FlowStatus, InwardDate, MsgFlowSrcId, MsgFlowSrcPostId, Remarks) VALUES (1511, 0, '2024-05-07 10:00:00', 1, 1, 'File Submitted');" &
            "INSERT INTO VMsgFlowTarget (FlowId, TargetId, TargetPostId) VALUES (last_insert_rowid(), 16, 16);")
        ' A file not in the allowed drawing state is refused.
        b.Get("ChangeStatusCommon.aspx?iProposalId=1511&iMsgID=1511&DrawingState=1")
        ' Opening with DrawingState=1 while the stored value is 6 shows the busy message.
        Assert.Equal("The work is in process on this file, kindly try after some time.", b.TextOf("lblerror"))
        ' The refusal also closes the window.
        Assert.Contains("window.close();", b.Html)
        b.Get("ChangeStatusCommon.aspx?iProposalId=1511&iMsgID=1511&DrawingState=6")
        ' In drawing state 6 the list offers "Scrutiny Can Not Be Done" but not "Scrutiny Done".
        Assert.Contains("<option value=""3"">Scrutiny Can Not Be Done</option>", b.Html)
        Assert.DoesNotContain("Scrutiny Done</option>", b.Html)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkSubmit"}, {"cboStatus", "3"}, {"txtRemarks", "Plot boundary missing"}})
        Assert.Equal("Status has been changed.", b.TextOf("lblerror"))
        ' Choosing 3 stores drawing status 3 together with the typed remark.
        Assert.Equal("3|Plot boundary missing", oSite.Query("SELECT DwgSubStatus || '|' || Remark FROM BP_Proposal_Status WHERE ProposalID = 1511"))
        ' The status-change notice names the file by TempNo and goes to the same target as the
        ' architect's notices.
        Assert.Equal("9000000001", oSite.Query("SELECT Target FROM clsNotification WHERE Mode = 1 AND Body LIKE 'File TMP/1511 changed its status on %'"))
        ' The file is back with the architect, with the rejection among its remarks.
        Assert.Equal("1|1|Scrutiny Rejected|2", oSite.Query("SELECT t.TargetId || '|' || t.ResponderActive || '|' || f.Remarks || '|' || f.FlowGroup FROM VMsgFlow f JOIN VMsgFlowTarget t ON t.FlowId = f.FlowId WHERE f.MsgId = 1511 ORDER BY f.FlowId DESC LIMIT 1"))
        ' The earlier step of 1511 now has ResponderActive 4. The new step selected above with
        ' ORDER BY FlowId DESC LIMIT 1 targets user 1 in FlowGroup 2.
        Assert.Equal("4", oSite.Query("SELECT ResponderActive FROM VMsgFlowTarget WHERE FlowId = (SELECT MIN(FlowId) FROM VMsgFlow WHERE MsgId = 1511)"))
        Dim sXml As String = GridXml(b.Post("DataServices/RejectionRemark.asmx/GetRejectionRemarkDetails", New Dictionary(Of String, String) From {{"sProposalID", "1511"}}))
        Assert.Contains("RejectResubmitBy=""Demo DCR Cell""", sXml)
        ' The rejection also reaches the rejection-remarks grid, with the typed text in
        ' OtherRemarks.
        Assert.Contains("OtherRemarks=""Plot boundary missing""", sXml)
    End Sub
    <Fact>
    Public Sub DcrCellRejectionIsAmongTheSystemAndDcrCellRemarks()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        AddProposal(1514)
        ' Same setup as the rejection above, on another proposal.
        oSite.Query("INSERT INTO BP_Proposal_Status (ProposalID, MsgID, DwgSubStatus) VALUES (1514, 1514, 6);" &
            "INSERT INTO VMsgFlow (MsgId, FlowStatus, InwardDate, MsgFlowSrcId, MsgFlowSrcPostId, Remarks) VALUES (1514, 0, '2024-05-09 10:00:00', 1, 1, 'File Submitted');" &
            "INSERT INTO VMsgFlowTarget (FlowId, TargetId, TargetPostId) VALUES (last_insert_rowid(), 16, 16);")
        b.Get("ChangeStatusCommon.aspx?iProposalId=1514&iMsgID=1514&DrawingState=6")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkSubmit"}, {"cboStatus", "3"}, {"txtRemarks", "Plot boundary missing"}})
        Assert.Equal("Status has been changed.", b.TextOf("lblerror"))
        Dim c As New Browser(oSite)
        c.Login("arch")
        c.Get("UserRemarks.aspx?iMessageID=1514&iProposalID=1514&ShowUserRemarkFilter=1")
        ' The radio item at index 2 carries value 3, which the page hands on as the grid's
        ' selection.
        c.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "rdoUserRemarks$2"}, {"rdoUserRemarks", "3"}})
        Assert.Contains("Data_Param_rdoSelection=""3""", c.Html)
        Dim sSystem As String = GridXml(c.Post("DataServices/UserRemark.asmx/GetUserRemarkDetails", New Dictionary(Of String, String) From {{"MessageID", "1514"}, {"rdoSelection", "3"}}))
        ' The rejection step is credited to the DCR cell with its designation.
        Assert.Contains("EngineerName=""Demo DCR Cell"" Designation=""(DCR Cell)""", sSystem)
        Assert.Contains("Remark=""Scrutiny Rejected""", sSystem)
        ' The submit step from user 1 falls outside selection 3.
        Assert.DoesNotContain("File Submitted", sSystem)
    End Sub
    <Fact>
    Public Sub ToolbarCopiesTheRecordsReportsIntoTheProposalFolder()
        Dim b As New Browser(oSite)
        b.Login("ee")
        AddProposal(1512)
        ' The report file is written under the data folder's Notes tree, where the attachment
        ' row's relative path points.
        Dim sNotes As String = IO.Path.Combine(oSite.DataFolder, "UploadedFiles", "Notes", "1512")
        IO.Directory.CreateDirectory(sNotes)
        IO.File.WriteAllText(IO.Path.Combine(sNotes, "checklist.html"), "<html>checklist</html>")
        ' The attachment path is relative to UploadedFiles and is tied to the proposal by
        ' ReferenceId.
        oSite.Query("INSERT INTO Record_Attachments (ReferenceId, RecordType, RecordSubType, AttachedFileName, Attachment) VALUES (1512, 2, 1, 'checklist.html', 'Notes\1512\checklist.html');")
        b.Get("ApplicationFrm.aspx?iProposalID=1512&iID=1512&mode=2&FlowId=0")
        ' The reference id travels in the toolbar's hidReferenceId field alongside the
        ' AttachMultipleFiles action.
        b.PostBack(New Dictionary(Of String, String) From {{"ToolbarControl$hidReferenceId", "1512"}, {"__EVENTTARGET", "ToolbarControl$RadAjaxManager1"}, {"__EVENTARGUMENT", "AttachMultipleFiles"}})
        Assert.Contains("window.location.reload();", b.Html)
        ' The file is copied by name into the proposal's I15 folder.
        Assert.Equal("<html>checklist</html>", IO.File.ReadAllText(IO.Path.Combine(oSite.DataFolder, "UploadedFiles", "Proposal", "I15_1512", "checklist.html")))
        ' VirtualPath then records that new relative place.
        Assert.Equal("Proposal\I15_1512\checklist.html", oSite.Query("SELECT VirtualPath FROM Record_Attachments WHERE ReferenceId = 1512"))
    End Sub
    <Fact>
    Public Sub DcrCellVerifiesThePrintAndTheFileReturnsToTheOfficer()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        AddProposal(1513)
        ' State 1 and drawing status 8, with a step from user 9 to user 16 whose
        ' TargetDesignationID is 16.
        oSite.Query("UPDATE Message SET State = 1 WHERE MsgId = 1513;" &
            "INSERT INTO BP_Proposal_Status (ProposalID, MsgID, DwgSubStatus) VALUES (1513, 1513, 8);" &
            "INSERT INTO VMsgFlow (MsgId, FlowStatus, InwardDate, MsgFlowSrcId, MsgFlowSrcPostId, TargetDesignationID, Remarks) VALUES (1513, 0, '2024-05-08 10:00:00', 9, 9, 16, 'For printing');" &
            "INSERT INTO VMsgFlowTarget (FlowId, TargetId, TargetPostId) VALUES (last_insert_rowid(), 16, 16);")
        b.Get("ChangeStatusCommon.aspx?iProposalId=1513&iMsgID=1513&DrawingState=8")
        ' Drawing state 8 offers option 14, "Printing Verify".
        Assert.Contains("<option value=""14"">Printing Verify</option>", b.Html)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkSubmit"}, {"cboStatus", "14"}, {"txtRemarks", "Print verified"}})
        ' The label text begins with a space and is matched exactly.
        Assert.Equal(" Automatic sent to officer.", b.TextOf("lblerror"))
        ' The newest step targets user 9 and post 9, active, with the automatic remark.
        Assert.Equal("9|9|1|Proposal sent automatic from DCRCell.", oSite.Query("SELECT t.TargetId || '|' || t.TargetPostId || '|' || t.ResponderActive || '|' || f.Remarks FROM VMsgFlow f JOIN VMsgFlowTarget t ON t.FlowId = f.FlowId WHERE f.MsgId = 1513 ORDER BY f.FlowId DESC LIMIT 1"))
        ' The executive engineer has it in the inbox again.
        Dim c As New Browser(oSite)
        c.Login("ee")
        c.Get("ListProposal.aspx?mode=1")
        Assert.Contains("TMP/1513", c.Html)
    End Sub
    <Fact>
    Public Sub ScrutinyDoneNeedsTheAutoDcrReportsAndSchedulesTheSiteVisit()
        Dim b As New Browser(oSite)
        ' The "bi" login uses the toolbar's Scrutiny Done button in mode 2.
        b.Login("bi")
        AddProposal(1514)
        oSite.Query("INSERT INTO BP_Proposal_Status (ProposalID, MsgID, DocSubStatus, DwgSubStatus) VALUES (1514, 1514, 1, 0);")
        b.Get("ApplicationFrm.aspx?iProposalID=1514&iID=1514&mode=2&FlowId=0")
        ' The button id and event argument are spelled "Srutiny".
        Assert.Equal("Scrutiny Done", b.ValueOf("btnSrutinyDone"))
        Dim sPage As String = b.Html
        Dim oDone As New Dictionary(Of String, String) From {{"__EVENTTARGET", "ToolbarControl$RadAjaxManager1"}, {"__EVENTARGUMENT", "SrutinyDone"}}
        b.PostBack(oDone)
        ' Without report files in the proposal folder, the action asks for AutoDCR to be run.
        Assert.Contains("alert('Please Run AutoDCR.');", b.Html)
        ' The reports go in the Report folder under I15_1514, inside the data folder's Proposal
        ' tree.
        Dim sReport As String = IO.Path.Combine(oSite.DataFolder, "UploadedFiles", "Proposal", "I15_1514", "Report")
        IO.Directory.CreateDirectory(sReport)
        IO.File.WriteAllText(IO.Path.Combine(sReport, "checklist.html"), "<html>checklist</html>")
        ' Both checklist.html and failedlist.html are written before the retry.
        IO.File.WriteAllText(IO.Path.Combine(sReport, "failedlist.html"), "<html>failed</html>")
        b.Html = sPage
        b.PostBack(oDone)
        Assert.Contains("alert('Scrutiny Done.');", b.Html)
        Assert.Contains("UpdateStatusLabel('Scrutiny Done');", b.Html)
        ' Drawing status becomes 1, and one site visit row is added.
        Assert.Equal("1", oSite.Query("SELECT DwgSubStatus FROM BP_Proposal_Status WHERE ProposalID = 1514"))
        Assert.Equal("1", oSite.Query("SELECT COUNT(*) FROM B_ProjectSiteVisits WHERE ProposalID = 1514"))
    End Sub
    <Fact>
    Public Sub DcrCellOffersConversionAndPassInRulesByTheResultsInDataXml()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        AddProposal(1515)
        ' Drawing status 11. The Data.xml path is prepared, but the file itself isn't written yet.
        oSite.Query("INSERT INTO BP_Proposal_Status (ProposalID, MsgID, DwgSubStatus) VALUES (1515, 1515, 11);")
        Dim sXml As String = IO.Path.Combine(oSite.DataFolder, "UploadedFiles", "Proposal", "I15_1515", "Data.xml")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sXml))
        ' Conversion pending: "Conversion Done" only once PreDCR has passed the drawing.
        b.Get("ChangeStatusCommon.aspx?iProposalId=1515&iMsgID=1515&DrawingState=11")
        ' With no Data.xml, the conversion check is reported as not done and "Conversion Done" is
        ' not offered.
        Assert.Equal("Drawing conversion check is not yet completed. Please verify drawing with preDCR.", b.TextOf("lblerror"))
        Assert.DoesNotContain("Conversion Done", b.Html)
        ' A PREDCR value of 1 is what makes option 13 appear.
        IO.File.WriteAllText(sXml, "<INWARDINFO><AUTODCR_CHECKS><PREDCR>1</PREDCR></AUTODCR_CHECKS></INWARDINFO>")
        b.Get("ChangeStatusCommon.aspx?iProposalId=1515&iMsgID=1515&DrawingState=11")
        Assert.Contains("<option value=""13"">Conversion Done</option>", b.Html)
        ' Scrutiny done: the AutoDCR result decides between failed and passed in rules.
        oSite.Query("UPDATE BP_Proposal_Status SET DwgSubStatus = 4 WHERE ProposalID = 1515;")
        ' With drawing status 4, AUTODCR 0 selects the failed-in-rules path.
        IO.File.WriteAllText(sXml, "<INWARDINFO><AUTODCR_CHECKS><SCRUTINY_DATE>15-05-2024</SCRUTINY_DATE><AUTODCR>0</AUTODCR></AUTODCR_CHECKS></INWARDINFO>")
        b.Get("ChangeStatusCommon.aspx?iProposalId=1515&iMsgID=1515&DrawingState=4")
        Assert.Equal("This case is in Drawing Failed In Rules.", b.TextOf("lblerror"))
        ' Failed in rules offers option 9 and not "Printing Pending".
        Assert.Contains("<option value=""9"">Drawing Failed In Rules</option>", b.Html)
        Assert.DoesNotContain("Printing Pending", b.Html)
        IO.File.WriteAllText(sXml, "<INWARDINFO><AUTODCR_CHECKS><SCRUTINY_DATE>15-05-2024</SCRUTINY_DATE><AUTODCR>1</AUTODCR></AUTODCR_CHECKS></INWARDINFO>")
        b.Get("ChangeStatusCommon.aspx?iProposalId=1515&iMsgID=1515&DrawingState=4")
        Assert.Equal("Drawing is passed for this case.", b.TextOf("lblerror"))
        ' AUTODCR 1 instead offers option 7, "Printing Pending".
        Assert.Contains("<option value=""7"">Printing Pending</option>", b.Html)
    End Sub
End Class
