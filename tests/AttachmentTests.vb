Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' End-to-end tests of the attachment pages, each driving a Browser against the Site fixture and
''' checking page text, database rows through oSite.Query and files under oSite.DataFolder's
''' UploadedFiles folder. Through IClassFixture every test in the class gets the same Site instance,
''' so rows and files written by one test stay in place for the tests that run after it.
''' </summary>
Public Class AttachmentTests
    Implements IClassFixture(Of Site)
    ''' <summary>
    ''' The shared fixture, used here for its DataFolder, its DatabaseFile and its Query method,
    ''' which joins selected columns with "|".
    ''' </summary>
    Private ReadOnly oSite As Site

    ''' <summary>
    ''' xUnit passes the one class-wide Site instance to each new test object.
    ''' </summary>
    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    ''' <summary>Uploads a file through the upload popup (as opened by the attachment panels) and returns
    ''' the name##path it hands to the opener's function.</summary>
    Private Shared Function Upload(ByVal b As Browser, ByVal iVal As Integer, ByVal sName As String, ByVal sContent As String) As String
        ' Across the tests, ival picks the accepted kind of file: 6 and 8 take PDFs, 10 takes
        ' images, 16 takes videos and 0 takes drawings. sBackFuntion names the opener function
        ' that the success page writes into its script.
        b.Get("CommonAttachmentFiles.aspx?ival=" & iVal & "&Modal=1&sBackFuntion=SetAttachment")
        ' Posts the form as a postback from lnkSubmitID with the file in the Radupload1 field. The
        ' ASCII bytes let later steps compare the saved file with the original string.
        b.PostBackWithFile(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkSubmitID"}}, "Radupload1", sName, Encoding.ASCII.GetBytes(sContent))
        ' On success the page calls the opener function, reached by splitting the name on '.',
        ' with one quoted argument. The capture takes that argument up to the next single quote.
        Dim m = Regex.Match(b.Html, "'SetAttachment'\.split\('\.'\),'([^']*)'")
        ' With b.Html as the message, a refused upload shows the page it got back instead of a
        ' bare false.
        Assert.True(m.Success, b.Html)
        ' The argument is written with JavaScript-escaped backslashes, so each doubled backslash
        ' is folded to one. The result is "name##path", for example plan.pdf##\Doc\DocDepo\… with
        ' the path relative to the upload folder.
        Return m.Groups(1).Value.Replace("\\", "\")
    End Function

    ''' <summary>
    ''' The data services return the grid XML entity-encoded, and the regexes and Contains checks
    ''' below expect literal quotes and angle brackets.
    ''' </summary>
    Private Shared Function Unescape(ByVal sXml As String) As String
        Return WebUtility.HtmlDecode(sXml)
    End Function

    <Fact>
    Public Sub UploadPopupSavesUnderTheUploadFolderAndHandsNameAndPathBack()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("CommonAttachmentFiles.aspx?ival=6&Modal=1&sBackFuntion=SetAttachment")
        ' The accepted-type hint is already in lblError on a plain GET, before anything is
        ' uploaded.
        Assert.Equal("Please Attach only .PDF files", b.TextOf("lblError"))
        Dim sBack = Upload(b, 6, "plan.pdf", "%PDF-1.4 plan")
        ' Splitting on the string "##" rather than on characters keeps the name and the path apart
        ' even if either contains a single '#'.
        Dim sParts = sBack.Split({"##"}, StringSplitOptions.None)
        Assert.Equal("plan.pdf", sParts(0))
        Assert.StartsWith("\Doc\DocDepo\", sParts(1))
        ' The web path is turned into a disk path by dropping the leading backslash and switching
        ' to forward slashes, so Path.Combine does not treat it as rooted and the path works where
        ' '\' is not a separator.
        Dim sFile = Path.Combine(oSite.DataFolder, "UploadedFiles", sParts(1).TrimStart("\"c).Replace("\", "/"))
        Assert.Equal("%PDF-1.4 plan", File.ReadAllText(sFile))
    End Sub

    <Fact>
    Public Sub UploadPopupRefusesAnotherExtensionAndAnOversizedVideo()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("CommonAttachmentFiles.aspx?ival=6&Modal=1&sBackFuntion=SetAttachment")
        b.PostBackWithFile(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkSubmitID"}}, "Radupload1", "plan.dwg", Encoding.ASCII.GetBytes("dwg"))
        Assert.Equal(HttpStatusCode.Redirect, b.Status)
        ' The leading slash of Location is trimmed so the path has the same relative form as every
        ' other Get in this class.
        b.Get(b.Location.TrimStart("/"c))
        Assert.Equal("Please Attach only .PDF files", b.TextOf("lblError"))
        ' With no ".split(" in the page, the opener function was never called.
        Assert.DoesNotContain(".split(", b.Html)
        ' The refused drawing must not be found in the deposit folder under its own name.
        Assert.False(File.Exists(Path.Combine(oSite.DataFolder, "UploadedFiles", "Doc", "DocDepo", "plan.dwg")))
        ' A video over the size setting (1 MB) is refused; a smaller one is taken.
        b.Get("CommonAttachmentFiles.aspx?ival=16&Modal=1&sBackFuntion=SetAttachment")
        ' A VB array bound is inclusive, so New Byte(1024 * 1024 + 10) {} holds 1,048,587 zero
        ' bytes. That is 11 more than 1 MB (1,048,576), just over the limit named in the message.
        b.PostBackWithFile(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkSubmitID"}}, "Radupload1", "site.mp4", New Byte(1024 * 1024 + 10) {})
        Assert.Equal(HttpStatusCode.Redirect, b.Status)
        b.Get(b.Location.TrimStart("/"c))
        Assert.Equal("Please Attach only .MP4 or .AVI files less than 1 MB", b.TextOf("lblError"))
        ' A small video under the same ival passes, and its callback value starts with the file
        ' name and the ## marker.
        Assert.StartsWith("site.mp4##", Upload(b, 16, "site.mp4", "small video"))
    End Sub

    <Fact>
    Public Sub AfterARefusedFileTheNextUploadOfThePopupGoesBackToTheOpener()
        Dim b As New Browser(oSite)
        b.Login("bi")
        ' Under ival 10 only image types are taken, so the PDF below is refused.
        b.Get("CommonAttachmentFiles.aspx?ival=10&Modal=1&sBackFuntion=SetAttachment")
        b.PostBackWithFile(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkSubmitID"}}, "Radupload1", "site.pdf", Encoding.ASCII.GetBytes("%PDF"))
        ' Following the redirect leaves b on the popup page again, and the next PostBackWithFile
        ' posts from that page.
        b.Get(b.Location.TrimStart("/"c))
        Assert.Equal("Please Attach only .JPG,.GIF,.PNG or .BMP files", b.TextOf("lblError"))
        ' The next file picked in the same popup reaches the opener's function.
        b.PostBackWithFile(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkSubmitID"}}, "Radupload1", "site.jpg", Encoding.ASCII.GetBytes("JFIF site"))
        ' The raw page is matched here without Upload's unescaping, so the path shows the doubled
        ' backslashes of the script.
        Assert.Contains("'SetAttachment'.split('.'),'site.jpg##\\Doc\\DocDepo\\", b.Html)
    End Sub

    <Fact>
    Public Sub ArchitectAttachesADrawingSavesItAndTheGridListsDownloadsAndRemovesIt()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("Drawings.aspx?iMessageID=1")
        ' The host embeds the frame URL with &amp; as the HTML form of &. The frame request below
        ' uses the same parameters, with %20 in the group name.
        Assert.Contains("TG_Athmt.aspx?iMessageId=1&amp;iAttachCount=1&amp;iVal=0&amp;GroupName=Architectural Drawing", b.Html)
        ' The frame's Attach link opens the popup; its answer goes into the grid and the Attachment request.
        Dim sBack = Upload(b, 0, "elevation.dwg", "AC1018 elevation")
        Dim sPath = sBack.Split({"##"}, StringSplitOptions.None)(1)
        Const sFrame As String = "TG_Athmt.aspx?iMessageId=1&iAttachCount=1&iVal=0&GroupName=Architectural%20Drawing"
        b.Get(sFrame)
        ' The frame's hidden hidAttachPagePath tells it which popup to open, and it carries the
        ' frame's iVal through as ival.
        Assert.Equal("CommonAttachmentFiles.aspx?ival=0", b.ValueOf("hidAttachPagePath"))
        ' The AJAX postback with the "Attachment" argument submits the client grid as XML.
        ' AttachID 0 marks a row that is not yet stored.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager12"}, {"__EVENTARGUMENT", "Attachment"},
            {"hdnGridXML", "<Grid><Body><B><I AttachID=""0"" AttachedFileName=""elevation.dwg"" Path=""" & sPath & """/></B></Body></Grid>"}})
        ' The frame hands its rows back to the host as "$$$"-terminated lists, so one file gives
        ' "elevation.dwg$$$".
        Dim sNames = b.ValueOf("hidAllName"), sPaths = b.ValueOf("hidAllPath")
        Assert.Equal("elevation.dwg$$$", sNames)
        ' The structural frame collects its drawing the same way.
        Dim sStructural = Upload(b, 0, "beams.dwg", "AC1018 beams").Split({"##"}, StringSplitOptions.None)(1)
        ' The extra parameters (sType structural, record type 6, subtype 1) are the same values
        ' the GetFileName call passes later to find this drawing.
        b.Get("TG_Athmt.aspx?iMessageId=1&iAttachCount=1&iVal=0&GroupName=Structural%20Drawing&sType=structural&sRecordType=6&sRecordSubType=1")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager12"}, {"__EVENTARGUMENT", "Attachment"},
            {"hdnGridXML", "<Grid><Body><B><I AttachID=""0"" AttachedFileName=""beams.dwg"" Path=""" & sStructural & """/></B></Body></Grid>"}})
        Dim sSNames = b.ValueOf("hidAllName"), sSPaths = b.ValueOf("hidAllPath")
        ' The host's Save takes the frames' lists.
        b.Get("Drawings.aspx?iMessageID=1")
        ' The host's Save takes both frames' name and path lists in the same postback. The ID
        ' fields are given in the same $$$-joined form.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkBtnSave"}, {"hidAllName", sNames}, {"hidAllPath", sPaths}, {"hidAttachId", "0$$$0"},
            {"hidSAllName", sSNames}, {"hidAllSPath", sSPaths}, {"hidSAttachId", "0$$$0"}})
        Assert.Equal("Drawing(s) uploaded successfully.", b.TextOf("lblerr"))
        ' Querying by structural type, record type 6 and subtype 1 returns beams.dwg with an AON
        ' value and a path in the proposal's StructuralDrawing folder.
        b.Post("DataServices/AttachFile.asmx/GetFileName", New Dictionary(Of String, String) From {{"MessageID", "1"}, {"Extension", ""},
            {"iResubmit", "0"}, {"sDwgType", "structural"}, {"sRecordType", "6"}, {"sRecordSubType", "1"}, {"iCondID", ""}})
        Assert.Contains("AttachedFileName=""beams.dwg"" AON=""", Unescape(b.Html))
        Assert.Contains("Path=""\Proposal\DMC\2024\JAN\TMP_2024_0001\NEW0\StructuralDrawing\", Unescape(b.Html))
        ' The grid's service reads it back, moved into the proposal's folder.
        b.Post("DataServices/AttachFile.asmx/GetFileName", New Dictionary(Of String, String) From {{"MessageID", "1"}, {"Extension", ""},
            {"iResubmit", "0"}, {"sDwgType", ""}, {"sRecordType", ""}, {"sRecordSubType", ""}, {"iCondID", ""}})
        Dim m = Regex.Match(Unescape(b.Html), "<I AttachID=""(\d+)"" AttachedFileName=""elevation.dwg"" AON=""[^""]+"" Path=""([^""]+)""")
        Assert.True(m.Success, b.Html)
        Dim sSaved = m.Groups(2).Value
        ' After Save the path is no longer the deposit path but lies in the proposal's folder.
        Assert.StartsWith("\Proposal\DMC\2024\JAN\TMP_2024_0001\NEW0\", sSaved)
        ' Download and remove from the frame.
        b.Get(sFrame)
        ' hisRemove carries the path with each backslash written as "##". Download then answers
        ' with the file's bytes as the whole body.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Download"}, {"hisRemove", sSaved.Replace("\", "##")}})
        Assert.Equal("AC1018 elevation", b.Html)
        ' The frame is fetched again before each postback, because after a download b.Html is the
        ' file's content and has no form to post from.
        b.Get(sFrame)
        ' Remove takes the stored AttachID in hidRemoveIndex. The test checks that the row is
        ' deleted and the file is gone from disk.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Remove"}, {"hisRemove", sSaved.Replace("\", "##")},
            {"hidRemoveIndex", m.Groups(1).Value}, {"hdnGridXML", "<Grid><Body><B/></Body></Grid>"}})
        ' The ID is spliced into the SQL text, and the regex \d+ guarantees it holds only digits.
        Assert.Equal("0", oSite.Query("SELECT COUNT(*) FROM Attachment WHERE AttachID = " & m.Groups(1).Value))
        Assert.False(File.Exists(Path.Combine(oSite.DataFolder, "UploadedFiles", sSaved.TrimStart("\"c).Replace("\", "/"))))
        ' The drawing of another message is not removed from this frame.
        File.WriteAllText(Path.Combine(oSite.DataFolder, "UploadedFiles", "spare.dwg"), "AC1018 spare")
        ' The row belongs to message 2, and RETURNING gives back its new AttachID as the query's
        ' single value.
        Dim sOther = oSite.Query("INSERT INTO Attachment (MsgId, AttachedFileName, Attachment, Extension, AttachOrder) VALUES (2, 'other.dwg', '\other.dwg', '.dwg', 1) RETURNING AttachID")
        b.Get(sFrame)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Remove"}, {"hisRemove", "spare.dwg"}, {"hidRemoveIndex", sOther}, {"hdnGridXML", "<Grid><Body><B/></Body></Grid>"}})
        ' The row of message 2 is still there after a Remove posted from message 1's frame.
        Assert.Equal("1", oSite.Query("SELECT COUNT(*) FROM Attachment WHERE AttachID = " & sOther))
    End Sub

    <Fact>
    Public Sub DownloadOfAPathOutsideTheUploadFolderIsRefused()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("TG_Athmt.aspx?iMessageId=1&iAttachCount=1&iVal=0")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Download"}, {"hisRemove", "..##bpams.db"}})
        Assert.Equal("File Does not Exist!", b.TextOf("lblError"))
        b.Get("TG_Athmt.aspx?iMessageId=1&iAttachCount=1&iVal=0")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Remove"}, {"hisRemove", "..##bpams.db"}, {"hidRemoveIndex", "1"}})
        ' The Remove attempt leaves the site's database file on disk.
        Assert.True(File.Exists(oSite.DatabaseFile))
        ' The same refusal in the document panel and the checklist.
        b.Get("AttachOtherFiles.aspx?iProposalId=1&iDocumentId=1&iDocumentType=1&iVal=8")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Download"}, {"hisRemove", "..##bpams.db"}})
        Assert.Equal("File Does not Exist!", b.TextOf("lblError"))
        b.Get("DocChklst.aspx?iProposalID=1&iCaseType=1&mode=1")
        ' The checklist takes the path with real backslashes in hidDocFilePath and reports the
        ' refusal through radalert instead of lblError.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "DocAttachedxyz"}, {"hidDocFilePath", "\..\bpams.db"}, {"hidDocFileName", "bpams.db"}})
        Assert.Contains("radalert('File Does not Exist!'", b.Html)
    End Sub

    <Fact>
    Public Sub AddRemoveAttachmentsUploadsRemovesADrawingAndKeepsTheLast()
        Dim b As New Browser(oSite)
        b.Login("arch")
        ' Upload through the page's own Telerik upload: the names go back to the opener.
        b.Get("AddRemoveAttachments.aspx?iMsgID=1&ival=2")
        ' This page's upload is triggered by posting the Button1 value "Attach", not by an
        ' __EVENTTARGET.
        b.PostBackWithFile(New Dictionary(Of String, String) From {{"Button1", "Attach"}}, "Radupload1", "ground.dwg", Encoding.ASCII.GetBytes("AC1018 ground"))
        ' Instead of a split call, the page answers with clkClose() and puts the name and path in
        ' hidden fields.
        Assert.Contains("clkClose()", b.Html)
        Assert.Equal("ground.dwg", b.ValueOf("hideFileName"))
        Dim sDepo = b.ValueOf("hidFilePath").Replace("\\", "\")
        ' The file name is taken after switching to '/', so GetFileName finds it on any OS.
        Dim sFirst = Path.GetFileName(sDepo.Replace("\", "/"))
        Assert.True(File.Exists(Path.Combine(oSite.DataFolder, "UploadedFiles", "Doc", "DocDepo", sFirst)))
        ' The proposal's submission keeps the drawings in its folder (office HO, new case) and lists them on the message.
        Dim sFolder = Path.Combine(oSite.DataFolder, "UploadedFiles", "Proposal", "HO", "NEW")
        Directory.CreateDirectory(Path.Combine(sFolder, "Drawings"))
        File.Copy(Path.Combine(oSite.DataFolder, "UploadedFiles", "Doc", "DocDepo", sFirst), Path.Combine(sFolder, sFirst))
        File.WriteAllText(Path.Combine(sFolder, "7-first$_$first.dwg"), "AC1018 first")
        ' Two rows for message 1 with AttachOrder 1 and 2, one pointing at a deposit path and one
        ' at the real upload path.
        oSite.Query("INSERT INTO Attachment (MsgId, AttachedFileName, Attachment, AttachedBy, AttachedOn, Extension, AttachOrder) VALUES " &
            "(1, 'first.dwg', '\Doc\DocDepo\7-first$_$first.dwg', 1, '2024-01-15', '.dwg', 1), " &
            "(1, 'ground.dwg', '" & sDepo & "', 1, '2024-01-16', '.dwg', 2)")
        ' The spread lists them; removing the row of the first moves its file to Drawings and takes it off the list.
        b.Get("AddRemoveAttachments.aspx?iMsgID=1&ival=2")
        ' The spread names its inputs fpAttachment$r{row}c{col}. Column 1 holds the file name, and
        ' the captured row number addresses the other cells.
        Dim iRow = Regex.Match(b.Html, "value=""first.dwg"" name=""fpAttachment\$r(\d+)c1""").Groups(1).Value
        Assert.NotEqual("", iRow)
        ' Column 4 shows the display name of the user who attached the file.
        Assert.Equal("Demo Architect", b.ValueOf("fpAttachment_r" & iRow & "c4"))
        ' The Delete argument, with the spread value built from the row number, removes the
        ' selected row.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Delete"}, {"fpAttachment", iRow & ",1"}})
        Assert.Contains("alert('The Selected File has been Removed!')", b.Html)
        ' Removing does not delete the row. It sets AttachOrder to 0 and moves the file into the
        ' Drawings subfolder.
        Assert.Equal("0", oSite.Query("SELECT AttachOrder FROM Attachment WHERE AttachedFileName = 'first.dwg'"))
        Assert.True(File.Exists(Path.Combine(sFolder, "Drawings", "7-first$_$first.dwg")))
        Assert.False(File.Exists(Path.Combine(sFolder, "7-first$_$first.dwg")))
        ' The last drawing stays.
        b.Get("AddRemoveAttachments.aspx?iMsgID=1&ival=2")
        iRow = Regex.Match(b.Html, "value=""ground.dwg"" name=""fpAttachment\$r(\d+)c1""").Groups(1).Value
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Delete"}, {"fpAttachment", iRow & ",1"}})
        ' With one drawing left, Delete is refused: ground.dwg keeps AttachOrder 2 and the copied
        ' file stays in the folder.
        Assert.Contains("You cannot Remove All the Drawing files!", b.Html)
        Assert.Equal("2", oSite.Query("SELECT AttachOrder FROM Attachment WHERE AttachedFileName = 'ground.dwg'"))
        Assert.True(File.Exists(Path.Combine(sFolder, sFirst)))
    End Sub
    <Fact>
    Public Sub ArchitectAttachesAChecklistDocumentClerkReceivesAndRemarksOfficerVerifiesAndTheViewListsIt()
        Dim b As New Browser(oSite)
        b.Login("arch")
        Dim sPath = Upload(b, 8, "deed.pdf", "%PDF-1.4 deed").Split({"##"}, StringSplitOptions.None)(1)
        Const sAttach As String = "AttachOtherFiles.aspx?iProposalId=1&iDocumentId=1&iDocumentType=1&iVal=8"
        b.Get(sAttach)
        ' hidCallFun names the service method the panel reloads its grid from, and that same
        ' GetNTFile method is called below.
        Assert.Equal("GetNTFile", b.ValueOf("hidCallFun"))
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManagerOther"}, {"__EVENTARGUMENT", "Attachment"},
            {"hdnGridXML", "<Grid><Body><B><I AttachID=""0"" AttachedFileName=""deed.pdf"" Path=""" & sPath & """/></B></Body></Grid>"}})
        Assert.Equal("Attachment(s) Saved!!", b.TextOf("lblError"))
        ' Saving the attachment sets AttachedFlag on the checklist row for proposal 1, document 1.
        Assert.Equal("1", oSite.Query("SELECT AttachedFlag FROM NT_DocumentChecklist WHERE ProposalID = 1 AND DocumentID = 1"))
        b.Post("DataServices/AttachFile.asmx/GetNTFile", New Dictionary(Of String, String) From {{"ProposalID", "1"}, {"DocumentId", "1"}, {"DocumentType", "1"}})
        ' The saved path is read from the service reply, and it lies in the proposal's Documents
        ' folder.
        Dim sSaved = Regex.Match(Unescape(b.Html), "AttachedFileName=""deed.pdf"" Path=""([^""]+)""").Groups(1).Value
        Assert.StartsWith("\Proposal\DMC\2024\JAN\TMP_2024_0001\NEW0\Documents\", sSaved)
        ' The architect's checklist shows it attached and submits it.
        Const sList As String = "DocChklst.aspx?iProposalID=1&iCaseType=1&mode=1"
        b.Get(sList)
        Assert.Equal("Submit Mandatory Documents", b.TextOf("btnSave1"))
        Assert.Contains("<input id='Checkbox1' type='checkbox' checked='checked'/>", b.Html)
        Assert.Contains("clkAddAttachment(1);'", b.Html)
        ' HidSaveDocData is a comma list. Each role in the chain posts one more 1 than the role
        ' before it, and after the inspector the three flags checked below are all 1.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}, {"HidSaveDocData", "1,1,0,0,0"}})
        Assert.Contains("radalert('Document(s) Saved Successfully!'", b.Html)
        ' The single-window clerk confirms the receipt date, receives the document and remarks on it.
        Dim c As New Browser(oSite)
        c.Login("sw")
        c.Get(sList)
        ' The hidden designation decides which checkbox column the page offers. The clerk gets
        ' "rcver" and an unchecked ChkRcv box.
        Assert.Equal("rcver", c.ValueOf("hidDesignation"))
        Assert.Contains("<input id='ChkRcv1' type='checkbox' />", c.Html)
        ' The receipt date is posted as day/month/year, and the status row then holds DocSubStatus
        ' 1 and the date in year-month-day form with a midnight time.
        c.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Confirm"}, {"txtProposalRecDate", "16/01/2024"}})
        Assert.Equal("Documents Received!", c.TextOf("lblerror"))
        Assert.Equal("1|2024-01-16 00:00:00", oSite.Query("SELECT DocSubStatus, DocReceiveDate FROM BP_Proposal_Status WHERE ProposalID = 1"))
        c.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}, {"HidSaveDocData", "1,1,1,0,0"}})
        Assert.Contains("radalert('Document(s) Recieved!'", c.Html)
        Assert.Contains("<input id='ChkRcv1' type='checkbox' checked='checked' />", c.Html)
        ' SaveRemark adds the remark as a list item, preceded by the clerk's display name in
        ' italics.
        c.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "SaveRemark"},
            {"hidDocumentId", "1"}, {"hidRemarks", "Sale deed copy is legible"}})
        Assert.Contains("Sale deed copy is legible</li>", c.Html)
        Assert.Contains("<i>Demo Single Window Clerk:", c.Html)
        ' The building inspector verifies it and downloads the file.
        Dim v As New Browser(oSite)
        v.Login("bi")
        v.Get(sList)
        Assert.Equal("vrfy", v.ValueOf("hidDesignation"))
        ' The inspector sees the clerk's receipt date as day/month/year without leading zeros.
        Assert.Equal("16/1/2024", v.TextOf("lblDate"))
        v.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}, {"HidSaveDocData", "1,1,1,1,0"}})
        Assert.Contains("<input id='chkVerify1' type='checkbox' checked='checked' />", v.Html)
        Assert.Equal("1|1|1", oSite.Query("SELECT AttachedFlag, ValidateFlag, VerifiedFlag FROM NT_DocumentChecklist WHERE ProposalID = 1 AND DocumentID = 1"))
        v.Get(sList)
        ' DocAttachedxyz downloads the path in hidDocFilePath, so the whole response is the file's
        ' content.
        v.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "DocAttachedxyz"}, {"hidDocFilePath", sSaved}, {"hidDocFileName", "deed.pdf"}})
        Assert.Equal("%PDF-1.4 deed", v.Html)
        ' The read-only view lists the document with its file.
        v.Get("ViewDocumentAttachedFiles.aspx?iProposalId=1&sCaseType=1&iDepartmentID=0&isDocs=1")
        Assert.Equal("1", v.ValueOf("hidisDoc"))
        ' ListType 1 lists checklist documents. FileName carries the document's title from the
        ' checklist, not the uploaded name.
        v.Post("DataServices/ViewAttachment.asmx/GetAttachmentsList", New Dictionary(Of String, String) From {{"iProposalID", "1"}, {"ListType", "1"},
            {"iReferenceId", "0"}, {"sCaseType", "1"}, {"iDocumentType", "1"}, {"iDepartmentID", "0"}, {"iRecType", ""}, {"iRecSubType", ""},
            {"iVersionId", ""}, {"iObjectionType", ""}, {"iConditionID", ""}, {"iCategoryType", ""}})
        Assert.Contains("<I Path=""" & sSaved & """ FileName=""Ownership document (sale deed / property card)""", Unescape(v.Html))
    End Sub

    <Fact>
    Public Sub RecordAttachFilesSavesAPhotoWithGeoTagAndRemarksAndTheViewListsIt()
        Dim b As New Browser(oSite)
        b.Login("bi")
        Dim sPath = Upload(b, 10, "north.jpg", "JPEG north").Split({"##"}, StringSplitOptions.None)(1)
        Const sPage As String = "RecordAttachFiles.aspx?iReferenceId=41&iProposalId=1&iRecordType=4&iRecordSubType=1&iFlowId=2&sLatitude=18.52&sLongitude=73.85&sRemarks=North%20side&iVal=10"
        b.Get(sPage)
        Assert.Equal("No Attachment(s) found!!", b.TextOf("lblError"))
        ' This panel takes a single file through hidFileName and hidFilePath, not grid XML.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManagerOther"}, {"__EVENTARGUMENT", "Attachment"},
            {"hidFileName", "north.jpg"}, {"hidFilePath", sPath}})
        Assert.Equal("north.jpg$$$", b.ValueOf("hidAllName"))
        ' The stored row repeats the query-string values, and its extension comes from the file
        ' name.
        Assert.Equal("4|1|2|1|18.52|73.85|North side|.jpg", oSite.Query("SELECT RecordType, RecordSubType, FlowId, ProposalId, Latitude, Longitude, Remarks, Extension FROM Record_Attachments WHERE ReferenceId = 41"))
        b.Get(sPage)
        Assert.Equal("north.jpg", b.ValueOf("fpOtherAttachmentFile_r0c3"))
        b.Post("DataServices/ViewAttachment.asmx/GetAttachmentsList", New Dictionary(Of String, String) From {{"iProposalID", "1"}, {"ListType", "0"},
            {"iReferenceId", "41"}, {"sCaseType", ""}, {"iDocumentType", "0"}, {"iDepartmentID", "0"}, {"iRecType", "4"}, {"iRecSubType", "1"},
            {"iVersionId", ""}, {"iObjectionType", ""}, {"iConditionID", ""}, {"iCategoryType", ""}})
        ' ListType 0 with a reference and record type lists record files. The path is the deposit
        ' path unchanged, so this panel stores the file where it was uploaded.
        Assert.Contains("<I Path=""" & sPath & """ FileName=""north.jpg""", Unescape(b.Html))
        ' Remove takes the file and the record away.
        b.Get(sPage)
        ' hidRemoveIndex "0" is the row's position in the panel's list, not an AttachID.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManagerOther"}, {"__EVENTARGUMENT", "Remove"},
            {"hisRemove", sPath.Replace("\", "##")}, {"hidRemoveIndex", "0"}})
        Assert.Equal("0", oSite.Query("SELECT COUNT(*) FROM Record_Attachments WHERE ReferenceId = 41"))
        Assert.False(File.Exists(Path.Combine(oSite.DataFolder, "UploadedFiles", sPath.TrimStart("\"c).Replace("\", "/"))))
    End Sub

    <Fact>
    Public Sub NoteSheetRemarkFilesAreCopiedRecordedAndListed()
        Dim b As New Browser(oSite)
        b.Login("ee")
        Dim sPath = Upload(b, 8, "note.pdf", "%PDF-1.4 note").Split({"##"}, StringSplitOptions.None)(1)
        ' The grid's P attribute takes this absolute disk folder, not a path relative to the
        ' upload folder.
        Dim sFolder = Path.Combine(oSite.DataFolder, "UploadedFiles", "Doc", "DocDepo")
        b.Get("NewAttachFile.aspx?iMessageID=1&iNotesheetRemarkID=77&iRecordType=5&iRecordSubType=2")
        Assert.Equal("77", b.ValueOf("hidNotesheetRemarkID"))
        Dim sName = Path.GetFileName(sPath.Replace("\", "/"))
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkBtnSave"},
            {"hidTreeGridXML", "<Grid><Body><B><I F=""" & sName & """ P=""" & sFolder & """/></B></Body></Grid>"}})
        ' Here the stored path has no leading backslash, unlike the other panels, so it is
        ' combined with the upload folder as it stands.
        Dim sSaved = oSite.Query("SELECT Attachment FROM Record_Attachments WHERE FlowId = 77 AND RecordType = 5")
        Assert.StartsWith("Doc\DocDepo\", sSaved)
        Assert.Equal("%PDF-1.4 note", File.ReadAllText(Path.Combine(oSite.DataFolder, "UploadedFiles", sSaved.Replace("\", "/"))))
        ' LoadAttachedFiles returns each file with its P path, F name and the Download and Remove
        ' link texts.
        b.Post("DataServices/Common.asmx/LoadAttachedFiles", New Dictionary(Of String, String) From {{"sMessageID", "1"}, {"sRecordType", "5"},
            {"sRecordSubType", "2"}, {"sNotesheetRemarkID", "77"}})
        Assert.Contains("<I P=""" & sSaved & """ F=""" & sName & """ D=""Download"" R=""Remove"" />", Unescape(b.Html))
    End Sub

    <Fact>
    Public Sub ConditionAttachmentsSaveForTheAuthorityAndAreReadOnlyForOthers()
        Dim b As New Browser(oSite)
        b.Login("ee")
        ' The newest session row belongs to the login just made, so its UserId makes this user the
        ' condition's authority.
        Dim sUserId = oSite.Query("SELECT UserId FROM UserSessionInfo ORDER BY ID DESC LIMIT 1")
        Dim sPath = Upload(b, 6, "condition.pdf", "%PDF-1.4 condition").Split({"##"}, StringSplitOptions.None)(1)
        Dim sHost = "SaveAttachments.aspx?iMessageId=1&iSubCategory=1&iCondID=33&AuthorityId=" & sUserId
        b.Get(sHost)
        ' The iframe src is HTML-decoded so it can be compared with, and requested as, a plain
        ' URL.
        Dim sFrame = WebUtility.HtmlDecode(b.ValueOf("ifrmAttachment", "src"))
        Assert.Equal("AttachFile_Grid.aspx?iVal=6&iMessageId=1&iAttachCount=1&sType=NoteSheet&sRecordType=5&sRecordSubType=1&iCondID=33&bDisable=false", sFrame)
        b.Get(sFrame)
        Assert.Equal("CommonAttachmentFiles.aspx?ival=6", b.ValueOf("hidAttachPagePath"))
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager12"}, {"__EVENTARGUMENT", "Attachment"},
            {"hdnGridXML", "<Grid><Body><B><I AttachID=""0"" AttachedFileName=""condition.pdf"" Path=""" & sPath & """/></B></Body></Grid>"}})
        Dim sNames = b.ValueOf("hidAllName"), sPaths = b.ValueOf("hidAllPath")
        b.Get(sHost)
        ' A successful Save answers with a script that closes the popup window.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"hidAllName", sNames}, {"hidAllPath", sPaths}, {"hidAttachId", "0$$$0"}})
        Assert.Contains("window.close();", b.Html)
        b.Post("DataServices/AttachFile.asmx/GetFileName", New Dictionary(Of String, String) From {{"MessageID", "1"}, {"Extension", ""},
            {"iResubmit", "0"}, {"sDwgType", "notesheet"}, {"sRecordType", "5"}, {"sRecordSubType", "1"}, {"iCondID", "33"}})
        Dim m = Regex.Match(Unescape(b.Html), "<I AttachID=""(\d+)"" AttachedFileName=""condition.pdf"" AON=""[^""]+"" Path=""([^""]+)""")
        Assert.True(m.Success, b.Html)
        ' The authority downloads and removes it from the frame.
        b.Get(sFrame)
        ' This frame routes Download and Remove through RadAjaxManager12 with an event argument,
        ' while TG_Athmt takes them as the event target itself.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager12"}, {"__EVENTARGUMENT", "Download"}, {"hisRemove", m.Groups(2).Value.Replace("\", "##")}})
        Assert.Equal("%PDF-1.4 condition", b.Html)
        b.Get(sFrame)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager12"}, {"__EVENTARGUMENT", "Remove"}, {"hisRemove", m.Groups(2).Value.Replace("\", "##")},
            {"hidRemoveIndex", m.Groups(1).Value}, {"hdnGridXML", "<Grid><Body><B></B></Body></Grid>"}})
        Assert.Contains("clkReloadGrid()", b.Html)
        ' The condition's rows carry its number 33 in FlowId, so a count of 0 shows the remove
        ' deleted the row.
        Assert.Equal("0", oSite.Query("SELECT COUNT(*) FROM Record_Attachments WHERE FlowId = 33"))
        ' A record of another message is not removed from this frame.
        File.WriteAllText(Path.Combine(oSite.DataFolder, "UploadedFiles", "spare.pdf"), "%PDF-1.4 spare")
        ' A row with condition 33 but reference 2 must survive a Remove posted from message 1's
        ' frame.
        Dim sOther = oSite.Query("INSERT INTO Record_Attachments (ReferenceId, FlowId, RecordType, RecordSubType, AttachedFileName, Attachment) VALUES (2, 33, 5, 1, 'other.pdf', '\other.pdf') RETURNING AttachID")
        b.Get(sFrame)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager12"}, {"__EVENTARGUMENT", "Remove"}, {"hisRemove", "spare.pdf"},
            {"hidRemoveIndex", sOther}, {"hdnGridXML", "<Grid><Body><B></B></Body></Grid>"}})
        Assert.Equal("1", oSite.Query("SELECT COUNT(*) FROM Record_Attachments WHERE AttachID = " & sOther))
        ' Another user sees the frame read-only and no Save.
        Dim o As New Browser(oSite)
        o.Login("bi")
        o.Get(sHost)
        ' For another user the host writes bDisable=true into the frame URL and leaves out
        ' btnSave.
        Assert.Contains("&amp;iCondID=33&amp;bDisable=true", o.Html)
        Assert.Null(o.ValueOf("btnSave", "id"))
    End Sub
    <Fact>
    Public Sub OlderPopupAndSpreadPanelAttachListDownloadAndRemoveADrawing()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("AttachmentFiles.aspx?ival=0")
        b.PostBackWithFile(New Dictionary(Of String, String) From {{"Button1", "Attach"}}, "Radupload1", "section.dwg", Encoding.ASCII.GetBytes("AC1018 section"))
        ' The captured path is JavaScript-escaped like the split callback and is folded the same
        ' way below.
        Dim m = Regex.Match(b.Html, "window.returnValue='section.dwg##([^']*)';")
        Assert.True(m.Success, b.Html)
        Dim sPath = m.Groups(1).Value.Replace("\\", "\")
        Const sPanel As String = "AttachFile.aspx?iMessageID=1&iAttachCount=9&iVal=0"
        b.Get(sPanel)
        Assert.Equal("CommonAttachmentFiles.aspx?ival=0", b.ValueOf("hidAttachPagePath"))
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager12"}, {"__EVENTARGUMENT", "Attachment"},
            {"hidFileName", "section.dwg"}, {"hidFilePath", sPath}})
        Assert.StartsWith("section.dwg$$$", b.ValueOf("hidAllName"))
        ' This time the attachment IDs come from the panel itself rather than being written by the
        ' test.
        Dim sNames = b.ValueOf("hidAllName"), sPaths = b.ValueOf("hidAllPath"), sIds = b.ValueOf("hidAttachId")
        ' The host saves what the panel lists; the panel reads the saved drawing back.
        b.Get("Drawings.aspx?iMessageID=1")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkBtnSave"}, {"hidAllName", sNames}, {"hidAllPath", sPaths}, {"hidAttachId", sIds}})
        Assert.Equal("Drawing(s) uploaded successfully.", b.TextOf("lblerr"))
        b.Get(sPanel)
        ' In fpAttachmentFile, column 3 holds the name and column 4 holds the saved path of the
        ' same row.
        Dim iRow = Regex.Match(b.Html, "value=""section.dwg"" name=""fpAttachmentFile\$r(\d+)c3""").Groups(1).Value
        Assert.NotEqual("", iRow)
        Dim sSaved = b.ValueOf("fpAttachmentFile_r" & iRow & "c4")
        Assert.StartsWith("\Proposal\DMC\2024\JAN\TMP_2024_0001\NEW0\", sSaved)
        ' Attached12 is this panel's download event, and its reply is the file's content.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Attached12"}, {"hisRemove", sSaved.Replace("\", "##")}})
        Assert.Equal("AC1018 section", b.Html)
        b.Get(sPanel)
        ' The spread row number goes in hidRemoveIndex. Afterwards the Attachment row is deleted
        ' outright, not just given AttachOrder 0.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager12"}, {"__EVENTARGUMENT", "Remove"},
            {"hisRemove", sSaved.Replace("\", "##")}, {"hidRemoveIndex", iRow}})
        Assert.DoesNotContain("value=""section.dwg""", b.Html)
        Assert.Equal("0", oSite.Query("SELECT COUNT(*) FROM Attachment WHERE AttachedFileName = 'section.dwg'"))
    End Sub
    <Fact>
    Public Sub AttachOtherFilesSavesSitePhotosOnARecordAndRemovesThem()
        Dim b As New Browser(oSite)
        b.Login("bi")
        Dim sPath = Upload(b, 10, "east.jpg", "JPEG east").Split({"##"}, StringSplitOptions.None)(1)
        Const sPage As String = "AttachOtherFiles.aspx?iProposalId=1&iDocumentId=52&iRecordType=4&iRecordSubType=3&UsedFor=recordattachment&iVal=10"
        b.Get(sPage)
        ' In record mode the panel reloads its grid from GetRecordAttachment instead of GetNTFile.
        Assert.Equal("GetRecordAttachment", b.ValueOf("hidCallFun"))
        ' Record mode saves with the "Submit" argument. Saved photos are moved into the proposal's
        ' SitePhoto folder.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManagerOther"}, {"__EVENTARGUMENT", "Submit"},
            {"hdnGridXML", "<Grid><Body><B><I AttachID=""0"" AttachedFileName=""east.jpg"" Path=""" & sPath & """/></B></Body></Grid>"}})
        Assert.Equal("Attachment(s) Saved!!", b.TextOf("lblError"))
        b.Post("DataServices/AttachFile.asmx/GetRecordAttachment", New Dictionary(Of String, String) From {{"ProposalID", "1"}, {"DocumentId", "52"},
            {"iRecordType", "4"}, {"iRecordSubType", "3"}, {"lsForBRAVELIN", "0"}})
        Dim m = Regex.Match(Unescape(b.Html), "<I AttachID=""(\d+)"" AttachedFileName=""east.jpg"" Path=""([^""]+)""")
        Assert.True(m.Success, b.Html)
        Assert.StartsWith("\Proposal\DMC\2024\JAN\TMP_2024_0001\NEW0\SitePhoto\", m.Groups(2).Value)
        b.Get(sPage)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManagerOther"}, {"__EVENTARGUMENT", "Remove"},
            {"hisRemove", m.Groups(2).Value.Replace("\", "##")}, {"hidRemoveIndex", m.Groups(1).Value}, {"hdnGridXML", "<Grid><Body><B/></Body></Grid>"}})
        ' The count is taken by ReferenceId 52, the page's iDocumentId, and it is 0 after the
        ' remove.
        Assert.Equal("0", oSite.Query("SELECT COUNT(*) FROM Record_Attachments WHERE ReferenceId = 52"))
        ' A record of another proposal is not removed from this one's panel.
        File.WriteAllText(Path.Combine(oSite.DataFolder, "UploadedFiles", "spare.jpg"), "JPEG spare")
        ' The row belongs to proposal 2, so a Remove posted from proposal 1's panel must leave it
        ' in place.
        Dim sOther = oSite.Query("INSERT INTO Record_Attachments (ReferenceId, ProposalId, RecordType, RecordSubType, AttachedFileName, Attachment) VALUES (53, 2, 4, 3, 'west.jpg', '\west.jpg') RETURNING AttachID")
        b.Get(sPage)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManagerOther"}, {"__EVENTARGUMENT", "Remove"},
            {"hisRemove", "spare.jpg"}, {"hidRemoveIndex", sOther}, {"hdnGridXML", "<Grid><Body><B/></Body></Grid>"}})
        Assert.Equal("1", oSite.Query("SELECT COUNT(*) FROM Record_Attachments WHERE AttachID = " & sOther))
    End Sub
    <Fact>
    Public Sub DrawingPdfMustCarryTheFileNumberAndIsCopiedIntoTheProposalFolder()
        Dim b As New Browser(oSite)
        b.Login("arch")
        Dim sPath = Upload(b, 6, "drawing.pdf", "%PDF-1.4 drawing").Split({"##"}, StringSplitOptions.None)(1)
        Const sPanel As String = "AttachFile_Grid.aspx?iMessageId=1&iProposalId=1&iReferenceId=1&sType=DWGPDF&sRecordType=7&sRecordSubType=1&CheckName=TMP_2024_0001.pdf&iVal=6"
        For Each sName In {"drawing.pdf", "TMP_2024_0001.pdf"}
            b.Get(sPanel)
            Assert.Equal("Drawing PDF Attachment", b.TextOf("lblGroupName"))
            b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager12"}, {"__EVENTARGUMENT", "Attachment"},
                {"hdnGridXML", "<Grid><Body><B><I AttachID=""0"" AttachedFileName=""" & sName & """ Path=""" & sPath & """/></B></Body></Grid>"}})
        Next
        ' The first name is refused; the second is recorded and copied under the proposal's file number.
        Assert.Equal("1", oSite.Query("SELECT COUNT(*) FROM Record_Attachments WHERE RecordType = 7 AND ReferenceId = 1"))
        ' Only the second post made a row. The stored file is copied into the proposal's NEW0
        ' folder under the required name.
        Assert.Equal("TMP_2024_0001.pdf", oSite.Query("SELECT AttachedFileName FROM Record_Attachments WHERE RecordType = 7 AND ReferenceId = 1"))
        Assert.Equal("%PDF-1.4 drawing", File.ReadAllText(Path.Combine(oSite.DataFolder, "UploadedFiles", "Proposal", "DMC", "2024", "JAN", "TMP_2024_0001", "NEW0", "TMP_2024_0001.pdf")))
        b.Get(sPanel)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager12"}, {"__EVENTARGUMENT", "Attachment"},
            {"hdnGridXML", "<Grid><Body><B><I AttachID=""0"" AttachedFileName=""drawing.pdf"" Path=""" & sPath & """/></B></Body></Grid>"}})
        ' Posting the wrong name again shows the required name in the error text.
        Assert.Equal("Your File Name should be : TMP_2024_0001.pdf Only.", b.TextOf("lblError"))
    End Sub

    <Fact>
    Public Sub DrawingsOfThePlinthFlowHaveNoSave()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("Drawings.aspx?iMessageID=1")
        Assert.Equal("btnSave", b.ValueOf("btnSave", "id"))
        b.Get("Drawings.aspx?iMessageID=1&FlowType=plinth")
        Assert.Null(b.ValueOf("btnSave", "id"))
    End Sub

    <Fact>
    Public Sub DrawingsAreReadOnlyForAnOfficer()
        Dim b As New Browser(oSite)
        b.Login("ee")
        b.Get("Drawings.aspx?iMessageID=1")
        Assert.Null(b.ValueOf("btnSave", "id"))
        Assert.Contains("TG_Athmt.aspx?iMessageId=1&amp;iAttachCount=1&amp;iVal=0&amp;bDisable=true&amp;GroupName=Architectural Drawing", b.Html)
        b.Get("Drawings.aspx?iMessageID=1&iVal=3")
        Assert.Contains("TG_Athmt.aspx?iMessageId=1&amp;iAttachCount=1&amp;iVal=3&amp;bDisable=true&amp;GroupName=Architectural Drawing", b.Html)
        b.Get("TG_Athmt.aspx?iMessageId=1&iAttachCount=1&iVal=3&bDisable=true&GroupName=Architectural%20Drawing")
        Assert.Equal("You cannot Attach and Remove.", b.TextOf("lblError"))
        Assert.Null(b.ValueOf("trBtmAttach", "id"))
    End Sub
End Class
