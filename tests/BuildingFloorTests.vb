Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>Buildings and floors of a proposal (the demo proposal 1, whose plot is seeded).</summary>
Public Class BuildingFloorTests
    Implements IClassFixture(Of Site)
    ''' <summary>
    ''' The one Site fixture that xUnit builds for this class and hands to every test, so buildings
    ''' saved by one test stay in proposal 1 for the tests that run after it.
    ''' </summary>
    Private ReadOnly oSite As Site

    ''' <summary>
    ''' xUnit makes a new instance of this class for each test and passes it the same fixture each
    ''' time.
    ''' </summary>
    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    ''' <summary>The chosen value of each drop-down of the last page, as a browser posts them.</summary>
    Friend Shared Function Selects(ByVal b As Browser) As Dictionary(Of String, String)
        ' Keys are select names and values are the chosen option values. A later select with the
        ' same name overwrites an earlier one.
        Dim oForm As New Dictionary(Of String, String)
        ' Group 1 is the name, which must be the first attribute after "<select". Group 2 is the
        ' inner option markup, matched lazily so that each match stops at its own closing tag.
        For Each m As Match In Regex.Matches(b.Html, "<select name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            ' Only matches an option written exactly as selected="selected" followed by value,
            ' which is the form the pages emit.
            Dim s = Regex.Match(m.Groups(2).Value, "<option selected=""selected"" value=""([^""]*)""")
            ' With no selected option, the first option is used, as a browser would post it. For
            ' example, options 5 and 7 with neither selected give 5.
            If Not s.Success Then s = Regex.Match(m.Groups(2).Value, "<option value=""([^""]*)""")
            ' A select with no options is posted as an empty string. Values are entity-decoded so
            ' that they compare with the plain strings the tests pass.
            oForm(m.Groups(1).Value) = If(s.Success, WebUtility.HtmlDecode(s.Groups(1).Value), "")
        Next
        Return oForm
    End Function

    ''' <summary>Posts form fields to a service method (as the grid does) and returns its XML, unwrapped.</summary>
    Friend Shared Function Service(ByVal oSite As Site, ByVal sPath As String, ByVal oFields As Dictionary(Of String, String)) As String
        ' Posts with a fresh client and no login cookies, unlike Browser.Post. It blocks on each
        ' task with .Result and does not check the status code.
        Using oClient As New HttpClient
            Dim sXml = oClient.PostAsync(oSite.BaseUrl & sPath, New FormUrlEncodedContent(oFields)).Result.Content.ReadAsStringAsync().Result
            ' The service's XML comes back entity-escaped inside its response. Decoding it exposes
            ' attributes such as Name="..." to the tests' regexes, though the outer element is
            ' kept.
            Return WebUtility.HtmlDecode(sXml)
        End Using
    End Function

    ''' <summary>
    ''' isAdding=0 reads only the saved rows of proposal 1. The tests count or search these rows
    ''' with regexes.
    ''' </summary>
    Private Function Buildings() As String
        Return Service(oSite, "WS_BuildingDetails.asmx/GetBuildingDetails", New Dictionary(Of String, String) From {
            {"iProposalId", "1"}, {"mode", "1"}, {"isAdding", "0"}, {"AddCount", "0"}})
    End Function

    ''' <summary>
    ''' kv holds name/value pairs in turn and must have an even length, or kv(i + 1) runs past the
    ''' end. For example, Fields(b, "a", "1", "__EVENTTARGET", "save") gives every current select
    ''' plus a=1 and the save target.
    ''' </summary>
    Friend Shared Function Fields(ByVal b As Browser, ByVal ParamArray kv() As String) As Dictionary(Of String, String)
        Dim o = Selects(b)
        For i As Integer = 0 To kv.Length - 1 Step 2
            o(kv(i)) = kv(i + 1)
        Next
        Return o
    End Function

    <Fact>
    Public Sub GridAddBuildingReloadsWithABlankRowAfterTheSavedOnes()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("TG_Bldg.aspx?iProposalId=1&mode=1")
        ' BID="" marks the row as new, so the save inserts a building rather than updating one.
        b.PostBack(New Dictionary(Of String, String) From {
            {"hdnGridXML", "<Grid><Body><B><I Name=""Added Block"" USE=""1"" SUSE=""102"" TYP=""1"" BED=""0"" HGT=""9"" FLR=""2"" NWC=""2"" BID=""""/></B></Body></Grid>"},
            {"__EVENTTARGET", "save"}})
        ' n is the number of saved rows after the insert, found by counting the "<I " row
        ' elements.
        Dim n = Regex.Matches(Buildings(), "<I ").Count
        ' Add Building reloads the grid with isAdding=1: the saved rows, then a blank one.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "AddBuilding"}})
        ' The page answers the AddBuilding postback by emitting this script call instead of adding
        ' the row itself.
        Assert.Contains("clkAddBuilding();", b.Html)
        Dim sXml = Service(oSite, "WS_BuildingDetails.asmx/GetBuildingDetails", New Dictionary(Of String, String) From {
            {"iProposalId", "1"}, {"mode", "1"}, {"isAdding", "1"}, {"AddCount", "0"}})
        ' With isAdding=1 the service adds exactly one row after the n saved ones.
        Assert.Equal(n + 1, Regex.Matches(sXml, "<I ").Count)
        ' The blank row follows the block saved above directly and is numbered n + 1. With three
        ' saved rows it carries SN="4".
        Assert.Matches("Name=""Added Block""[^>]*/><I SN=""" & (n + 1) & """ Name="""" ", sXml)
    End Sub

    <Fact>
    Public Sub SpreadAddsARowFillsTheSubUsesAndSavesTheBuilding()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("BuildingDetailsSubmit.aspx?iProposalId=1")
        ' n is the number of buildings already saved. Spread rows are numbered from 0, so the row
        ' added next has index n.
        Dim n = CInt(b.ValueOf("txtNoofbuilding"))
        ' Raising the count by one and firing the text-changed event makes the page add row n to
        ' the spread.
        b.PostBack(Fields(b, "txtNoofbuilding", (n + 1).ToString, "__EVENTTARGET", "txtOnTextChanged"))
        ' Cell names are "fpNoOfbuilding$r{row}c{column}". Column 2 is the use, 3 the sub-use, 5
        ' the capacity, 6 the height, 7 the floors, 10 the WCs and 11 the terrace area.
        Dim r = "fpNoOfbuilding$r" & n & "c"
        Assert.Contains("name=""" & r & "2""", b.Html)
        ' Choosing the use posts the cell's command; the row's sub-use list then holds that use's sub-uses.
        b.PostBack(Fields(b, r & "2", "2", "__EVENTTARGET", "fpNoOfbuilding", "fpNoOfbuilding$cmd", "SelectedIndexChanged," & n & ",2"))
        ' Any number of options may come before it, but the sub-use select of row n must now offer
        ' 112 "Offices" for use 2.
        Assert.Matches("name=""" & Regex.Escape(r) & "3""[^>]*>\s*(<option[^>]*>[^<]*</option>\s*)*<option value=""112"">Offices</option>", b.Html)
        b.PostBack(Fields(b, r & "1", "Spread Tower", r & "3", "112", r & "4", "1", r & "5", "40", r & "6", "18.5",
                          r & "7", "6", r & "10", "8", r & "11", "220", "__EVENTTARGET", "save"))
        Assert.Equal("Building Details are Saved.", b.TextOf("lblerror"))
        ' The grid's service reads it back, and the reloaded spread shows it with its floor link.
        Assert.Matches("Name=""Spread Tower"" USE=""2"" SUSE=""112""[^>]*HGT=""18.5"" FLR=""6""", Buildings())
        b.Get("BuildingDetailsSubmit.aspx?iProposalId=1")
        Assert.Equal((n + 1).ToString, b.ValueOf("txtNoofbuilding"))
        ' The reloaded page names the same cell with underscores in its id form, so ValueOf looks
        ' it up by that form.
        Assert.Equal("Spread Tower", b.ValueOf("fpNoOfbuilding_r" & n & "c1"))
        ' The floor link carries the building's floor count, which is 6 here.
        Assert.Contains("javascript:clkFloorDetails(6,", b.Html)
        ' Fewer rows than the saved buildings are refused.
        b.PostBack(Fields(b, "txtNoofbuilding", "0", "__EVENTTARGET", "txtOnTextChanged"))
        Assert.Equal("Please Enter no. of buildings more than " & (n + 1), b.TextOf("lblerror"))
        Assert.Equal((n + 1).ToString, b.ValueOf("txtNoofbuilding"))
    End Sub

    <Fact>
    Public Sub SpreadSaveChecksEachRequiredValue()
        Dim b As New Browser(oSite)
        b.Login("arch")
        ' Without iProposalId the page has no proposal to save under.
        b.Get("BuildingDetailsSubmit.aspx")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}})
        Assert.Contains("alert('Please Save Proposal Information First.')", b.Html)
        ' Proposal 99 has no plot, so the save stops at the plot check.
        b.Get("BuildingDetailsSubmit.aspx?iProposalId=99")
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}})
        Assert.Contains("alert('Please Save Plot Details First.')", b.Html)

        b.Get("BuildingDetailsSubmit.aspx?iProposalId=1")
        Dim n = CInt(b.ValueOf("txtNoofbuilding"))
        b.PostBack(Fields(b, "txtNoofbuilding", (n + 1).ToString, "__EVENTTARGET", "txtOnTextChanged"))
        ' Use 1 is chosen first so that the sub-use list offers the 101 used in oGood.
        b.PostBack(Fields(b, "fpNoOfbuilding$r" & n & "c2", "1", "__EVENTTARGET", "fpNoOfbuilding", "fpNoOfbuilding$cmd", "SelectedIndexChanged," & n & ",2"))
        Dim r = "fpNoOfbuilding$r" & n & "c"
        ' oGood is a set of values that pass every check. Each case below breaks exactly one of
        ' them.
        Dim oGood As New Dictionary(Of String, String) From {
            {r & "1", "Check Block"}, {r & "3", "101"}, {r & "6", "10"}, {r & "7", "3"}, {r & "10", "2"}, {r & "11", "50"}}
        ' Each key is "cell=value", and the value may be empty. The ordinal suffix follows n + 1:
        ' 1 gives "1st", 2 gives "2nd", 3 gives "3rd" and any other count gives "th", for example
        ' "4th" or "11th".
        Dim oCases As New Dictionary(Of String, String) From {
            {r & "1=", "Please enter " & (n + 1) & If(n + 1 = 1, "st", If(n + 1 = 2, "nd", If(n + 1 = 3, "rd", "th"))) & " building name."},
            {r & "3=-1", "Please select Check Block building sub use."},
            {r & "6=0", "Height Can Not Be Zero or negative for Check Block building."},
            {r & "6=ten", "Height Can Not Be Blank or character(s) for Check Block building."},
            {r & "7=", "No Of Floor Can Not Be Blank or character(s) for Check Block building."},
            {r & "10=0", "No Of WC's Can Not Be Zero Or negative value for Check Block building."},
            {r & "11=0", "Terrace Area Can not be zero Or negative value for Check Block building."},
            {r & "5=ten", "Capacity Can Not Be character(s) for Check Block building."}}
        For Each kv In oCases
            ' Each case starts again from the selects of the page last returned and then lays the
            ' good values over them.
            Dim oPost = Selects(b)
            For Each g In oGood
                oPost(g.Key) = g.Value
            Next
            ' Splitting at the first '=' turns "…c6=ten" into the cell "…c6" and the value "ten",
            ' and turns "…c1=" into the cell "…c1" and an empty value.
            Dim sField = kv.Key.Substring(0, kv.Key.IndexOf("="c))
            oPost(sField) = kv.Key.Substring(kv.Key.IndexOf("="c) + 1)
            oPost("__EVENTTARGET") = "save"
            b.PostBack(oPost)
            ' The alert is a JavaScript single-quoted string, so "WC's" appears in the page as
            ' "WC\'s".
            Assert.Contains("alert('" & kv.Value.Replace("'", "\'") & "')", b.Html)
        Next
        ' None of the refused saves stored the building.
        Assert.DoesNotContain("Check Block", Buildings())
    End Sub

    <Fact>
    Public Sub GridAddsUpdatesAndDeletesBuildingsAfterThePlot()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("TG_Bldg.aspx?iProposalId=1&mode=1")
        ' The save button is present for the architect. The officer check at the end of this test
        ' expects it to be absent.
        Assert.Contains("id=""btnSave""", b.Html)
        Assert.Contains("Data_Url=""WS_BuildingDetails.asmx/GetBuildingDetails""", b.Html)
        b.PostBack(New Dictionary(Of String, String) From {
            {"hdnGridXML", "<Grid><Body><B><I Name=""Grid Block"" USE=""3"" SUSE=""121"" TYP=""2"" BED=""5"" HGT=""15"" FLR=""4"" NWC=""2"" BID=""""/></B></Body></Grid>"},
            {"__EVENTTARGET", "save"}})
        Assert.Equal("Building Details are Saved.", b.TextOf("lblerr"))
        ' \d+ only matches a non-empty BID. When the row was not saved, sId stays "" and the next
        ' assert fails.
        Dim sId = Regex.Match(Buildings(), "Name=""Grid Block""[^>]*BID=""(\d+)""").Groups(1).Value
        Assert.NotEqual("", sId)
        ' Sending the same BID updates the existing building in place of inserting a second one.
        b.PostBack(New Dictionary(Of String, String) From {
            {"hdnGridXML", "<Grid><Body><B><I Name=""Grid Block"" USE=""3"" SUSE=""122"" TYP=""2"" BED=""5"" HGT=""16"" FLR=""5"" NWC=""2"" BID=""" & sId & """/></B></Body></Grid>"},
            {"__EVENTTARGET", "save"}})
        Assert.Equal("Building Details are Updated.", b.TextOf("lblerr"))
        Assert.Matches("Name=""Grid Block"" USE=""3"" SUSE=""122""[^>]*HGT=""16"" FLR=""5""", Buildings())
        ' The sub-uses of a use, as the grid's use column asks for them.
        Assert.Contains("|Select|Small Scale Industry|Warehouse / Godown^@^|0|121|122", Service(oSite, "WS_BuildingDetails.asmx/fillSubUse",
            New Dictionary(Of String, String) From {{"parentId", "3"}, {"isOne", "false"}}))
        ' Deleting takes the building ID and name from hidden fields. The name is only echoed in
        ' the alert.
        b.PostBack(New Dictionary(Of String, String) From {
            {"hdnBuildingId", sId}, {"hdnBuildingName", "Grid Block"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "DeleteBuilding"}})
        Assert.Contains("alert('\'Grid Block\' building details deleted.')", b.Html)
        Assert.DoesNotContain("Grid Block", Buildings())

        ' Plot details come first; officers get no save.
        b.Get("TG_Bldg.aspx?iProposalId=99&mode=1")
        b.PostBack(New Dictionary(Of String, String) From {
            {"hdnGridXML", "<Grid><Body><B><I Name=""X"" BID=""""/></B></Body></Grid>"}, {"__EVENTTARGET", "save"}})
        Assert.Contains("alert('Please Save Plot Details First.')", b.Html)
        ' The officer uses a separate browser, so its session is separate from the architect's.
        Dim o As New Browser(oSite)
        o.Login("ee")
        o.Get("TG_Bldg.aspx?iProposalId=1&mode=1")
        Assert.DoesNotContain("id=""btnSave""", o.Html)
    End Sub

    <Fact>
    Public Sub FloorsOfABuildingAreSavedReadBackCheckedAndDeleted()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("TG_Bldg.aspx?iProposalId=1&mode=1")
        b.PostBack(New Dictionary(Of String, String) From {
            {"hdnGridXML", "<Grid><Body><B><I Name=""Floor Block"" USE=""1"" SUSE=""102"" TYP=""1"" BED=""0"" HGT=""9"" FLR=""2"" NWC=""2"" BID=""""/></B></Body></Grid>"},
            {"__EVENTTARGET", "save"}})
        ' sId is used both as the floor services' BuildingID and as the floor page's query string.
        Dim sId = Regex.Match(Buildings(), "Name=""Floor Block""[^>]*BID=""(\d+)""").Groups(1).Value

        ' No floors saved yet: the floor grid offers a blank row per floor.
        Assert.Matches("SrNo=""2""[^>]*BuildingId=""" & sId & """ FloorId=""0""", Service(oSite, "WS_BuildingFloor.asmx/GetBuildingFloor",
            New Dictionary(Of String, String) From {{"BuildingID", sId}, {"Buildingfloor", "2"}}))
        Dim f As New Browser(oSite)
        f.Login("arch")
        f.Get("frmBuildingFloor.aspx?BuildingId=" & sId & "&iNoOfFloor=2")
        ' The architect's floor page has the button that ButtonItem1 identifies. The officer's
        ' page, checked below, has neither it nor btnDelete.
        Assert.Contains("id=""ButtonItem1""", f.Html)
        Dim o As New Browser(oSite)
        o.Login("ee")
        o.Get("frmBuildingFloor.aspx?BuildingId=" & sId & "&iNoOfFloor=2")
        Assert.DoesNotContain("id=""ButtonItem1""", o.Html)
        Assert.DoesNotContain("id=""btnDelete""", o.Html)
        ' FloorId="0" makes each posted floor a new one. The attributes that vary come first in
        ' each row.
        Dim sRow = "BuildingId=""" & sId & """ FloorId=""0"" Use=""1"" FloorSubUse=""102"""
        ' Each key breaks one floor value: the name, a blank height, a zero height or a blank slab
        ' area. Each value is the alert that the break should raise.
        For Each kv In New Dictionary(Of String, String) From {
                {"FloorName="""" FloorHeight=""3"" SlabArea=""100""", "Please input floor name."},
                {"FloorName=""GROUND FLOOR"" FloorHeight="""" SlabArea=""100""", "Please input floor height."},
                {"FloorName=""GROUND FLOOR"" FloorHeight=""0"" SlabArea=""100""", "Please input floor height should be greater than zero."},
                {"FloorName=""GROUND FLOOR"" FloorHeight=""3"" SlabArea=""""", "Please input Total Floor area."}}
            f.PostBack(New Dictionary(Of String, String) From {
                {"hidProcessGridXML", "<Grid><Body><B><I " & kv.Key & " " & sRow & "/></B></Body></Grid>"},
                {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}})
            Assert.Contains("alert('" & kv.Value & "')", f.Html)
        Next
        ' The two valid rows are saved in one post.
        f.PostBack(New Dictionary(Of String, String) From {
            {"hidProcessGridXML", "<Grid><Body><B><I FloorName=""GROUND FLOOR"" FloorHeight=""3"" SlabArea=""120"" " & sRow & "/>" &
                "<I FloorName=""FIRST FLOOR"" FloorHeight=""3"" SlabArea=""110"" " & sRow & "/></B></Body></Grid>"},
            {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}})
        Assert.Contains("alert('Building floor save successfully.')", f.Html)
        Dim sFloors = Service(oSite, "WS_BuildingFloor.asmx/GetBuildingFloor", New Dictionary(Of String, String) From {{"BuildingID", sId}, {"Buildingfloor", "2"}})
        ' The service returns the attributes in its own order, with SlabArea before FloorHeight.
        Assert.Matches("FloorName=""GROUND FLOOR"" SlabArea=""120"" FloorHeight=""3""", sFloors)
        ' The ID of the first floor is kept so that it can be deleted below.
        Dim sFloorId = Regex.Match(sFloors, "FloorName=""FIRST FLOOR""[^>]*FloorId=""(\d+)""").Groups(1).Value

        ' Fewer floors than saved: the buildings grid asks to delete the floors first.
        b.PostBack(New Dictionary(Of String, String) From {
            {"hdnGridXML", "<Grid><Body><B><I Name=""Floor Block"" USE=""1"" SUSE=""102"" TYP=""1"" HGT=""9"" FLR=""1"" NWC=""2"" BID=""" & sId & """/></B></Body></Grid>"},
            {"__EVENTTARGET", "save"}})
        ' Setting FLR to 1 while two floors are saved is refused.
        Assert.Contains("alert('Please delete building floor details.')", b.Html)

        ' The delete acts only on rows with IsChecked="1". With none checked, the page asks for a
        ' row.
        f.PostBack(New Dictionary(Of String, String) From {
            {"hidProcessGridXML", "<Grid><Body><B><I IsChecked=""0"" FloorId=""0""/></B></Body></Grid>"},
            {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Delete"}})
        Assert.Contains("alert('Please select any one row.')", f.Html)
        f.PostBack(New Dictionary(Of String, String) From {
            {"hidProcessGridXML", "<Grid><Body><B><I IsChecked=""1"" FloorId=""" & sFloorId & """/></B></Body></Grid>"},
            {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Delete"}})
        Assert.Contains("alert('Select row deleted sucessfully.')", f.Html)
        ' Only one floor remains, so the same FLR=1 save now succeeds as an update.
        b.PostBack(New Dictionary(Of String, String) From {
            {"hdnGridXML", "<Grid><Body><B><I Name=""Floor Block"" USE=""1"" SUSE=""102"" TYP=""1"" HGT=""9"" FLR=""1"" NWC=""2"" BID=""" & sId & """/></B></Body></Grid>"},
            {"__EVENTTARGET", "save"}})
        Assert.Equal("Building Details are Updated.", b.TextOf("lblerr"))
        ' Removes the building this test added.
        b.PostBack(New Dictionary(Of String, String) From {
            {"hdnBuildingId", sId}, {"hdnBuildingName", "Floor Block"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "DeleteBuilding"}})
    End Sub

    <Fact>
    Public Sub ABuildingAddedAfterADeletedOneShowsNoFloors()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("TG_Bldg.aspx?iProposalId=1&mode=1")
        ' A format template: {0} is the building name, and BID="" inserts a new building with one
        ' floor.
        Dim sRow = "<Grid><Body><B><I Name=""{0}"" USE=""1"" SUSE=""102"" TYP=""1"" HGT=""9"" FLR=""1"" NWC=""2"" BID=""""/></B></Body></Grid>"
        b.PostBack(New Dictionary(Of String, String) From {{"hdnGridXML", String.Format(sRow, "Gone Block")}, {"__EVENTTARGET", "save"}})
        Dim sGone = Regex.Match(Buildings(), "Name=""Gone Block""[^>]*BID=""(\d+)""").Groups(1).Value
        Dim f As New Browser(oSite)
        f.Login("arch")
        f.Get("frmBuildingFloor.aspx?BuildingId=" & sGone & "&iNoOfFloor=1")
        f.PostBack(New Dictionary(Of String, String) From {
            {"hidProcessGridXML", "<Grid><Body><B><I FloorName=""GONE FLOOR"" FloorHeight=""3"" SlabArea=""90"" BuildingId=""" & sGone & """ FloorId=""0"" Use=""1"" FloorSubUse=""102""/></B></Body></Grid>"},
            {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}})
        Assert.Contains("alert('Building floor save successfully.')", f.Html)
        ' The building is deleted while its floor is still saved.
        b.PostBack(New Dictionary(Of String, String) From {
            {"hdnBuildingId", sGone}, {"hdnBuildingName", "Gone Block"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "DeleteBuilding"}})
        b.PostBack(New Dictionary(Of String, String) From {{"hdnGridXML", String.Format(sRow, "New Block")}, {"__EVENTTARGET", "save"}})
        Dim sNew = Regex.Match(Buildings(), "Name=""New Block""[^>]*BID=""(\d+)""").Groups(1).Value
        ' The floor saved under the deleted building must not appear under the building added
        ' after it.
        Assert.DoesNotContain("GONE FLOOR", Service(oSite, "WS_BuildingFloor.asmx/GetBuildingFloor",
            New Dictionary(Of String, String) From {{"BuildingID", sNew}, {"Buildingfloor", "1"}}))
        b.PostBack(New Dictionary(Of String, String) From {
            {"hdnBuildingId", sNew}, {"hdnBuildingName", "New Block"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "DeleteBuilding"}})
    End Sub

    <Fact>
    Public Sub BuildingHeadIsSavedAndReadBack()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("BuildingDetails2.aspx?iProposalId=1")
        ' This page posts the buildings under other attribute names (Use, SubUse, TypeI, Beds,
        ' Height1, Floors) and sends the count alongside the grid.
        b.PostBack(New Dictionary(Of String, String) From {
            {"txtNoofbuilding", "2"},
            {"hdnGridXML", "<Grid><Body><B><I Name=""Head Block 1"" Use=""1"" SubUse=""102"" TypeI=""1"" Beds=""20"" Height1=""14.5"" Floors=""4""/>" &
                "<I Name=""Head Block 2"" Use=""2"" SubUse=""112"" TypeI=""2"" Beds=""0"" Height1=""9"" Floors=""3""/></B></Body></Grid>"},
            {"__EVENTTARGET", "save"}})
        Assert.Contains("alert('Record Saved Successfully..!!!')", b.Html)
        b.Get("BuildingDetails2.aspx?iProposalId=1")
        Assert.Equal("2", b.ValueOf("txtNoofbuilding"))
        ' A different service reads this page's data, and an empty sOrgName is posted with it.
        Dim sXml = Service(oSite, "BuildingDetails1.asmx/GetBuildingDetailsZALVERO", New Dictionary(Of String, String) From {{"iProposalID", "1"}, {"sOrgName", ""}})
        ' The reply orders the attributes as Use, TypeI, Beds and then SubUse, so the regex
        ' follows that order rather than the posted one.
        Assert.Matches("Name=""Head Block 1"" Use=""1"" TypeI=""1"" Beds=""20"" SubUse=""102""[^>]*Height1=""14.5"" Floors=""4""", sXml)
        Assert.Matches("Name=""Head Block 2"" Use=""2""", sXml)
    End Sub
End Class
