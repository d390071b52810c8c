Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>AutoDCR and the DCR cell: operator and machine registration, the permission check, the workbench and the file uploads.</summary>
Public Class DcrCellTests
    Implements IClassFixture(Of Site)
    ''' <summary>
    ''' The one Site fixture xUnit shares across every test in this class, so database rows and
    ''' files written by one test stay for the next; for that reason each test uses its own proposal
    ''' ids and mobile numbers.
    ''' </summary>
    Private ReadOnly oSite As Site

    ''' <summary>
    ''' xUnit passes in the class fixture; the constructor only keeps it.
    ''' </summary>
    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    ''' <summary>An AJAX request of the page's RadAjaxManager1, with the page's other fields changed by oFields.</summary>
    Private Shared Sub Ajax(ByVal b As Browser, ByVal sArgument As String, Optional ByVal oFields As Dictionary(Of String, String) = Nothing)
        ' Starts with the two fields that route the postback to RadAjaxManager1, with sArgument as
        ' the command the page's AJAX handler picks its branch by.
        Dim oForm As New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", sArgument}}
        ' Nothing means the page's own fields are posted unchanged apart from the event target and
        ' argument.
        If oFields IsNot Nothing Then
            For Each kv In oFields
                ' Indexer assignment instead of Add, so a key that is already present, even
                ' __EVENTTARGET, is replaced rather than throwing on the duplicate.
                oForm(kv.Key) = kv.Value
            Next
        End If
        ' Posts against whatever page the browser holds now, which is why callers reload or
        ' restore b.Html and b.Url before each call on a page a previous response replaced.
        b.PostBack(oForm)
    End Sub

    ''' <summary>Registers an operator through DCR_Person_Security.aspx?iVal=3 and returns the page's answer.</summary>
    Private Shared Function RegisterOperator(ByVal b As Browser, ByVal sName As String, ByVal sMobile As String) As String
        ' The registration form must be loaded first so the following postback carries its hidden
        ' state.
        b.Get("DCR_Person_Security.aspx?iVal=3")
        ' A fixed location value of 401 and an empty e-mail are posted; only the name and mobile
        ' vary between callers.
        Ajax(b, "SubmitInfo", New Dictionary(Of String, String) From {{"txtPersonName", sName}, {"txtMobileNoPerson", sMobile},
            {"cboLocation", "401"}, {"txtCity", "Demo City"}, {"txtZip", "411001"}, {"txtEmail", ""}})
        ' Returns the response markup, where callers look for "Data is saved." or, for a mobile
        ' already on file, "You are already registered."
        Return b.Html
    End Function

    ''' <summary>The administrator activates the operator through the list; returns the security code the queued SMS carries.</summary>
    Private Function ActivateOperator(ByVal b As Browser, ByVal sMobile As String) As String
        ' Loads the list so the activation postback goes from this page.
        b.Get("DCR_Person_Security_List.aspx")
        ' The operator's row id is found by mobile number; it is used both to build the expected
        ' link text and as the hidId the postback names.
        Dim sId As String = oSite.Query("SELECT ID FROM B_Draftman WHERE MobileNo = '" & sMobile & "'")
        ' Before activation the list offers clkActive for this id; after it, the same row offers
        ' clkDeactivate, so the swap between the two checks proves the change took effect.
        Assert.Contains("javascript:clkActive(" & sId & ")", b.Html)
        Ajax(b, "clkActive", New Dictionary(Of String, String) From {{"hidId", sId}})
        Assert.Contains("javascript:clkDeactivate(" & sId & ")", b.Html)
        ' Takes only the newest notification for that mobile, so any earlier message to the same
        ' number is ignored.
        Dim sBody As String = oSite.Query("SELECT Body FROM clsNotification WHERE Target = '" & sMobile & "' ORDER BY ID DESC LIMIT 1")
        ' Captures the run of word characters right after the colon. A body reading "Your Security
        ' Code is:ab12" gives "ab12", and a space after the colon would make the match fail.
        Dim m = Regex.Match(sBody, "Your Security Code is:(\w+)")
        ' The body is passed as the failure message so an unexpected SMS text shows in the test
        ' output.
        Assert.True(m.Success, sBody)
        Return m.Groups(1).Value
    End Function

    ''' <summary>The operator asks to run (runOther) from DCR_Person_Security.aspx with the machine's adapters.</summary>
    Private Shared Sub RunOther(ByVal b As Browser, ByVal sMobile As String, ByVal sCode As String, ByVal sAdapters As String)
        ' Reloads the plain security page each time, since the previous AJAX response has replaced
        ' the form.
        b.Get("DCR_Person_Security.aspx")
        ' Callers pass an empty adapter string when the answer depends only on the operator being
        ' registered or activated.
        Ajax(b, "runOther", New Dictionary(Of String, String) From {{"txtMobileNo", sMobile}, {"txtSecurityCode", sCode}, {"hidPersonSecurity", sAdapters}})
    End Sub

    ''' <summary>The AJAX argument the page's script posts for a toolbar tool: the tool's function, then what it posts.</summary>
    Private Shared Function ToolArgument(ByVal sHtml As String, ByVal sTool As String) As String
        ' First step: finds the toolbar anchor whose text is exactly sTool and captures the script
        ' function its onclick calls. sTool is placed in the pattern as it is, so it must match
        ' literally. If nothing matches, Groups(1).Value is the empty string.
        Dim sFunction As String = Regex.Match(sHtml, "onclick=""javascript:(\w+)\(\);return false;"" class=""toolbarItem"">" & sTool & "<").Groups(1).Value
        ' Second step: finds that function's one-line body and returns the quoted argument it
        ' hands to ajaxRequest. The argument is then read from the page rather than hard-coded, so
        ' a renamed command is picked up. With no function found, this also yields the empty
        ' string.
        Return Regex.Match(sHtml, "function " & sFunction & "\(\) \{ ajaxRequest\('(\w+)'\); \}").Groups(1).Value
    End Function

    ''' <summary>Picks a file through the upload popup a SetFileUpload button opens and posts it back as the page's
    ''' SetAttachment does: the button's link, with the popup's name and path in that upload's fields.</summary>
    Private Shared Function UploadThroughPopup(ByVal b As Browser, ByVal sButton As String, ByVal sName As String, ByVal sContent As String) As String
        ' Kept because loading the popup replaces b.Html; the page is put back before the final
        ' postback.
        Dim sPage As String = b.Html
        ' An onclick of the form clkUpload('id', n) gives the control id (later the postback's
        ' event target) and the number passed to the popup as ival.
        Dim m = Regex.Match(b.ValueOf(sButton, "onclick"), "clkUpload\('(\w+)', (\d+)\)")
        ' The page script maps that control id to a pair of field names, the name field first and
        ' the path field second. Group 0 is the whole match, so the field names are groups 1 and
        ' 2.
        Dim oFields = Regex.Match(sPage, m.Groups(1).Value & ": \['(\w+)', '(\w+)'\]").Groups
        ' Opens the popup with the same query the page's script builds, naming SetAttachment as
        ' the function to call back.
        b.Get("CommonAttachmentFiles.aspx?ival=" & m.Groups(2).Value & "&Modal=1&sBackFuntion=SetAttachment")
        ' Posts the file through the popup's Radupload1 control. ASCII encoding turns any
        ' non-ASCII character into '?', so callers pass plain ASCII content.
        b.PostBackWithFile(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkSubmitID"}}, "Radupload1", sName, Text.Encoding.ASCII.GetBytes(sContent))
        ' The popup answers with script that calls SetAttachment with a quoted string. Doubled
        ' backslashes are reduced to one and the text is split on "##" into name and path. For
        ' example, a.txt##Temp\\a.txt would become "a.txt" and "Temp\a.txt".
        Dim sBack As String() = Regex.Match(b.Html, "'SetAttachment'\.split\('\.'\),'([^']*)'").Groups(1).Value.Replace("\\", "\").Split({"##"}, StringSplitOptions.None)
        ' Restores the upload page, so the postback carries its form and not the popup's.
        b.Html = sPage
        ' The URL has to be reset as well, because the popup's Get moved it.
        b.Url = "SetFileUpload.aspx"
        ' Sends the upload button's link as event target with the popup's name and path in that
        ' upload's own fields, and returns the response for the caller to check.
        Return b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", m.Groups(1).Value}, {oFields(1).Value, sBack(0)}, {oFields(2).Value, sBack(1)}})
    End Function

    <Fact>
    Public Sub OccupancyToolbarRunsAutoDcrAndPrintsTheDrawing()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        ' DwgSubStatus 7 is the state at which this page's toolbar offers Print Drawing as well as
        ' Run AutoDCR.
        Dim sFolder As String = AddProposal(1301, 7)
        Dim sPage As String = "ViewDcrCellOccupny.aspx?iID=1301&iProposalID=1301&mode=1&DrawingState=7&FlowId=0&Scrutiny=1"
        b.Get(sPage)
        ' The form is kept because each AJAX response replaces the browser's page.
        Dim sForm As String = b.Html
        ' The command for the tool is read from the page's script instead of being hard-coded.
        Ajax(b, ToolArgument(sForm, "Run AutoDCR"))
        ' The hand-off is a redirect whose query repeats the page's mode, DrawingState, FlowId and
        ' Scrutiny with iBack=0. Unlike the ViewDcrCell hand-off, it carries no iPriorityFlag.
        Assert.Equal("http://127.0.0.1/AutoDCR/Run.aspx?MessageId=1301&Exe=AUTODCR&mode=1&DrawingState=7&FlowId=0&iBack=0&Scrutiny=1", b.Location)
        ' Both the markup and the URL go back to the workbench before the second tool posts.
        b.Html = sForm
        b.Url = sPage
        Ajax(b, ToolArgument(sForm, "Print Drawing"))
        ' The message is compared with the page's own spelling, so it must not be corrected here
        ' alone.
        Assert.Equal("Printing Done Sucessfully", b.TextOf("lblerror"))
        ' Printing creates an Images folder inside the proposal's folder.
        Assert.True(Directory.Exists(Path.Combine(sFolder, "Images")))
    End Sub

    <Fact>
    Public Sub UploadsTakeTheFilePickedThroughThePopupWhereTheirDownloadsFindIt()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        ' A file number is given so GetFileData can find the proposal by it; without one the
        ' search has nothing to match.
        Dim sFolder As String = AddProposal(1302, 2, "DMC/BP/1302")
        oSite.Query("INSERT INTO Attachment (MsgId, AttachedFileName, Attachment, AttachedBy, AttachedOn, Extension, AttachOrder) VALUES " &
            "(1302, 'plan1302.dwg', 'Doc\Doc\DocDepo\plan1302.dwg', 1, '2024-03-02 10:00:00', '.DWG', 1)")
        ' Old content is written first, so the later download returning "DWG new" proves the
        ' drawing upload overwrote this file.
        File.WriteAllText(Path.Combine(sFolder, "plan1302.dwg"), "DWG old")
        b.Get("SetFileUpload.aspx")
        ' GetFileData looks the proposal up by its file number; the resulting page is kept as
        ' sFound and restored before each upload, because every upload replaces it.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "GetFileData"}, {"txtFileno", "DMC/BP/1302"}})
        Dim sFound As String = b.Html
        ' failedlist.html is one of the report names the upload accepts.
        Assert.Contains("Report Uploaded Successfully", UploadThroughPopup(b, "btnUploadFile", "failedlist.html", "<p>failed 0</p>"))
        b.Html = sFound
        UploadThroughPopup(b, "btnUploadFile", "checklist.html", "<p>checklist</p>")
        ' The checklist lands under its own name in the proposal's Report folder.
        Assert.Equal("<p>checklist</p>", File.ReadAllText(Path.Combine(sFolder, "Report", "checklist.html")))
        b.Html = sFound
        ' The XML upload's answer is checked here, and its content through the download below.
        Assert.Contains("XML file Uploaded Successfully", UploadThroughPopup(b, "btnUploadXML", "Data.xml", "<INWARDINFO><PLOT_DETAILS /></INWARDINFO>"))
        b.Html = sFound
        ' The download answers with exactly the uploaded XML as its body.
        Assert.Equal("<INWARDINFO><PLOT_DETAILS /></INWARDINFO>", b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkbtnDownloadXML"}}))
        b.Html = sFound
        ' Button2 takes the drawing under the attached file's name, replacing the content written
        ' earlier.
        Assert.Contains("Drawing Uploaded Successfully", UploadThroughPopup(b, "Button2", "plan1302.dwg", "DWG new"))
        b.Html = sFound
        Assert.Equal("DWG new", b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkbtnDownloadDrawing"}}))
        ' Approved: the drawing PDF goes under the file number, where the workbench's download finds it.
        oSite.Query("UPDATE Message SET State = 3 WHERE MsgId = 1302")
        b.Html = sFound
        ' The Contains check only needs the common tail of the success message, which holds once
        ' the message state is 3.
        Assert.Contains("file Uploaded Successfully", UploadThroughPopup(b, "btnUploadCPdf", "approved.pdf", "%PDF-1 approved"))
        ' The workbench page for the same proposal offers the drawing PDF download.
        b.Get("ViewDcrCell.aspx?iID=1302&mode=1&DrawingState=2&FlowId=0&Scrutiny=1")
        Ajax(b, "DownloadPDF")
        ' The answer holds clkDownload(1,'…') with a local URL. The path after the host and port
        ' is captured, "//" is collapsed to "/", and the path is fetched relative to the site, so
        ' the content must be the PDF just uploaded.
        Assert.Equal("%PDF-1 approved", b.Get(Regex.Match(b.Html, "clkDownload\(1,'http://127\.0\.0\.1:\d+/([^']*)'\)").Groups(1).Value.Replace("//", "/")))
    End Sub

    <Fact>
    Public Sub MachineRegisteredWithTheIdentityTheScriptFillsLetsTheWorkbenchRun()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        ' Only the proposal is needed here; the test is about the machine check.
        AddProposal(1303, 2)
        ' The page's script reads the IP-enabled adapters through WMI into the field, as Caption#MACAddress#Description$.
        b.Get("MachineRegistration.aspx")
        ' This test posts by hand the value this script fills in.
        Assert.Contains("fillMachineIdentity('hidPersonSecurity');", b.Html)
        ' One adapter, in the format the comment above gives, closed by the trailing "$".
        Dim sAdapters As String = "[00000007] Intel(R) Ethernet Connection#00:1A:2B:3C:4D:07#Intel(R) Ethernet Connection$"
        ' CreateText, posted with a machine name, registers the machine under the logged-in user.
        Ajax(b, "CreateText", New Dictionary(Of String, String) From {{"hidPersonSecurity", sAdapters}, {"txtMachineName", "DCR-PC-7"}})
        Dim sMachineId As String = oSite.Query("SELECT ID FROM Person_Security WHERE MachineName = 'DCR-PC-7'")
        ' A second browser, because activation has to be done by the admin login while b stays
        ' logged in as the DCR cell.
        Dim a As New Browser(oSite)
        a.Login("admin")
        a.Get("MachineRegistration.aspx")
        Ajax(a, "clkActive", New Dictionary(Of String, String) From {{"hidId", sMachineId}})
        ' The row offering clkDeactivate confirms the machine is now active.
        Assert.Contains("javascript:clkDeactivate(" & sMachineId & ")", a.Html)

        b.Get("ViewDcrCell.aspx?iID=1303&mode=1&DrawingState=2&FlowId=0&Scrutiny=1")
        ' The workbench fills the same field through the same script, so the same adapter string
        ' is posted to it.
        Assert.Contains("fillMachineIdentity('hidPersonSecurity');", b.Html)
        Dim sForm As String = b.Html
        ' An empty message inside clkRunCheckedAutoDCR is the permitted answer; a refusal puts its
        ' text there.
        Ajax(b, "AutoDCRCheck", New Dictionary(Of String, String) From {{"hidPersonSecurity", sAdapters}})
        Assert.Contains("clkRunCheckedAutoDCR('')", b.Html)
        ' Restores the workbench before the second check, since the first answer replaced it.
        b.Html = sForm
        ' An adapter with another MAC address is refused, even on a login whose machine is active.
        Ajax(b, "AutoDCRCheck", New Dictionary(Of String, String) From {{"hidPersonSecurity", "[00000008] Wi-Fi#00:1A:2B:3C:4D:08#Wireless Adapter$"}})
        Assert.Contains("clkRunCheckedAutoDCR('You can not run AutoDCR without permission", b.Html)
    End Sub

    <Fact>
    Public Sub AutoDcrFilesGivesEachDrawingItsOwnContent()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        ' DwgSubStatus 7 is used for the AutoDCRFiles page here.
        AddProposal(1304, 7)
        ' Two drawings attached through the upload popup, the second one newer.
        oSite.Query("INSERT INTO Attachment (MsgId, AttachedFileName, Attachment, AttachedBy, AttachedOn, Extension, AttachOrder) VALUES " &
            "(1304, 'first.dwg', '\Doc\DocDepo\41-01-03-2024 10-00-00$_$first.dwg', 1, '2024-03-01 10:00:00', '.DWG', 1)," &
            "(1304, 'second.dwg', '\Doc\DocDepo\42-02-03-2024 10-00-00$_$second.dwg', 1, '2024-03-02 10:00:00', '.DWG', 2)")
        ' Attachment paths begin with \Doc\DocDepo\, so the files are placed at that path under
        ' UploadedFiles.
        Dim sDepo As String = Path.Combine(oSite.DataFolder, "UploadedFiles", "Doc", "DocDepo")
        Directory.CreateDirectory(sDepo)
        ' The two files get different content so the response shows which file was served.
        File.WriteAllText(Path.Combine(sDepo, "41-01-03-2024 10-00-00$_$first.dwg"), "DWG first")
        File.WriteAllText(Path.Combine(sDepo, "42-02-03-2024 10-00-00$_$second.dwg"), "DWG second")
        b.Get("AutoDCRFiles.aspx?iPID=1304&iID=1304")
        Dim sForm As String = b.Html
        For Each sName As String In {"first", "second"}
            ' Each postback starts from the same fresh form, since the previous answer is file
            ' content and not the page.
            b.Html = sForm
            ' Name and stored path go in hidden fields; the path is read back from the row, so the
            ' page must resolve it exactly as stored.
            b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Attached"}, {"hidFileName", sName & ".dwg"},
                {"hidFilePath", oSite.Query("SELECT Attachment FROM Attachment WHERE MsgId = 1304 AND AttachedFileName = '" & sName & ".dwg'")}})
            ' The body is the file's content alone, so "first" must return "DWG first" and never
            ' the newer drawing.
            Assert.Equal("DWG " & sName, b.Html)
        Next
    End Sub

    <Fact>
    Public Sub DcrStatusChangesSendTheFileOnToTheNextLevel()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        ' DwgSubStatus 6 is the state the first status change starts from.
        Dim sFolder As String = AddProposal(1305, 6)
        ' Opens an existing flow targeted at post 16 and person 16; last_insert_rowid() ties the
        ' target row to the flow row just inserted in the same batch.
        oSite.Query("INSERT INTO VMsgFlow (MsgId, FlowStatus, InwardDate, MsgFlowSrcId, MsgFlowSrcPostId, Remarks) VALUES (1305, 0, '2024-05-07 10:00:00', 9, 9, 'For scrutiny');" &
            "INSERT INTO VMsgFlowTarget (FlowId, TargetId, TargetPostId) VALUES (last_insert_rowid(), 16, 16);")
        ' Both scrutiny reports are in place before the status changes.
        File.WriteAllText(Path.Combine(sFolder, "Report", "checklist.html"), "<p>checklist</p>")
        File.WriteAllText(Path.Combine(sFolder, "Report", "failedlist.html"), "<p>failed 0</p>")
        ' A missing log counts as empty, so the final comparison also works when no log has ever
        ' been written.
        Dim sLog As String = Path.Combine(oSite.DataFolder, "ErrorLog.txt")
        Dim sLogBefore As String = If(File.Exists(sLog), File.ReadAllText(sLog), "")
        b.Get("ChangeStatusCommon.aspx?iProposalId=1305&iMsgID=1305&DrawingState=6")
        ' Moves the status to 4 with its remark.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkSubmit"}, {"cboStatus", "4"}, {"txtRemarks", "Scrutinised"}})
        Assert.Equal("Status has been changed.", b.TextOf("lblerror"))
        ' Written between the two changes, so the AutoDCR checks are in Data.xml by the time the
        ' move to 7 is posted.
        File.WriteAllText(Path.Combine(sFolder, "Data.xml"), "<INWARDINFO><AUTODCR_CHECKS><SCRUTINY_DATE>15-05-2024</SCRUTINY_DATE><SCRUTINY_TIME>10:30</SCRUTINY_TIME>" &
            "<AUTODCR>1</AUTODCR></AUTODCR_CHECKS></INWARDINFO>")
        ' Reloads the page with the new DrawingState, since the previous postback replaced it.
        b.Get("ChangeStatusCommon.aspx?iProposalId=1305&iMsgID=1305&DrawingState=4")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkSubmit"}, {"cboStatus", "7"}, {"txtRemarks", "For printing"}})
        Assert.Equal("Status has been changed.", b.TextOf("lblerror"))
        ' Each change opened a DCR-cell flow to the next level's post and person; the earlier one is closed.
        Assert.Equal("Scrutinised|16|16|4|4" & vbLf & "For printing|16|16|7|1", oSite.Query("SELECT f.Remarks || '|' || t.TargetPostId || '|' || t.TargetId || '|' || " &
            "t.ScrutinyStatus || '|' || t.ResponderActive FROM VRecordFlow f JOIN VRecordFlowTarget t ON t.FlowId = f.FlowId WHERE f.RecId = 1305 ORDER BY f.FlowId"))
        ' An unchanged error log shows neither change logged an error, even though both reported
        ' success.
        Assert.Equal(sLogBefore, If(File.Exists(sLog), File.ReadAllText(sLog), ""))
    End Sub

    <Fact>
    Public Sub RegisteredMobilesListsTheMobilesAndNotTheMachines()
        ' The DCR cell registers a machine; the executive engineer a mobile by its e-mail ID.
        Dim b As New Browser(oSite)
        ' The DCR cell login, whose registration belongs on the machine list.
        b.Login("dcr")
        b.Get("MachineRegistration.aspx")
        ' Posted without iVal, so the page treats it as a machine registration; the MAC address
        ' here uses dashes.
        Ajax(b, "CreateText", New Dictionary(Of String, String) From {{"hidPersonSecurity", "Ethernet#00-1A-2B-3C-4D-77#Intel Adapter$"}, {"txtMachineName", "DCR-PC-9"}})
        Dim m As New Browser(oSite)
        m.Login("ee")
        ' iVal=1 is the mobile list, where the name field holds an e-mail ID instead of a machine
        ' name.
        m.Get("MachineRegistration.aspx?iVal=1")
        Ajax(m, "CreateText", New Dictionary(Of String, String) From {{"hidPersonSecurity", "Wi-Fi#00-1A-2B-3C-4D-78#Phone Adapter$"}, {"txtMachineName", "ee.mobile@example.org"}})
        ' The response's grid shows the new mobile by that ID.
        Assert.Contains("value=""ee.mobile@example.org""", m.Html)
        b.Get("MachineRegistration.aspx?iVal=1")
        ' The machine registered above must not appear on the mobile list.
        Assert.DoesNotContain("value=""DCR-PC-9""", b.Html)
        ' The administrator's lists: the mobiles on one, the machines on the other.
        Dim a As New Browser(oSite)
        a.Login("admin")
        ' The administrator sees every mobile on the iVal=1 list, and no machine there.
        a.Get("MachineRegistration.aspx?iVal=1")
        Assert.Contains("value=""ee.mobile@example.org""", a.Html)
        Assert.DoesNotContain("value=""DCR-PC-9""", a.Html)
        ' Without iVal the administrator sees the machines only.
        a.Get("MachineRegistration.aspx")
        Assert.Contains("value=""DCR-PC-9""", a.Html)
        Assert.DoesNotContain("value=""ee.mobile@example.org""", a.Html)
    End Sub

    <Fact>
    Public Sub OperatorRegistersIsActivatedBySmsAndChangesTheCode()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        ' A new mobile number is saved.
        Assert.Contains("Data is saved.", RegisterOperator(b, "Operator One", "9811100001"))
        ' Duplicates are detected by mobile number alone: a different name with the same number is
        ' refused.
        Assert.Contains("You are already registered.", RegisterOperator(b, "Operator One Again", "9811100001"))
        ' A registered but inactive operator is refused before the code or machine matter, so "x"
        ' and empty adapters are enough.
        RunOther(b, "9811100001", "x", "")
        Assert.Contains("You are not Activated.", b.Html)
        ' A mobile with no registration gets the not-registered answer.
        RunOther(b, "9811100099", "x", "")
        Assert.Contains("You are not Registered.", b.Html)

        ' Leaves the browser on the list page, where the grid cells are read next.
        Dim sCode As String = ActivateOperator(b, "9811100001")
        ' Row 0 columns 1 and 3 hold the operator's name and the location label the posted
        ' location value resolves to.
        Assert.Equal("Operator One", b.ValueOf("fpDCRPersonList_r0c1"))
        Assert.Equal("DCR Cell, Head Office", b.ValueOf("fpDCRPersonList_r0c3"))
        ' The operator changes the code sent to him; the old code no longer does.
        b.Get("DCR_Person_Security.aspx?iVal=2")
        ' A wrong current code leaves the code as it was.
        Ajax(b, "UpdateCode", New Dictionary(Of String, String) From {{"txtMobileNo", "9811100001"}, {"txtSecurityCode", "wrong"}, {"txtNewCode", "n3wcode"}})
        Assert.Contains("Please enter correct Security code.", b.Html)
        b.Get("DCR_Person_Security.aspx?iVal=2")
        ' The code taken from the SMS is accepted and replaced with n3wcode.
        Ajax(b, "UpdateCode", New Dictionary(Of String, String) From {{"txtMobileNo", "9811100001"}, {"txtSecurityCode", sCode}, {"txtNewCode", "n3wcode"}})
        Assert.Contains("Your code is Updated.", b.Html)
        ' Deactivated again: the SMS says so and the operator can no longer run.
        b.Get("DCR_Person_Security_List.aspx")
        ' The same id lookup as in the activation helper, for the reverse action.
        Dim sId As String = oSite.Query("SELECT ID FROM B_Draftman WHERE MobileNo = '9811100001'")
        Ajax(b, "clkDeactivate", New Dictionary(Of String, String) From {{"hidId", sId}})
        ' Deactivation also queues an SMS, and as the newest one for the mobile it must mention
        ' the deactivation.
        Assert.Contains("deactivated", oSite.Query("SELECT Body FROM clsNotification WHERE Target = '9811100001' ORDER BY ID DESC LIMIT 1"))
        ' Even the updated code is refused once the operator is inactive.
        RunOther(b, "9811100001", "n3wcode", "")
        Assert.Contains("You are not Activated.", b.Html)
    End Sub

    <Fact>
    Public Sub OperatorRunsOnlyFromARegisteredActivatedMachine()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        ' Each test registers its own mobile, since the shared fixture keeps earlier operators.
        RegisterOperator(b, "Operator Two", "9811100002")
        Dim sCode As String = ActivateOperator(b, "9811100002")
        Dim sAdapters As String = "Ethernet#00-1A-2B-3C-4D-5E#Intel Adapter$"
        ' An active operator with a correct code is still refused while the machine's adapters are
        ' unknown.
        RunOther(b, "9811100002", sCode, sAdapters)
        Assert.Contains("You can not run without permission. Please Register your machine", b.Html)

        ' The machine is registered through MachineRegistration.aspx, but waits for activation.
        b.Get("MachineRegistration.aspx")
        ' The person name field is prefilled with the logged-in user's name.
        Assert.Equal("Demo DCR Cell", b.ValueOf("txtPersonName"))
        Ajax(b, "CreateText", New Dictionary(Of String, String) From {{"hidPersonSecurity", sAdapters}, {"txtMachineName", "DCR-PC-1"}})
        ' The new machine appears in the grid, with the registering user's name in row 0, column
        ' 2.
        Assert.Contains("value=""DCR-PC-1""", b.Html)
        Assert.Equal("Demo DCR Cell", b.ValueOf("fpMachine_r0c2"))
        ' Reloads the page so the second registration starts from a fresh form.
        b.Get("MachineRegistration.aspx")
        Ajax(b, "CreateText", New Dictionary(Of String, String) From {{"hidPersonSecurity", sAdapters}, {"txtMachineName", "DCR-PC-1"}})
        ' The same adapters and name a second time are refused as a duplicate.
        Assert.Contains("Machine is already registered.", b.Html)
        RunOther(b, "9811100002", sCode, sAdapters)
        ' A registered machine that has not been activated is still refused.
        Assert.Contains("You can not run without permission.", b.Html)

        ' The administrator activates it on MachineRegistration.aspx.
        Dim sMachineId As String = oSite.Query("SELECT ID FROM Person_Security WHERE MachineName = 'DCR-PC-1'")
        ' The admin browser activates the machine while b stays logged in as the DCR cell.
        Dim a As New Browser(oSite)
        a.Login("admin")
        a.Get("MachineRegistration.aspx")
        Assert.Contains("javascript:clkActive(" & sMachineId & ")", a.Html)
        Ajax(a, "clkActive", New Dictionary(Of String, String) From {{"hidId", sMachineId}})
        Assert.Contains("javascript:clkDeactivate(" & sMachineId & ")", a.Html)
        ' The person id is needed for the exact runOther call expected on success.
        Dim sPersonId As String = oSite.Query("SELECT ID FROM B_Draftman WHERE MobileNo = '9811100002'")
        ' With an active machine and operator, a wrong code is the next refusal; the wording
        ' differs in case from the change-code page's.
        RunOther(b, "9811100002", "wrong", sAdapters)
        Assert.Contains("Please Enter correct Security code.", b.Html)
        ' Unknown adapters are refused even with the correct code.
        RunOther(b, "9811100002", sCode, "Wi-Fi#99-99-99-99-99-99#Other Adapter$")
        Assert.Contains("You can not run without permission.", b.Html)
        RunOther(b, "9811100002", sCode, sAdapters)
        ' Success writes a runOther call with the operator's id and the machine's id, in that
        ' order.
        Assert.Contains("runOther(" & sPersonId & "," & sMachineId & ")", b.Html)
        ' Run from a proposal's workbench: the check hands back to the AutoDCR run and logs the event.
        AddProposal(1371, 2)
        ' iDocId names the proposal; iEvent and iStatus are passed as this page's query expects
        ' them.
        b.Get("DCR_Person_Security.aspx?iDocId=1371&iEvent=2&iStatus=2")
        Ajax(b, "runAutoDCRPreDCR", New Dictionary(Of String, String) From {{"txtMobileNo", "9811100002"}, {"txtSecurityCode", sCode}, {"hidPersonSecurity", sAdapters}})
        ' \s* lets any whitespace or line break sit between the CDATA opener and the runAutoDCR()
        ' call.
        Assert.Matches("//<!\[CDATA\[\s*runAutoDCR\(\)", b.Html)
        ' Exactly one flow row is expected, since a second row would make Query return two lines.
        Assert.Equal("2|Run AutoDCR", oSite.Query("SELECT ActionType || '|' || Remarks FROM VRecordFlow WHERE RecId = 1371"))
        ' Another login's registration does not count for this one.
        Dim b2 As New Browser(oSite)
        ' A different login uses the same operator, code and adapters.
        b2.Login("ee")
        RunOther(b2, "9811100002", sCode, sAdapters)
        ' Registration is tied to the login that made it, so this login is refused.
        Assert.Contains("You can not run without permission.", b2.Html)
    End Sub
    ''' <summary>A proposal with its message and drawing state, as the proposal pages leave them, with its folder (FolderPath.CreateFolderPath).</summary>
    Private Function AddProposal(ByVal iId As Integer, ByVal iDwgSubStatus As Integer, Optional ByVal sFileNo As String = "") As String
        ' The relative folder stored on the proposal. For 1301 it is DMC\2024\MAR\TMP_1301\NEW,
        ' and it must match the absolute path built below.
        Dim sFolder As String = "DMC\2024\MAR\TMP_" & iId & "\NEW"
        ' Three inserts in one batch: the proposal (ProposalId and DocId both iId, TempNo TMP/iId,
        ' owner "Owner iId"), its message in state 1, and its drawing status. With the default
        ' empty file number, a search by file number cannot find the proposal.
        oSite.Query("INSERT INTO B_ProjectDetails (ProposalId, DocId, FileNo, TempNo, FolderPath, ProposalDate, ApplicantId, ProjectType, CaseType, OwnerName) " &
            "VALUES (" & iId & ", " & iId & ", '" & sFileNo & "', 'TMP/" & iId & "', '" & sFolder & "', '2024-03-01 10:00:00', 1, 1, 1, 'Owner " & iId & "');" &
            "INSERT INTO Message (MsgId, State, MsgSrcClsId, MsgSrcId) VALUES (" & iId & ", 1, 5, 1);" &
            "INSERT INTO BP_Proposal_Status (ProposalID, MsgID, DwgSubStatus) VALUES (" & iId & ", " & iId & ", " & iDwgSubStatus & ");")
        ' The absolute folder under UploadedFiles\Proposal is built with Path.Combine, so
        ' separators suit the platform.
        Dim sPath As String = Path.Combine(oSite.DataFolder, "UploadedFiles", "Proposal", "DMC", "2024", "MAR", "TMP_" & iId, "NEW")
        ' CreateDirectory also creates every missing parent and does nothing when the folder
        ' exists; the Report subfolder is made up front for the report uploads.
        Directory.CreateDirectory(Path.Combine(sPath, "Report"))
        ' Returns the absolute path, which tests use to place and read the proposal's files.
        Return sPath
    End Function

    <Fact>
    Public Sub WorkbenchOpensTheSeededProposal()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        ' Proposal 1 is not added here; it comes from the fixture's seeded data.
        b.Get("ViewDcrCell.aspx?iID=1&mode=1&DrawingState=2&FlowId=0&Scrutiny=1")
        ' An empty error label means the page loaded the proposal without an error.
        Assert.Equal("", b.TextOf("lblerror"))
        Assert.Equal("No User Remarks", b.TextOf("lblRemarks"))
    End Sub

    <Fact>
    Public Sub WorkbenchChecksTheMachineThenHandsOffToTheRunnerWithDataXml()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        ' State 2, so the toolbar for a drawing waiting to be run is shown.
        Dim sFolder As String = AddProposal(1311, 2)
        ' The architect's drawing, as the drawing pages leave it, copied into the proposal's folder.
        oSite.Query("INSERT INTO Attachment (MsgId, AttachedFileName, Attachment, AttachedBy, AttachedOn, Extension, AttachOrder) VALUES " &
            "(1311, 'plan1311.dwg', 'Doc\Doc\DocDepo\plan1311.dwg', 1, '2024-03-02 10:00:00', '.DWG', 1)")
        ' The drawing is placed in the proposal's folder, where the workbench's download reads it.
        File.WriteAllText(Path.Combine(sFolder, "plan1311.dwg"), "DWG 1311")
        Dim sPage As String = "ViewDcrCell.aspx?iID=1311&mode=1&DrawingState=2&FlowId=0&Scrutiny=1"
        b.Get(sPage)
        Assert.Equal("", b.TextOf("lblerror"))
        ' The first attachment is offered by its position, 0.
        Assert.Contains("javascript:Download(0)", b.Html)
        Dim sForm0 As String = b.Html
        ' Unlike AutoDCRFiles, the workbench takes the attachment's index, not its name and path.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Attached"}, {"hidFileNo", "0"}})
        Assert.Equal("DWG 1311", b.Html)
        b.Html = sForm0
        ' At state 2 the toolbar offers Run AutoDCR and Upload DXF but not Print Drawing, which
        ' the state 7 page shows.
        Assert.Contains(">Run AutoDCR<", b.Html)
        Assert.Contains(">Upload DXF<", b.Html)
        Assert.DoesNotContain(">Print Drawing<", b.Html)
        Dim sForm As String = b.Html
        ' Before any hand-off, the DownloadXML answer begins clkDownload(0,; after Data.xml is
        ' written it begins clkDownload(2,.
        Ajax(b, "DownloadXML")
        Assert.Contains("clkDownload(0,", b.Html)

        ' An unknown machine is refused; a registered and activated one may run.
        Dim sAdapters As String = "Ethernet#00-13-13-13-13-13#Workbench Adapter$"
        b.Html = sForm
        Ajax(b, "AutoDCRCheck", New Dictionary(Of String, String) From {{"hidPersonSecurity", sAdapters}})
        ' The exact refusal text, inside the script call the page runs.
        Assert.Contains("clkRunCheckedAutoDCR('You can not run AutoDCR without permission, please contact to administrator.')", b.Html)
        ' The workbench logs the identity the browser reported, for the administrator to register.
        b.Html = sForm
        ' CreateText posted without a machine name only logs the reported identity to
        ' MachineLog.txt; its MAC address appears in the log.
        Ajax(b, "CreateText", New Dictionary(Of String, String) From {{"hidPersonSecurity", sAdapters}})
        Assert.Contains("MACAddress: 00-13-13-13-13-13", File.ReadAllText(Path.Combine(oSite.DataFolder, "UploadedFiles", "MachineLog.txt")))
        b.Get("MachineRegistration.aspx")
        ' Registers the machine as DCR-PC-13, without activation.
        Ajax(b, "CreateText", New Dictionary(Of String, String) From {{"hidPersonSecurity", sAdapters}, {"txtMachineName", "DCR-PC-13"}})
        ' Reloads the workbench, because the registration page replaced it.
        b.Get(sPage)
        Ajax(b, "AutoDCRCheckPrint", New Dictionary(Of String, String) From {{"hidPersonSecurity", sAdapters}})
        ' The print check refuses a registered machine the same way the run check does.
        Assert.Contains("clkRunCheckedPrint('You can not run AutoDCR without permission", b.Html)
        ' The row is changed straight in the database rather than through the administrator's
        ' page; after it, the run check below answers with an empty message.
        oSite.Query("UPDATE Person_Security SET IsActive = 0 WHERE MachineName = 'DCR-PC-13'")
        b.Html = sForm
        Ajax(b, "AutoDCRCheck", New Dictionary(Of String, String) From {{"hidPersonSecurity", sAdapters}})
        Assert.Contains("clkRunCheckedAutoDCR('')", b.Html)

        ' The hand-off writes Data.xml from the template, keeps a backup-history row and redirects to the runner.
        b.Html = sForm
        ' The hand-off answers with a redirect rather than a page.
        Ajax(b, "AutoDCR", New Dictionary(Of String, String) From {{"hidPersonSecurity", sAdapters}})
        Assert.Equal(HttpStatusCode.Redirect, b.Status)
        ' This hand-off adds an empty iPriorityFlag to the query the occupancy page builds.
        Assert.Equal("http://127.0.0.1/AutoDCR/Run.aspx?MessageId=1311&Exe=AUTODCR&mode=1&DrawingState=2&FlowId=0&iBack=0&Scrutiny=1&iPriorityFlag=", b.Location)
        Assert.True(File.Exists(Path.Combine(sFolder, "Data.xml")))
        ' Exactly one backup-history row for this proposal after one hand-off.
        Assert.Equal("1", oSite.Query("SELECT COUNT(*) FROM BP_BackupHistory WHERE ProposalId = 1311"))
        b.Html = sForm
        Ajax(b, "DownloadXML")
        ' The path from UploadedFiles to Data.xml is captured; any port is allowed.
        Dim m = Regex.Match(b.Html, "clkDownload\(2,'http://127\.0\.0\.1:\d+/(UploadedFiles/[^']*Data\.xml)'\)")
        Assert.True(m.Success)
        ' "//" is collapsed before the path is fetched relative to the site.
        b.Get(m.Groups(1).Value.Replace("//", "/"))
        Assert.Contains("<INWARDINFO>", b.Html)

        ' The runner has written its results back into Data.xml: the sanction data is saved from it.
        File.WriteAllText(Path.Combine(sFolder, "Data.xml"), "<INWARDINFO><PLOT_DETAILS><PLOT_USE>Residential</PLOT_USE><GROSS_PLOT_AREA>420</GROSS_PLOT_AREA></PLOT_DETAILS></INWARDINFO>")
        b.Html = sForm
        b.Url = sPage
        ' SanctionData parses PLOT_USE and GROSS_PLOT_AREA from the Data.xml just written.
        Ajax(b, "SanctionData")
        ' The area is stored as a number, so 420 reads back as 420.0 when concatenated.
        Assert.Equal("Residential|420.0", oSite.Query("SELECT BuildingUseGroup || '|' || GrossPlotAreaMini FROM LORRETORPreviousSanctionData WHERE ProposalID = 1311"))

        ' Printing makes the print folders and copies Data.xml beside them.
        b.Html = sForm
        b.Url = sPage
        ' PrintDrawing is this page's argument for the print tool.
        Ajax(b, "PrintDrawing")
        Assert.Equal("Printing Done Sucessfully", b.TextOf("lblerror"))
        ' Both print folders must exist in the proposal's folder afterwards.
        Assert.True(Directory.Exists(Path.Combine(sFolder, "Images")))
        Assert.True(Directory.Exists(Path.Combine(sFolder, "Report")))
    End Sub
    ''' <summary>A file the upload popup has put in the upload folder; returns its path under the folder.</summary>
    Private Function PutUpload(ByVal sName As String, ByVal sText As String) As String
        ' The upload popup's folder, under UploadedFiles.
        Dim sDir As String = Path.Combine(oSite.DataFolder, "UploadedFiles", "Temp13")
        Directory.CreateDirectory(sDir)
        ' Overwrites any earlier file of the same name, so a name such as Data.xml can be reused
        ' with new content.
        File.WriteAllText(Path.Combine(sDir, sName), sText)
        ' Returned with a backslash and relative to UploadedFiles, as the page's hidden path
        ' fields carry it.
        Return "Temp13\" & sName
    End Function

    <Fact>
    Public Sub OperatorFindsTheFileUploadsReportsAndMarksScrutinyDone()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        Dim sFolder As String = AddProposal(1321, 2, "DMC/BP/1321")
        b.Get("SetFileUpload.aspx")
        Dim sForm As String = b.Html
        ' An unknown file number gives the validation message instead of proposal data.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "GetFileData"}, {"txtFileno", "NO/SUCH/FILE"}})
        Assert.Contains("This is not a valid proposal. Please enter valid file No.", b.Html)
        ' The form is restored, since the refusal replaced it.
        b.Html = sForm
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "GetFileData"}, {"txtFileno", "DMC/BP/1321"}})
        ' The owner name AddProposal wrote confirms which proposal was found.
        Assert.Equal("Owner 1321", b.TextOf("lblOwnerName"))
        Dim sFound As String = b.Html

        ' Only the scrutiny reports AutoDCR writes are taken, each under its own name in Report.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkbtnUpload"}, {"hidReportFilePath", PutUpload("other.html", "x")}, {"hidReportFileName", "other.html"}})
        ' A name other than the two report names is refused.
        Assert.Contains("Please Upload Scrutiny Reports", b.Html)
        b.Html = sFound
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkbtnUpload"}, {"hidReportFilePath", PutUpload("failedlist.html", "<p>failed 0</p>")}, {"hidReportFileName", "failedlist.html"}})
        Assert.Contains("Report Uploaded Successfully", b.Html)
        ' The accepted report is copied under its own name into Report.
        Assert.Equal("<p>failed 0</p>", File.ReadAllText(Path.Combine(sFolder, "Report", "failedlist.html")))
        ' Scrutiny is done only when both the failed list and the checklist are there.
        b.Html = sFound
        ' SrutinyDone is spelled as the page expects it; with only the failed list present, it
        ' asks for AutoDCR to be run.
        Ajax(b, "SrutinyDone")
        Assert.Contains("Please Run AutoDCR.", b.Html)
        b.Html = sFound
        ' An XML upload before both reports exist is refused with the same message.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkbtnUploadXML"}, {"hidXMLFilePath", PutUpload("Data.xml", "<INWARDINFO />")}})
        Assert.Contains("Please Run AutoDCR.", b.Html)
        ' The refusal leaves DwgSubStatus at the 2 AddProposal set.
        Assert.Equal("2", oSite.Query("SELECT DwgSubStatus FROM BP_Proposal_Status WHERE ProposalID = 1321"))
        b.Html = sFound
        ' With the checklist added, both reports are now in Report.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkbtnUpload"}, {"hidReportFilePath", PutUpload("checklist.html", "<p>checklist</p>")}, {"hidReportFileName", "checklist.html"}})
        Assert.Contains("Report Uploaded Successfully", b.Html)
        ' The AutoDCR output Data.xml is taken once the reports are there, the old one kept in BackupFiles; its plot data is saved.
        b.Html = sFound
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkbtnUploadXML"},
            {"hidXMLFilePath", PutUpload("Data.xml", "<INWARDINFO><PLOT_DETAILS><PLOT_USE>Residential</PLOT_USE><GROSS_PLOT_AREA>512.5</GROSS_PLOT_AREA></PLOT_DETAILS></INWARDINFO>")}})
        ' The same upload is now accepted, after both reports are present.
        Assert.Contains("XML file Uploaded Successfully", b.Html)
        ' The plot data is saved from the uploaded XML; 512.5 reads back unchanged.
        Assert.Equal("Residential|512.5", oSite.Query("SELECT BuildingUseGroup || '|' || GrossPlotAreaMini FROM LORRETORPreviousSanctionData WHERE ProposalID = 1321"))
        b.Html = sFound
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkbtnDownloadXML"}})
        ' The download serves the newly taken Data.xml.
        Assert.Contains("<GROSS_PLOT_AREA>512.5</GROSS_PLOT_AREA>", b.Html)
        b.Html = sFound
        Ajax(b, "SrutinyDone")
        Assert.DoesNotContain("Please Run AutoDCR.", b.Html)
        ' Marking scrutiny done moves DwgSubStatus from 2 to 4.
        Assert.Equal("4", oSite.Query("SELECT DwgSubStatus FROM BP_Proposal_Status WHERE ProposalID = 1321"))

        ' The workbench reads the state back: scrutiny done shows the drawing-complete tool.
        b.Get("ViewDcrCell.aspx?iID=1321&mode=1&DrawingState=4&FlowId=0&Scrutiny=1")
        Assert.Contains(">Drawing Complete<", b.Html)
        ' The hidden run flag reads "0" at this state.
        Assert.Equal("0", b.ValueOf("hidAutoDCRRun"))
    End Sub
    <Fact>
    Public Sub AutoDcrFilesListTheDrawingsAndDcrCellTheRemarks()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        ' State 7 matches the DwgSubStatus the grid service is asked for below.
        AddProposal(1331, 7)
        ' The drawing and a PDF as the drawing attachment pages leave them on the message.
        oSite.Query("INSERT INTO Attachment (MsgId, AttachedFileName, Attachment, AttachedBy, AttachedOn, Extension, AttachOrder) VALUES " &
            "(1331, 'plan1331.dwg', 'Proposal\DMC\2024\MAR\TMP_1331\NEW\plan1331.dwg', 1, '2024-03-02 10:00:00', '.DWG', 1)," &
            "(1331, 'notes1331.pdf', 'Proposal\DMC\2024\MAR\TMP_1331\NEW\notes1331.pdf', 1, '2024-03-03 10:00:00', '.PDF', 2);" &
            "UPDATE BP_Proposal_Status SET DwgRemark = 'DCR Cell$#$Plot area checked$:$01/03/2024$($Scrutiny done$)$<br>' WHERE ProposalID = 1331;")
        ' The page carries the proposal's message id and status as data parameters for its grid.
        b.Get("AutoDCRFiles.aspx?iPID=1331&iID=1331")
        Assert.Contains("Data_Param_MessageID=""1331""", b.Html)
        Assert.Contains("Data_Param_DwgSubStatus=""7""", b.Html)
        ' noChkExtention 0 asks for the drawing list filtered by extension.
        Dim oArgs As New Dictionary(Of String, String) From {{"MessageID", "1331"}, {"iProposalID", "1331"}, {"DwgSubStatus", "7"}, {"noChkExtention", "0"}}
        ' The service's markup is decoded before searching, so attribute quotes can be matched
        ' literally.
        Dim sGrid As String = WebUtility.HtmlDecode(b.Post("DataServices/AutoDCR.asmx/GetAutoDCRDetails", oArgs))
        Assert.Contains("AttachFileName=""plan1331.dwg""", sGrid)
        Assert.Contains("EngineerName=""Demo Architect""", sGrid)
        ' The check.gif image appears in the drawing's row.
        Assert.Contains("check.gif", sGrid)
        ' With the extension check on, the PDF is left out.
        Assert.DoesNotContain("notes1331.pdf", sGrid)
        oArgs("noChkExtention") = "1"
        ' With noChkExtention 1, the PDF is listed too.
        Assert.Contains("AttachFileName=""notes1331.pdf""", WebUtility.HtmlDecode(b.Post("DataServices/AutoDCR.asmx/GetAutoDCRDetails", oArgs)))

        ' The remarks grid splits the stored DwgRemark on its markers: the text before $#$ becomes
        ' Workflow, between $#$ and $:$ Workflow1, and between $($ and $)$ WorkedDate. The text
        ' between $:$ and $($ is not checked.
        sGrid = WebUtility.HtmlDecode(b.Post("DataServices/DCRCell.asmx/GetDCRCellDetails", New Dictionary(Of String, String) From {{"ProposalID", "1331"}}))
        Assert.Contains("Workflow=""DCR Cell""", sGrid)
        Assert.Contains("Workflow1=""Plot area checked""", sGrid)
        Assert.Contains("WorkedDate=""Scrutiny done""", sGrid)
        ' The discretions the AutoDCR import saved, with the officers of the designation to approve them.
        oSite.Query("INSERT INTO LORRETORDiscretion (ProposalID, DiscretionName, Description, Required, Proposed, Status) VALUES (1331, 'Front margin', 'Front margin relaxed', '3.0', '2.5', 1)")
        ' Designation 9 selects which officers are offered to approve the discretion.
        sGrid = WebUtility.HtmlDecode(b.Post("DataServices/DCRCell.asmx/LoadDiscretions", New Dictionary(Of String, String) From {{"iProposalID", "1331"}, {"iDesignationID", "9"}}))
        ' The saved discretion comes back with name, description, required and proposed values, in
        ' that attribute order.
        Assert.Contains("DN=""Front margin"" DSP=""Front margin relaxed"" REQ=""3.0"" P=""2.5""", sGrid)
        ' The approver choices start with an empty entry, then the officer, with keys in the same
        ' order.
        Assert.Contains("AAEnum=""|Executive Engineer"" AAEnumKeys=""|9""", sGrid)
    End Sub
    <Fact>
    Public Sub OccupancyWorkbenchHandsOffToTheRunner()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        ' State 2 is the state at which this page offers the PreDCR hand-off.
        Dim sFolder As String = AddProposal(1341, 2)
        b.Get("ViewDcrCellOccupny.aspx?iID=1341&iProposalID=1341&mode=1&DrawingState=2&FlowId=0&Scrutiny=1")
        Assert.Equal("", b.TextOf("lblerror"))
        ' The hidden message id is filled from the iID in the query.
        Assert.Equal("1341", b.ValueOf("hidMsgID"))
        Ajax(b, "Predcr")
        Assert.Equal(HttpStatusCode.Redirect, b.Status)
        ' Exe is PREDCR here, and this page's query has no iPriorityFlag.
        Assert.Equal("http://127.0.0.1/AutoDCR/Run.aspx?MessageId=1341&Exe=PREDCR&mode=1&DrawingState=2&FlowId=0&iBack=0&Scrutiny=1", b.Location)
        Assert.True(File.Exists(Path.Combine(sFolder, "Data.xml")))
        ' As on ViewDcrCell, the hand-off writes Data.xml and one backup-history row.
        Assert.Equal("1", oSite.Query("SELECT COUNT(*) FROM BP_BackupHistory WHERE ProposalId = 1341"))
    End Sub
    <Fact>
    Public Sub CertificateIsTakenOnlyForAnApprovedFileAndTheOldOneArchived()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        ' State 8 and a file number, so SetFileUpload can find the proposal.
        Dim sFolder As String = AddProposal(1351, 8, "DMC/BP/1351")
        b.Get("SetFileUpload.aspx")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "GetFileData"}, {"txtFileno", "DMC/BP/1351"}})
        Dim sFound As String = b.Html
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkbtnUploadCertificate"}, {"hidCertificateFilePath", PutUpload("cert1.pdf", "%PDF-1 first")}})
        ' The message is still in state 1 from AddProposal, so the certificate is refused.
        Assert.Contains("File not Approved", b.Html)
        ' The refusal leaves no certificate folder behind.
        Assert.False(Directory.Exists(Path.Combine(sFolder, "DevelopmentCertificate")))

        ' Approved: the certificate goes to DevelopmentCertificate, a second one archives the first in History.
        oSite.Query("UPDATE Message SET State = 3 WHERE MsgId = 1351")
        b.Html = sFound
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkbtnUploadCertificate"}, {"hidCertificateFilePath", PutUpload("cert1.pdf", "%PDF-1 first")}})
        ' Once the message state is 3, the certificate is accepted.
        Assert.Contains("file Uploaded Successfully", b.Html)
        b.Html = sFound
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkbtnUploadCertificate"}, {"hidCertificateFilePath", PutUpload("cert2.pdf", "%PDF-1 second")}})
        Assert.Contains("file Uploaded Successfully", b.Html)
        ' The second certificate moves the first into History, so exactly one file is there,
        ' holding the first's content.
        Dim aHistory As String() = Directory.GetFiles(Path.Combine(sFolder, "History"))
        Assert.Single(aHistory)
        Assert.Equal("%PDF-1 first", File.ReadAllText(aHistory(0)))
        b.Html = sFound
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkbtnDownloadCertificate"}})
        ' The download serves the newest certificate.
        Assert.Equal("%PDF-1 second", b.Html)

        ' The approved drawing PDF goes beside Data.xml under the file number; the workbench offers it.
        b.Html = sFound
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkbtnUploadPdf"}, {"hidUploadPdfFilePath", PutUpload("approved.pdf", "%PDF-1 approved")}})
        Assert.Contains("file Uploaded Successfully", b.Html)
        ' The file name is the file number with "/" replaced by "_" and .PDF appended: DMC/BP/1351
        ' becomes DMC_BP_1351.PDF.
        Assert.Equal("%PDF-1 approved", File.ReadAllText(Path.Combine(sFolder, "DMC_BP_1351.PDF")))
        b.Get("ViewDcrCell.aspx?iID=1351&mode=1&DrawingState=8&FlowId=0&Scrutiny=1")
        Ajax(b, "DownloadPDF")
        ' The workbench's DownloadPDF points at that same file.
        Assert.Matches("clkDownload\(1,'[^']*DMC_BP_1351\.PDF'\)", b.Html)
    End Sub
    <Fact>
    Public Sub SanctionSavesTheRunnersDataXmlUnlessTheFileIsApproved()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        Dim sFolder As String = AddProposal(1361, 2, "DMC/BP/1361")
        ' The AutoDCR runner has written its results into the proposal's Data.xml.
        File.WriteAllText(Path.Combine(sFolder, "Data.xml"), "<INWARDINFO><PLOT_DETAILS><PLOT_USE>Commercial</PLOT_USE><GROSS_PLOT_AREA>800</GROSS_PLOT_AREA></PLOT_DETAILS>" &
            "<SANCTIONS_DETAILS><FLOORWISEBLDGDETAILS><FLOOR Name=""Ground Floor""><BUILDING Name=""Wing A"" FloorTotFSIArea=""150.5"" FloorBuiltupArea=""160.25"" />" &
            "<BUILDING Name=""Wing B"" FloorTotFSIArea=""90"" FloorBuiltupArea=""95"" Height=""12"" /></FLOOR></FLOORWISEBLDGDETAILS></SANCTIONS_DETAILS></INWARDINFO>")
        b.Get("SetFileUpload.aspx")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "GetFileData"}, {"txtFileno", "DMC/BP/1361"}})
        ' sFound is captured before the approval, so the Sanction post below comes from the found
        ' page.
        Dim sFound As String = b.Html
        ' Approving the message first makes the Sanction command refuse.
        oSite.Query("UPDATE Message SET State = 3 WHERE MsgId = 1361")
        Ajax(b, "Sanction")
        Assert.Contains("File is Already Approved", b.Html)
        ' The refusal saves no floor rows.
        Assert.Equal("0", oSite.Query("SELECT COUNT(*) FROM B_FloorWiseBuildDetails WHERE ProposalId = 1361"))
        ' Back to state 1, so the same command is allowed.
        oSite.Query("UPDATE Message SET State = 1 WHERE MsgId = 1361")
        b.Html = sFound
        Ajax(b, "Sanction")
        ' A later building with an attribute the first lacks is saved as well.
        Assert.Equal("Ground Floor|Wing A|150.5|160.25" & vbLf & "Ground Floor|Wing B|90.0|95.0", oSite.Query("SELECT FloorName || '|' || BuildingName || '|' || FloorFSI || '|' || FloorBUArea FROM B_FloorWiseBuildDetails WHERE ProposalId = 1361 ORDER BY BuildingName"))
        Assert.Equal("Commercial|800.0", oSite.Query("SELECT BuildingUseGroup || '|' || GrossPlotAreaMini FROM LORRETORPreviousSanctionData WHERE ProposalID = 1361"))
        ' A successful sanction sets DwgSubStatus to 4.
        Assert.Equal("4", oSite.Query("SELECT DwgSubStatus FROM BP_Proposal_Status WHERE ProposalID = 1361"))

        ' A save that fails shows its error and neither drops the sanction data nor sends the drawing back.
        b.Html = sFound
        ' Drawing names and paths are each joined by "$$$", with hidAttachId 0; this save ends in
        ' an error shown in lblError.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkSave"}, {"hidAllName", "plan.dwg$$$elev.dwg"}, {"hidAllPath", "\Doc\DocDepo\plan.dwg$$$\Doc\DocDepo\elev.dwg"}, {"hidAttachId", "0"}})
        Assert.NotEqual("", b.TextOf("lblError"))
        ' One query checks both at once: the sanction row is still there (count 1) and the status
        ' is still 4.
        Assert.Equal("1|4", oSite.Query("SELECT COUNT(*) || '|' || (SELECT DwgSubStatus FROM BP_Proposal_Status WHERE ProposalID = 1361) FROM LORRETORPreviousSanctionData WHERE ProposalID = 1361"))

        ' Saving the file for a new run drops that sanction data, resets Data.xml and sends the drawing back to conversion.
        b.Html = sFound
        ' A save without those fields is the new-run save.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "lnkSave"}})
        Assert.Equal("0", oSite.Query("SELECT COUNT(*) FROM LORRETORPreviousSanctionData WHERE ProposalID = 1361"))
        ' The drawing goes back to status 1.
        Assert.Equal("1", oSite.Query("SELECT DwgSubStatus FROM BP_Proposal_Status WHERE ProposalID = 1361"))
        ' CheckList1 on the annexure row is set to 1.
        Assert.Equal("1", oSite.Query("SELECT CheckList1 FROM B_Project_AnnexureA2 WHERE ProposalID = 1361"))
        ' Data.xml is rewritten without the runner's SANCTIONS_DETAILS.
        Assert.DoesNotContain("SANCTIONS_DETAILS", File.ReadAllText(Path.Combine(sFolder, "Data.xml")))
    End Sub

    <Fact>
    Public Sub WorkbenchShowsEachRemarkWithItsOwnSendersDesignation()
        AddProposal(1381, 2)
        ' Four remarks in date order from senders 7, 1381, 99999 and 7. Expert 1381's name
        ' contains "$", and its designation 999 is given no name.
        oSite.Query("INSERT INTO Expert (ExpertID, Name, DesignationID, OfficeID, OrgId) VALUES (1381, 'Former$Officer', 999, 1, 1);" &
            "INSERT INTO VMsgFlow (MsgId, InwardDate, MsgFlowSrcClsId, MsgFlowSrcId, Remarks) VALUES (1381, '2024-03-06 10:00:00', 5, 7, 'Site plan unclear');" &
            "INSERT INTO VMsgFlow (MsgId, InwardDate, MsgFlowSrcClsId, MsgFlowSrcId, Remarks) VALUES (1381, '2024-03-07 10:00:00', 5, 1381, 'Checked again');" &
            "INSERT INTO VMsgFlow (MsgId, InwardDate, MsgFlowSrcClsId, MsgFlowSrcId, Remarks) VALUES (1381, '2024-03-08 10:00:00', 5, 99999, 'Sent on');" &
            "INSERT INTO VMsgFlow (MsgId, InwardDate, MsgFlowSrcClsId, MsgFlowSrcId, Remarks) VALUES (1381, '2024-03-09 10:00:00', 5, 7, 'Checked once more');")
        Dim b As New Browser(oSite)
        b.Login("dcr")
        b.Get("ViewDcrCell.aspx?iID=1381&mode=1&DrawingState=2&FlowId=0&Scrutiny=1")
        ' Row 0, column 2 shows sender 7's designation in parentheses.
        Assert.Equal("(Zonal Building Clerk)", b.ValueOf("fpsUserRemarks_r0c2"))
        ' The "$" in the stored name is shown as a space.
        Assert.Equal("Former Officer", b.ValueOf("fpsUserRemarks_r1c0"))
        ' With no designation name found, only the parentheses remain.
        Assert.Equal("()", b.ValueOf("fpsUserRemarks_r1c2"))
        ' A sender who is no expert leaves his row's name empty; the rows after it still show theirs.
        Assert.Equal("Sent on", b.ValueOf("fpsUserRemarks_r2c5"))
        ' Sender 7 gets its designation again in row 3, so no value carries over from the row
        ' before.
        Assert.Equal("(Zonal Building Clerk)", b.ValueOf("fpsUserRemarks_r3c2"))
    End Sub

    <Fact>
    Public Sub WorkbenchListsAPaidChallanThatHasNoReceiptAndTheChallansAfterIt()
        AddProposal(1391, 2)
        ' Two challans of the same type: the first paid (PaymentStatus 1, 2500) and the second
        ' unpaid (0, 700).
        oSite.Query("INSERT INTO B_ProposalChallans (ProposalID, ChallanNo, ChallanType, ChallanStatus, PaymentStatus, TotalAmountByAuthority) VALUES (1391, 'CH/1391/1', 3, 1, 1, 2500);" &
            "INSERT INTO B_ProposalChallans (ProposalID, ChallanNo, ChallanType, ChallanStatus, PaymentStatus, TotalAmountByAuthority) VALUES (1391, 'CH/1391/2', 3, 1, 0, 700);")
        Dim b As New Browser(oSite)
        b.Login("dcr")
        b.Get("ViewDcrCell.aspx?iID=1391&mode=1&DrawingState=2&FlowId=0&Scrutiny=1")
        ' The page loads the challans without an error.
        Assert.Equal("", b.TextOf("lblerror"))
        ' The paid status text is lowercase "paid", while the unpaid one is capitalised.
        Assert.Equal("paid", b.ValueOf("fpChallanInformation_r0c3"))
        Assert.Equal("Unpaid", b.ValueOf("fpChallanInformation_r1c3"))
        ' Column 4 shows TotalAmountByAuthority for the unpaid challan.
        Assert.Equal("700", b.ValueOf("fpChallanInformation_r1c4"))
    End Sub
End Class
