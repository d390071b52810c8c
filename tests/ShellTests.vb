Imports System.IO
Imports System.Net

''' <summary>The logged-in shell: the inbox, the messages of an expert, the architect console, the date picker.</summary>
Public Class ShellTests
    Implements IClassFixture(Of Site)
    Private ReadOnly oSite As Site

    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    ''' <summary>Queues a site message (mode 3) for a person, as the program's notices do; returns its ID.</summary>
    Private Function AddMessage(ByVal iTargetID As Integer, ByVal sSubject As String, ByVal sBody As String, ByVal sColour As String, ByVal iStatus As Integer) As String
        ' Runs both statements in one sqlite3 call, and only the SELECT prints, so Query returns
        ' the new row's ID. The colour goes in Target; Status 1 keeps the message listed, while
        ' the expert's list leaves out one with 0.
        Return oSite.Query("INSERT INTO clsNotification (Mode, Subject, Body, Target, TargetID, TargetClsID, Status, CreatedOn) VALUES (3, '" &
                           sSubject & "', '" & sBody & "', '" & sColour & "', " & iTargetID & ", 1, " & iStatus & ", datetime('now')); SELECT last_insert_rowid();")
    End Function

    <Fact>
    Public Sub InboxShowsTheUsersMessagesAndDownloadsTheirAttachment()
        Dim sID = AddMessage(1, "Affidavit due", "Submit the quarterly affidavit.", "Red", 1)
        Directory.CreateDirectory(Path.Combine(oSite.DataFolder, "UploadedFiles", "Inbox"))
        ' The stored name is the message ID, "$_$" and the shown name. The attachment row of
        ' record type 10 points at it by a path relative to UploadedFiles.
        File.WriteAllText(Path.Combine(oSite.DataFolder, "UploadedFiles", "Inbox", sID & "$_$notice.txt"), "Affidavit notice text")
        oSite.Query("INSERT INTO Record_Attachments (ReferenceId, RecordType, RecordSubType, AttachedFileName, Attachment) VALUES (" &
                    sID & ", 10, 1, 'notice.txt', 'Inbox\" & sID & "$_$notice.txt')")

        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("Messages.aspx?iType=2")
        Assert.Contains("color:Red'><td>Affidavit due : Submit the quarterly affidavit.", b.Html)
        ' The download link writes the folder and file as "Inbox##<id>$_$notice.txt", with "##"
        ' standing for the path separator.
        Assert.Contains("clkDownload(""Inbox##" & sID & "$_$notice.txt""", b.Html)
        ' Posting that name with Attached12 as the event target returns the file's text as the
        ' whole response, not the page.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Attached12"}, {"hisAttachment", "Inbox##" & sID & "$_$notice.txt"}})
        Assert.Equal("Affidavit notice text", b.Html)

        ' Another user's inbox does not hold it.
        Dim o As New Browser(oSite)
        o.Login("ee")
        o.Get("Messages.aspx")
        Assert.Contains("You have no new message.", o.Html)
    End Sub

    <Fact>
    Public Sub InboxRefusesFilesOutsideTheUploadFolder()
        ' The file lies in the data folder itself, above UploadedFiles, and "..##" names it from
        ' there. The page must answer with its own form instead.
        File.WriteAllText(Path.Combine(oSite.DataFolder, "x$_$secret.txt"), "not for download")
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("Messages.aspx")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Attached12"}, {"hisAttachment", "..##x$_$secret.txt"}})
        Assert.DoesNotContain("not for download", b.Html)
        Assert.Contains("frmMessages", b.Html)
    End Sub

    <Fact>
    Public Sub ShowAllMessagesListsTheActiveBodiesOfOneExpert()
        AddMessage(2, "Warning", "First warning to the engineer.", "", 1)
        AddMessage(2, "Warning", "Second warning to the engineer.", "", 1)
        ' Status 0 keeps this third message out of the expert's list.
        AddMessage(2, "Warning", "Withdrawn warning.", "", 0)
        Dim b As New Browser(oSite)
        b.Login("sw")
        b.Get("ShowAllMessages.aspx?iExpertID=2")
        ' TextOf reads the label only up to its first inner tag, so the first warning is looked
        ' for in the whole page.
        Dim sText = b.TextOf("Label1")
        Assert.Contains("Second warning to the engineer.", sText)
        Assert.Contains("First warning to the engineer.", b.Html)
        Assert.DoesNotContain("Withdrawn warning.", b.Html)
    End Sub

    <Fact>
    Public Sub ArchitectConsoleOpensTheWindowsTheSettingNames()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("ArchitectMainStatus.aspx?access=1")
        ' CheckDCRCell 5: proposal status, messages, file status and demand notes; the rejected list stays shut.
        Assert.Contains("src=""AllProposals.aspx?ival=1&amp;IscheckArchitectConsloe=1""", b.Html)
        Assert.Contains("src=""Messages.aspx?iType=2""", b.Html)
        Assert.Contains("src=""AllProposals.aspx?ival=5&amp;IscheckArchitectConsloe=1""", b.Html)
        ' The file-status frame is opened without the console flag that the other two lists carry.
        Assert.Contains("src=""AllProposals.aspx?ival=4""", b.Html)
        Assert.Contains(">Demand Note", b.Html)
        ' No link anywhere in the page names list 2.
        Assert.DoesNotContain("ival=2", b.Html)
    End Sub

    <Fact>
    Public Sub DatePickerHandsTheChosenDateToItsOpener()
        Dim b As New Browser(oSite)
        b.Login("ee")
        b.Get("popupCal.aspx")
        ' The calendar's event argument gives the day as yyyyMMdd. The page answers with a script
        ' that hands the day back in month/day/year form and closes the window.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadCalendar1"}, {"__EVENTARGUMENT", "d:20270305"}})
        Assert.Contains("window.returnValue='03/05/2027';", b.Html)
        Assert.Contains("window.close();", b.Html)
    End Sub

    <Fact>
    Public Sub EmptyPagesRenderTheirForm()
        Dim b As New Browser(oSite)
        ' These pages are fetched without a login, one after another in the same browser.
        For Each sPage In {"WebForm1.aspx", "RS.aspx", "fnserver.aspx", "ArchitectMainStatus_Ch.aspx"}
            b.Get(sPage)
            Assert.Equal(HttpStatusCode.OK, b.Status)
            Assert.Contains("<form", b.Html)
        Next
    End Sub
End Class
