Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>The quarterly affidavits of a sanctioned proposal and the architect discipline.</summary>
Public Class AffidavitTests
    Implements IClassFixture(Of Site)
    ''' <summary>
    ''' xUnit builds one Site for this class and hands it to every test instance. Rows and files
    ''' that one test leaves behind are therefore seen by the tests that run after it.
    ''' </summary>
    Private ReadOnly oSite As Site
    ' The sanctioned demo proposal of the Demo Architect (Seed.ProposalAffidavits.sql)
    Private Const ProposalId As String = "10"
    ''' <summary>
    ''' Both values are fixed when the test instance is built and decide which affidavit row every
    ''' helper below works on.
    ''' </summary>
    Private ReadOnly iYear As Integer = Today.Year
    ''' <summary>
    ''' Integer division maps months to quarters: May gives (5 - 1) \ 3 + 1 = 2, and December gives
    ''' 11 \ 3 + 1 = 4.
    ''' </summary>
    Private ReadOnly iQuarter As Integer = (Today.Month - 1) \ 3 + 1

    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    <Fact>
    Public Sub ArchitectAttachesTheQuarterlyAffidavitAndTheOfficerVerifiesIt()
        Dim a As New Browser(oSite)
        a.Login("arch")
        a.Get("listAffidavits.aspx")
        ' The architect's list page reports session id 1. The grid's data parameters must carry
        ' that id and status 1, so the first load shows the pending list.
        Assert.Equal("1", a.ValueOf("hidSessionId"))
        Assert.Contains("WS_Affidavits.asmx/GetListAffidavits", a.Html)
        Assert.Contains("Data_Param_SessionId=""1"" Data_Param_sStatus=""1""", a.Html)

        ' The header of the sanctioned proposal, with its commencement certificate
        oSite.Query("UPDATE B_ProjectDetails SET OwnerAddress = 'Plots 4 & 5, Sector 2' WHERE ProposalId = " & ProposalId)
        ' The owner address written just before contains an ampersand. The header page must
        ' HTML-encode it, and the raw-markup check below relies on this.
        a.Get("AddAffidavits.aspx?iProposalID=" & ProposalId & "&iStatus=1")
        Assert.Equal("BP/2025/0010", a.TextOf("txtVPNo"))
        Assert.Contains(">Plots 4 &amp; 5, Sector 2<", a.Html)
        Assert.Equal("Approved", a.TextOf("lblProposalStatus"))
        Assert.Equal("Demo Developers Pvt Ltd", a.TextOf("lblDeveloperName"))
        Assert.Equal("Zone 1 Office", a.TextOf("cboSector"))
        Assert.Contains("CC/2025/0010", a.Html)

        ' Category 1 is the architect's part; the stored name comes back so the officer's page can
        ' be checked for it.
        Dim sFile = AttachAndSave(a, 1, "architect.pdf")
        Assert.Equal(" View | Download ", QuarterRow(a)("Architect"))

        ' The officer sees the file and verifies it
        Dim o As New Browser(oSite)
        o.Login("ee")
        ' The officer opens the affidavit row found through the architect's browser, so both users
        ' work on the same iAffidavit.
        o.Get(AttachUrl(1, QuarterRow(a)("iAffidavit")))
        Assert.Contains(sFile, o.Html)
        Assert.Contains("rdoaffidavitname", o.Html)
        ' Radio value 4 is the officer's verdict to verify (5 rejects, as a later test shows). The
        ' .x/.y coordinates make ASP.NET treat the post as a click on the ibtnSubmit image button.
        o.PostBack(New Dictionary(Of String, String) From {{"rdoaffidavitname", "4"}, {"ibtnSubmit.x", "3"}, {"ibtnSubmit.y", "3"}})
        Assert.Contains("alert('Save successfully! ')", o.Html)
        ' The grid is fetched again after the verdict, so the icon reflects what the officer
        ' saved: ValidateandFound for 4, notValidateandFound for 5.
        Assert.Contains("ValidateandFound.png", QuarterRow(a)("ArchImg"))
    End Sub

    <Fact>
    Public Sub AQuarterWithAllThreePartsVerifiedMovesToTheVerifiedList()
        Dim a As New Browser(oSite)
        a.Login("arch")
        ' All three parts of the current quarter (architect, developer, site photo) are attached
        ' and saved before the officer looks at the lists.
        For iPart As Integer = 1 To 3
            AttachAndSave(a, iPart, "part" & iPart & ".pdf")
        Next
        Dim o As New Browser(oSite)
        o.Login("ee")
        o.Get("listAffidavits.aspx")
        Assert.Equal("1", o.ValueOf("hidiDesignationID"))
        Assert.Contains("Verified List", o.Html)
        ' Session id 9 with status 1 is the officer's pending list; the proposal must be in it
        ' while its parts are unverified.
        Assert.Contains(ListRows(o, "9", "1"), Function(r) r("BCPNO") = "BP/2025/0010" AndAlso r("Applicant") = "Demo Developers Pvt Ltd")
        ' The officer does not see the architect's attach grid of the header page
        o.Get("AddAffidavits.aspx?iProposalID=" & ProposalId & "&iStatus=4")
        Assert.Equal("BP/2025/0010", o.TextOf("txtVPNo"))
        ' The header page must not load the architect's affidavit grid for the officer, so its
        ' web-service name is absent from the markup.
        Assert.DoesNotContain("GetAffidavit", o.Html)
        ' Each of the three parts gets verdict 4. Only after all three does the proposal leave
        ' status 1 and appear in status 4 as Validated.
        For iPart As Integer = 1 To 3
            o.Get(AttachUrl(iPart, QuarterRow(a)("iAffidavit")))
            o.PostBack(New Dictionary(Of String, String) From {{"rdoaffidavitname", "4"}, {"ibtnSubmit.x", "3"}, {"ibtnSubmit.y", "3"}})
        Next
        Assert.Contains(ListRows(o, "9", "4"), Function(r) r("BCPNO") = "BP/2025/0010" AndAlso r("AttachmentStatus") = "Validated")
        Assert.DoesNotContain(ListRows(o, "9", "1"), Function(r) r("BCPNO") = "BP/2025/0010")
        ' The architect's own verified list (session 1, status 4) shows the quarter too.
        Assert.Contains(ListRows(a, "1", "4"), Function(r) r("BCPNO") = "BP/2025/0010")
        ' Another engineer naming the architect's ID gets his own list.
        Dim l As New Browser(oSite)
        l.Login("le")
        ' The le engineer posts session id 1, yet the proposal stays out of the list he gets back.
        ' The list therefore follows the logged-in user, not the posted id.
        Assert.DoesNotContain(ListRows(l, "1", "4"), Function(r) r("BCPNO") = "BP/2025/0010")
        Assert.DoesNotContain(ListRows(a, "1", "1"), Function(r) r("BCPNO") = "BP/2025/0010")
    End Sub

    <Fact>
    Public Sub OfficerMustGiveAVerdictAndARejectionGoesToTheRejectedList()
        Dim a As New Browser(oSite)
        a.Login("arch")
        AttachAndSave(a, 3, "site.jpg")
        Dim o As New Browser(oSite)
        o.Login("ee")
        o.Get(AttachUrl(3, QuarterRow(a)("iAffidavit")))
        ' The post leaves out rdoaffidavitname, so no verdict is chosen; the page must refuse to
        ' save and show the alert.
        o.PostBack(New Dictionary(Of String, String) From {{"ibtnSubmit.x", "3"}, {"ibtnSubmit.y", "3"}})
        Assert.Contains("alert('Please select Is this attach architect affidavit! ')", o.Html)
        ' The refused save must leave the site-photo cell as it was after attaching.
        Assert.Equal(" View | Download ", QuarterRow(a)("site"))

        o.Get(AttachUrl(3, QuarterRow(a)("iAffidavit")))
        o.PostBack(New Dictionary(Of String, String) From {{"rdoaffidavitname", "5"}, {"ibtnSubmit.x", "3"}, {"ibtnSubmit.y", "3"}})
        ' Verdict 5 rejects the file, so the site icon switches to notValidateandFound.
        Assert.Contains("notValidateandFound.png", QuarterRow(a)("SiteImg"))
        ' Status 2 is the officer's rejected list, where a rejected part shows as Failed; status 4
        ' must not list the quarter.
        Dim oRejected = GridRows(o.Post("DataServices/WS_Affidavits.asmx/GetListAffidavits", New Dictionary(Of String, String) From {{"SessionId", "9"}, {"sStatus", "2"}}))
        Assert.Contains(oRejected, Function(r) r("BCPNO") = "BP/2025/0010" AndAlso r("AttachmentStatus") = "Failed")
        Dim oVerified = GridRows(o.Post("DataServices/WS_Affidavits.asmx/GetListAffidavits", New Dictionary(Of String, String) From {{"SessionId", "9"}, {"sStatus", "4"}}))
        Assert.DoesNotContain(oVerified, Function(r) r("BCPNO") = "BP/2025/0010")
    End Sub

    <Fact>
    Public Sub ArchitectDownloadsAndRemovesAnAttachedFile()
        Dim a As New Browser(oSite)
        a.Login("arch")
        Dim sFile = AttachAndSave(a, 2, "developer.pdf")
        Assert.Equal(" View | Download ", QuarterRow(a)("Developer"))
        ' The relative path matches the folder in UploadPath and the path the attach step posts,
        ' so the page can find the stored file.
        Dim sPath = "Proposal\DMC\2025\FEB\TMP_2025_0010\NEW0\" & sFile

        a.Get(AttachUrl(2, QuarterRow(a)("iAffidavit")))
        Assert.Contains("clkRemove(", a.Html)
        ' Backslashes are sent as "##" in hisRemove, e.g. Proposal\DMC\... becomes
        ' Proposal##DMC##.... Posting to Attached12 downloads the file, so the whole response
        ' equals the text AttachAndSave wrote for category 2.
        a.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Attached12"}, {"__EVENTARGUMENT", ""}, {"hisRemove", sPath.Replace("\", "##")}})
        Assert.Equal("developer affidavit", a.Html)

        a.Get(AttachUrl(2, QuarterRow(a)("iAffidavit")))
        ' The Remove event with index 0 must delete the file on disk and its Record_Attachments
        ' row, and put the cell back to its attach and remove links.
        a.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager12"}, {"__EVENTARGUMENT", "Remove"},
                                                            {"hisRemove", sPath.Replace("\", "##")}, {"hidRemoveIndex", "0"}})
        Assert.False(File.Exists(UploadPath(sFile)))
        Assert.Equal("0", oSite.Query("SELECT COUNT(*) FROM Record_Attachments WHERE AttachedFileName = '" & sFile & "'"))
        Assert.Equal(" Attach | Remove ", QuarterRow(a)("Developer"))
    End Sub

    <Fact>
    Public Sub RemovingASavedFileKeepsAFileAttachedButNotYetSaved()
        Dim a As New Browser(oSite)
        a.Login("arch")
        AttachAndSave(a, 2, "kept.pdf")
        Dim sSaved = AttachAndSave(a, 2, "old.pdf")
        ' This file is written to the upload folder and attached but never saved. It shows that
        ' removing a saved file keeps attachments still waiting to be saved.
        Dim sNew = Guid.NewGuid().ToString("N") & "$_$new.pdf"
        File.WriteAllText(UploadPath(sNew), "developer affidavit")
        a.Get(AttachUrl(2, QuarterRow(a)("iAffidavit")))
        a.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager12"}, {"__EVENTARGUMENT", "Attachment"},
                                                            {"hidFileName", "new.pdf"}, {"hidFilePath", "Proposal\DMC\2025\FEB\TMP_2025_0010\NEW0\" & sNew}})
        ' Removing the saved old.pdf must delete it from disk while new.pdf stays in hidAllPath
        ' for the next save.
        a.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager12"}, {"__EVENTARGUMENT", "Remove"},
                                                            {"hisRemove", "Proposal##DMC##2025##FEB##TMP_2025_0010##NEW0##" & sSaved}, {"hidRemoveIndex", "0"}})
        Assert.False(File.Exists(UploadPath(sSaved)))
        Assert.Contains(sNew, a.ValueOf("hidAllPath"))
    End Sub

    <Fact>
    Public Sub ArchitectGetsTheCurrentYearTabWhenTheAffidavitsAreOfAnEarlierYear()
        ' A file whose only affidavit is of last year's fourth quarter
        oSite.Query("INSERT INTO B_ProjectAffidavits (ProposalId, Years, QuarterType) VALUES (1030, " & (iYear - 1) & ", 4)")
        ' The inserted row is deleted in Finally so that later tests never see proposal 1030, even
        ' when an assertion fails.
        Try
            Dim a As New Browser(oSite)
            a.Login("arch")
            Dim sGrid = GridXml(a.Post("DataServices/WS_Affidavits.asmx/GetAffidavit", New Dictionary(Of String, String) From {{"proposalid", "1030"}}))
            ' A proposal whose only affidavit is of the previous year's fourth quarter must still
            ' get a tab for the current year. For example, if iYear is 2025, the row inserted for
            ' 2024 leads to Y1ButtonText "  2025  ", padded by two spaces on each side.
            Assert.Contains("Cells=""All,Y0,Y1""", sGrid)
            Assert.Contains("Y1ButtonText=""  " & iYear & "  """, sGrid)
        Finally
            oSite.Query("DELETE FROM B_ProjectAffidavits WHERE ProposalId = 1030")
        End Try
    End Sub

    <Fact>
    Public Sub BlockNeedsRemarksThenBlocksTheArchitectAndRevokeActivatesHim()
        Dim o As New Browser(oSite)
        o.Login("ee")
        ' ival=1 opens the block form and iCategory 10 names the architect; isubCategory is the
        ' current quarter.
        o.Get("BlockUser.aspx?iProposalID=" & ProposalId & "&ival=1&iCategory=10&isubCategory=" & iQuarter)
        Assert.Equal("Demo Architect", o.TextOf("lblArchitectName1"))
        Assert.Equal("BP/2025/0010", o.TextOf("lblVPNo1"))
        Dim sBefore = oSite.Query("SELECT COUNT(*) FROM BP_ArchitectHistory")
        ' Remarks of a single space count as empty. The history count checked next must not
        ' change, proving that nothing was written.
        o.PostBack(New Dictionary(Of String, String) From {{"txtRemarks", " "}, {"Button1", "Block"}})
        Assert.Contains("alert('Please enter Remarks!')", o.Html)
        Assert.Equal(sBefore, oSite.Query("SELECT COUNT(*) FROM BP_ArchitectHistory"))

        o.PostBack(New Dictionary(Of String, String) From {{"txtRemarks", "Quarter affidavits not submitted"}, {"Button1", "Block"}})
        Assert.Contains("alert('Blocked successfully')", o.Html)
        ' Blocking sets the architect's Expert status to 4 and revoking sets it to 2. The block
        ' also queues an e-mail (mode 2) and a text message (mode 1) notification.
        Assert.Equal("4", oSite.Query("SELECT Status FROM Expert WHERE ExpertID = 1"))
        Assert.Equal("Demo Architect Architect or Developer login blocked", oSite.Query("SELECT Subject FROM clsNotification WHERE Mode = 2 AND Target = 'demo.architect@example.org' ORDER BY ID DESC LIMIT 1"))
        Assert.Contains("blocked by CALRERA", oSite.Query("SELECT Body FROM clsNotification WHERE Mode = 1 AND Target = '9000000001' ORDER BY ID DESC LIMIT 1"))
        ' Status 3 of the officer's list holds blocked architects.
        Dim oBlocked = GridRows(o.Post("DataServices/WS_Affidavits.asmx/GetListAffidavits", New Dictionary(Of String, String) From {{"SessionId", "9"}, {"sStatus", "3"}}))
        Assert.Contains(oBlocked, Function(r) r("ARC") = "Demo Architect" AndAlso r("BCPNO") = "BP/2025/0010")
        ' The officer's affidavit page no longer offers block and warning
        o.Get(AttachUrl(1, "0"))
        Assert.Equal("This architect is blocked", o.TextOf("lblerror1"))

        ' ival=3 opens the same form for revoking, with the button relabelled.
        o.Get("BlockUser.aspx?iProposalID=" & ProposalId & "&ival=3&iCategory=10&isubCategory=" & iQuarter)
        Assert.Equal("Revoke", o.ValueOf("Button1"))
        o.PostBack(New Dictionary(Of String, String) From {{"txtRemarks", "Affidavits received"}, {"Button1", "Revoke"}})
        Assert.Contains("alert('Revoke successfully')", o.Html)
        Assert.Equal("2", oSite.Query("SELECT Status FROM Expert WHERE ExpertID = 1"))
        Dim oHistory = GridRows(o.Post("DataServices/WS_Affidavits.asmx/GetBlockUserHistoryList", New Dictionary(Of String, String) From {{"proposalid", ProposalId}, {"ArchitectID", "1"}, {"ival", "1"}, {"iCategory", "10"}}))
        ' The newest history row comes first. Status texts carry a trailing space, and the earlier
        ' block entry is still kept in the history.
        Assert.Equal("Revoked ", oHistory(0)("Status"))
        Assert.Equal("Affidavits received", oHistory(0)("Remarks"))
        Assert.Contains(oHistory, Function(r) r("Status") = "Blocked " AndAlso r("Remarks") = "Quarter affidavits not submitted")
    End Sub

    <Fact>
    Public Sub WarningNeedsAQuarterAndIsWithdrawnWhenTheAffidavitIsVerified()
        Dim o As New Browser(oSite)
        o.Login("ee")
        ' ival=2 with iCategory 11 opens the warning form for the developer, whose history is read
        ' with ArchitectID 110.
        o.Get("BlockUser.aspx?iProposalID=" & ProposalId & "&ival=2&iCategory=11&isubCategory=" & iQuarter)
        Assert.Equal("Demo Developers Pvt Ltd", o.TextOf("lblArchitectWarningName1"))
        o.PostBack(New Dictionary(Of String, String) From {{"btnIssueWarning", "Issue Warning"}})
        Assert.Contains("alert('Please select Quarter(s)')", o.Html)

        ' ASP.NET names each checkbox of a CheckBoxList by its zero-based index, so $1 ticks the
        ' second quarter. That is why both the mail subject and the remarks mention Q2.
        o.PostBack(New Dictionary(Of String, String) From {{"CheckBoxList1$1", "on"}, {"btnIssueWarning", "Issue Warning"}})
        Assert.Contains("alert('Issue Warning sent successfully')", o.Html)
        Assert.Contains("Q2", oSite.Query("SELECT Subject FROM clsNotification WHERE Mode = 2 AND Target = 'demo.developer@example.org' ORDER BY ID DESC LIMIT 1"))
        Dim oHistory = GridRows(o.Post("DataServices/WS_Affidavits.asmx/GetBlockUserHistoryList", New Dictionary(Of String, String) From {{"proposalid", ProposalId}, {"ArchitectID", "110"}, {"ival", "2"}, {"iCategory", "11"}}))
        Assert.Equal("Issue Warning", oHistory(0)("Status"))
        Assert.Contains("Q2", oHistory(0)("Remarks"))

        ' Once the officer verifies the developer's affidavit, the warning is withdrawn
        Dim a As New Browser(oSite)
        a.Login("arch")
        AttachAndSave(a, 2, "developer.pdf")
        o.Get(AttachUrl(2, QuarterRow(a)("iAffidavit")))
        ' Verifying the developer's part (category 2) of this quarter withdraws the warning. The
        ' withdrawal is written as a new, newest history row dated today.
        o.PostBack(New Dictionary(Of String, String) From {{"rdoaffidavitname", "4"}, {"ibtnSubmit.x", "3"}, {"ibtnSubmit.y", "3"}})
        oHistory = GridRows(o.Post("DataServices/WS_Affidavits.asmx/GetBlockUserHistoryList", New Dictionary(Of String, String) From {{"proposalid", ProposalId}, {"ArchitectID", "110"}, {"ival", "2"}, {"iCategory", "11"}}))
        Assert.Equal("Withdraw Warning ", oHistory(0)("Status"))
        ' The date is compared in d/M/yyyy form, so single-digit days and months carry no leading
        ' zero.
        Assert.Equal(Today.ToString("d/M/yyyy"), oHistory(0)("Date"))
    End Sub

    ''' <summary>The architect attaches a file of the current quarter (part 1 architect, 2 developer, 3 site photo) and saves; returns its stored name.</summary>
    Private Function AttachAndSave(ByVal b As Browser, ByVal iCategory As Integer, ByVal sName As String) As String
        ' A new GUID in "N" form (32 hex digits) plus "$_$" keeps each stored name unique across
        ' tests and runs. For example, old.pdf is stored as "<32 hex digits>$_$old.pdf".
        Dim sFile = Guid.NewGuid().ToString("N") & "$_$" & sName
        Directory.CreateDirectory(Path.GetDirectoryName(UploadPath(sFile)))
        ' The developer part gets distinct content so the download test can recognise its own file
        ' by the response body.
        File.WriteAllText(UploadPath(sFile), If(iCategory = 2, "developer affidavit", "affidavit"))
        ' The attach page needs the iAffidavit of the current quarter's row, so QuarterRow is read
        ' before every attach.
        b.Get(AttachUrl(iCategory, QuarterRow(b)("iAffidavit")))
        ' The upload popup hands the stored file back to the page, which adds it to the grid
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager12"}, {"__EVENTARGUMENT", "Attachment"},
                                                            {"hidFileName", sName}, {"hidFilePath", "Proposal\DMC\2025\FEB\TMP_2025_0010\NEW0\" & sFile}})
        ' The attach postback must add the stored name to hidAllPath; the save that follows works
        ' from that field.
        Assert.Contains(sFile, b.ValueOf("hidAllPath"))
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}})
        ' A successful save answers with script that reloads the opener's header page for this
        ' proposal.
        Assert.Contains("window.opener.location.href = 'AddAffidavits.aspx?iProposalid=" & ProposalId, b.Html)
        Return sFile
    End Function

    Private Function AttachUrl(ByVal iCategory As Integer, ByVal sAffidavit As String) As String
        ' iStatus=1 and ival=1 are fixed, so every attach page opens in the same mode for the
        ' current quarter and year.
        Return "AttchAffidavitFiles.aspx?iProposalid=" & ProposalId & "&iAffidavit=" & sAffidavit & "&iCategory=" & iCategory &
            "&isubCategory=" & iQuarter & "&Years=" & iYear & "&iStatus=1&ival=1"
    End Function

    Private Function UploadPath(ByVal sFile As String) As String
        ' This rebuilds, under the site's data folder, the same relative path the tests post as
        ' hidFilePath and hisRemove.
        Return Path.Combine(oSite.DataFolder, "UploadedFiles", "Proposal", "DMC", "2025", "FEB", "TMP_2025_0010", "NEW0", sFile)
    End Function

    ''' <summary>The current quarter's row of the proposal's affidavit grid (GetAffidavit), as AddAffidavits' grid loads it.</summary>
    Private Function QuarterRow(ByVal b As Browser) As Dictionary(Of String, String)
        Dim oRows = GridRows(b.Post("DataServices/WS_Affidavits.asmx/GetAffidavit", New Dictionary(Of String, String) From {{"proposalid", ProposalId}}))
        ' Last with a predicate throws when no row matches, so a missing row for the current
        ' quarter and year fails the test here. QuarterType and AffYear are compared as strings.
        Return oRows.Last(Function(r) r("QuarterType") = CStr(iQuarter) AndAlso r("AffYear") = CStr(iYear))
    End Function

    ''' <summary>The rows of a work list of listAffidavits (GetListAffidavits).</summary>
    Private Function ListRows(ByVal b As Browser, ByVal sSessionId As String, ByVal sStatus As String) As List(Of Dictionary(Of String, String))
        ' The session id picks whose work list is asked for, and sStatus picks the list: 1
        ' pending, 2 rejected, 3 blocked, 4 verified.
        Return GridRows(b.Post("DataServices/WS_Affidavits.asmx/GetListAffidavits", New Dictionary(Of String, String) From {{"SessionId", sSessionId}, {"sStatus", sStatus}}))
    End Function
End Class
