Imports System.IO

''' <summary>Viewing a proposal (ViewProposal and the views of the follow-on applications, CommonDetails).</summary>
Public Class ProposalViewTests
    Implements IClassFixture(Of Site)
    ''' <summary>
    ''' One fixture instance is shared by every test in this class, so each test seeds its own
    ''' proposal id (78 to 89) and reads back only rows of that id.
    ''' </summary>
    Private ReadOnly oSite As Site

    ''' <summary>
    ''' xUnit passes the class fixture in here; the tests reach the site's data folder, database and
    ''' pages only through it.
    ''' </summary>
    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    ''' <summary>A second proposal of the demo architect, its message and folder, as the proposal pages write them.</summary>
    Private Function NewProposal(ByVal iId As Integer) As String
        ' Seeds the project row and the message row under the same id, so tests can query Message
        ' by MsgId = iId. Its folder is DMC_TMP_<id>, which tests use for upload paths. INSERT OR
        ' IGNORE makes a second call with the same id leave the existing rows unchanged.
        oSite.Query("INSERT OR IGNORE INTO B_ProjectDetails (ProposalId, DocId, TempNo, FolderPath, ProposalDate, ApplicantId, CaseType, CreatedOfficeId, OwnerName) " &
                    "VALUES (" & iId & ", " & iId & ", 'TMP/" & iId & "', 'DMC_TMP_" & iId & "', '2024-02-01 10:00:00', 1, 1, 1, 'Owner " & iId & "');" &
                    "INSERT OR IGNORE INTO Message (MsgId, State, MsgSrcClsId, MsgSrcId) VALUES (" & iId & ", 1, 5, 1);")
        ' For 81 this gives "ViewProposal.aspx?iID=81&mode=1&FlowId=0"; callers add parameters
        ' with a leading "&".
        Return "ViewProposal.aspx?iID=" & iId & "&mode=1&FlowId=0"
    End Function

    ''' <summary>
    ''' Writes a file below DataFolder/UploadedFiles, where the pages read attachments; sRelative
    ''' may use forward slashes, as the callers do.
    ''' </summary>
    Private Sub WriteUpload(ByVal sRelative As String, ByVal sContent As String)
        Dim sFile = Path.Combine(oSite.DataFolder, "UploadedFiles", sRelative)
        ' File.WriteAllText does not create missing folders, so the nested folders such as
        ' Doc/DocDepo or Proposal/DMC_TMP_<id> are made first.
        Directory.CreateDirectory(Path.GetDirectoryName(sFile))
        File.WriteAllText(sFile, sContent)
    End Sub

    <Fact>
    Public Sub SingleWindowReceivesTheDocumentsBeforeSavingTheChecklist()
        Dim sUrl = NewProposal(81)
        Dim b As New Browser(oSite)
        b.Login("sw")
        ' The sError parameter is echoed into the page HTML-encoded, so the "<" in the text is
        ' looked for as "&lt;".
        b.Get(sUrl & "&sError=Plot area < 100")
        Assert.Contains("Plot area &lt; 100", b.Html)
        b.Get(sUrl)
        ' The state the page gives the single-window login; the architect sees 3 and the clerk 2
        ' in the next test.
        Assert.Equal("1", b.ValueOf("hidDocumentState"))
        Assert.NotNull(b.ValueOf("btnConfirmFile"))
        ' Saving before the hard copies are received is refused.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Save"}})
        Assert.Equal("Please Receive Hard copies.", b.TextOf("lblerror"))
        ' The date is posted as day/month/year: "05/03/2024" is stored as 2024-03-05 and shown as
        ' "5/3/2024".
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "btnConfirm"}, {"txtProposalRecDate", "05/03/2024"}, {"hidDate", "05/03/2024"}})
        Assert.Equal("Documents Received!", b.TextOf("lblerror"))
        Assert.Equal("5/3/2024", b.TextOf("lblDate"))
        ' The two columns are compared as one string joined by "|": sub-status 1 and the date part
        ' of the receive date.
        Assert.Equal("1|2024-03-05", oSite.Query("SELECT DocSubStatus, substr(DocReceiveDate, 1, 10) FROM BP_Proposal_Status WHERE ProposalID = 81"))
        ' With the hard copies now received, the same Save that was refused above goes through.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Save"}})
        Assert.Equal("Documents Updated!", b.TextOf("lblerror"))
        ' A later view shows the receipt date and no confirm button.
        b.Get(sUrl)
        Assert.Equal("5/3/2024", b.TextOf("lblDate"))
        ' Once a receive date is stored, the confirm button is no longer rendered.
        Assert.Null(b.ValueOf("btnConfirmFile"))
    End Sub

    <Fact>
    Public Sub ArchitectTicksTheChecklistThatTheClerkVerifies()
        Dim sUrl = NewProposal(82)
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get(sUrl)
        ' The architect's view state; here the attached boxes can be ticked.
        Assert.Equal("3", b.ValueOf("hidDocumentState"))
        ' The "$a" boxes are the attached column. Unticked boxes are not posted by a browser, so
        ' only documents 1 and 4 are sent as "on".
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Save"}, {"DocumentChecklistMandatory$a1", "on"}, {"DocumentChecklistOptional$a4", "on"}})
        Assert.Equal("Documents Saved!", b.TextOf("lblerror"))
        ' One row per checklist document, id and attached flag: 1 and 4 ticked, 2 and 3 stored as
        ' 0.
        Assert.Equal("1,1|2,0|3,0|4,1", oSite.Query("SELECT group_concat(DocumentID || ',' || AttachedFlag, '|') FROM (SELECT * FROM NT_DocumentChecklist WHERE ProposalID = 82 ORDER BY DocumentID)"))
        Dim o As New Browser(oSite)
        o.Login("zbc")
        o.Get(sUrl)
        ' The clerk sees the architect's ticks read-only; a disabled box is not posted, which is
        ' why the attached flags are unchanged by the clerk's saves below.
        Assert.Matches("name=""DocumentChecklistMandatory\$a1"" checked=""checked"" disabled=""disabled""", o.Html)
        Assert.Matches("name=""DocumentChecklistMandatory\$a2"" disabled=""disabled""", o.Html)
        ' The clerk verifies documents, once the hard copies are received, in the verified column he is shown.
        Assert.Equal("2", o.ValueOf("hidDocumentState"))
        Assert.Equal("Verify Documents", o.ValueOf("btnSave1"))
        ' Seeding a status row with DocSubStatus 1 stands for the hard copies being received
        ' before the clerk verifies.
        oSite.Query("INSERT INTO BP_Proposal_Status (ProposalID, MsgID, DocSubStatus) VALUES (82, 82, 1)")
        ' The column list in sDocVisibleColumn decides which checklist columns the page renders;
        ' with it, the "$v" verified boxes can be posted.
        o.Get(sUrl & "&sDocVisibleColumn=0,1,2,4")
        o.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Save"}, {"DocumentChecklistMandatory$v1", "on"}})
        Assert.Equal("Documents Updated!", o.TextOf("lblerror"))
        ' Only document 1 is verified; the attached flags from the architect's save are kept.
        Assert.Equal("1,1,1|2,0,0|3,0,0|4,1,0", oSite.Query("SELECT group_concat(DocumentID || ',' || AttachedFlag || ',' || VerifiedFlag, '|') FROM (SELECT * FROM NT_DocumentChecklist WHERE ProposalID = 82 ORDER BY DocumentID)"))
        ' Saved without the verified column, the ticks stay.
        o.Get(sUrl)
        ' Nothing is ticked in this post, yet the verified flags stay as they were, because the
        ' verified column is not on this page.
        o.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Save"}})
        Assert.Equal("1,1,1|2,0,0|3,0,0|4,1,0", oSite.Query("SELECT group_concat(DocumentID || ',' || AttachedFlag || ',' || VerifiedFlag, '|') FROM (SELECT * FROM NT_DocumentChecklist WHERE ProposalID = 82 ORDER BY DocumentID)"))
    End Sub

    <Fact>
    Public Sub ArchitectReattachesDrawingsThatAnOfficerDownloads()
        Dim sUrl = NewProposal(83)
        ' Two drawings in the deposit folder; the third name posted below, old.dwg, has no file
        ' and is already attached.
        WriteUpload("Doc/DocDepo/plan83.dwg", "PLAN")
        WriteUpload("Doc/DocDepo/elev83.dwg", "ELEVATION")
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get(sUrl)
        Assert.Contains("AttachFile_Grid.aspx?iMessageId=83", b.ValueOf("ifrmAttachment", "src"))
        ' The three hidden fields are parallel lists split on "$$$"; an attach id of 0 marks a new
        ' file, a non-zero id one already attached.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "btnSaveDwg"},
            {"hidAllName", "plan83.dwg$$$elev83.dwg$$$old.dwg"}, {"hidAllPath", "\Doc\DocDepo\plan83.dwg$$$\Doc\DocDepo\elev83.dwg$$$\Doc\DocDepo\old.dwg"}, {"hidAttachId", "0$$$0$$$7"}})
        ' Each new file is its own attachment; the one already attached (id 7) is not added again.
        Assert.Equal("plan83.dwg,1|elev83.dwg,2", oSite.Query("SELECT group_concat(AttachedFileName || ',' || AttachOrder, '|') FROM (SELECT * FROM Attachment WHERE MsgId = 83 ORDER BY AttachID)"))
        ' The message now carries designation 1, a last attach order of 2 (the two new
        ' attachments) and source 1.
        Assert.Equal("1|2|1", oSite.Query("SELECT CurrentDesignationID, LastAttachOrder, MsgSrcId FROM Message WHERE MsgId = 83"))
        ' The proposal's folder is made and the drawings are copied into it.
        Assert.True(File.Exists(Path.Combine(oSite.DataFolder, "UploadedFiles/Proposal/DMC_TMP_83/plan83.dwg")))
        Dim o As New Browser(oSite)
        o.Login("bi")
        ' VisibleToolBar=STATUS opens the view with the attachment list for the building
        ' inspector.
        o.Get(sUrl & "&VisibleToolBar=STATUS")
        ' In this list elev83.dwg has index 0 and plan83.dwg index 1, the reverse of the attach
        ' order.
        Assert.Contains("<a href=""javascript:Download(0)"" target=""_self"">elev83.dwg</a>", o.Html)
        Assert.Equal("Demo Architect", o.ValueOf("fpAttachment_r1c4"))
        ' hidFileNo picks the file by its index in the list, so 1 downloads plan83.dwg and the
        ' response body is the raw file text.
        o.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Attached"}, {"hidFileNo", "1"}})
        Assert.Equal("PLAN", o.Html)
        ' A drawing whose file is gone is reported.
        File.Delete(Path.Combine(oSite.DataFolder, "UploadedFiles/Doc/DocDepo/elev83.dwg"))
        File.Delete(Path.Combine(oSite.DataFolder, "UploadedFiles/Proposal/DMC_TMP_83/elev83.dwg"))
        o.Get(sUrl & "&VisibleToolBar=STATUS")
        ' Index 0 is elev83.dwg, now without a file.
        o.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Attached"}, {"hidFileNo", "0"}})
        Assert.Equal("File Does not Exist!", o.TextOf("lblerror"))
    End Sub

    <Fact>
    Public Sub ChecklistDocumentDownloadsFromItsList()
        Dim sUrl = NewProposal(84)
        WriteUpload("Proposal/DMC_TMP_84/deed.pdf", "DEED")
        ' An explicit AttachID lets the page's DocDownload(8401) link and the posted row id be
        ' checked against the same known value.
        oSite.Query("INSERT INTO NT_DocumentAttachment (AttachID, DocumentId, ProposalID, AttachedFileName, AttachedOn, AttachmentPath, Extension) " &
                    "VALUES (8401, 1, 84, 'deed.pdf', '2024-02-02', '\Proposal\DMC_TMP_84\deed.pdf', '.pdf')")
        Dim b As New Browser(oSite)
        b.Login("zbc")
        b.Get(sUrl)
        Assert.Contains("DocDownload(8401)", b.Html)
        ' The row id picks the checklist attachment; the response body is the file content.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "DocAttachedxyz"}, {"hidDocAttachRowID", "8401"}, {"hidFindDocIsMorO", "1"}})
        Assert.Equal("DEED", b.Html)
    End Sub

    <Fact>
    Public Sub RemarksHistoryDcrRemarksAndChallansFillTheirTabs()
        Dim sUrl = NewProposal(85)
        Dim b As New Browser(oSite)
        b.Login("ee")
        b.Get(sUrl)
        ' Before any rows are seeded the page shows its empty texts and renders no rejection grid.
        Assert.Equal("No User Remarks", b.TextOf("lblRemarks"))
        Assert.Null(b.ValueOf("FpRejectionRemarks", "id"))
        ' No challan: no payment tab.
        Assert.Null(b.ValueOf("Tab5", "id"))
        Assert.NotNull(b.ValueOf("Tab4", "id"))
        ' Three remarks in date order; the middle one comes from sender 99999, and the later
        ' assertions show the remark after it still lands in row 2.
        oSite.Query("INSERT INTO VMsgFlow (MsgId, InwardDate, MsgFlowSrcClsId, MsgFlowSrcId, Remarks) VALUES (85, '2024-03-06 10:00:00', 5, 7, 'Site plan unclear');" &
                    "INSERT INTO VMsgFlow (MsgId, InwardDate, MsgFlowSrcClsId, MsgFlowSrcId, Remarks) VALUES (85, '2024-03-07 10:00:00', 5, 99999, 'Sent on');" &
                    "INSERT INTO VMsgFlow (MsgId, InwardDate, MsgFlowSrcClsId, MsgFlowSrcId, Remarks) VALUES (85, '2024-03-08 10:00:00', 5, 7, 'Site plan checked');" &
                    "INSERT INTO BP_Proposal_StatusHistory (ProposalID, RejectedBy, RejectionDate, DocSubStatus, DwgSubStatus, SiteSubStatus, DocRemarks, DwgRemarks, SiteVisitRemarks, OtherRemarks) " &
                    "VALUES (85, 7, '2024-03-07', 2, 12, 1, 'Sale deed missing', 'Setback short', 'Plot not found', 'Resubmit');" &
                    "INSERT INTO BP_Proposal_Status (ProposalID, MsgID, DwgRemark) VALUES (85, 85, 'Plot$#$Area$:$500$($SD$)$<br>');" &
                    "INSERT INTO B_ProposalChallans (ProposalID, ChallanNo, ChallanType, ChallanStatus, PaymentStatus, TotalAmountByAuthority) VALUES (85, 'CH/85', 3, 1, 0, 2500);")
        b.Get(sUrl)
        ' Sender 7 of the first remark is shown with the clerk's name in column 0 and his
        ' designation in brackets in column 2.
        Assert.Equal("Demo Zonal Building Clerk", b.ValueOf("fpsUserRemarks_r0c0"))
        Assert.Equal("(Zonal Building Clerk)", b.ValueOf("fpsUserRemarks_r0c2"))
        Assert.Equal("Site plan unclear", b.ValueOf("fpsUserRemarks_r0c5"))
        Assert.Equal("Site plan checked", b.ValueOf("fpsUserRemarks_r2c5"))
        ' One rejection row: columns 1, 3 and 5 show the drawing, document and site-visit statuses
        ' as text, column 7 the other remarks.
        Assert.Equal("Failed In Rules", b.ValueOf("FpRejectionRemarks_r0c1"))
        Assert.Equal("Document Not Valid", b.ValueOf("FpRejectionRemarks_r0c3"))
        Assert.Equal("Sitevisit Rejected", b.ValueOf("FpRejectionRemarks_r0c5"))
        Assert.Equal("Resubmit", b.ValueOf("FpRejectionRemarks_r0c7"))
        Assert.Equal("Area", b.ValueOf("fpDCRRemark_r0c2"))
        Assert.Equal("SD", b.ValueOf("fpDCRRemark_r0c6"))
        ' Once a challan exists for the proposal, the payment tab is rendered.
        Assert.NotNull(b.ValueOf("Tab5", "id"))
        Assert.Equal("CH/85", b.ValueOf("fpChallanInformation_r0c1"))
        ' PaymentStatus 0 is shown as "Unpaid".
        Assert.Equal("Unpaid", b.ValueOf("fpChallanInformation_r0c3"))
    End Sub

    <Fact>
    Public Sub FillSubUseListsTheSubUsesOfAUse()
        Dim b As New Browser(oSite)
        b.Login("arch")
        ' The JSON text lists the options joined by "|", starting with a "Select" entry.
        Assert.Contains("|Select|Shops|Offices", b.GetJson("ViewProposal.aspx/fillSubUse?parentId=2&isOne=false"))
        ' isOne asks for the sub-uses of use 1 whatever the parent.
        Assert.Contains("|Select|Single Family Dwelling", b.GetJson("ViewProposal.aspx/fillSubUse?parentId=2&isOne=true"))
    End Sub

    ''' <summary>
    ''' Runs once for each follow-on page, each with its own proposal id so the shared fixture keeps
    ''' their rows apart.
    ''' </summary>
    <Theory>
    <InlineData("ViewProposalCCExtension.aspx", 86)>
    <InlineData("ViewProposalCC.aspx", 87)>
    <InlineData("ViewProposalProgress.aspx", 88)>
    <InlineData("ViewProposalOccupancy.aspx", 89)>
    Public Sub FollowOnApplicationViewReceivesSavesReattachesAndDownloads(ByVal sPage As String, ByVal iId As Integer)
        NewProposal(iId)
        ' Linking to demo proposal 1 as the parent makes this a follow-on application.
        oSite.Query("UPDATE B_ProjectDetails SET ParentProposalId = 1 WHERE ProposalId = " & iId)
        Dim sUrl = sPage & "?iID=" & iId & "&mode=1&FlowId=0"
        WriteUpload("Doc/DocDepo/plan" & iId & ".dwg", "PLAN" & iId)
        WriteUpload("Doc/DocDepo/elev" & iId & ".dwg", "ELEV" & iId)
        WriteUpload("Proposal/DMC_TMP_" & iId & "/deed.pdf", "DEED" & iId)
        ' No AttachID is given here, so the test reads back the generated id when it posts the
        ' download.
        oSite.Query("INSERT INTO NT_DocumentAttachment (DocumentId, ProposalID, AttachedFileName, AttachedOn, AttachmentPath, Extension) " &
                    "VALUES (1, " & iId & ", 'deed.pdf', '2024-02-02', '\Proposal\DMC_TMP_" & iId & "\deed.pdf', '.pdf')")
        Dim b As New Browser(oSite)
        b.Login("sw")
        b.Get(sUrl & "&sError=Plot area < 100")
        Assert.Contains("Plot area &lt; 100", b.Html)
        b.Get(sUrl)
        Assert.Equal("1", b.ValueOf("hidDocumentState"))
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Save"}})
        ' Only the end of the refusal text is checked.
        Assert.EndsWith("Hard copies.", b.TextOf("lblerror"))
        ' Only hidDate is posted here; it alone is enough for the page to record and show the
        ' receive date.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "btnConfirm"}, {"hidDate", "05/03/2024"}})
        Assert.Equal("5/3/2024", b.TextOf("lblDate"))
        Assert.Equal("1", oSite.Query("SELECT DocSubStatus FROM BP_Proposal_Status WHERE ProposalID = " & iId))
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Save"}})
        Assert.Equal("Documents Updated!", b.TextOf("lblerror"))
        Dim a As New Browser(oSite)
        a.Login("arch")
        a.Get(sUrl)
        a.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "btnSaveDwg"},
            {"hidAllName", "plan" & iId & ".dwg$$$elev" & iId & ".dwg"}, {"hidAllPath", "\Doc\DocDepo\plan" & iId & ".dwg$$$\Doc\DocDepo\elev" & iId & ".dwg"}, {"hidAttachId", "0$$$0"}})
        ' A successful drawing save leaves the message label empty on these pages.
        Assert.Equal("", a.TextOf("lblerror"))
        ' The message is now with the architect's designation.
        Assert.Equal("1", oSite.Query("SELECT CurrentDesignationID FROM Message WHERE MsgId = " & iId))
        ' Both drawings are recorded as attached by user 1.
        Assert.Equal("plan" & iId & ".dwg,1|elev" & iId & ".dwg,1", oSite.Query("SELECT group_concat(AttachedFileName || ',' || AttachedBy, '|') FROM (SELECT * FROM Attachment WHERE MsgId = " & iId & " ORDER BY AttachID)"))
        ' A remark whose sender is no expert is listed, and so is the one after it.
        oSite.Query("INSERT INTO VMsgFlow (MsgId, InwardDate, MsgFlowSrcClsId, MsgFlowSrcId, Remarks) VALUES (" & iId & ", '2024-03-06 10:00:00', 5, 99999, 'Sent on');" &
                    "INSERT INTO VMsgFlow (MsgId, InwardDate, MsgFlowSrcClsId, MsgFlowSrcId, Remarks) VALUES (" & iId & ", '2024-03-07 10:00:00', 5, 7, 'Site plan checked');")
        Dim o As New Browser(oSite)
        o.Login("bi")
        o.Get(sUrl & "&VisibleToolBar=STATUS")
        Assert.Contains("Site plan checked", o.Html)
        Assert.Equal("Demo Architect", o.ValueOf("fpAttachment_r0c4"))
        o.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Attached"}, {"hidFileNo", "1"}})
        Assert.Equal("PLAN" & iId, o.Html)
        o.Get(sUrl & "&VisibleToolBar=STATUS")
        ' The attachment id generated by the insert above is read back from the table and posted
        ' as the row to download.
        o.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "DocAttachedxyz"}, {"hidDocAttachRowID", oSite.Query("SELECT AttachID FROM NT_DocumentAttachment WHERE ProposalID = " & iId)}, {"hidFindDocIsMorO", "1"}})
        Assert.Equal("DEED" & iId, o.Html)
    End Sub

    <Fact>
    Public Sub CommonDetailsShowsRemarksHistoryAndOnRequestTheDcrRemarks()
        ' Seeds proposal 80 with one remark, one rejection whose drawing remarks are empty, and a
        ' drawing remark string.
        NewProposal(80)
        oSite.Query("INSERT INTO VMsgFlow (MsgId, InwardDate, MsgFlowSrcClsId, MsgFlowSrcId, Remarks) VALUES (80, '2024-03-06 10:00:00', 5, 8, 'Setbacks checked');" &
                    "INSERT INTO BP_Proposal_StatusHistory (ProposalID, RejectedBy, RejectionDate, DocSubStatus, DwgSubStatus, DocRemarks, DwgRemarks, OtherRemarks) " &
                    "VALUES (80, 8, '2024-03-07', 0, 6, 'Deed not received', '', 'Resubmit');" &
                    "INSERT INTO BP_Proposal_Status (ProposalID, MsgID, DwgRemark) VALUES (80, 80, 'Plot$#$Area$:$500$($FIR$)$<br>');")
        Dim b As New Browser(oSite)
        b.Login("ee")
        ' CommonDetails takes the proposal id both as iID and as ProposalID.
        b.Get("CommonDetails.aspx?iID=80&ProposalID=80")
        Assert.Equal("Demo Building Inspector", b.ValueOf("fpsUserRemarks_r0c0"))
        Assert.Equal("Setbacks checked", b.ValueOf("fpsUserRemarks_r0c5"))
        ' A heading row, then one row per rejection; a status without remarks shows "-".
        Assert.Equal("Reject/Resubmit By", b.ValueOf("FpRejectionRemarks_r0c0"))
        Assert.Equal("-", b.ValueOf("FpRejectionRemarks_r1c1"))
        ' DocSubStatus 0 is shown with this text, spelled as the page writes it.
        Assert.Equal("Document Not Recieve", b.ValueOf("FpRejectionRemarks_r1c3"))
        Assert.Equal("Resubmit", b.ValueOf("FpRejectionRemarks_r1c7"))
        ' Without the scrutiny switch, the flow frame is pointed at the message's flow page and
        ' the DCR grid stays empty.
        Assert.Equal("flowPage.aspx?MessageId=80", b.ValueOf("ifrmFlow", "src"))
        Assert.Null(b.ValueOf("fpDCRRemark_r0c6"))
        ' With sShowScrutinyReportTab=yes and sHideShowTab=No the DCR remarks are filled and the
        ' flow frame gets no source.
        b.Get("CommonDetails.aspx?iID=80&ProposalID=80&sShowScrutinyReportTab=yes&sHideShowTab=No")
        Assert.Equal("FIR", b.ValueOf("fpDCRRemark_r0c6"))
        Assert.Null(b.ValueOf("ifrmFlow", "src"))
        ' With ProposalID 0 both remark lists fall back to their empty texts.
        b.Get("CommonDetails.aspx?iID=81&ProposalID=0")
        Assert.Equal("No User Remarks", b.TextOf("lblRemarks"))
        Assert.Equal("No Rejection Remarks", b.TextOf("lblRRemarks"))
    End Sub

    <Fact>
    Public Sub OpeningTheFileClaimsItsFlowExceptInOutwardMode()
        NewProposal(79)
        ' An open flow (status 0) with one active target (ResponderActive 1), as a file waiting in
        ' a user's inbox.
        oSite.Query("INSERT INTO VMsgFlow (FlowId, MsgId, InwardDate, FlowStatus) VALUES (7901, 79, '2024-03-06', 0);" &
                    "INSERT INTO VMsgFlowTarget (FlowId, TargetId, ResponderActive) VALUES (7901, 9, 1);")
        Dim b As New Browser(oSite)
        b.Login("ee")
        ' Mode 2 is the outward mode (OutwardMode unset): the flow is left as it is.
        b.Get("ViewProposal.aspx?iID=79&mode=2&FlowId=7901")
        Assert.Equal("0|1", oSite.Query("SELECT f.FlowStatus, t.ResponderActive FROM VMsgFlow f JOIN VMsgFlowTarget t ON t.FlowId = f.FlowId WHERE f.FlowId = 7901"))
        ' Opening it in mode 1 moves the flow to status 7 and the target to ResponderActive 2.
        b.Get("ViewProposal.aspx?iID=79&mode=1&FlowId=7901")
        Assert.Equal("7|2", oSite.Query("SELECT f.FlowStatus, t.ResponderActive FROM VMsgFlow f JOIN VMsgFlowTarget t ON t.FlowId = f.FlowId WHERE f.FlowId = 7901"))
    End Sub

    <Fact>
    Public Sub PlotDetailsRefreshReloadsThePlotFrame()
        Dim b As New Browser(oSite)
        b.Login("ee")
        b.Get(NewProposal(78))
        ' On first load the plot frame address carries iVal=3, HTML-encoded in the page source.
        Assert.Contains("iProposalId=78&amp;iVal=3&amp;iParentProposalId=0", b.Html)
        ' The ajax event argument is matched by its exact text, spelled "PlotDetailsRefesh".
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "PlotDetailsRefesh"}})
        ' After the refresh the frame is reloaded with iVal=0.
        Assert.Contains("PlotDetails.aspx?iProposalId=78&iVal=0&iParentProposalId=0", b.ValueOf("IframePlot", "src"))
    End Sub
End Class
