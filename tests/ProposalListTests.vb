Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>Proposal listing and search: ListProposal, AllProposals, the TreeGrid lists and the citizen search.</summary>
Public Class ProposalListTests
    Implements IClassFixture(Of Site)
    ''' <summary>
    ''' Shared through IClassFixture, so every test here runs against one site and one database.
    ''' Each test uses its own block of ids and its own file-number prefix, so rows left by other
    ''' tests do not match its assertions.
    ''' </summary>
    Private ReadOnly oSite As Site

    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    ''' <summary>A proposal and its message (ProposalId = DocId), as the proposal pages leave them; optionally sent on to a person's post.</summary>
    Private Sub AddProposal(ByVal iId As Integer, ByVal sFileNo As String, ByVal iApplicant As Integer, ByVal iState As Integer,
                            Optional ByVal sDate As String = "2024-03-01", Optional ByVal iSentTo As Integer = 0)
        ' Builds the SQL by string concatenation from the arguments. ProposalId, DocId and MsgId
        ' all take iId, which ties the message to its proposal. FolderPath becomes "I7_" plus the
        ' id, the folder name the citizen search tests create on disk. The date gets a fixed 10:00
        ' time. The message's State is iState and its MsgSrcId is the applicant, which is what the
        ' per-applicant lists filter on.
        oSite.Query("INSERT INTO B_ProjectDetails (ProposalId, DocId, FileNo, TempNo, FolderPath, ProposalDate, ApplicantId, ProjectType, CaseType, OwnerName) " &
            "VALUES (" & iId & ", " & iId & ", '" & sFileNo & "', 'TMP/" & iId & "', 'I7_" & iId & "', '" & sDate & " 10:00:00', " & iApplicant & ", 1, 1, 'Owner " & iId & "');" &
            "INSERT INTO Message (MsgId, State, MsgSrcClsId, MsgSrcId) VALUES (" & iId & ", " & iState & ", 5, " & iApplicant & ");")
        ' With the default iSentTo of 0 no flow is written, so the proposal reaches no officer.
        ' Otherwise one flow and one target are added, with FlowId equal to the id and TargetId
        ' and TargetPostId both equal to iSentTo. For example, AddProposal(7111, ..., 9) puts 7111
        ' before post 9.
        If iSentTo > 0 Then
            oSite.Query("INSERT INTO VMsgFlow (FlowId, MsgId, FlowStatus, InwardDate) VALUES (" & iId & ", " & iId & ", 0, '" & sDate & "');" &
                "INSERT INTO VMsgFlowTarget (FlowId, TargetId, TargetPostId) VALUES (" & iId & ", " & iSentTo & ", " & iSentTo & ");")
        End If
    End Sub

    <Fact>
    Public Sub ArchitectListsOwnProposalsWithLinksToTheView()
        Dim b As New Browser(oSite)
        b.Login("arch")
        ' Of the three rows, only 7101 is the architect's (applicant 1) and in state 0. Its
        ' 2024-03-05 date is expected back as "5/3/2024": day first, no leading zeros.
        AddProposal(7101, "I7/A/7101", 1, 0, "2024-03-05")
        AddProposal(7102, "I7/A/7102", 2, 0)
        AddProposal(7103, "I7/A/7103", 1, 2)
        b.Get("ListProposal.aspx?mode=1")
        ' FlowId=0 and an empty DrawingState in the link follow from AddProposal writing no flow
        ' for this proposal.
        Assert.Contains("<a href=""ViewProposal.aspx?iID=7101&amp;mode=1&amp;DrawingState=&amp;FlowId=0", b.Html)
        Assert.Contains("I7/A/7101</a>", b.Html)
        ' The cell id names row 0 and column 4. Applicant 1 shows up as "Demo Architect" in the
        ' consultant column.
        Assert.Equal("Demo Architect", b.ValueOf("fplistProposal_r0c4"))
        Assert.Contains("value=""5/3/2024""", b.Html)
        ' 7102 belongs to applicant 2 and 7103 is in state 2, so neither is in process for this
        ' architect. 7103 shows up only in the mode 4 list below.
        Assert.DoesNotContain("I7/A/7102", b.Html)
        Assert.DoesNotContain("I7/A/7103", b.Html)
        ' Rejections (mode 4) list the architect's rejected proposals only.
        b.Get("ListProposal.aspx?mode=4")
        Assert.Contains("I7/A/7103</a>", b.Html)
        Assert.DoesNotContain("I7/A/7101", b.Html)
    End Sub

    <Fact>
    Public Sub ListNamesItsColumnsAsTheMarkupDeclaresThem()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("ListProposal.aspx?mode=1")
        ' Singleline lets ".*?" cross line breaks, and the lazy match stops at the grid's first
        ' "</tr>", so only the header row is taken.
        Dim sHeader As String = Regex.Match(b.Html, "data-fpid=""fplistProposal"".*?</tr>", RegexOptions.Singleline).Value
        ' Captures the text of each header cell. A cell holding nested tags would not match
        ' "[^<]*".
        Dim aNames As String() = Regex.Matches(sHeader, "<th[^>]*>([^<]*)</th>").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray()
        ' The corner, the unfilled first column, then the markup's labels; the number's and the consultant's are the code's own.
        Assert.Equal(New String() {"&nbsp;", "&nbsp;", "Legend", "Status", "File No.", "Consultant Name", "Proposed Project", "Case Type", "Inward Date", "Start Date"}, aNames)
    End Sub

    <Fact>
    Public Sub OfficerInboxGoFiltersByNumberAndDate()
        Dim b As New Browser(oSite)
        b.Login("ee")
        ' 7111 and 7112 go to post 9, where this officer's list is expected to show them. 7113
        ' goes to post 8 and must stay out.
        AddProposal(7111, "I7/GO/7111", 1, 1, "2024-04-01", 9)
        AddProposal(7112, "I7/GO/7112", 1, 1, "2024-04-02", 9)
        AddProposal(7113, "I7/GO/7113", 1, 1, "2024-04-01", 8)
        b.Get("ListProposal.aspx?mode=1")
        Assert.Contains("I7/GO/7111</a>", b.Html)
        Assert.Contains("I7/GO/7112</a>", b.Html)
        Assert.DoesNotContain("I7/GO/7113", b.Html)
        ' Saved so each later postback starts again from the unfiltered page and its form fields,
        ' not from the previous filter's result.
        Dim sPage As String = b.Html
        ' "GO/7112" is only part of the file number, yet it selects 7112 and not 7111. The search
        ' therefore matches on part of the number, and the count label reads 1.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "btnGO"}, {"cboStatus", "1"}, {"txtBCPNO", "GO/7112"}})
        Assert.Contains("I7/GO/7112</a>", b.Html)
        Assert.DoesNotContain("I7/GO/7111</a>", b.Html)
        Assert.Equal("1", b.TextOf("lblTotalPraposals"))
        b.Html = sPage
        ' Both the visible and the hidden from-date are sent, day first, so 01/04/2024 is 1 April.
        ' The list then holds 7111, dated that day, and not 7112, dated 2 April.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "btnGO"}, {"cboStatus", "1"}, {"txtDtFrom", "01/04/2024"}, {"hidDtFrom", "01/04/2024"}})
        Assert.Contains("I7/GO/7111</a>", b.Html)
        Assert.DoesNotContain("I7/GO/7112</a>", b.Html)
        b.Html = sPage
        ' A number matching nothing yields the "Proposals not found" message and a count of 0
        ' rather than an empty grid alone.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "btnGO"}, {"cboStatus", "1"}, {"txtBCPNO", "NO-SUCH-FILE"}})
        Assert.Equal("Proposals not found", b.TextOf("lblerror"))
        Assert.Equal("0", b.TextOf("lblTotalPraposals"))
    End Sub

    <Fact>
    Public Sub OfficerReceiptsListTheFilesSentOnFromTheOfficersPost()
        ' 7121 came to the single window clerk (6), who sent it on to the building inspector (8); 7122 came to the inspector, who sent it on.
        AddProposal(7121, "I7/RC/7121", 1, 1, "2024-04-01", 6)
        AddProposal(7122, "I7/RC/7122", 2, 1, "2024-04-02", 8)
        ' Both first targets are marked ResponderActive = 4. A second flow, 7123, then carries
        ' message 7121 on to post 8. Post 6 (sw) thus has 7121 among the files it sent on. Post 8
        ' (bi) has 7122 sent on and 7121 on its desk.
        oSite.Query("UPDATE VMsgFlowTarget SET ResponderActive = 4 WHERE FlowId IN (7121, 7122);" &
            "INSERT INTO VMsgFlow (FlowId, MsgId, FlowStatus, InwardDate) VALUES (7123, 7121, 0, '2024-04-03');" &
            "INSERT INTO VMsgFlowTarget (FlowId, TargetId, TargetPostId) VALUES (7123, 8, 8);")
        Dim b As New Browser(oSite)
        b.Login("sw")
        b.Get("ListProposal.aspx?mode=2")
        Assert.Contains("I7/RC/7121</a>", b.Html)
        Assert.DoesNotContain("I7/RC/7122", b.Html)
        Dim c As New Browser(oSite)
        c.Login("bi")
        c.Get("ListProposal.aspx?mode=2")
        Assert.Contains("I7/RC/7122</a>", c.Html)
        ' Each officer's receipts list holds only files sent on from that officer's own post. 7121
        ' left post 6 and 7122 left post 8.
        Assert.DoesNotContain("I7/RC/7121", c.Html)
        ' The file on his desk is in his list of files in process.
        c.Get("ListProposal.aspx?mode=1")
        ' The same file also appears in mode 1 for the inspector, because flow 7123 targets post
        ' 8.
        Assert.Contains("I7/RC/7121</a>", c.Html)
    End Sub

    <Fact>
    Public Sub ListShowsTheProjectAndCaseTypeNames()
        Dim b As New Browser(oSite)
        b.Login("arch")
        AddProposal(7131, "I7/PT/7131", 1, 0)
        ' Changes the codes to project type 2 and case type 10. The list is expected to show them
        ' by name, "Layout Plan" and "Housing", in columns 5 and 6.
        oSite.Query("UPDATE B_ProjectDetails SET ProjectType = 2, CaseType = 10 WHERE ProposalId = 7131;")
        AddProposal(7132, "I7/PT/7132", 2, 0)
        b.Get("ListProposal.aspx?mode=1")
        ' The prefix "I7/PT/" would match both rows, yet the count is 1, because 7132 belongs to
        ' applicant 2.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "btnGO"}, {"cboStatus", "1"}, {"txtBCPNO", "I7/PT/"}})
        Assert.Equal("1", b.TextOf("lblTotalPraposals"))
        Assert.Equal("Layout Plan", b.ValueOf("fplistProposal_r0c5"))
        Assert.Equal("Housing", b.ValueOf("fplistProposal_r0c6"))
    End Sub

    <Fact>
    Public Sub ProposalMadeOnTheWizardIsListedAsABuildingPlanWithItsSiteVisitChecklist()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("AddProposal1.aspx?iVal=1")
        ' Saves the first wizard step with case type 2. The new proposal's id is read from the
        ' iProposalId parameter of b.Location.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}, {"txtCaseType", "2"}})
        Dim sId As String = Regex.Match(b.Location, "iProposalId=(\d+)").Groups(1).Value
        ' Here oSite.Query returns the single value selected, the TempNo the wizard assigned.
        Dim sTempNo As String = oSite.Query("SELECT TempNo FROM B_ProjectDetails WHERE ProposalId = " & sId)
        b.Get("ListProposal.aspx?mode=1")
        ' A proposal made on the wizard has no file number yet, so its TempNo is the link text in
        ' the list.
        Assert.Contains(sTempNo & "</a>", b.Html)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "btnGO"}, {"cboStatus", "1"}, {"txtBCPNO", sTempNo}})
        ' Case type 2 from the wizard is listed as "Additional Construction" under the project
        ' type "Building Plan".
        Assert.Equal("Building Plan", b.ValueOf("fplistProposal_r0c5"))
        Assert.Equal("Additional Construction", b.ValueOf("fplistProposal_r0c6"))
        b.Get("SiteVisitDetails.aspx?iProposalID=" & sId)
        ' The site visit page for this proposal passes development permission type 1 to its grid.
        Assert.Contains("Data_Param_iDevelopmentPermissionType=""1""", b.Html)
        Dim c As New Browser(oSite)
        c.Login("le")
        c.Get("ListProposal.aspx?mode=1")
        ' A second login, "le", must not see the architect's new proposal in its own mode 1 list.
        Assert.DoesNotContain(sTempNo, c.Html)
    End Sub

    <Fact>
    Public Sub RejectedWindowAndOfficersConsoleListOwnFilesOnly()
        AddProposal(7241, "I7/RJ/7241", 1, 2)
        AddProposal(7242, "I7/RJ/7242", 2, 2)
        AddProposal(7243, "I7/RJ/7243", 1, 1, "2024-03-01", 8)
        AddProposal(7244, "I7/RJ/7244", 2, 1, "2024-03-01", 9)
        Dim b As New Browser(oSite)
        b.Login("arch")
        ' With ival=2 the window lists only the architect's state-2 proposals: 7241, but not
        ' applicant 2's 7242 or the in-process 7243.
        b.Get("AllProposals.aspx?ival=2")
        Assert.Contains("I7/RJ/7241", b.Html)
        Assert.DoesNotContain("I7/RJ/7242", b.Html)
        Assert.DoesNotContain("I7/RJ/7243", b.Html)
        ' The building inspector's console lists the files sent to his post; the architect naming another post gets his own list.
        Dim i As New Browser(oSite)
        i.Login("bi")
        ' Posts the same form fields the console's grid sends, naming post 8. The reply holds
        ' 7243, sent to post 8, and not 7244, sent to post 9.
        Dim sGrid As String = GridXml(i.Post("DataServices/AllProposals1.asmx/GetAllProposalData", New Dictionary(Of String, String) From {
            {"iValue", "1"}, {"radChecked", "0"}, {"DesignationID", "8"}, {"PersonID", "8"}, {"PersonPostID", "8"}}))
        Assert.Contains("I7/RJ/7243", sGrid)
        Assert.DoesNotContain("I7/RJ/7244", sGrid)
        ' The architect posts the values of post 9 but still does not get 7244. The list follows
        ' the logged-in user, not the posted PersonPostID.
        Assert.DoesNotContain("I7/RJ/7244", GridXml(b.Post("DataServices/AllProposals1.asmx/GetAllProposalData", New Dictionary(Of String, String) From {
            {"iValue", "1"}, {"radChecked", "0"}, {"DesignationID", "9"}, {"PersonID", "9"}, {"PersonPostID", "9"}})))
    End Sub

    <Fact>
    Public Sub SearchModeGoFiltersByTheChosenStatus()
        Dim b As New Browser(oSite)
        b.Login("ee")
        AddProposal(7201, "I7/S8/7201", 1, 3)
        AddProposal(7202, "I7/S8/7202", 1, 2)
        b.Get("ListProposal.aspx?mode=8")
        ' Search mode starts empty and shows rows only after GO.
        Assert.DoesNotContain("I7/S8/", b.Html)
        Dim sPage As String = b.Html
        ' Status 3 keeps 7201 and drops 7202, which is in state 2.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "btnGO"}, {"cboStatus", "3"}, {"txtBCPNO", "I7/S8/"}})
        Assert.Contains("I7/S8/7201</a>", b.Html)
        Assert.DoesNotContain("I7/S8/7202</a>", b.Html)
        b.Html = sPage
        ' Status 0 applies no status filter: both rows come back and the count is 2.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "btnGO"}, {"cboStatus", "0"}, {"txtBCPNO", "I7/S8/"}})
        Assert.Contains("I7/S8/7201</a>", b.Html)
        Assert.Contains("I7/S8/7202</a>", b.Html)
        Assert.Equal("2", b.TextOf("lblTotalPraposals"))
    End Sub

    <Fact>
    Public Sub DcrCellListLinksToScrutinyAndFiltersByConsultant()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        AddProposal(7141, "I7/DCR/7141", 1, 1)
        AddProposal(7142, "I7/DCR/7142", 2, 1)
        b.Get("ListProposal.aspx?mode=1")
        ' For the DCR cell login, rows link to ViewDcrCell.aspx instead of ViewProposal.aspx. The
        ' list holds both applicants' proposals.
        Assert.Contains("ViewDcrCell.aspx?iID=7141&amp;mode=1", b.Html)
        Assert.Contains("I7/DCR/7142</a>", b.Html)
        Assert.Equal("Drawing Rejected", b.TextOf("lblDrawingRej"))
        ' Changing the applicant box posts back and fills the architect box, where option 1 must
        ' read Demo Architect.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "cboApplicant"}, {"cboApplicant", "1"}})
        Assert.Matches("<option value=""1"">[^<]*Demo Architect", b.Html)
        ' GO with both boxes set to 1 keeps 7141 and drops applicant 2's 7142.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "btnGO"}, {"cboApplicant", "1"}, {"cboArchitect", "1"}, {"cboStatus", "1"}})
        Assert.Contains("I7/DCR/7141</a>", b.Html)
        Assert.DoesNotContain("I7/DCR/7142</a>", b.Html)
    End Sub

    <Fact>
    Public Sub CommitteeListTakesTheProposalStatus()
        Dim b As New Browser(oSite)
        b.Login("adtp")
        AddProposal(7151, "I7/ADTP/7151", 1, 1)
        AddProposal(7152, "I7/ADTP/7152", 1, 1)
        ' ProposalStatus is stored as text. The committee list (mode 3, ival=1) keeps 7151, whose
        ' status is '3', and drops 7152, whose status is '1', even though both messages are in
        ' state 1.
        oSite.Query("INSERT INTO ProposalAppendixA (ProposalID, DocID, ProposalStatus) VALUES (7151, 7151, '3'), (7152, 7152, '1');")
        b.Get("ListProposal.aspx?mode=3&ival=1")
        ' Links in this list carry iProposalID and ival and point at ViewProposal.aspx in mode 3.
        Assert.Contains("ViewProposal.aspx?iProposalID=7151&amp;iID=7151&amp;mode=3&amp;FlowId=0&amp;ival=1", b.Html)
        Assert.DoesNotContain("I7/ADTP/7152", b.Html)
        Assert.Contains("<option value=""2"">Rejected</option>", b.Html)
    End Sub

    <Fact>
    Public Sub ArchitectConsoleListsInProcessAndFileStatusReadyOrPending()
        Dim b As New Browser(oSite)
        b.Login("arch")
        ' States 1, 3, 50 and 0 for applicant 1, plus a state-50 row for applicant 2, so each
        ' console window can be checked against the rest.
        AddProposal(7161, "I7/CON/7161", 1, 1)
        AddProposal(7162, "I7/CON/7162", 1, 3)
        AddProposal(7163, "I7/CON/7163", 1, 50)
        AddProposal(7164, "I7/CON/7164", 1, 0)
        AddProposal(7165, "I7/CON/7165", 2, 50)
        b.Get("AllProposals.aspx?ival=1&IscheckArchitectConsloe=1")
        ' The in-process console (ival=1) links 7161, in state 1, through clkStatusFlow with the
        ' proposal id twice. The hidden field names flowPage.aspx as the page the script opens.
        Assert.Contains("javascript:clkStatusFlow(7161,7161)", b.Html)
        Assert.Equal("flowPage.aspx", b.ValueOf("hidProposalStatusFlow"))
        Assert.DoesNotContain("clkStatusFlow(7162,7162)", b.Html)
        ' That window has no status radio. It appears only on the file status window.
        Assert.DoesNotContain("radStatus", b.Html)
        ' The file status window shows the choice: files with the DCR cell, or (Ready) those not yet submitted.
        b.Get("AllProposals.aspx?ival=5&IscheckArchitectConsloe=1")
        Assert.Equal("Verified", b.TextOf("lblApprovedR"))
        ' By default the file status window (ival=5) lists the architect's state-50 file. It
        ' excludes state 0 and the other applicant's state-50 file.
        Assert.Contains("javascript:clkStatusFlow(7163,7163)", b.Html)
        Assert.DoesNotContain("clkStatusFlow(7164,7164)", b.Html)
        Assert.DoesNotContain("clkStatusFlow(7165,7165)", b.Html)
        ' Choosing Ready posts back on "List" and switches the window to the state-0 file 7164,
        ' dropping 7163.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "List"}, {"radStatus", "radReady"}})
        Assert.Contains("javascript:clkStatusFlow(7164,7164)", b.Html)
        Assert.DoesNotContain("clkStatusFlow(7163,7163)", b.Html)
    End Sub

    <Fact>
    Public Sub DemandNotesListTheApplicantsChallans()
        Dim b As New Browser(oSite)
        b.Login("arch")
        AddProposal(7191, "I7/DN/7191", 1, 1)
        AddProposal(7192, "I7/DN/7192", 2, 1)
        ' Two challans: 7191, with ChallanStatus 1, for applicant 1's proposal, and 7192, with
        ' status 0, for applicant 2's.
        oSite.Query("INSERT INTO B_ProposalChallans (ChallanId, ProposalID, ChallanNo, ChallanType, ChallanStatus, Challandate, PaymentStatus, FileNo, TotalAmountByAuthority) " &
            "VALUES (7191, 7191, 'CH/7191', 1, 1, '2024-03-10', 0, 'I7/DN/7191', 500), (7192, 7192, 'CH/7192', 1, 0, '2024-03-11', 0, 'I7/DN/7192', 300);")
        b.Get("AllProposals.aspx?ival=4")
        Assert.Contains("javascript:ShowDetails(7191,7191)", b.Html)
        Assert.Equal("challan_Finalization.aspx", b.ValueOf("hidReportDemandNoteForm"))
        ' Challan 7191 is listed with the remark "Published". ShowDetails gets the challan id and
        ' the proposal id, both 7191 here.
        Assert.Contains("value=""Published""", b.Html)
        Assert.DoesNotContain("CH/7192", b.Html)
        ' The console's grid service gives the same demand notes.
        Dim sGrid As String = GridXml(b.Post("DataServices/AllProposals1.asmx/GetAllProposalData", New Dictionary(Of String, String) From {
            {"iValue", "4"}, {"radChecked", "0"}, {"DesignationID", "1"}, {"PersonID", "1"}, {"PersonPostID", "1"}}))
        ' The grid service shows the same challan with its date 2024-03-10 as "10/3/2024", day
        ' first, and its amount of 500.
        Assert.Contains("ChallanID=""7191"" ProposalDate=""10/3/2024"" DemandNote=""CH/7191"" FileNo=""I7/DN/7191"" Amount=""500"" Remark=""Published""", sGrid)
        Assert.DoesNotContain("CH/7192", sGrid)
    End Sub

    <Fact>
    Public Sub TreeGridListsLoadTheLayoutAndTheServiceRows()
        Dim b As New Browser(oSite)
        b.Login("arch")
        AddProposal(7171, "I7/TG/7171", 1, 3)
        AddProposal(7172, "I7/TG/7172", 2, 3)
        b.Get("TG_PLst.aspx?mode=3&iVal=1")
        ' Mode 3 labels the page "Approved", and the list holds state-3 proposals.
        Assert.Equal("Approved", b.TextOf("lgnLabel"))
        Assert.Contains("<script type=""text/javascript"" src=""/TreeGrid/GridE.js"">", b.Html)
        ' Captures the layout URL, the data URL and all remaining attributes of the grid tag in
        ' group 3.
        Dim mBdo As Match = Regex.Match(b.Html, "<bdo Layout_Url=""([^""]*)"" Data_Url=""([^""]*)"" Data_Method=""Post""([^>]*)>")
        Assert.True(mBdo.Success)
        Dim oParams As New Dictionary(Of String, String)
        ' Each Data_Param_ attribute becomes one form field, the same fields the grid script posts
        ' to the data URL.
        For Each m As Match In Regex.Matches(mBdo.Groups(3).Value, "Data_Param_(\w+)=""([^""]*)""")
            oParams(m.Groups(1).Value) = m.Groups(2).Value
        Next
        ' For this page the grid asks with radChecked 2 and the architect's PersonID of 1.
        Assert.Equal("2", oParams("radChecked"))
        Assert.Equal("1", oParams("PersonID"))
        ' As the script does: the layout's columns and captions, then the rows the service posts back.
        Dim sLayout As String = b.Get(mBdo.Groups(1).Value)
        Assert.Contains("FileNo=""File No.""", sLayout)
        ' Posts the collected parameters. The reply carries the Cfg element and only the
        ' architect's approved 7171, with its status as a name.
        Dim sGrid As String = GridXml(b.Post(mBdo.Groups(2).Value, oParams))
        Assert.Contains("<Cfg Code=""TREEGRID_LICENSE_CODE"" />", sGrid)
        Assert.Contains("ProposalID=""7171"" DwgSubStatus=""Approved"" FileNo=""I7/TG/7171""", sGrid)
        Assert.DoesNotContain("I7/TG/7172", sGrid)
        ' The search page takes the same layout and service.
        b.Get("TG_Srch.aspx?mode=1")
        Assert.Equal("Search", b.TextOf("lgnLabel"))
        ' The search page uses the same data service as the list pages.
        Assert.Contains("Data_Url=""DataServices/AllProposals1.asmx/GetAllProposalData""", b.Html)
    End Sub

    <Fact>
    Public Sub CitizenSearchListsApprovedProposalsAndDownloadsTheirPdfs()
        Dim b As New Browser(oSite)
        ' The page is loaded once before any rows exist and again below, after the rows and files
        ' are in place.
        b.Get("CitizenSearch.aspx")
        AddProposal(7181, "I7/CIT/7181", 1, 3)
        AddProposal(7182, "I7/CIT/7182", 1, 1)
        AddProposal(7183, "I7/CIT/7183", 1, 3)
        oSite.Query("INSERT INTO B_Colony_Plots (PlotID, ProposalId, ColonyID, PlotName, LandUse) VALUES (7181, 7181, 1, 'Plot 7181', 1);")
        ' The folder name matches the FolderPath "I7_7181" that AddProposal wrote. The sanction
        ' and plan files are named after the TempNo and the FileNo with "/" written as "_".
        Dim sFolder As String = Path.Combine(oSite.DataFolder, "UploadedFiles", "Proposal", "I7_7181")
        Directory.CreateDirectory(Path.Combine(sFolder, "Certificates"))
        File.WriteAllText(Path.Combine(sFolder, "Certificates", "CC.pdf"), "certificate")
        File.WriteAllText(Path.Combine(sFolder, "Certificates", "TMP_7181.PDF"), "sanction")
        File.WriteAllText(Path.Combine(sFolder, "I7_CIT_7181.pdf"), "plan")
        b.Get("CitizenSearch.aspx")
        Assert.Contains("<bdo Layout_Url=""DataServices/CitizenSearch.xml"" Data_Url=""DataServices/Common.asmx/LoadCitizenSearch""", b.Html)
        Dim sPage As String = b.Html
        ' Posting no fields returns every approved proposal: 7181 and 7183, which are in state 3,
        ' but not 7182, which is in state 1.
        Dim sGrid As String = GridXml(b.Post("DataServices/Common.asmx/LoadCitizenSearch", New Dictionary(Of String, String)))
        Assert.Contains("A=""7181"" B=""Approved"" C=""I7/CIT/7181"" D=""Owner 7181"" E=""Demo Architect""", sGrid)
        Assert.Contains("H=""Plot 7181""", sGrid)
        ' Only 7181 has files on disk, so its row carries links to the certificate and to the plan
        ' under /UploadedFiles. The plan is shown under the name "Plan.pdf".
        Assert.Contains("I=""CC.pdf"" IClass=""lnk8b"" N=""/UploadedFiles/Proposal/I7_7181/Certificates/CC.pdf""", sGrid)
        Assert.Contains("J=""Plan.pdf"" JClass=""lnk8b"" O=""/UploadedFiles/Proposal/I7_7181/I7_CIT_7181.pdf""", sGrid)
        Assert.Contains("C=""I7/CIT/7183""", sGrid)
        Assert.DoesNotContain("I7/CIT/7182", sGrid)
        ' The plan written to the data folder is served at that path with its text unchanged.
        Assert.Equal("plan", b.Get("UploadedFiles/Proposal/I7_7181/I7_CIT_7181.pdf"))
        ' The file number's link posts Attached: the certificate's URL comes back to clkDownload.
        b.Html = sPage
        ' Url is set back to the search page because the last Get pointed it at the PDF, and the
        ' postback must go to CitizenSearch.aspx.
        b.Url = "CitizenSearch.aspx"
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Attached"}, {"hidProposalID", "7181"}, {"hidType", "1"}})
        ' Type 1 resolves to the sanction file TMP_7181.PDF and returns its full URL, as built,
        ' inside a clkDownload call. The Get below shows that URL serves the file.
        Assert.Contains("clkDownload(1,'http://127.0.0.1:" & oSite.Port & "/UploadedFiles//Proposal/I7_7181/Certificates//TMP_7181.PDF')", b.Html)
        Assert.Equal("", b.TextOf("lblErr"))
        Assert.Equal("sanction", b.Get("UploadedFiles//Proposal/I7_7181/Certificates//TMP_7181.PDF"))
        ' The drawing link asks the manager for the approved drawing's PDF.
        b.Html = sPage
        b.Url = "CitizenSearch.aspx"
        ' The drawing download goes through the Ajax manager with the argument DownloadDrawing. It
        ' returns a clkDownload call with no error text.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "DownloadDrawing"}, {"hidProposalID", "7181"}})
        Assert.Contains("javascript:clkDownload(1,'", b.Html)
        Assert.Equal("", b.TextOf("lblErr"))
        b.Html = sPage
        b.Url = "CitizenSearch.aspx"
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Attached"}, {"hidProposalID", "7183"}, {"hidType", "1"}})
        ' 7183 has no folder on disk, so the same request reports "File Does not Exist!" in
        ' lblErr.
        Assert.Equal("File Does not Exist!", b.TextOf("lblErr"))
    End Sub
    <Fact>
    Public Sub CitizenSearchDownloadsTheDemarcationReport()
        Dim b As New Browser(oSite)
        b.Get("CitizenSearch.aspx")
        AddProposal(7184, "I7/CIT/7184", 1, 3)
        Dim sReport As String = Path.Combine(oSite.DataFolder, "UploadedFiles", "Proposal", "I7_7184", "Report")
        Directory.CreateDirectory(sReport)
        File.WriteAllText(Path.Combine(sReport, "PlotArea.html"), "<p>plot area</p>")
        ' Type 2 asks for the demarcation report: Report/PlotArea.html in the proposal's folder,
        ' returned through clkDownload(2, ...).
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Attached"}, {"hidProposalID", "7184"}, {"hidType", "2"}})
        Assert.Contains("clkDownload(2,'http://127.0.0.1:" & oSite.Port & "/UploadedFiles/Proposal/I7_7184/Report/PlotArea.html')", b.Html)
        Assert.Equal("", b.TextOf("lblErr"))
    End Sub
End Class
