Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>Links between the site's own pages: the folders the code names them under, and the proposal's payment list service.</summary>
Public Class LinkTests
    Implements IClassFixture(Of Site)
    ''' <summary>
    ''' The one Site instance that xUnit shares, through IClassFixture, across every test in this
    ''' class; each test builds its own Browser on it and checks the database through its Query
    ''' method.
    ''' </summary>
    Private ReadOnly oSite As Site

    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    <Fact>
    Public Sub FolderPrefixedLinksReachTheSitesPagesAndTheLargerProgramsStayOut()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        ' The folder prefix is written in three different casings and is left off in two entries,
        ' so a pass shows that each form reaches the same pages. The last entry is a static data
        ' file rather than a page.
        For Each sUrl In {"BPAMS.Common/CommonPages/flowPage.aspx?MessageId=1", "Bpams.common/CommonPages/TG_PLst.aspx?error=&mode=1&iVal=2",
                          "commonpages/flowPage.aspx?MessageId=1", "CommonPages/Proposals/ViewProposal.aspx?mode=1&iProposalId=1&iID=1&FlowId=0",
                          "Proposals/ViewProposal.aspx?ManDoc=Yes&OptDoc=Yes&AllDoc=No&mode=1&iID=1", "BPAMS.Common/DataServices/PaymentList.xml"}
            b.Get(sUrl)
            ' The URL and status go into the failure message, so a failing run names the link that
            ' broke and not just that one did.
            Assert.True(b.Status = HttpStatusCode.OK, sUrl & ": " & b.Status)
        Next
        ' These pages, which belong to the larger program, must answer 404 to the same logged-in
        ' browser.
        For Each sUrl In {"autodcr_cms/MainFram.aspx", "BpamsClient/Common/SiteVisitDetails.aspx"}
            b.Get(sUrl)
            Assert.Equal(HttpStatusCode.NotFound, b.Status)
        Next
    End Sub

    <Fact>
    Public Sub PaymentListShowsTheProposalsChallanAndItsReceipt()
        Dim b As New Browser(oSite)
        b.Login("ee")
        ' Posting budget head 4 with the "savechallan" argument creates the challan. The id read
        ' back from hidChallanId then feeds each later URL and query in this test.
        b.Get("BudgetHeads.aspx?iID=1&iMsgID=1&iChallanID=0&iVal=0&challantype=&sType=")
        b.PostBack(New Dictionary(Of String, String) From {{"txtBudgetHeads", "4"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "savechallan"}})
        Dim sId = b.ValueOf("hidChallanId")
        b.Get("Challan.aspx?iChallanID=" & sId & "&iID=1&iVal=1&challanprocesstype=1&challantype=")
        ' The officer charge of 300 goes into the grid cell and into both totals. The same 300 is
        ' expected as PaymentAmount in the service's row.
        b.PostBack(New Dictionary(Of String, String) From {{"fpPaymentDetails$r0c5", "300"}, {"txtTotalOfficerCharges", "300"}, {"hidTotalOfficerCharges", "300"}, {"__EVENTTARGET", "Publish"}, {"__EVENTARGUMENT", ""}})
        b.Get("PaymentRecipt.aspx?iID=1&ChallanID=" & sId & "&iVal=0")
        ' The receipt date posted back is the one the page itself put into txtDate, so the test
        ' depends on no clock of its own.
        b.PostBack(New Dictionary(Of String, String) From {{"rdoModeofpayment", "0"}, {"hidtxtDate", b.ValueOf("txtDate")}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "Save"}})
        ' The grid of the application form posts the proposal to its service.
        b.Get("ApplicationFrm.aspx?iProposalID=1&iID=1&mode=1&FlowId=0")
        ' The service URL is read from the grid's Data_Url attribute and not hard-coded.
        ' HtmlDecode turns entities such as &amp; back into & before the URL is posted to.
        Dim sDataUrl = WebUtility.HtmlDecode(Regex.Match(b.Html, "Data_Url=""([^""]*WS_PaymentList[^""]*)""").Groups(1).Value)
        Dim sRows = WebUtility.HtmlDecode(b.Post(sDataUrl, New Dictionary(Of String, String) From {{"Proposalid", "1"}, {"isEditChallanRequired", ""}}))
        ' Only the opening tag of this challan's row is taken, so the Contains checks that follow
        ' cannot be satisfied by another challan's row.
        Dim sRow = Regex.Match(sRows, "<I ChallanID=""" & sId & """[^>]*>").Value
        ' The expected challan and receipt numbers are read from the database because the site
        ' assigns them during the steps above.
        Assert.Contains("ChallanNo=""" & oSite.Query("SELECT ChallanNo FROM B_ProposalChallans WHERE ChallanId = " & sId) & """", sRow)
        Assert.Contains("ReceiptNo=""" & oSite.Query("SELECT ReceiptNo FROM B_ProposalChallanReceipt WHERE ChallanId = " & sId) & """ PaymentAmount=""300""", sRow)
        Assert.Contains("ChallanStatus=""Receipt""", sRow)
    End Sub
End Class
