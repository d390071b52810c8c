Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>Challans and payments: budget heads, the challan's amounts, receipts, lists and the data service.</summary>
Public Class ChallanTests
    Implements IClassFixture(Of Site)
    ''' <summary>
    ''' The shared Site fixture of this class. Its Query runs SQL against the site's SQLite database
    ''' and returns the columns joined with "|".
    ''' </summary>
    Private ReadOnly oSite As Site

    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    ''' <summary>Creates a challan of the demo proposal with those budget heads through BudgetHeads.aspx; returns its ID.</summary>
    Private Function CreateChallan(ByVal b As Browser, ByVal sHeads As String, Optional ByVal sChallanType As String = "") As String
        ' iChallanID=0 makes BudgetHeads.aspx start a new challan. The heads are posted as a
        ' comma-separated ID list with the savechallan event.
        b.Get("BudgetHeads.aspx?iID=1&iMsgID=1&iChallanID=0&iVal=0&challantype=" & sChallanType & "&sType=")
        b.PostBack(New Dictionary(Of String, String) From {{"txtBudgetHeads", sHeads}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "savechallan"}})
        ' The ID is read from the hidden field of the page returned by the save.
        Return b.ValueOf("hidChallanId")
    End Function

    ''' <summary>The sanctioned plot the fee formulas read (the sanction pages' data: 450 sq m proposed, 500 sq m net plot).</summary>
    Private Sub EnsureSanctionedPlot()
        ' The type-2 row is inserted only when it is missing, so repeated calls add no duplicates.
        If oSite.Query("SELECT COUNT(*) FROM B_SanctionPlots WHERE ProposalId = 1 AND PlotDetailsType = 2") = "0" Then
            oSite.Query("INSERT INTO B_SanctionPlots (ProposalId, PlotDetailsType, NetPlotArea, PROP_BUA) VALUES (1, 2, 500, 450)")
        End If
        ' The seeded drawing plot of proposal 1 gets the same areas.
        oSite.Query("UPDATE B_SanctionPlots SET NetPlotArea = 500, PROP_BUA = 450 WHERE ProposalId = 1")
    End Sub

    ''' <summary>Opens the challan's amounts and saves (or publishes) them with the authority's amounts per row (column 5).</summary>
    Private Sub SaveAmounts(ByVal b As Browser, ByVal sChallanId As String, ByVal oAmounts As Dictionary(Of Integer, String), ByVal sTotal As String, ByVal sTarget As String)
        ' The amounts are posted to the challan page loaded just before, so the page must be
        ' fetched first.
        b.Get("Challan.aspx?iChallanID=" & sChallanId & "&iID=1&iVal=1&challanprocesstype=1&challantype=")
        ' The total goes into both the visible and the hidden field. sTarget decides whether the
        ' challan is saved as a draft ("save") or published ("Publish").
        Dim oFields As New Dictionary(Of String, String) From {{"txtTotalOfficerCharges", sTotal}, {"hidTotalOfficerCharges", sTotal}, {"__EVENTTARGET", sTarget}, {"__EVENTARGUMENT", ""}}
        For Each kv In oAmounts
            ' The keys are 0-based rows in head order, and column 5 holds the authority's amount.
            ' For example, {1, "20000"} posts "fpPaymentDetails$r1c5"=20000. Rows left out are not
            ' posted.
            oFields("fpPaymentDetails$r" & kv.Key & "c5") = kv.Value
        Next
        b.PostBack(oFields)
    End Sub

    <Fact>
    Public Sub ChallansKeepToTheirOfficeAndStatusAndTheOnlinePaymentShows()
        Dim b As New Browser(oSite)
        b.Login("ee")
        ' A published challan of proposal 1 for 300, which the officer's zone list below must not
        ' count.
        Dim sHeadOffice = PublishedChallan(b, 300, 0)
        ' A published challan of proposal 10, located in Zone 1, whose post serves that zone only.
        Dim sZone = oSite.Query("INSERT INTO B_ProposalChallans (ProposalID, ChallanNo, ChallanType, ChallanStatus, Challandate, PaymentStatus, FileNo, TotalAmountByAuthority) " &
                                "VALUES (10, 'DMC/DEV/Z1/10', 3, 1, datetime('now'), 0, 'BP/2025/0010', 400); SELECT last_insert_rowid();")
        ' After this delete, post 14 keeps only its area with LocationID 2.
        oSite.Query("DELETE FROM MstPostArea WHERE PostID = 14 AND LocationID <> 2")
        Dim c As New Browser(oSite)
        c.Login("ce")
        c.Get("PaymentList.aspx?ival=4")
        ' The list counts one challan: the zone challan, not the one published above.
        Assert.Equal("1", c.TextOf("lblTotalPraposals"))
        Assert.Contains("javascript:ShowPaymentDetails(" & sZone & ",", c.Html)
        ' The challan page edits a draft: the published challan's amounts are not loaded into it.
        b.Get("Challan.aspx?iChallanID=" & sHeadOffice & "&iID=1&iVal=1&challanprocesstype=1&challantype=")
        ' The published challan's amounts are not loaded into the draft page, so the total shows
        ' as 0.
        Assert.Equal("0", b.ValueOf("txtTotalOfficerCharges"))
        ' Paid through the bank's online gateway: the reconciliation shows internet banking.
        b.Get("PaymentRecipt.aspx?iID=1&ChallanID=" & sHeadOffice & "&iVal=0")
        ' Mode 0 is cash. hidtxtDate repeats the page's own txtDate, so the posted date matches
        ' what the page showed.
        b.PostBack(New Dictionary(Of String, String) From {{"rdoModeofpayment", "0"}, {"hidtxtDate", b.ValueOf("txtDate")}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}})
        ' The receipt is changed directly to PaymentMode 6 and the challan marked as attempted
        ' online. The reconciliation page shows that pair as "Internet Banking".
        oSite.Query("UPDATE B_ProposalChallanReceipt SET PaymentMode = 6 WHERE ChallanId = " & sHeadOffice & "; UPDATE B_ProposalChallans SET IsAttemptedOnline = 1 WHERE ChallanId = " & sHeadOffice)
        b.Get("Areawindow.aspx?ChallanID=" & sHeadOffice & "&iID=1&iVal=1")
        Assert.Equal("Internet Banking", b.TextOf("lblPaymentMode"))
    End Sub

    <Fact>
    Public Sub BudgetHeadsCreateANumberedChallanThatTheHostAndListShow()
        Dim b As New Browser(oSite)
        b.Login("ee")
        b.Get("mainPage.aspx?iID=1&iMsgID=1&iChallanID=0&iVal=0&challantype=")
        ' The host page sends the challan work to Challan.aspx, and hidChallanPath names the
        ' target.
        Assert.Equal("Challan.aspx", b.ValueOf("hidChallanPath"))
        b.Get("BudgetHeads.aspx?iID=1&iMsgID=1&iChallanID=0&iVal=0&challantype=&sType=")
        Assert.Contains(">Development Charges<", b.Html)
        Dim sId = CreateChallan(b, "1,4")
        Assert.True(CInt(sId) > 0)
        Dim sNo = oSite.Query("SELECT ChallanNo FROM B_ProposalChallans WHERE ChallanId = " & sId)
        ' The number is DMC/DEV, then four digits, then a serial.
        Assert.Matches("^DMC/DEV/\d{4}/\d+$", sNo)
        ' A new challan has type 3 and status 0, which is a draft. The file number and names are
        ' copied from proposal 1.
        Assert.Equal("3|0|TMP/2024/0001|Demo Owner|Demo Architect", oSite.Query("SELECT ChallanType, ChallanStatus, FileNo, OwnerName, ArchitectName FROM B_ProposalChallans WHERE ChallanId = " & sId))
        ' The ordered subquery makes group_concat list the head IDs in ascending order.
        Assert.Equal("1,4", oSite.Query("SELECT group_concat(BudgetID) FROM (SELECT BudgetID FROM B_ProposalChallanHeads WHERE ChallanID = " & sId & " ORDER BY BudgetID)"))
        ' The list shows the draft with its edit link (on its last page: the newest challan is last).
        b.Get("ChallanList.aspx?iProposalID=1&iMsgID=1")
        ' Page$99 asks for a page past the end of the list. The asserts rely on the list showing
        ' its last page, where the newest challan is.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "fpChallanList"}, {"__EVENTARGUMENT", "Page$99"}})
        Assert.Contains(">" & sNo & "</a>", b.Html)
        ' &#39; is the page's encoding of an apostrophe, so the link passes 'general' as its third
        ' argument.
        Assert.Contains("javascript:EditChallan(1," & sId & ",&#39;general&#39;", b.Html)
    End Sub

    <Fact>
    Public Sub EditingAChallanRemovesAHeadAndSearchesTheHeads()
        Dim b As New Browser(oSite)
        b.Login("ee")
        Dim sId = CreateChallan(b, "3,4,5")
        ' iVal=1 opens the existing challan for editing.
        b.Get("BudgetHeads.aspx?iID=1&iMsgID=1&iChallanID=" & sId & "&iVal=1&challantype=&sType=")
        Assert.Equal(oSite.Query("SELECT ChallanNo FROM B_ProposalChallans WHERE ChallanId = " & sId), b.TextOf("lblChallanNo"))
        b.PostBack(New Dictionary(Of String, String) From {{"hidDelBudgetHead", "4"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "removebudgethead"}})
        Assert.Equal("3,5", oSite.Query("SELECT group_concat(BudgetID) FROM (SELECT BudgetID FROM B_ProposalChallanHeads WHERE ChallanID = " & sId & " ORDER BY BudgetID)"))
        ' Only the selected-heads select is searched, because the removed head may still be
        ' offered among the available ones.
        Assert.DoesNotContain(">Labour Welfare Cess<", Regex.Match(b.Html, "id=""cboSelectedBudgetHeads"".*?</select>", RegexOptions.Singleline).Value)
        ' Adding a head to the existing challan keeps the heads it has.
        b.PostBack(New Dictionary(Of String, String) From {{"txtBudgetHeads", "3,5,2"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "savechallan"}})
        ' The heads are posted again together with head 2, and only 2 is added. Listed in order,
        ' the result is 2,3,5.
        Assert.Equal("2,3,5", oSite.Query("SELECT group_concat(BudgetID) FROM (SELECT BudgetID FROM B_ProposalChallanHeads WHERE ChallanID = " & sId & " ORDER BY BudgetID)"))
        ' The search "printing" finds "Printing Charges", so the match does not depend on case.
        b.PostBack(New Dictionary(Of String, String) From {{"txtBudgetHead", "printing"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "search"}})
        ' The lazy ".*?" stops at the first </select>, which keeps the match to the
        ' available-heads list.
        Dim sAvailable = Regex.Match(b.Html, "id=""cboAvailableBudgetHeads"".*?</select>", RegexOptions.Singleline).Value
        Assert.Contains(">Printing Charges<", sAvailable)
        Assert.DoesNotContain(">Scrutiny Fee<", sAvailable)
    End Sub

    <Fact>
    Public Sub ChallanAmountsComeFromTheFormulasAndArePublished()
        EnsureSanctionedPlot()
        Dim b As New Browser(oSite)
        b.Login("ee")
        Dim sId = CreateChallan(b, "1,2,3")
        b.Get("Challan.aspx?iChallanID=" & sId & "&iID=1&iVal=1&challanprocesstype=1&challantype=")
        ' Scrutiny fee 450 x 10; development charges: the case department BP picks Formula1, 500 x 50; the permit fee has no formula.
        Assert.Equal("4500", b.ValueOf("fpPaymentDetails_r0c5"))
        Assert.Equal("25000", b.ValueOf("fpPaymentDetails_r1c5"))
        Assert.Equal("0", b.ValueOf("fpPaymentDetails_r2c5"))
        ' The system total is 4500 + 25000 + 0 = 29500.
        Assert.Equal("29500", b.ValueOf("txtTotalSystemCharges"))
        ' The officer lowers the development charges and saves; the head left without an amount is dropped.
        SaveAmounts(b, sId, New Dictionary(Of Integer, String) From {{1, "20000"}}, "24500", "save")
        Assert.Equal("Challan Updated", b.TextOf("lblError"))
        ' The system total stays at 29500 while the authority's total becomes 24500. Status 0
        ' means the challan is still a draft.
        Assert.Equal("0|29500.0|24500.0", oSite.Query("SELECT ChallanStatus, TotalAmountBySystem, TotalAmountByAuthority FROM B_ProposalChallans WHERE ChallanId = " & sId))
        ' Head 1 keeps 4500 on both sides, head 2 is lowered to 20000 and head 3 is no longer
        ' stored.
        Assert.Equal("1:4500.0:4500.0,2:25000.0:20000.0", oSite.Query("SELECT group_concat(BudgetID || ':' || AmountBySystem || ':' || AmountByAuthority) FROM (SELECT * FROM B_ProposalChallanHeads WHERE ChallanID = " & sId & " ORDER BY BudgetID)"))
        ' Reopened, the page shows the saved amounts; publishing hides the toolbar.
        b.Get("Challan.aspx?iChallanID=" & sId & "&iID=1&iVal=1&challanprocesstype=1&challantype=")
        Assert.Equal("20000", b.ValueOf("fpPaymentDetails_r1c5"))
        Assert.Equal("24500", b.ValueOf("txtTotalOfficerCharges"))
        ' Publishing needs no fields beyond the event target.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "Publish"}, {"__EVENTARGUMENT", ""}})
        Assert.DoesNotContain("id=""seTB""", b.Html)
        ' Status 1 marks the challan as published.
        Assert.Equal("1", oSite.Query("SELECT ChallanStatus FROM B_ProposalChallans WHERE ChallanId = " & sId))
        b.Get("challan_Finalization.aspx?iChallanId=" & sId & "&iID=1&iVal=1&challantype=")
        Assert.Equal("24500", b.TextOf("lblAmount"))
    End Sub

    <Fact>
    Public Sub ChallanWithoutAnAmountIsNotSaved()
        Dim b As New Browser(oSite)
        b.Login("ee")
        Dim sId = CreateChallan(b, "5")
        ' No amounts and a total of 0 are posted.
        SaveAmounts(b, sId, New Dictionary(Of Integer, String), "0", "save")
        ' A zero total is turned down with this message.
        Assert.Equal("Amount can not be a negative value!", b.TextOf("lblError"))
        ' The challan stays a draft with a total of 0.
        Assert.Equal("0|0.0", oSite.Query("SELECT ChallanStatus, TotalAmountByAuthority FROM B_ProposalChallans WHERE ChallanId = " & sId))
    End Sub

    ''' <summary>A published challan of the demo proposal for that amount (heads 4 and 5).</summary>
    Private Function PublishedChallan(ByVal b As Browser, ByVal iAmount4 As Integer, ByVal iAmount5 As Integer) As String
        ' Heads 4 and 5 sit on rows 0 and 1, and the total is their sum. PublishedChallan(b, 1000,
        ' 500) posts 1000 and 500 with a total of 1500.
        Dim sId = CreateChallan(b, "4,5")
        SaveAmounts(b, sId, New Dictionary(Of Integer, String) From {{0, CStr(iAmount4)}, {1, CStr(iAmount5)}}, CStr(iAmount4 + iAmount5), "Publish")
        Return sId
    End Function

    <Fact>
    Public Sub PartialChequePaymentThenCashPaysTheChallanAndNotifies()
        Dim b As New Browser(oSite)
        b.Login("ee")
        Dim sId = PublishedChallan(b, 1000, 500)
        b.Get("PaymentRecipt.aspx?iID=1&ChallanID=" & sId & "&iVal=0")
        ' 1000 + 500.
        Assert.Equal("1500", b.TextOf("lblTotalAmount"))
        Assert.Equal("TMP/2024/0001", b.TextOf("lblVPNo"))
        ' 600 by cheque (where partial payments are allowed, the page's script puts the amount typed into hidPaymentAmount).
        Dim oCheque As New Dictionary(Of String, String) From {{"rdoModeofpayment", "1"}, {"txtPayOrderNo", "445566"}, {"cboBankName", "4"}, {"txtChequeBranch", "Main"},
                   {"hidPaymentAmount", "600"}, {"hidtxtDate", b.ValueOf("txtDate")}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}}
        b.PostBack(oCheque)
        Assert.Equal("Payment Done", b.TextOf("lblError"))
        ' Status 2 follows a partial payment.
        Assert.Equal("2", oSite.Query("SELECT PaymentStatus FROM B_ProposalChallans WHERE ChallanId = " & sId))
        ' The receipt number is DMC/RCPT, then four digits, then a serial. Mode 1 is stored as
        ' PaymentMode 2.
        Assert.Matches("^DMC/RCPT/\d{4}/\d+\|600\.0\|2\|HDFC Bank\|4\|445566$", oSite.Query("SELECT ReceiptNo, PaymentAmount, PaymentMode, BankName, BankID, PayOrderNo FROM B_ProposalChallanReceipt WHERE ChallanId = " & sId))
        ' The same cheque of the same bank is refused.
        b.Get("PaymentRecipt.aspx?iID=1&ChallanID=" & sId & "&iVal=0")
        oCheque("hidtxtDate") = b.ValueOf("txtDate")
        b.PostBack(oCheque)
        Assert.Contains("Cheque number is already exist.", b.Html)
        ' The refused cheque added no receipt.
        Assert.Equal("1", oSite.Query("SELECT COUNT(*) FROM B_ProposalChallanReceipt WHERE ChallanId = " & sId))
        ' Reopened: 600 paid, 900 payable; the rest in cash pays the challan.
        b.Get("PaymentRecipt.aspx?iID=1&ChallanID=" & sId & "&iVal=0")
        Assert.Equal("600", b.TextOf("lblPaidAmt"))
        ' 1500 − 600 = 900 remains payable.
        Assert.Equal("900", b.ValueOf("txtPayableAmount"))
        ' The earlier cheque payment is shown on the page.
        Assert.Contains("value=""Cheque""", b.Html)
        b.PostBack(New Dictionary(Of String, String) From {{"rdoModeofpayment", "0"}, {"hidPaymentAmount", "900"}, {"hidtxtDate", b.ValueOf("txtDate")},
                   {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}})
        ' Status 1 with two receipts: the cash pays off the challan.
        Assert.Equal("1|2", oSite.Query("SELECT PaymentStatus, (SELECT COUNT(*) FROM B_ProposalChallanReceipt WHERE ChallanId = " & sId & ") FROM B_ProposalChallans WHERE ChallanId = " & sId))
        ' The architect's SMS is queued for each payment.
        Assert.Equal("2", oSite.Query("SELECT COUNT(*) FROM clsNotification WHERE Mode = 1 AND Target = '9000000001' AND Body LIKE 'Thank you for making payment of 1500 for file TMP/2024/0001 on %'"))
    End Sub

    <Fact>
    Public Sub PaymentPageShowsThePaidAmountOfTheChallanSelected()
        Dim b As New Browser(oSite)
        b.Login("ee")
        Dim sPaid = PublishedChallan(b, 200, 100)
        Dim sOther = PublishedChallan(b, 400, 0)
        b.Get("PaymentRecipt.aspx?iID=1&ChallanID=" & sPaid & "&iVal=0")
        ' 100 of the challan's 300 is paid in cash.
        b.PostBack(New Dictionary(Of String, String) From {{"rdoModeofpayment", "0"}, {"hidPaymentAmount", "100"}, {"hidtxtDate", b.ValueOf("txtDate")},
                   {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}})
        ' All the proposal's challans: the partly paid one, then the other.
        b.Get("PaymentRecipt.aspx?iID=1&ChallanID=0&iVal=0")
        ' The select's values take the form "challanId#1".
        b.PostBack(New Dictionary(Of String, String) From {{"cboSelectChallan", sPaid & "#1"}, {"__EVENTTARGET", "cboSelectChallan"}})
        Assert.Equal("100", b.TextOf("lblPaidAmt"))
        b.PostBack(New Dictionary(Of String, String) From {{"cboSelectChallan", sOther & "#1"}, {"__EVENTTARGET", "cboSelectChallan"}})
        ' The other challan has nothing paid, so all of its 400 is payable.
        Assert.Equal("0", b.TextOf("lblPaidAmt"))
        Assert.Equal("400", b.ValueOf("txtPayableAmount"))
    End Sub

    <Fact>
    Public Sub TreeGridChallanHostAndDataServicePriceTheHeads()
        ' The area and the development charge asserted below come from these plot figures.
        EnsureSanctionedPlot()
        Dim b As New Browser(oSite)
        b.Login("ee")
        b.Get("ch_Tg.aspx?iID=1&iMsgID=1&iChallanID=0&iVal=0&challantype=")
        ' This host sends the challan work to Ch_Tg.aspx instead of Challan.aspx.
        Assert.Equal("Ch_Tg.aspx", b.ValueOf("hidChallanPath"))
        ' Once the heads are saved, the host shows the challan's grid over the data service.
        Dim sId = CreateChallan(b, "1,2")
        ' %2C is an encoded comma, so sBudgetIds arrives as "1,2".
        b.Get("ch_Tg.aspx?iID=1&iMsgID=1&iChallanID=" & sId & "&iVal=1&challantype=&sBudgetIds=1%2C2")
        Assert.Contains("Data_Url=""DataServices/Challan.asmx/GetChallanData""", b.Html)
        ' Whitespace is collapsed because the grid's attributes may be split across lines.
        Assert.Contains("Data_Param_iChallanId=""" & sId & """ Data_Param_sBudgetIds=""1,2""", Regex.Replace(b.Html, "\s+", " "))
        Dim sXml As String
        Dim oForm As New Dictionary(Of String, String) From {{"Proposalid", "1"}, {"iChallanId", sId}, {"sBudgetIds", "1,2"}, {"Flag", "1"}, {"PublishFlag", "1"}}
        ' Unlike BuildingFloorTests.Service, b.Post sends the request with this browser's
        ' logged-in session.
        sXml = WebUtility.HtmlDecode(b.Post("DataServices/Challan.asmx/GetChallanData", oForm))
        ' The area 450 is the proposed built-up area that EnsureSanctionedPlot sets.
        Assert.Contains("ID=""1"" Desc=""Scrutiny Fee"" DescClass=""ToolBar"" Area=""450""", sXml)
        ' The development charge is 500 × 50.
        Assert.Contains("AmountBySystem=""25000""", sXml)
        Assert.Contains("AmountByAuthorityCanEdit=""0""", sXml)
    End Sub

    <Fact>
    Public Sub GeneralChallanIsPublishedListedByDateAndExported()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        b.Get("GeneralChallan.aspx?pFormat=1&ChallanID=0")
        ' The first row is filled in when the page loads.
        Assert.Equal("Printing Charges", b.ValueOf("fpChallanDetails_r0c0"))
        ' Row 0 takes 300 and row 1 takes 54, for a total of 354. The challan is published without
        ' a draft save first.
        b.PostBack(New Dictionary(Of String, String) From {{"fpChallanDetails$r0c2", "300"}, {"fpChallanDetails$r1c2", "54"}, {"txtBCPNo", "GEN/14"},
                   {"txtOwner", "Walk-in Owner"}, {"txtArchitect", "Walk-in Architect"}, {"txtProperty", "Plot 9"}, {"hidTotal", "354"}, {"__EVENTTARGET", "Publish"}, {"__EVENTARGUMENT", ""}})
        Assert.Contains("window.close();", b.Html)
        ' The columns are joined with || into one string, so the split gives ID, number, type,
        ' status and total in that order.
        Dim sRow = oSite.Query("SELECT ChallanId || '|' || ChallanNo || '|' || ChallanType || '|' || ChallanStatus || '|' || TotalAmountByAuthority FROM B_ProposalChallans WHERE FileNo = 'GEN/14'")
        Dim sParts = sRow.Split("|"c)
        Assert.Matches("^DMC/SCH/\d{4}/\d+$", sParts(1))
        Assert.Equal("1|1|354.0", sParts(2) & "|" & sParts(3) & "|" & sParts(4))
        ' Head 8's row was not posted and is stored as 0.
        Assert.Equal("6:300.0,7:54.0,8:0.0", oSite.Query("SELECT group_concat(BudgetID || ':' || AmountByAuthority) FROM (SELECT * FROM B_ProposalChallanHeads WHERE ChallanID = " & sParts(0) & " ORDER BY BudgetID)"))
        ' The list finds it by today's date and its number; the export sends the rows as a spreadsheet.
        b.Get("GeneralChallanList.aspx")
        ' The from-date field defaults to the current date.
        Dim sToday = b.ValueOf("txtFromDate")
        ' btnGo is posted as a submit button's name and value, not through __EVENTTARGET.
        b.PostBack(New Dictionary(Of String, String) From {{"hidfromDate", sToday}, {"hidToDate", sToday}, {"txtChallanNo", sParts(1)}, {"btnGo", "Go"}})
        Assert.Equal("1", b.TextOf("lblTotChallan"))
        ' The published challan is listed without an edit link.
        Assert.DoesNotContain("EditChallanDetails(1," & sParts(0) & ",", b.Html)
        ' The export command returns the grid as Excel XML, which the schema namespace checked
        ' below identifies.
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "fpsChallanList"}, {"__EVENTARGUMENT", "my command"}})
        Assert.Contains("urn:schemas-microsoft-com:office:excel", b.Html)
        Assert.Contains(">" & sParts(1) & "<", b.Html)
        Assert.Contains(">Walk-in Owner<", b.Html)
    End Sub

    <Fact>
    Public Sub GeneralChallanSavedAgainKeepsItsNumber()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        b.Get("GeneralChallan.aspx?pFormat=1&ChallanID=0")
        ' "save" keeps the general challan as a draft.
        b.PostBack(New Dictionary(Of String, String) From {{"fpChallanDetails$r0c2", "200"}, {"txtBCPNo", "GEN/15"}, {"txtOwner", "Second Owner"}, {"hidTotal", "200"}, {"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}})
        Dim sParts = oSite.Query("SELECT ChallanId || '|' || ChallanNo FROM B_ProposalChallans WHERE FileNo = 'GEN/15'").Split("|"c)
        ' Reopened and saved again, the draft keeps its number.
        b.Get("GeneralChallan.aspx?pFormat=1&ChallanID=" & sParts(0))
        ' The challan ID in the query string reopens that draft.
        b.PostBack(New Dictionary(Of String, String) From {{"fpChallanDetails$r0c2", "250"}, {"hidTotal", "250"}, {"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}})
        Assert.Equal(sParts(1) & "|250.0", oSite.Query("SELECT ChallanNo || '|' || TotalAmountByAuthority FROM B_ProposalChallans WHERE ChallanId = " & sParts(0)))
    End Sub

    <Fact>
    Public Sub SheetCountMakesThePrintingChargesChallanOnce()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        b.Get("AddSheetNo.aspx?iProposalId=1&DataBaseUsed=NEW")
        Assert.Equal("", b.ValueOf("txtSheet"))
        ' Zero sheets are refused, and no type-14 challan is created.
        b.PostBack(New Dictionary(Of String, String) From {{"txtSheet", "0"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}})
        Assert.Contains("No. of Sheet(s) can not be blank or zero.", b.Html)
        Assert.Equal("0", oSite.Query("SELECT COUNT(*) FROM B_ProposalChallans WHERE ProposalID = 1 AND ChallanType = 14"))
        ' 4 sheets at 150 and 12.36 % service tax: 600 + 74.16, the challan rounded to 674.
        b.PostBack(New Dictionary(Of String, String) From {{"txtSheet", "4"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}})
        Assert.Equal("Demand Note Generated Successfully.", b.TextOf("lblError"))
        Dim sId = oSite.Query("SELECT ChallanId FROM B_ProposalChallans WHERE ProposalID = 1 AND ChallanType = 14")
        Assert.Equal("674.0|DCR|0", oSite.Query("SELECT TotalAmountByAuthority, DeptType, ChallanStatus FROM B_ProposalChallans WHERE ChallanId = " & sId))
        ' Both heads record the sheet count of 4 in Remarks.
        Assert.Equal("6:600.0:4,7:74.16:4", oSite.Query("SELECT group_concat(BudgetID || ':' || AmountByAuthority || ':' || Remarks) FROM (SELECT * FROM B_ProposalChallanHeads WHERE ChallanID = " & sId & " ORDER BY BudgetID)"))
        ' Reopened, the recorded count is shown and saving again is refused.
        b.Get("AddSheetNo.aspx?iProposalId=1&DataBaseUsed=NEW")
        Assert.Equal("4", b.ValueOf("txtSheet"))
        ' ValueOf with an attribute name reads that attribute, so the save button is expected to
        ' be disabled.
        Assert.Equal("disabled", b.ValueOf("btnSave", "disabled"))
        ' The post is made anyway, and it must not create a second challan.
        b.PostBack(New Dictionary(Of String, String) From {{"txtSheet", "6"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}})
        Assert.Equal("1", oSite.Query("SELECT COUNT(*) FROM B_ProposalChallans WHERE ProposalID = 1 AND ChallanType = 14"))
    End Sub

    <Fact>
    Public Sub AddModeBillsTheExtraSheetsOfARecordedCount()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        b.Get("AddSheetNo.aspx?iProposalId=10&DataBaseUsed=NEW")
        b.PostBack(New Dictionary(Of String, String) From {{"txtSheet", "2"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}})
        b.Get("AddSheetNo.aspx?iProposalId=10&DataBaseUsed=NEW&AddSheet=1")
        ' AddSheet=1 bills only the extra sheets posted in txtAddSheet.
        b.PostBack(New Dictionary(Of String, String) From {{"txtAddSheet", "3"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}})
        Assert.Equal("Demand Note Generated Successfully.", b.TextOf("lblError"))
        ' The challans are joined in ID order, so the remarks read as the first count and then the
        ' added count. This relies on proposal 10 having had no earlier type-14 challan.
        Assert.Equal("2,3", oSite.Query("SELECT group_concat(Remarks) FROM (SELECT H.Remarks FROM B_ProposalChallanHeads H JOIN B_ProposalChallans C ON C.ChallanId = H.ChallanID WHERE C.ProposalID = 10 AND C.ChallanType = 14 AND H.BudgetID = 6 ORDER BY C.ChallanId)"))
    End Sub

    <Fact>
    Public Sub PaymentListsShowTheChallanUntilPaidThenTheReceiptIsVerified()
        Dim b As New Browser(oSite)
        b.Login("ee")
        Dim sId = PublishedChallan(b, 700, 0)
        ' Flag 4 with ChallanType -1 requests the pay-now list of challans of any type.
        Dim oPayNow As New Dictionary(Of String, String) From {{"ChallanType", "-1"}, {"Flag", "4"}, {"isPReditect", "0"}}
        Assert.Contains("ChallanID=""" & sId & """ ChallanType=""3"" ChallanStatus=""Pay Now""", WebUtility.HtmlDecode(b.Post("DataServices/Challan.asmx/GetPaymentList", oPayNow)))
        ' The pay-now list finds it by its number.
        Dim sNo = oSite.Query("SELECT ChallanNo FROM B_ProposalChallans WHERE ChallanId = " & sId)
        b.Get("PaymentList.aspx?ival=4")
        b.PostBack(New Dictionary(Of String, String) From {{"txtFileNo", sNo}, {"__EVENTTARGET", "btnGO"}, {"__EVENTARGUMENT", ""}})
        Assert.Equal("1", b.TextOf("lblTotalPraposals"))
        ' The list links to the challan's payment page.
        Assert.Contains("javascript:ShowPaymentDetails(" & sId & ",1 )", b.Html)
        ' The architect of the proposal sees it among his challans to pay.
        Dim bArch As New Browser(oSite)
        bArch.Login("arch")
        ' The proposal's architect gets the same challan from the same service.
        Assert.Contains("ChallanID=""" & sId & """", WebUtility.HtmlDecode(bArch.Post("DataServices/Challan.asmx/GetPaymentList", oPayNow)))
        b.Get("PayLst_Tg.aspx?ival=4&ChallanType=-1")
        Assert.Contains("Data_Url=""../DataServices/Challan.asmx/GetPaymentList""", b.Html)
        Assert.Equal("Pending Demand Note", b.TextOf("lblFrom"))
        ' Paid in full by demand draft: off the pending list, on the paid list of the grid page's service.
        b.Get("PaymentRecipt.aspx?iID=1&ChallanID=" & sId & "&iVal=0")
        ' Mode 2 is a demand draft. The draft number includes the challan ID, so it differs from
        ' every other receipt's number.
        b.PostBack(New Dictionary(Of String, String) From {{"rdoModeofpayment", "2"}, {"txtPayOrderNo", "DD-" & sId}, {"cboBankName", "1"}, {"txtChequeBranch", "Fort"},
                   {"hidtxtDate", b.ValueOf("txtDate")}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}})
        ' The challan is fully paid (status 1), and the receipt stores PaymentMode 4.
        Assert.Equal("1|4", oSite.Query("SELECT PaymentStatus, (SELECT PaymentMode FROM B_ProposalChallanReceipt WHERE ChallanId = " & sId & ") FROM B_ProposalChallans WHERE ChallanId = " & sId))
        Assert.DoesNotContain("ChallanID=""" & sId & """", WebUtility.HtmlDecode(b.Post("DataServices/Challan.asmx/GetPaymentList", oPayNow)))
        b.Get("PaymentListGridaspx.aspx?ival=3")
        ' The date range and type come from the grid page's hidden fields, as its grid would post
        ' them.
        Dim oPaid As New Dictionary(Of String, String) From {{"ChallanType", b.ValueOf("hidChallanType")}, {"Flag", "3"}, {"isPReditect", "0"},
            {"isToDate", b.ValueOf("hidDtTo")}, {"isFromDate", b.ValueOf("hidDtFrom")}, {"isBCPNO", ""}}
        Assert.Contains("ChallanID=""" & sId & """", WebUtility.HtmlDecode(b.Post("DataServices/Challan.asmx/GetPaymentGridList", oPaid)))
        b.Get("PaymentList.aspx?ival=3")
        b.PostBack(New Dictionary(Of String, String) From {{"txtFileNo", sNo}, {"__EVENTTARGET", "btnGO"}, {"__EVENTARGUMENT", ""}})
        Assert.Contains("javascript:ShowPaymentReciept(" & sId & ",1 )", b.Html)
        ' The receipt page in verify mode shows the draft and verifies the payment.
        b.Get("PaymentRecipt.aspx?iID=1&ChallanID=" & sId & "&iVal=5")
        Assert.Equal("DD-" & sId, b.ValueOf("txtPayOrderNo"))
        ' The bank chosen as 1 is shown as State Bank of India.
        Assert.Equal("State Bank of India", b.ValueOf("txtChequeBank"))
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Verify"}})
        Assert.Contains("Payment verified.", b.Html)
        ' Verifying from the receipt page sets status 3.
        Assert.Equal("3", oSite.Query("SELECT PaymentStatus FROM B_ProposalChallans WHERE ChallanId = " & sId))
        ' The budget heads service lists the challan's heads with their amounts.
        Dim sHeads = WebUtility.HtmlDecode(b.Post("DataServices/Common.asmx/GetBudgetHeadDetails", New Dictionary(Of String, String) From {{"ProposalID", "1"}, {"ChallanID", sId}, {"isEnablePaidCol", "1"}}))
        ' Labour Welfare Cess has a system amount of 0 and a payable amount of 700 that can be
        ' edited.
        Assert.Contains("Description=""Labour Welfare Cess"" AmountBySystem=""0"" PaybleAmount=""700"" PaybleAmountCanEdit=""1""", sHeads)
    End Sub

    <Fact>
    Public Sub PaidListVerifiesThePayment()
        Dim b As New Browser(oSite)
        b.Login("ee")
        Dim sId = PublishedChallan(b, 120, 0)
        b.Get("PaymentRecipt.aspx?iID=1&ChallanID=" & sId & "&iVal=0")
        b.PostBack(New Dictionary(Of String, String) From {{"rdoModeofpayment", "0"}, {"hidtxtDate", b.ValueOf("txtDate")}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}})
        ' Flag 3 with an empty type lists paid challans.
        Dim oPaid As New Dictionary(Of String, String) From {{"ChallanType", ""}, {"Flag", "3"}, {"isPReditect", "0"}}
        Assert.Contains("ChallanID=""" & sId & """ ChallanType=""3"" ChallanStatus=""Receipt""", WebUtility.HtmlDecode(b.Post("DataServices/Challan.asmx/GetPaymentList", oPaid)))
        b.Get("PayLst_Tg.aspx?ival=3")
        Assert.Equal("Paid Demand Note", b.TextOf("lblFrom"))
        b.PostBack(New Dictionary(Of String, String) From {{"hidChallanId", sId}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Verify"}})
        Assert.Contains("Payment verified.", b.Html)
        ' Verifying from the paid list sets status 5, while the receipt-page verify sets 3.
        Assert.Equal("5", oSite.Query("SELECT PaymentStatus FROM B_ProposalChallans WHERE ChallanId = " & sId))
    End Sub

    <Fact>
    Public Sub PaidChallanIsReconciledAgainstTheBankReceipt()
        Dim b As New Browser(oSite)
        b.Login("ee")
        Dim sId = PublishedChallan(b, 250, 0)
        b.Get("PaymentRecipt.aspx?iID=1&ChallanID=" & sId & "&iVal=0")
        b.PostBack(New Dictionary(Of String, String) From {{"rdoModeofpayment", "0"}, {"hidtxtDate", b.ValueOf("txtDate")}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}})
        b.Get("Areawindow.aspx?ChallanID=" & sId & "&iID=1&iVal=1")
        ' The page shows the challan number in its file-number label.
        Assert.Equal(oSite.Query("SELECT ChallanNo FROM B_ProposalChallans WHERE ChallanId = " & sId), b.TextOf("lblFileNo"))
        Assert.Equal("250", b.TextOf("lblMemoAmount"))
        ' The date is posted in both the visible and the hidden field.
        b.PostBack(New Dictionary(Of String, String) From {{"txtReconcileDt", "10/12/2026"}, {"hidReconcileDate", "10/12/2026"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}})
        Assert.Contains("clkCloseReload()", b.Html)
        ' Reconciliation sets status 4. The posted date is read day first: its first number
        ' becomes the stored day and its second the month.
        Assert.Equal("4|2026-12-10", oSite.Query("SELECT c.PaymentStatus, substr(r.ReconcileDate, 1, 10) FROM B_ProposalChallans c JOIN B_ProposalChallanReceipt r ON r.ChallanId = c.ChallanId WHERE c.ChallanId = " & sId))
    End Sub
End Class
