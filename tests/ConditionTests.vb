Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Xml

''' <summary>The sanction conditions of a proposal (category 1, building permission).</summary>
Public Class ConditionTests
    Implements IClassFixture(Of Site)
    ''' <summary>
    ''' The one Site fixture that xUnit shares across every test of the class through IClassFixture,
    ''' so rows saved by one test stay in the same site for the others; tests therefore assert on
    ''' fixed condition IDs, and where text must be unique they add a random suffix.
    ''' </summary>
    Private ReadOnly oSite As Site
    ' The sanctioned demo proposal and its message (Seed.ProposalAffidavits.sql)
    Private Const Query As String = "iproposalId=10&iID=10&ival=1"
    ''' <summary>
    ''' These condition texts are posted and then expected back word for word from pages, grids and
    ''' Data.xml; the calls pair them with condition IDs 2 (Construction), 3 (Occupation), 4
    ''' (RainWater) and 6 (Clearance).
    ''' </summary>
    Private Const Construction As String = "The construction shall be carried out strictly as per the approved plans."
    Private Const Occupation As String = "The building shall not be occupied before the occupancy certificate is obtained."
    Private Const RainWater As String = "Rain water harvesting shall be provided as per the building rules."
    Private Const Clearance As String = "Environmental clearance shall be obtained before the work starts."

    ''' <summary>
    ''' xUnit passes in the shared fixture instance here.
    ''' </summary>
    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    ''' <summary>
    ''' Each officer saves one row against its own version, and reading back by version must give
    ''' only that version's row, which shows that iVersion keeps the two saved sets apart.
    ''' </summary>
    <Fact>
    Public Sub MasterConditionsOfAVersionAreSavedAndListedApartFromTheOtherVersions()
        ' Two officers save the conditions of two versions of the proposal.
        For Each oVersion In {({"ee", "1"}, Occupation, "3"), ({"ce", "2"}, RainWater, "4")}
            ' Each officer gets a fresh Browser, so each login keeps its own session.
            Dim b As New Browser(oSite)
            b.Login(oVersion.Item1(0))
            ' iVersion comes from the tuple, so "ee" saves against version 1 and "ce" against
            ' version 2.
            b.Get("AddMasterConditions.aspx?iProposalID=10&iMessageID=10&iCategoryType=1&iVersion=" & oVersion.Item1(1))
            ' The grid travels as XML in the hidden field the page reads; for "ee" the row is
            ' ConditionID="3" with the Occupation text.
            Dim sXml = "<Grid><Body><B><I ConditionID=""" & oVersion.Item3 & """ ChildConditions=""" & oVersion.Item2 & """/></B></Body></Grid>"
            b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "LinkBtnSave"}, {"__EVENTARGUMENT", ""}, {"hdnGridXML", WebUtility.HtmlEncode(sXml)}})
            Assert.Contains("alert('Saved Successfully!')", b.Html)
        Next
        ' A third session logged in as "ee" reads back both versions, including the one saved by
        ' "ce".
        Dim v As New Browser(oSite)
        v.Login("ee")
        ' Only rows that carry a Delete entry are counted as saved conditions; version "1" must
        ' yield exactly {"3"}.
        Assert.Equal({"3"}, SavedRows(v, "1").Where(Function(r) r.ContainsKey("Delete")).Select(Function(r) r("ConditionID")).ToArray())
        Assert.Equal({"4"}, SavedRows(v, "2").Where(Function(r) r.ContainsKey("Delete")).Select(Function(r) r("ConditionID")).ToArray())
    End Sub

    <Fact>
    Public Sub ConditionsPickedFromTheTreeAreAttachedAndReadBack()
        Dim b As New Browser(oSite)
        b.Login("ee")
        b.Get("AddExistingCondition.aspx?" & Query)
        ' The page must reference the service that the grid is later filled from.
        Assert.Contains("AddCondition.asmx/AddConditionsInGrid", b.Html)
        ' The heading with data-value 2 is listed before any expansion, but the Clearance text
        ' under it is not yet rendered.
        Assert.Contains("<li data-value=""2"">", b.Html)
        Assert.DoesNotContain(Clearance, b.Html)
        ' Opening the heading "Environmental Clearance" lists its conditions
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RTView"}, {"__EVENTARGUMENT", "expand:1"}})
        ' The text appears only after the "expand:1" postback opens that heading.
        Assert.Contains(Clearance, b.Html)
        ' Construction gets serial number 1 and Clearance gets serial number 2.
        SaveExisting(b, {"2", Construction, "1"}, {"6", Clearance, "2"})

        ' The grid service is called directly; rows without a ConditionID key are skipped, and the
        ' expected order 2 then 6 follows the serial numbers 1 and 2.
        Dim oRows = GridRows(b.Post("DataServices/AddCondition.asmx/AddConditionsInGrid", New Dictionary(Of String, String) From {
            {"iCategoryType", "1"}, {"ProposalID", "10"}, {"CommonConditionCategory", "1"}, {"CommonConditionSubCategory", "1"},
            {"CommonConditionSubCategory_DefaultAttachment", ""}}))
        Assert.Equal({"2", "6"}, oRows.Where(Function(r) r.ContainsKey("ConditionID")).Select(Function(r) r("ConditionID")).ToArray())
        Assert.Equal(Clearance, oRows.First(Function(r) r.ContainsKey("ConditionID") AndAlso r("ConditionID") = "6")("ChildConditions"))
        ' The conditions page of the officer reads them back under their headings
        b.Get("AddResources.aspx?" & Query)
        ' Spread cells are addressed as r{row}c{col}; in column 1 each heading row comes just
        ' above its condition row, so row 0 is a heading and row 1 is its condition.
        Assert.Equal("General Conditions", b.ValueOf("fpSelectedResources_r0c1"))
        Assert.Equal(Construction, b.ValueOf("fpSelectedResources_r1c1"))
        Assert.Equal("Environmental Clearance", b.ValueOf("fpSelectedResources_r2c1"))
        Assert.Equal(Clearance, b.ValueOf("fpSelectedResources_r3c1"))
    End Sub

    <Fact>
    Public Sub ConditionsMovedIntoTheSpreadAreEditedDeletedAndSaved()
        Dim b As New Browser(oSite)
        b.Login("ee")
        b.Get("AddExistingCondition.aspx?" & Query)
        ' Only Construction is saved first, so the spread starts with a single condition under its
        ' heading.
        SaveExisting(b, {"2", Construction, "1"})
        b.Get("AddResources.aspx?" & Query)
        ' "expand:0" opens the first heading of the tree, so condition 4 can be picked from it.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RTView"}, {"__EVENTARGUMENT", "expand:0"}})
        ' Tick "Rain water harvesting" (condition 4) and move it under its heading
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "AddResources"}, {"txthidSelResID", "$4$"}})
        ' Moving condition 4 puts it at row 1 under its heading and pushes Construction down to
        ' row 2.
        Assert.Equal(RainWater, b.ValueOf("fpSelectedResources_r1c1"))
        Assert.Equal(Construction, b.ValueOf("fpSelectedResources_r2c1"))
        ' Mark the construction condition and delete it from the spread
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "fpSelectedResources"}, {"__EVENTARGUMENT", "Delete"}, {"fpSelectedResources$r2c0", "1"}})
        ' Setting the check cell c0 of row 2 and deleting removes Construction, so the
        ' Environmental Clearance heading moves up to row 2.
        Assert.Equal("Environmental Clearance", b.ValueOf("fpSelectedResources_r2c1"))
        ' Saving posts the edited cell r1c1, so condition 4 is stored with the new text and not
        ' the master text.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "save1"},
                                                          {"fpSelectedResources$r1c1", "Rain water harvesting pits shall be kept clean."}})
        Assert.Contains("alert('Saved Successfully!')", b.Html)

        ' A fresh load from the server shows that both the edit and the deletion were kept.
        b.Get("AddResources.aspx?" & Query)
        Assert.Equal("Rain water harvesting pits shall be kept clean.", b.ValueOf("fpSelectedResources_r1c1"))
        Assert.Equal("Environmental Clearance", b.ValueOf("fpSelectedResources_r2c1"))
        Dim oRows = SavedRows(b)
        ' Across all versions, only condition 4 may remain saved; condition 2 must be gone.
        Assert.Equal({"4"}, oRows.Where(Function(r) r.ContainsKey("Delete")).Select(Function(r) r("ConditionID")).ToArray())
    End Sub

    <Fact>
    Public Sub AnAdditionalConditionGoesIntoTheMasterAndOntoTheProposal()
        Dim b As New Browser(oSite)
        b.Login("ee")
        ' The six-character random suffix keeps the text unique between runs, because the Single
        ' lookup below fails on duplicates.
        Dim sText = "A tree shall be planted for every 100 sq m of plot area (" & Guid.NewGuid().ToString("N").Substring(0, 6) & ")."
        b.Get("AdditionalCondition.aspx?" & Query)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}, {"txtCondition", sText}})
        ' The label text and the opener reload confirm that the popup finished its save.
        Assert.Equal("Saved !!", b.TextOf("lblError"))
        Assert.Contains("window.opener.location.reload();", b.Html)

        ' The new master condition sits under the heading "Additional/Other" of the tree
        b.Get("AddMasterConditions.aspx?iProposalID=10&iMessageID=10&iCategoryType=1")
        ' The new master condition must appear in the tree of category 1.
        Assert.Contains(sText, b.Html)
        Dim oRows = SavedRows(b)
        ' Single fails if the text matches no row or more than one row.
        Dim oRow = oRows.Single(Function(r) r("ChildConditions") = sText)
        ' Sub-category 5 is the one the saved grid reports for an additional condition.
        Assert.Equal("5", oRow("SubCategoryType"))
        ' The ConditionID from the grid is checked against the heading recorded in
        ' ProposalConditions.
        Assert.Equal("Additional/Other", oSite.Query("SELECT CategoryName FROM ProposalConditions WHERE ConditionId = " & oRow("ConditionID")))
    End Sub

    <Fact>
    Public Sub TheFirstAdditionalConditionOfACategoryIsSavedUnderANewHeading()
        Dim b As New Browser(oSite)
        b.Login("ee")
        ' ival=2 switches to category 2, where the demo data has no additional heading yet.
        b.Get("AdditionalCondition.aspx?iproposalId=10&iID=10&ival=2")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}, {"txtCondition", "The gate shall open inwards."}})
        Assert.Equal("Saved !!", b.TextOf("lblError"))
        ' The new master row's parent must be a heading named "Additional/Other", created by this
        ' save.
        Assert.Equal("Additional/Other", oSite.Query("SELECT P.Description FROM MSTConditions C JOIN MSTConditions P ON P.ConditionID = C.ParentID WHERE C.CategoryType = 2 AND C.Description = 'The gate shall open inwards.'"))
        ' Besides the master row, exactly one row is attached to proposal 10.
        Assert.Equal("1", oSite.Query("SELECT COUNT(*) FROM ProposalConditions WHERE ProposalId = 10 AND Remarks = 'The gate shall open inwards.'"))
    End Sub

    <Fact>
    Public Sub MasterConditionsSaveOnlyRowsWithText()
        Dim b As New Browser(oSite)
        b.Login("ee")
        b.Get("AddMasterConditions.aspx?iProposalID=10&iMessageID=10&iCategoryType=1")
        ' Condition 4 is on the page before the save.
        Assert.Contains(RainWater, b.Html)
        ' Row 4 is posted with empty text next to row 3, so only row 3 should be saved.
        Dim sXml = "<Grid><Body><B><I ConditionID=""3"" ChildConditions=""" & Occupation & """/><I ConditionID=""4"" ChildConditions=""""/></B></Body></Grid>"
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "LinkBtnSave"}, {"__EVENTARGUMENT", ""}, {"hdnGridXML", WebUtility.HtmlEncode(sXml)}})
        Assert.Contains("alert('Saved Successfully!')", b.Html)
        Dim oRows = SavedRows(b)
        Assert.Equal({"3"}, oRows.Where(Function(r) r.ContainsKey("Delete")).Select(Function(r) r("ConditionID")).ToArray())
        Assert.Equal(Occupation, oRows.Single(Function(r) r.ContainsKey("Delete"))("ChildConditions"))
    End Sub

    <Fact>
    Public Sub ApprovingTheIodWritesTheApprovalNumberAndConditionsIntoDataXml()
        Dim b As New Browser(oSite)
        b.Login("ee")
        b.Get("AddExistingCondition.aspx?" & Query)
        ' Both a General condition (3) and an Environmental Clearance condition (6) are saved, so
        ' that the filter on Data.xml can be checked.
        SaveExisting(b, {"3", Occupation, "1"}, {"6", Clearance, "2"})
        b.Get("AddResources.aspx?" & Query)
        ' The "ApprovedIOD" event needs no other form values beyond the page state.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "ApprovedIOD"}})
        Assert.Equal(HttpStatusCode.OK, b.Status)
        ' The approval moves message 10 to State 3.
        Assert.Equal("3", oSite.Query("SELECT State FROM Message WHERE MsgId = 10"))

        Dim oDoc As New XmlDocument
        ' Data.xml is read from the proposal's folder under the site's data folder.
        oDoc.Load(Path.Combine(oSite.DataFolder, "UploadedFiles", "Proposal", "DMC", "2025", "FEB", "TMP_2025_0010", "NEW0", "Data.xml"))
        Assert.Equal("CC/2025/0010", oDoc.SelectSingleNode("/INWARDINFO/PROPOSAL_DETAILS/APPROVALDETAILS/APPROVAL_NO").InnerText)
        ' Only the drawing conditions (sub-category General) go into the drawing
        Dim oConditions = oDoc.SelectNodes("/INWARDINFO/PROPOSAL_DETAILS/APPROVALDETAILS/CONDITIONS/CONDITION")
        ' Two conditions were saved, but only one CONDITION node is written: the Occupation
        ' condition.
        Assert.Equal(1, oConditions.Count)
        Assert.Equal(Occupation, oConditions(0).InnerText)
    End Sub

    ''' <summary>Saves the condition grid of AddExistingCondition (rows: ConditionID, text, serial number), as its Save button does.</summary>
    Private Sub SaveExisting(ByVal b As Browser, ByVal ParamArray oRows()() As String)
        Dim sXml = "<Grid><Body><B>" & String.Join("", oRows.Select(Function(r) "<I ConditionID=""" & r(0) & """ ChildConditions=""" & r(1) &
                                                                     """ ConditionSRNo=""" & r(2) & """ AttachmentValue=""0""/>")) & "</B></Body></Grid>"
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "save1"}, {"hdnGridXML", WebUtility.HtmlEncode(sXml)}})
        ' Each save must end with the page's success alert.
        Assert.Contains("alert('Saved Successfully!')", b.Html)
    End Sub

    ''' <summary>The grid of the conditions saved for the proposal (AddMasterConditions1.asmx), of a version (-1: every one), as AddMasterConditions loads it.</summary>
    Private Function SavedRows(ByVal b As Browser, Optional ByVal sVersionID As String = "-1") As List(Of Dictionary(Of String, String))
        ' The proposal (10), category (1), iObjectionType 0 and iFlag 1 are fixed, so only the
        ' version varies between calls.
        Return GridRows(b.Post("AddMasterConditions1.asmx/LoadSavedMasterConditionsToGrid", New Dictionary(Of String, String) From {
            {"iProposalID", "10"}, {"iCategoryType", "1"}, {"iVersionID", sVersionID}, {"iObjectionType", "0"}, {"iFlag", "1"}}))
    End Function

End Class
