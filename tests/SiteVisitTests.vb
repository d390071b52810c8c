Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>Site visits: the calendar, the day's schedule and its export, the site-visit report with its checklist, postponing a visit.</summary>
Public Class SiteVisitTests
    Implements IClassFixture(Of Site)
    Private ReadOnly oSite As Site

    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    ''' <summary>
    ''' Schedules a site visit of the demo proposal due on dtDue, as the toolbar's scrutiny-done step
    ''' does for the building inspector (UC_Toolbar.saveActionDetails): a pending action item of
    ''' category 6 with its flow and target, and a scheduled visit. Returns the item's and the flow's IDs.
    ''' Called after a login, once the site has made its database.
    ''' </summary>
    Private Function ScheduleVisit(ByVal dtDue As Date) As String()
        Dim sDue = dtDue.ToString("yyyy-MM-dd 00:00:00")
        Dim sAction = oSite.Query("INSERT INTO VMsgActionItem (ActionType, ParentLeafID, ClassID, SubClassID, AssignTo, ActionByID, Details, CreationDate, StartDate, MsgSrcClsId, MsgSrcId, ActionStatus) " &
                                  "VALUES (6, 0, 6, 1, 8, 8, 'TMP/2024/0001', datetime('now'), '" & sDue & "', 2, 8, 1); SELECT last_insert_rowid();")
        Dim sFlow = oSite.Query("INSERT INTO VMsgFlow (MsgId, InwardDate, InwardNo, MsgFlowSrcClsId, MsgFlowSrcId, LeafID) VALUES (0, date('now'), 'TMP/2024/0001', 2, 8, " & sAction & "); SELECT last_insert_rowid();")
        oSite.Query("INSERT INTO VMsgFlowTarget (FlowId, TargetClsId, TargetId) VALUES (" & sFlow & ", 2, 8); " &
                    "INSERT INTO B_ProjectSiteVisits (ProposalID, ActionId, DueDate, Status) VALUES (1, " & sAction & ", '" & sDue & "', 2);")
        Return {sAction, sFlow}
    End Function

    ''' <summary>A date as the calendar tags and the schedule list reads it (month/day/year).</summary>
    Private Shared Function Mdy(ByVal dt As Date) As String
        Return dt.ToString("M/dd/yyyy", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>A date as the pages' date boxes hold it (day/month/year).</summary>
    Private Shared Function Dmy(ByVal dt As Date) As String
        Return dt.Day & "/" & dt.Month & "/" & dt.Year
    End Function

    ''' <summary>The grid XML of the checklist service (unwrapped).</summary>
    Private Function Checklist(ByVal sProposalID As String, ByVal sType As String, ByVal sFlowType As String) As String
        Dim s As New Browser(oSite)
        s.Post("DataServices/Common.asmx/LoadSiteVisitChecklist", New Dictionary(Of String, String) From {
            {"sProposalID", sProposalID}, {"iDevelopmentPermissionType", sType}, {"FlowType", sFlowType}})
        Return WebUtility.HtmlDecode(s.Html)
    End Function

    ''' <summary>The checklist's rows as the page's script posts them (hidGridXML): each question's C and Q with the answer oAnswers gives it.</summary>
    Private Shared Function GridXml(ByVal sChecklist As String, ByVal oAnswers As Dictionary(Of String, String())) As String
        Dim sRows As String = ""
        For Each m As Match In Regex.Matches(sChecklist, "<I [^>]*?Q=""([^""]*)""[^>]*? C=""(\d+)""")
            Dim a As String() = If(oAnswers.ContainsKey(m.Groups(1).Value), oAnswers(m.Groups(1).Value), {"", "", "0"})
            sRows &= "<I C=""" & m.Groups(2).Value & """ V=""" & a(0) & """ R=""" & a(1) & """ L=""" & a(2) & """ Q=""" & m.Groups(1).Value & """/>"
        Next
        Return WebUtility.HtmlEncode("<Grid><Body><B>" & sRows & "</B></Body></Grid>")
    End Function

    <Fact>
    Public Sub CalendarAndScheduleListShowOnlyTheOfficersOwnVisits()
        Dim iYear = Today.Year + 2
        Dim b As New Browser(oSite)
        b.Login("bi")
        Dim sOwn = ScheduleVisit(New Date(iYear, 3, 17))(0)
        Dim sOther = ScheduleVisit(New Date(iYear, 3, 18))(0)
        ' The second visit is assigned to the executive engineer's post.
        oSite.Query("UPDATE VMsgActionItem SET AssignTo = 9 WHERE LeafID = " & sOther)
        Dim e As New Browser(oSite)
        e.Login("ee")
        ' Each officer's calendar links his own visit's day only, and his day's list shows his own visit only.
        For Each oCase In {(b, sOwn, sOther, 17, 18), (e, sOther, sOwn, 18, 17)}
            Dim o As Browser = oCase.Item1
            o.Get("SiteVisitCalendar.aspx?ival=2")
            o.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "cboYear"}, {"cboYear", CStr(iYear)}})
            o.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "CalenderSheet"}, {"__EVENTARGUMENT", "Tab$2"}, {"cboYear", CStr(iYear)}})
            Assert.Contains("sDate=3/" & oCase.Item4 & "/" & iYear & "&amp;ival=2", o.Html)
            Assert.DoesNotContain("sDate=3/" & oCase.Item5 & "/" & iYear & "&amp;ival=2", o.Html)
            o.Get("ScheduleList.aspx?sDate=3/" & oCase.Item4 & "/" & iYear & "&ival=2")
            Assert.Contains("PostPoneSiteVisit(&#39;" & oCase.Item2 & "&#39;", o.Html)
            o.Get("ScheduleList.aspx?sDate=3/" & oCase.Item5 & "/" & iYear & "&ival=2")
            Assert.DoesNotContain("PostPoneSiteVisit(&#39;" & oCase.Item3 & "&#39;", o.Html)
        Next
    End Sub

    <Fact>
    Public Sub CalendarShowsTheScheduledDaysAndHolidaysOfTheChosenYearAndMonth()
        Dim iYear = Today.Year + 1
        Dim b As New Browser(oSite)
        b.Login("bi")
        ScheduleVisit(New Date(iYear, 8, 17))
        oSite.Query("INSERT INTO VRecordHoliday (OrgID, HolidayDate, Description) VALUES (1, '" & iYear & "-08-16', 'Calendar Test Holiday'), (1, '" & iYear & "-01-05', 'January Test Holiday')")
        b.Get("SiteVisitCalendar.aspx?ival=2")
        Assert.Contains("<option value=""" & iYear & """>", b.Html)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "cboYear"}, {"cboYear", CStr(iYear)}})
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "CalenderSheet"}, {"__EVENTARGUMENT", "Tab$7"}, {"cboYear", CStr(iYear)}})
        Assert.Contains("font-weight:bold;border:1px solid #999999;"">August</td>", b.Html)
        Assert.Contains("href=""ScheduleList.aspx?sDate=8/17/" & iYear & "&amp;ival=2""", b.Html)
        Assert.Contains("Calendar Test Holiday", b.Html)
        ' January, built on the first visit for the current year, is built again for the chosen one.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "CalenderSheet"}, {"__EVENTARGUMENT", "Tab$0"}, {"cboYear", CStr(iYear)}})
        Assert.Contains("January Test Holiday", b.Html)

        ' The deferred visits' calendar has no link on that day: the visit is not postponed.
        Dim d As New Browser(oSite)
        d.Login("bi")
        d.Get("SiteVisitCalendar.aspx?ival=1")
        d.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "cboYear"}, {"cboYear", CStr(iYear)}})
        d.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "CalenderSheet"}, {"__EVENTARGUMENT", "Tab$7"}, {"cboYear", CStr(iYear)}})
        Assert.Contains("Calendar Test Holiday", d.Html)
        Assert.DoesNotContain("sDate=8/17/" & iYear, d.Html)
    End Sub

    <Fact>
    Public Sub ScheduleListShowsTheDaysVisitsAndExportsThem()
        Dim dtDue = Today.AddDays(10)
        Dim b As New Browser(oSite)
        b.Login("bi")
        Dim sIds = ScheduleVisit(dtDue)
        b.Get("ScheduleList.aspx?sDate=" & Mdy(dtDue) & "&ival=2")
        Assert.Equal(Dmy(dtDue), b.TextOf("lblDate"))
        Assert.Contains("value=""TMP/2024/0001""", b.Html)
        Assert.Contains("value=""Demo Architect""", b.Html)
        Assert.Contains("value=""Demo Owner""", b.Html)
        Assert.Contains("Address : 12 Demo Street, Demo City", b.Html)
        Assert.Contains("PostPoneSiteVisit(&#39;" & sIds(0) & "&#39;,&#39;" & sIds(1) & "&#39;)", b.Html)

        ' Export to Excel: the sheet as a spreadsheet file instead of the page.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "fpsProposals"}, {"__EVENTARGUMENT", "my command"}})
        Assert.Contains("<table border=""1"">", b.Html)
        Assert.Contains(">TMP/2024/0001</td>", b.Html)
        Assert.Contains(">Demo Architect</td>", b.Html)
        Assert.Contains(">Postpone</td>", b.Html)
        Assert.DoesNotContain("<form", b.Html)
    End Sub

    <Fact>
    Public Sub ScheduleListExportsItsOwnDayWhileAnotherDaysListIsOpen()
        Dim dtDue = Today.AddDays(30)
        Dim b As New Browser(oSite)
        b.Login("bi")
        ScheduleVisit(dtDue)
        Dim sPage = "ScheduleList.aspx?sDate=" & Mdy(dtDue) & "&ival=2"
        b.Get(sPage)
        Dim sList = b.Html
        ' The next day's list, opened in another window of the same session.
        b.Get("ScheduleList.aspx?sDate=" & Mdy(dtDue.AddDays(1)) & "&ival=2")
        b.Html = sList
        b.Url = sPage
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "fpsProposals"}, {"__EVENTARGUMENT", "my command"}})
        Assert.Contains(">TMP/2024/0001</td>", b.Html)
    End Sub

    <Fact>
    Public Sub ScheduleListListsOnlyTheVisitsOfItsCategory()
        Dim dtLate = Today.AddDays(-3)
        Dim b As New Browser(oSite)
        b.Login("bi")
        Dim sLate = ScheduleVisit(dtLate)(0)
        ' A pending visit due before today is overdue (ival 3), not within due (ival 2) nor deferred (ival 1).
        b.Get("ScheduleList.aspx?sDate=" & Mdy(dtLate) & "&ival=3")
        Assert.Contains("PostPoneSiteVisit(&#39;" & sLate & "&#39;", b.Html)
        For Each sVal In {"1", "2"}
            b.Get("ScheduleList.aspx?sDate=" & Mdy(dtLate) & "&ival=" & sVal)
            Assert.DoesNotContain("PostPoneSiteVisit(&#39;" & sLate & "&#39;", b.Html)
        Next
    End Sub

    <Fact>
    Public Sub PostponeMovesTheVisitToTheNewDateAndKeepsTheReason()
        Dim dtDue = Today.AddDays(20)
        Dim dtNew = Today.AddDays(25)
        Dim b As New Browser(oSite)
        b.Login("bi")
        Dim sIds = ScheduleVisit(dtDue)
        b.Get("ScheduleList.aspx?sDate=" & Mdy(dtDue) & "&ival=2")
        Assert.Contains("PostPoneSiteVisit(&#39;" & sIds(0) & "&#39;,&#39;" & sIds(1) & "&#39;)", b.Html)
        ' The link's script opens the postpone window with the item, its flow and the category.
        b.Get("Postpone.aspx?iActionId=" & sIds(0) & "&FlowId=" & sIds(1) & "&iVal=2")
        Assert.Equal("Demo Architect", b.TextOf("lblArchitectName"))
        Assert.Equal("9000000001", b.TextOf("lblMobileNo"))
        Assert.Contains("Address : 12 Demo Street, Demo City", b.TextOf("lblSiteAddress"))
        Assert.Equal(Dmy(dtDue), b.ValueOf("txtDate"))
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Save"}, {"cboReasonForPostponement", "Applicant not available"},
                                                           {"txtRemarks", "Owner out of town"}, {"txtDate", Dmy(dtNew)}, {"hidDate", Dmy(dtNew)}})
        Assert.Contains("window.opener.ReloadAfterPostpone('" & Mdy(dtNew) & "','2');", b.Html)
        Assert.Equal("Applicant not available#Owner out of town", oSite.Query("SELECT Remarks FROM VMsgFlow WHERE FlowId = " & sIds(1)))

        ' The visit is now a deferred one on the new date, and gone from the old day's list.
        b.Get("ScheduleList.aspx?sDate=" & Mdy(dtNew) & "&ival=1")
        Assert.Contains("PostPoneSiteVisit(&#39;" & sIds(0) & "&#39;", b.Html)
        b.Get("ScheduleList.aspx?sDate=" & Mdy(dtDue) & "&ival=2")
        Assert.DoesNotContain("PostPoneSiteVisit(&#39;" & sIds(0) & "&#39;", b.Html)
    End Sub

    <Fact>
    Public Sub SiteVisitReportSavesTheChecklistStatusAndPhotosAndQueuesTheNotices()
        Dim dtVisited = Today.AddDays(-1)
        Directory.CreateDirectory(Path.Combine(oSite.DataFolder, "UploadedFiles", "Doc", "DocDepo"))
        File.WriteAllText(Path.Combine(oSite.DataFolder, "UploadedFiles", "Doc", "DocDepo", "site1.jpg"), "photo of the site")

        Dim b As New Browser(oSite)
        b.Login("bi")
        b.Get("SiteVisitDetails.aspx?iProposalID=1")
        Assert.Equal("Demo Owner", b.TextOf("lblLicenseeName"))
        Assert.Equal("Demo Architect", b.TextOf("lblArchitectName"))
        Assert.Equal("Plot 7", b.TextOf("lblPlotNo"))
        Assert.Equal("Survey 123", b.TextOf("lblSurveyNoOrSector"))
        Assert.Contains("Data_Url=""DataServices/Common.asmx/LoadSiteVisitChecklist""", b.Html)
        Assert.Contains("Data_Param_iDevelopmentPermissionType=""1""", b.Html)

        Dim sAnswers = GridXml(Checklist("1", b.ValueOf("hidDevelopmentPermissionType"), ""), New Dictionary(Of String, String()) From {
            {"Is the plot boundary demarcated on site?", {"1", "Pillars at corners", "1"}},
            {"Are there any trees on site?", {"1", "", "0"}}, {"No. of trees on site", {"3", "", "0"}}})
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkBtnSave"}, {"hidGridXML", sAnswers},
                                                           {"txtSiteVisitRemarks", "Plot vacant; boundary marked."}, {"txtSVD", dtVisited.ToString("dd/MM/yyyy")},
                                                           {"hidSAllName", "site1.jpg"}, {"hidAllSPath", "\Doc\DocDepo\site1.jpg"}})
        Assert.Equal("Site Visit Details Saved.", b.TextOf("lblerr"))

        ' The page reads the report back; the checklist service returns the answers, the trees count now shown.
        b.Get("SiteVisitDetails.aspx?iProposalID=1")
        Assert.Contains("Plot vacant; boundary marked.", b.TextOf("txtSiteVisitRemarks"))
        Assert.Equal(dtVisited.ToString("dd/MM/yyyy"), b.ValueOf("txtSVD"))
        Dim sSaved = Checklist("1", "1", "")
        Assert.Matches("Q=""Is the plot boundary demarcated on site\?""[^>]* V=""1"" C=""\d+"" R=""Pillars at corners"" L=""1""", sSaved)
        Assert.Matches("<I S="""" Q=""No. of trees on site"" T=""1"" VType=""Text"" V=""3"" C=""\d+"" R="""" L=""0"" />", sSaved)

        ' The visit with its photo, the notices to the applicant and the owner.
        Dim sVisit = oSite.Query("SELECT ID FROM B_ProjectSiteVisits WHERE ProposalID = 1 AND Status = 3")
        Assert.True(File.Exists(Path.Combine(oSite.DataFolder, "UploadedFiles", "Proposal", "DMC", "2024", "JAN", "TMP_2024_0001", "NEW0", "SitePhoto", "site1.jpg")))
        Dim s As New Browser(oSite)
        s.Post("DataServices/Common.asmx/LoadAttachedFiles", New Dictionary(Of String, String) From {
            {"sMessageID", sVisit}, {"sRecordType", "4"}, {"sRecordSubType", "1"}, {"sNotesheetRemarkID", "0"}})
        Assert.Contains("F=""site1.jpg""", WebUtility.HtmlDecode(s.Html))
        Assert.Equal("demo.architect@example.org" & vbLf & "owner@example.com",
                     oSite.Query("SELECT Target FROM clsNotification WHERE Mode = 2 AND Body = 'The site of file TMP/2024/0001 was visited on " & dtVisited.ToString("dd/MM/yyyy") & ".' ORDER BY ID"))
        Assert.Equal("2", oSite.Query("SELECT COUNT(*) FROM clsNotification WHERE Mode = 1 AND Body = 'Site visit of file TMP/2024/0001 was done on " & dtVisited.ToString("dd/MM/yyyy") & ".'"))

        ' A second report changes the answers and the visit on file instead of adding another.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkBtnSave"}, {"txtSiteVisitRemarks", "Boundary re-checked."},
            {"hidGridXML", GridXml(sSaved, New Dictionary(Of String, String()) From {{"Width of the access road (m)", {"9", "", "1"}}})}})
        Assert.Equal("Site Visit Details Saved.", b.TextOf("lblerr"))
        Assert.Contains("V=""9"" C=", Checklist("1", "1", ""))
        Assert.Equal("1|Boundary re-checked.", oSite.Query("SELECT COUNT(*) || '|' || MAX(Remarks) FROM B_ProjectSiteVisits WHERE ProposalID = 1 AND Status = 3"))
        ' The proposal's site status: visited, with the report's remark.
        Assert.Equal("2|Boundary re-checked.", oSite.Query("SELECT SiteSubStatus || '|' || SiteVisitRemark FROM BP_Proposal_Status WHERE ProposalID = 1"))

        ' The visit is on file: today's schedule shows it done.
        b.Get("ScheduleList.aspx?sDate=" & Mdy(Today) & "&ival=2")
        Assert.Contains("Site Visit Done", b.Html)
    End Sub

    <Fact>
    Public Sub SiteVisitReportRefusesAnAnswerOf200Characters()
        Dim b As New Browser(oSite)
        b.Login("bi")
        b.Get("SiteVisitDetails.aspx?iProposalID=1&FlowType=plinth")
        Dim sAnswers = GridXml(Checklist("1", "1", "plinth"), New Dictionary(Of String, String()) From {
            {"Is the plinth built as per the sanctioned plan?", {"1", "", "0"}}, {"Remarks on the plinth", {New String("x"c, 200), "", "0"}}})
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkBtnSave"}, {"hidGridXML", sAnswers}})
        Assert.Equal("The value for Remarks on the plinth should be less than 200 characters.", b.TextOf("lblerr"))
        ' The answers before it are kept, the long one is saved empty and the rest are not saved.
        Assert.Equal("1", oSite.Query("SELECT Value FROM BP_SiteVisitDetails WHERE ProposalID = 1 AND CheckListId = 21"))
        Assert.Equal("|1", oSite.Query("SELECT Value || '|' || COUNT(*) FROM BP_SiteVisitDetails WHERE ProposalID = 1 AND CheckListId = 23"))
        Assert.Equal("0", oSite.Query("SELECT COUNT(*) FROM BP_SiteVisitDetails WHERE ProposalID = 1 AND CheckListId = 24"))
    End Sub

    <Fact>
    Public Sub ChecklistServiceGivesTheMasterQuestionsOfTheVisitKind()
        ' A proposal without answers gets the master questions; the trees count waits for a "yes".
        Dim sList = Checklist("99", "1", "")
        Assert.Contains("Q=""Is the plot boundary demarcated on site?"" T=""3"" VType=""Radio"" VEnum=""|Yes|No"" VEnumKeys=""|1|2"" C=""1""", sList)
        Assert.Contains("<I S="""" Q=""No. of trees on site"" T=""1"" VType=""Text"" C=""5"" Visible=""0"" />", sList)
        Assert.Contains("VEnum=""|Select|Residential|Commercial|Industrial|Institutional|Utility""", sList)
        Dim sOccupancy = Checklist("99", "1", "occupancy")
        Assert.Contains("Q=""Are the fire safety measures provided?""", sOccupancy)
        Assert.DoesNotContain("Is the plot boundary demarcated on site?", sOccupancy)
    End Sub
End Class
