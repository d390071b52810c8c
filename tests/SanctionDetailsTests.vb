Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>Sanction details of the demo proposal 1 (its scrutiny's plot, building Wing A, its use, floors and a flat are seeded).</summary>
Public Class SanctionDetailsTests
    Implements IClassFixture(Of Site)
    ''' <summary>
    ''' One fixture instance is shared by every test in this class; tests that seed rows use their
    ''' own ids (1281, 1291) apart from demo proposal 1.
    ''' </summary>
    Private ReadOnly oSite As Site

    ''' <summary>
    ''' xUnit passes the class fixture in here.
    ''' </summary>
    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    ''' <summary>Clicks the tree node of that text on SanctionDetails (the checked radio, drawing or authority, is posted, as a browser does).</summary>
    Private Shared Sub ClickNode(ByVal b As Browser, ByVal sText As String, Optional ByVal sPlotDetails As String = "rdoDrawing")
        ' The tree renders each node as a postback link whose argument is "click:" plus digits and
        ' underscores, with quotes encoded as "&#39;". The node text is escaped and must match the
        ' link text exactly, so encoded text must be passed as it appears in the HTML.
        Dim m = Regex.Match(b.Html, "__doPostBack\(&#39;tvBuildingDetails&#39;,&#39;(click:[0-9_]+)&#39;\)"">" & Regex.Escape(sText) & "<")
        Assert.True(m.Success, "no node " & sText)
        ' The checked plot-details radio is posted with the click, as a browser would, so the tree
        ' stays on drawing or authority data.
        b.PostBack(New Dictionary(Of String, String) From {
            {"PlotDetails", sPlotDetails}, {"__EVENTTARGET", "tvBuildingDetails"}, {"__EVENTARGUMENT", m.Groups(1).Value}})
    End Sub

    ''' <summary>The rows of a list table of the page, cells joined by "|".</summary>
    Private Shared Function Rows(ByVal b As Browser, ByVal sTable As String) As List(Of String)
        Dim oRows As New List(Of String)
        ' Non-greedy and Singleline: the first table with that id, across line breaks; if none is
        ' found the group is empty and no rows are returned.
        Dim t = Regex.Match(b.Html, "<table id=""" & sTable & """>(.*?)</table>", RegexOptions.Singleline)
        For Each r As Match In Regex.Matches(t.Groups(1).Value, "<tr>(.*?)</tr>", RegexOptions.Singleline)
            ' Each cell has its inner tags stripped, is trimmed and then HTML-decoded, so
            ' "<td><b>Wing A</b></td><td>Lowrise</td>" gives "Wing A|Lowrise".
            Dim cells = Regex.Matches(r.Groups(1).Value, "<td>(.*?)</td>", RegexOptions.Singleline).Cast(Of Match).Select(Function(c) WebUtility.HtmlDecode(Regex.Replace(c.Groups(1).Value, "<[^>]*>", "").Trim()))
            ' Rows without td cells, such as heading rows, are skipped.
            If cells.Any() Then oRows.Add(String.Join("|", cells))
        Next
        Return oRows
    End Function

    <Fact>
    Public Sub ScrutinyStoresThePlotAndBuildingsThatTheFeesAndTheSanctionPagesRead()
        ' A proposal made through the pages, whose Data.xml the AutoDCR runner has written.
        Dim a As New Browser(oSite)
        a.Login("arch")
        a.Get("AddProposal1.aspx?iVal=1")
        ' Saving the first step of a new proposal redirects to an address carrying the new
        ' proposal id, read from Location below.
        a.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}, {"txtCaseType", "1"}})
        Dim sId = Regex.Match(a.Location, "iProposalId=(\d+)").Groups(1).Value
        ' The stored folder path uses backslashes; they are turned into forward slashes before
        ' being joined under UploadedFiles/Proposal.
        Dim sFolder = oSite.Query("SELECT FolderPath FROM B_ProjectDetails WHERE ProposalId = " & sId).Replace("\", "/")
        ' A minimal Data.xml: plot use 1, gross area 320, net 300, proposed built-up area 400, and
        ' one building "Tower 1" of height 15.
        IO.File.WriteAllText(IO.Path.Combine(oSite.DataFolder, "UploadedFiles/Proposal", sFolder, "Data.xml"), "<INWARDINFO><PLOT_DETAILS><PLOT_USECODE>1</PLOT_USECODE>" &
            "<GROSS_PLOT_AREA>320</GROSS_PLOT_AREA><NET_PLOT_AREA>300</NET_PLOT_AREA><PROP_BUP_AREA>400</PROP_BUP_AREA></PLOT_DETAILS>" &
            "<BLDG_DETAILS><BUILDING><NAME>Tower 1</NAME><HEIGHT>15</HEIGHT></BUILDING></BLDG_DETAILS></INWARDINFO>")
        ' The DCR cell saves the scrutiny's sanction data from its workbench.
        Dim b As New Browser(oSite)
        b.Login("dcr")
        b.Get("ViewDcrCell.aspx?iID=" & sId & "&mode=1&DrawingState=2&FlowId=0&Scrutiny=1")
        ' The ajax event "SanctionData" reads that Data.xml into the sanction tables that the fee
        ' and sanction pages use.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "SanctionData"}})

        ' The fees are priced from its plot: scrutiny fee 400 x 10.
        b.Login("ee")
        b.Get("BudgetHeads.aspx?iID=" & sId & "&iMsgID=" & sId & "&iChallanID=0&iVal=0&challantype=&sType=")
        b.PostBack(New Dictionary(Of String, String) From {{"txtBudgetHeads", "1"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "savechallan"}})
        ' The challan id saved by the budget heads page is read from its hidden field.
        b.Get("Challan.aspx?iChallanID=" & b.ValueOf("hidChallanId") & "&iID=" & sId & "&iVal=1&challanprocesstype=1&challantype=")
        Assert.Equal("4000", b.ValueOf("fpPaymentDetails_r0c5"))
        ' The sanction pages show its plot and buildings.
        b.Get("SanctionDetails.aspx?iProposalId=" & sId)
        ' Plot use 1 from Data.xml is shown as "Residential", and the gross area as written.
        Assert.Equal("Residential", b.ValueOf("txtPLOTSUSE"))
        Assert.Equal("320", b.ValueOf("txtGROSSPLOTAREA"))
        ClickNode(b, "Buildings")
        ' The building has no type in Data.xml, shown as "-", and its height 15.
        Assert.Contains("Tower 1|-|15|", String.Join(vbLf, Rows(b, "tblBuildings")))
    End Sub

    <Fact>
    Public Sub BuildingFloorDetailsOpensTheDrawingAndTheAuthorityData()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        b.Get("MainSanctionDetails.aspx?iProposalId=1")
        ' The same frame is checked for drawing data (1) and authority data (3).
        For Each sDataBy In {"1", "3"}
            ' The buildings' frame, at the address the page's script gives it for that data.
            b.Get("BuildingFloorDetails.aspx?iProposalId=1&iValue=1&databy=" & sDataBy)
            ' The page script picks the ischeckedby value with a ternary on iDataBy; group 1 is
            ' the value used for "3", group 2 the value for the other case, and flag is empty for
            ' "3" and "1" otherwise.
            Dim m = Regex.Match(b.Html, "'&ischeckedby=' \+ \(iDataBy == '3' \? '(\d*)' : '(\d*)'\) \+ '&flag=' \+ \(iDataBy == '3' \? '' : '1'\)")
            ' The buildings address is rebuilt as that script would build it, to check the frame
            ' loads and lists Wing A.
            b.Get("BuildingDetails.aspx?iProposalId=1&databy=" & sDataBy & "&ischeckedby=" & m.Groups(If(sDataBy = "3", 1, 2)).Value & "&flag=" & If(sDataBy = "3", "", "1"))
            Assert.Equal(HttpStatusCode.OK, b.Status)
            Assert.Contains(">Wing A<", b.Html)
        Next
    End Sub

    <Fact>
    Public Sub FloorAddedThroughTheBuildingsFloorLinkShowsUnderItsUse()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        ' A separate plot, building and use, with ids that do not touch demo proposal 1.
        oSite.Query("INSERT INTO B_SanctionPlots (PlotID, ProposalId, PlotDetailsType, PlotUse) VALUES (1281, 1281, 1, 1);" &
            "INSERT INTO B_SanctionBuildings (BuildingId, PlotId, Name, BuildingType, BuildingHeight) VALUES (1281, 1281, 'Wing C', '1', 9);" &
            "INSERT INTO B_SanctionBuildingUse (BuildingUseId, BuildingId, BuildingUse, BuildingSubUse) VALUES (1282, 1281, 1, 102);")
        b.Get("MainSanctionDetails.aspx?iProposalId=1281")
        b.Get("BuildingDetails.aspx?iProposalId=1281&databy=3&ischeckedby=3")
        ' Wing C's floor link, followed as the page's script does: with the building's use.
        Assert.Contains("javascript:clkBuildingFloorDetails(1281,1281)", b.Html)
        ' The script's oBuildingUses object maps a building id to its use id; the value for
        ' building 1281 is read from it.
        Dim sUseId = Regex.Match(b.Html, "var oBuildingUses = \{[^}]*\b1281: (\d+)").Groups(1).Value
        b.Get("FloorWiseDetails.aspx?iProposalId=1281&BuildingId=1281&BuildingUseId=" & sUseId & "&databy=3&ischeckedby=3&flag=")
        ' Raising the floor count to 1 adds an empty row 0 to the floor grid.
        b.PostBack(New Dictionary(Of String, String) From {{"txtNoofFloors", "1"}, {"__EVENTTARGET", "txtOnTextChanged"}})
        ' Row 0 is filled with name, area and height, and the Save button is posted by name and
        ' value.
        b.PostBack(New Dictionary(Of String, String) From {{"fpFloorDetails$r0c1", "GROUND FLOOR"}, {"fpFloorDetails$r0c2", "120"}, {"fpFloorDetails$r0c3", "3"}, {"Save", "Save"}})
        Assert.Equal(" Saved Successfully! ", b.TextOf("ResultMessage"))
        b.Get("SanctionDetails.aspx?iProposalId=1281")
        ClickNode(b, "Residential")
        ' Clicking the use node lists its floors: only the one just added.
        Assert.Equal({"GROUND FLOOR|120|3"}, Rows(b, "tblFloors"))
    End Sub

    <Fact>
    Public Sub TreeShowsABuildingWhoseNameHasAnApostrophe()
        Dim b As New Browser(oSite)
        b.Login("ee")
        oSite.Query("INSERT INTO B_SanctionPlots (PlotID, ProposalId, PlotDetailsType, PlotUse) VALUES (1291, 1291, 1, 1);" &
            "INSERT INTO B_SanctionBuildings (BuildingId, PlotId, Name, BuildingType, BuildingHeight) VALUES (1291, 1291, 'D''Souza Wing', '1', 9);" &
            "INSERT INTO B_SanctionBuildingUse (BuildingUseId, BuildingId, BuildingUse, BuildingSubUse) VALUES (1292, 1291, 1, 102);")
        b.Get("SanctionDetails.aspx?iProposalId=1291")
        ' The apostrophe appears encoded as "&#39;" in the tree's HTML, so the node is clicked by
        ' that text; Rows decodes the cells.
        ClickNode(b, "D&#39;Souza Wing")
        Assert.Equal({"Residential|Apartment / Group Housing"}, Rows(b, "tblBuildingUses"))
    End Sub

    <Fact>
    Public Sub TreeBrowsesThePlotBuildingUseFloorAndUnit()
        Dim b As New Browser(oSite)
        b.Login("ee")
        b.Get("SanctionDetails.aspx?iProposalId=1")
        Assert.Equal("Residential", b.ValueOf("txtPLOTSUSE"))
        Assert.Equal("Apartment / Group Housing", b.ValueOf("txtPLOTSUBUSE"))
        Assert.Equal("500", b.ValueOf("txtGROSSPLOTAREA"))
        Assert.Equal("576", b.ValueOf("txtProposedBUA"))
        ' The file number is the seeded temporary number of proposal 1.
        Assert.Equal("TMP/2024/0001", b.TextOf("lblFileNo"))
        ' As per drawing only: no authority choice and no ready-reckoner rate.
        Assert.Null(b.ValueOf("rdoAuthority"))
        Assert.Null(b.ValueOf("txtReadyRecknorRate"))

        ' Each click drills one level down: buildings, a building, its use, a floor, then its
        ' units.
        ClickNode(b, "Buildings")
        Assert.Contains("Wing A|Lowrise|12.5|", String.Join(vbLf, Rows(b, "tblBuildings")))
        ClickNode(b, "Wing A")
        Assert.Equal({"Residential|Apartment / Group Housing"}, Rows(b, "tblBuildingUses"))
        ClickNode(b, "Residential")
        Assert.Contains("GROUND FLOOR|240|3.2", Rows(b, "tblFloors"))
        ClickNode(b, "GROUND FLOOR")
        Assert.Contains("|Flat 101|85", Rows(b, "tblUnits"))
    End Sub

    <Fact>
    Public Sub BuildingsFloorsAndUnitsAreEditedThenTheDrawingDataIsCopiedToTheAuthority()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        ' The sanction page opens the drawing data and offers to copy it to the authority.
        b.Get("MainSanctionDetails.aspx?iProposalId=1")
        ' Before any copy there is no authority data, and the copy button is offered.
        Assert.Equal("Authority data is not present!!!", b.TextOf("lblAuthorityData"))
        Assert.Contains("name=""btnSavetoAuthority""", b.Html)

        ' Buildings: add Wing B, give its works and margins, then delete it.
        b.Get("BuildingDetails.aspx?iProposalId=1&databy=3&ischeckedby=3")
        ' Grid rows count from 0, so the new building takes row index n.
        Dim n = CInt(b.ValueOf("txtNoofbuilding"))
        b.PostBack(BuildingFloorTests.Fields(b, "txtNoofbuilding", (n + 1).ToString, "__EVENTTARGET", "txtOnTextChanged"))
        ' With n = 1 the prefix is "fpNoOfbuilding$r1c"; columns 1 to 3 take name, type and
        ' height.
        Dim r = "fpNoOfbuilding$r" & n & "c"
        b.PostBack(BuildingFloorTests.Fields(b, r & "1", "Wing B", r & "2", "2", r & "3", "21", "__EVENTTARGET", "save"))
        Assert.Equal(" Saved Successfully! ", b.TextOf("ResultMessage"))
        ' The new building's id is read from its Details link in the list.
        Dim sWingB = Regex.Match(b.Html, "javascript:Details\((\d+)\)""[^>]*>Wing B<").Groups(1).Value
        ' Loads Wing B into the detail form that the works name and margins are saved from.
        b.PostBack(BuildingFloorTests.Fields(b, "hidBuildingId", sWingB, "__EVENTTARGET", "fillBuildingData"))
        Assert.Contains("id=""fldDetails""", b.Html)
        b.PostBack(BuildingFloorTests.Fields(b, "txtPWORKNAME", "Wing B Works", "txtFrontMargin", "6", "__EVENTTARGET", "save"))
        Assert.Equal(" Saved Successfully! ", b.TextOf("ResultMessage"))
        ' The deleted building stays listed, marked "Deleted Building", and still shows in the
        ' tree below.
        b.PostBack(BuildingFloorTests.Fields(b, "hidBuildingId", sWingB, "__EVENTTARGET", "Delete"))
        Assert.Equal("Building Deleted!!!", b.TextOf("ResultMessage"))
        Assert.Contains("Deleted Building", b.Html)

        ' Floors of Wing A's residential use: add the first floor, delete the basement (the basement count follows).
        Dim sFloors = "FloorWiseDetails.aspx?iProposalId=1&BuildingId=1201&BuildingUseId=1201&databy=3&ischeckedby=3&flag="
        b.Get(sFloors)
        ' As with buildings, the new floor takes row index f.
        Dim f = CInt(b.ValueOf("txtNoofFloors"))
        b.PostBack(New Dictionary(Of String, String) From {{"txtNoofFloors", (f + 1).ToString}, {"__EVENTTARGET", "txtOnTextChanged"}})
        b.PostBack(New Dictionary(Of String, String) From {
            {"fpFloorDetails$r" & f & "c1", "FIRST FLOOR"}, {"fpFloorDetails$r" & f & "c2", "230"}, {"fpFloorDetails$r" & f & "c3", "3"}, {"Save", "Save"}})
        Assert.Equal(" Saved Successfully! ", b.TextOf("ResultMessage"))
        Assert.Equal("FIRST FLOOR", b.ValueOf("fpFloorDetails_r" & f & "c1"))
        ' Floor 1201 is the basement named in the comment above.
        b.PostBack(New Dictionary(Of String, String) From {{"hidDelFloor", "1201"}, {"__EVENTTARGET", "Delete"}})
        Assert.Equal("Floor Deleted!!!", b.TextOf("ResultMessage"))
        Assert.Contains("Deleted Floor", b.Html)

        ' Units of the ground floor: add a shop, delete the flat.
        Dim sUnits = "UnitDetails.aspx?iProposalId=1&FloorId=1202&databy=3&ischeckedby=3&flag="
        b.Get(sUnits)
        Dim u = CInt(b.ValueOf("txtNoofUnits"))
        b.PostBack(BuildingFloorTests.Fields(b, "txtNoofUnits", (u + 1).ToString, "__EVENTTARGET", "txtOnTextChanged"))
        b.PostBack(BuildingFloorTests.Fields(b, "fpUnitDetails$r" & u & "c1", "Shop 1", "fpUnitDetails$r" & u & "c2", "2", "fpUnitDetails$r" & u & "c3", "40", "Save", "Save"))
        Assert.Equal(" Saved Successfully! ", b.TextOf("ResultMessage"))
        ' Unit 1201 is the flat of the ground floor.
        b.PostBack(BuildingFloorTests.Fields(b, "hidDelUnit", "1201", "__EVENTTARGET", "Delete"))
        Assert.Equal("Unit Deleted!!!", b.TextOf("ResultMessage"))
        Assert.Contains("Deleted Unit", b.Html)

        ' The sanction tree reads it all back.
        b.Get("SanctionDetails.aspx?iProposalId=1")
        ClickNode(b, "Buildings")
        Dim oBuildings = String.Join(vbLf, Rows(b, "tblBuildings"))
        Assert.Contains("Wing A|Lowrise|12.5|0|", oBuildings)
        ' Wing B's type 2 is shown as Highrise, with height 21 and the front margin 6 saved in its
        ' details.
        Assert.Contains("Wing B|Highrise|21|0|6|", oBuildings)
        ClickNode(b, "Residential")
        Assert.Contains("FIRST FLOOR|230|3", Rows(b, "tblFloors"))
        ClickNode(b, "GROUND FLOOR")
        Assert.Contains("|Shop 1|40", Rows(b, "tblUnits"))
        ' The shop unit is drawn with the shop image.
        Assert.Contains("images/Building/SHOP/Shop.gif", b.Html)

        ' Copy the drawing data to the authority: the authority's plot takes the plot's ready-reckoner rate.
        b.Get("MainSanctionDetails.aspx?iProposalId=1")
        ' Posting the button's name and value triggers the copy, as clicking it would.
        b.PostBack(New Dictionary(Of String, String) From {{"btnSavetoAuthority", "Save Drawing Data as Authority Data"}})
        Assert.Equal("Data is converted to authority data!!!", b.TextOf("lblAuthorityData"))
        ' enPlotDetails=2 opens the sanction page on authority data, with its radio checked.
        b.Get("SanctionDetails.aspx?iProposalId=1&enPlotDetails=2")
        Assert.Contains("checked=""checked"" onclick=""setTimeout(&#39;__doPostBack(\&#39;rdoAuthority", b.Html)
        ' The ready-reckoner rate appears only for authority data; for drawing data the field is
        ' not rendered.
        Assert.Equal("25000", b.ValueOf("txtReadyRecknorRate"))
        Assert.Equal("500", b.ValueOf("txtGROSSPLOTAREA"))
        ' Back to the drawing data by its radio.
        b.PostBack(New Dictionary(Of String, String) From {{"PlotDetails", "rdoDrawing"}, {"__EVENTTARGET", "rdoDrawing"}})
        Assert.Null(b.ValueOf("txtReadyRecknorRate"))
        Assert.Contains(">Wing A<", b.Html)
        ' The sanction page now opens the authority's data: the drawing's buildings, uses, floors and units, the deleted ones marked.
        b.Get("MainSanctionDetails.aspx?iProposalId=1")
        ' hiddata 1 marks that authority data now exists, and the copy button is gone.
        Assert.Equal("1", b.ValueOf("hiddata"))
        Assert.DoesNotContain("name=""btnSavetoAuthority""", b.Html)
        b.Get("BuildingDetails.aspx?iProposalId=1&databy=3&ischeckedby=3")
        ' Both buildings were copied, the deleted Wing B still marked.
        Assert.Equal("2", b.ValueOf("txtNoofbuilding"))
        Assert.Contains("Deleted Building", b.Html)
        b.Get("SanctionDetails.aspx?iProposalId=1&enPlotDetails=2")
        ' The three count labels, joined for one comparison: buildings, building uses, units.
        Assert.Equal("1|1|2", b.TextOf("lblBuildings") & "|" & b.TextOf("lblBuildingUse") & "|" & b.TextOf("lblUnits"))
        ' The authority radio is posted with each click, so the tree keeps showing authority data.
        ClickNode(b, "Residential", "rdoAuthority")
        Assert.Contains("FIRST FLOOR|230|3", Rows(b, "tblFloors"))
        ClickNode(b, "GROUND FLOOR", "rdoAuthority")
        Assert.Contains("|Shop 1|40", Rows(b, "tblUnits"))
    End Sub

    <Fact>
    Public Sub SanctionPagesRefuseWhatTheyCannotTake()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        b.Get("MainSanctionDetails.aspx?iProposalId=99")
        ' Proposal 99 has no sanction rows, so the data row is not rendered.
        Assert.Equal("Sanctions data is not present in DataBase!!!", b.TextOf("lblAuthorityData"))
        Assert.DoesNotContain("id=""rowData""", b.Html)

        ' A building without a height is not saved.
        b.Get("BuildingDetails.aspx?iProposalId=99&databy=3&ischeckedby=3")
        b.PostBack(New Dictionary(Of String, String) From {{"txtNoofbuilding", "1"}, {"__EVENTTARGET", "txtOnTextChanged"}})
        ' Only name and type are posted; the empty height is refused with the message below.
        b.PostBack(New Dictionary(Of String, String) From {{"fpNoOfbuilding$r0c1", "No Height"}, {"fpNoOfbuilding$r0c2", "1"}, {"__EVENTTARGET", "save"}})
        Assert.Equal("Please enter numeric value in Building Height,Building Height Can Not Be Blank and Zero.", b.TextOf("ResultMessage"))

        ' Floors and units can't be fewer than those saved.
        b.Get("FloorWiseDetails.aspx?iProposalId=1&BuildingId=1201&BuildingUseId=1201&databy=3&ischeckedby=3&flag=")
        Dim f = CInt(b.ValueOf("txtNoofFloors"))
        ' One fewer floor than are saved is refused, and the message names the saved count.
        b.PostBack(New Dictionary(Of String, String) From {{"txtNoofFloors", (f - 1).ToString}, {"__EVENTTARGET", "txtOnTextChanged"}})
        Assert.Equal(" You can not enter less than " & f & "! ", b.TextOf("ResultMessage"))
        b.Get("UnitDetails.aspx?iProposalId=1&FloorId=1202&databy=3&ischeckedby=3&flag=")
        Dim u = CInt(b.ValueOf("txtNoofUnits"))
        ' A count of 0 units is refused in the same way, naming the saved count.
        b.PostBack(BuildingFloorTests.Fields(b, "txtNoofUnits", "0", "__EVENTTARGET", "txtOnTextChanged"))
        Assert.Equal(" You can not enter less than " & u & "! ", b.TextOf("ResultMessage"))
    End Sub
End Class
