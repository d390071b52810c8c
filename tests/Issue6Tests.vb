Imports System.Text.RegularExpressions

<Collection("Site")>
Public Class Issue6Tests
    Private ReadOnly oSite As Site

    Public Sub New(ByVal site As Site)
        oSite = site
    End Sub

    ''' <summary>Creates a proposal through AddProposal1 as the architect, with the documents ticked; returns its ProposalId.</summary>
    Private Function CreateProposal(ByVal b As Browser, ByVal ParamArray sTicks() As String) As Integer
        b.Get("AddProposal1.aspx?iVal=1")
        Dim oFields As New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}, {"txtCaseType", "1"}}
        For Each sTick In sTicks
            oFields(sTick) = "on"
        Next
        b.PostBack(oFields)
        Assert.Equal(302, CInt(b.Status))
        Return CInt(Regex.Match(b.Location, "iProposalId=(\d+)").Groups(1).Value)
    End Function

    <Fact>
    Public Sub ArchitectCreatesAProposalWithItsChecklistAndFolderThenEditsIt()
        Dim b As New Browser(oSite)
        b.Login("arch")
        b.Get("AddProposal1.aspx?iVal=1")
        ' The four checklists of the new proposal: mandatory, optional, NOC and affidavit.
        For Each sName In {"DocumentChecklistMandatory$a1", "DocumentChecklistOptional$a4", "DocumentChecklistNoc$a6", "DocumentChecklistAffi$a7"}
            Assert.Contains("name=""" & sName & """", b.Html)
        Next
        Dim iId = CreateProposal(b, "DocumentChecklistMandatory$a1", "DocumentChecklistNoc$a6")
        Dim sTempNo = "TMP/" & Now.Year & "/" & iId.ToString("0000")
        Assert.StartsWith("ListProposal.aspx?mode=1&error=Proposal with File Number: " & sTempNo & " is Created.", b.Location)
        ' The proposal is the architect's, its message (DocId = ProposalId) is with the architect, its folder is made.
        Assert.Equal(iId & "|1|1", oSite.Query("SELECT DocId, ApplicantId, CaseType FROM B_ProjectDetails WHERE ProposalId = " & iId))
        Assert.Equal("10|1|1", oSite.Query("SELECT MsgSrcClsId, MsgSrcId, CurrentDesignationID FROM Message WHERE MsgId = " & iId))
        Dim sFolder = oSite.Query("SELECT FolderPath FROM B_ProjectDetails WHERE ProposalId = " & iId).Replace("\", "/")
        Assert.True(IO.Directory.Exists(IO.Path.Combine(oSite.DataFolder, "UploadedFiles/Proposal", sFolder, "Drawings")))

        ' The edit wizard reads the ticks back; a save changes them and returns to the proposal's view.
        b.Get("AddProposal1.aspx?iVal=2&iId=" & iId & "&mode=1&FlowId=0")
        Assert.Matches("name=""DocumentChecklistMandatory\$a1"" checked", b.Html)
        Assert.Matches("name=""DocumentChecklistNoc\$a6"" checked", b.Html)
        Assert.DoesNotMatch("name=""DocumentChecklistMandatory\$a2"" checked", b.Html)
        b.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "save"}, {"__EVENTARGUMENT", ""}, {"DocumentChecklistMandatory$a2", "on"}})
        Assert.Equal(302, CInt(b.Status))
        Assert.StartsWith("/ViewProposal.aspx?mode=1&iID=" & iId & "&", b.Location)
        Assert.EndsWith("&sError=Proposal Updated.", b.Location)
        Assert.Equal("0|1|0", oSite.Query("SELECT group_concat(AttachedFlag, '|') FROM (SELECT AttachedFlag FROM NT_DocumentChecklist WHERE ProposalID = " & iId & " AND DocumentID IN (1, 2, 6) ORDER BY DocumentID)"))
    End Sub

    <Fact>
    Public Sub ExpiredRegistrationHidesTheCreateToolbar()
        oSite.Query("UPDATE Exp_ServiceDetails SET RelievingDate = '2020-01-01' WHERE ExpertID = 4")
        Try
            Dim b As New Browser(oSite)
            b.Login("sup")
            b.Get("AddProposal1.aspx?iVal=1")
            Assert.Equal("License validity of Demo Supervisor has been expired with corporation,Please renew it.", b.TextOf("lblerror"))
            Assert.DoesNotContain("id=""SeTb1""", b.Html)
        Finally
            oSite.Query("UPDATE Exp_ServiceDetails SET RelievingDate = '2099-12-31' WHERE ExpertID = 4")
        End Try
    End Sub
End Class
