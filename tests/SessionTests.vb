Imports System.Net

''' <summary>The session values of the login, read by the pages: each key holds what its writer put there.</summary>
Public Class SessionTests
    Implements IClassFixture(Of Site)
    ''' <summary>
    ''' The class's site fixture: xUnit hands the same Site to every test here, so they all share
    ''' one database, and rows added by one test remain for the others.
    ''' </summary>
    Private ReadOnly oSite As Site

    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    <Fact>
    Public Sub LoginPageOpensAfterViewingAProposal()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("ViewProposal.aspx?iID=1&mode=1&FlowId=0")
        b.Get("Default.aspx")
        Assert.Equal(HttpStatusCode.OK, b.Status)
        ' ValueOf returns Nothing only when no element has this id, so a non-null id attribute
        ' proves the login box was drawn after the proposal page.
        Assert.NotNull(b.ValueOf("Login1_txtLogin", "id"))
    End Sub

    <Fact>
    Public Sub LoginPageOpensAfterTheProgressPageClearsTheProposal()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("ViewProposalProgress.aspx?iID=1&mode=1&FlowId=0")
        b.Get("Default.aspx")
        Assert.Equal(HttpStatusCode.OK, b.Status)
        ' A second login in the same browser keeps its cookie, and redirects are not followed, so
        ' Location holds where the login sent this user.
        b.Login("ee")
        Assert.Equal("/autodcr_cms/MainFram.aspx", b.Location)
    End Sub

    <Fact>
    Public Sub DcrCellMakesAScrutinyChallanOfItsOwn()
        Dim b As New Browser(oSite)
        b.Login("dcr")
        b.Get("BudgetHeads.aspx?iID=1&iVal=0&challantype=general&sType=DCRGEN")
        b.PostBack(New Dictionary(Of String, String) From {{"txtBudgetHeads", "1"}, {"__EVENTTARGET", "RadAjaxManager1"}, {"__EVENTARGUMENT", "savechallan"}})
        ' sqlite3 joins the columns with "|". The expected row is type 1, number DMC/BDC/<this
        ' year>/1 and creator 16, for the challan whose ID the page put in hidChallanId.
        Assert.Equal("1|DMC/BDC/" & Today.Year & "/1|16", oSite.Query("SELECT ChallanType, ChallanNo, CreatorId FROM B_ProposalChallans WHERE ChallanId = " & Val(b.ValueOf("hidChallanId"))))
    End Sub

    <Fact>
    Public Sub DcrCellNeitherAttachesNorRemovesDrawings()
        ' Puts a drawing on message 1 directly, so the panel has a file for both users to see.
        oSite.Query("INSERT INTO Attachment (MsgId, AttachedFileName, Attachment, AttachedBy, AttachOrder) VALUES (1, 'plan.dwg', '\Proposal\DMC\2024\JAN\TMP_2024_0001\NEW0\plan.dwg', 1, 1)")
        Const sPanel As String = "AttachFile.aspx?iMessageID=1&iAttachCount=9&iVal=0"
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get(sPanel)
        Assert.NotNull(b.ValueOf("trBtmAttach", "id"))
        Assert.Contains("Remove |", b.Html)
        b = New Browser(oSite)
        b.Login("dcr")
        b.Get(sPanel)
        Assert.Contains("plan.dwg", b.Html)
        Assert.Null(b.ValueOf("trBtmAttach", "id"))
        Assert.DoesNotContain("Remove |", b.Html)
    End Sub
End Class
