' Shows and changes three sub-statuses (document, technical, site) and a remark for the proposal
' named in the query string. On first load, FillDCRcellStatus reads the status record and
' preselects each dropdown. On submit, lnkSubmit_Click compares the session user with a configured
' user id before ChangeDCRcellStatus writes the choices back. A successful save reloads the
' opening window and closes this one, and load or save errors appear in lblerror.
Imports System.IO.Directory
Imports seConfigBPAMS

Public Class ChangeStatusbyAuthority
    Inherits System.Web.UI.Page

#Region "Variable Declaration"

    Public ReadOnly Property ProposalID() As Integer
        Get
            ' Read from the query string on each access, and a non-numeric value makes CInt throw.
            Return CInt(Request.QueryString("iProposalId"))
        End Get
    End Property

    Public ReadOnly Property iDocCheck() As Integer
        Get
            Return CInt(Request.QueryString("iDocCheck"))
        End Get
    End Property
    Public ReadOnly Property iTechCheck() As Integer
        Get
            Return CInt(Request.QueryString("iTechCheck"))
        End Get
    End Property
    Public ReadOnly Property iSiteCheck() As Integer
        Get
            Return CInt(Request.QueryString("iSiteCheck"))
        End Get
    End Property

#End Region

#Region "Page_Load"

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        seConfigBPAMS.Web.Config.IniPage(Page, "")

        ' Filling only on the first request keeps the user's selections through the postback, so
        ' the submit handler reads what was chosen rather than reloaded values.
        If Not IsPostBack Then
            FillDCRcellStatus()
        End If
    End Sub

#End Region

#Region "lnkSubmit_Click"

    Private Sub lnkSubmit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkSubmit.Click

        Dim arr() As String
        Dim Fcode As String
        ' The page's master condition at index 4 is split on "$#$", and its first piece is the
        ' config key whose value holds the user id allowed to change status.
        arr = Split(seConfigBPAMS.XMLRead.xmlreadMasterCondition("ChangeStatusbyAuthority.aspx", 4), "$#$")
        If arr.Length > 3 Then
            Fcode = arr(0).ToString()
        End If

        ' If that key has no config value, the click does nothing and shows no message.
        If Not Config_Session.GetConfigValue(Fcode) Is Nothing Then
            ' Val reads leading digits, so a stored "42abc" compares as 42.
            If Config_Session.SessionValue(Config_Session.enConfigKeys.User_Id) = CInt(Val(Config_Session.GetConfigValue(Fcode))) Then
                ChangeDCRcellStatus()
            Else
                lblerror.Text = "You can not change status."
            End If
        End If

    End Sub

#End Region

#Region "FillDCRcellStatus"

    Private Sub FillDCRcellStatus()

        Try

            Dim objProposalStatus As New RALNETEC.BPAMS.BP_Proposal_Status

            objProposalStatus.GetByProcessID(ProposalID, "TCDataSource")
            objProposalStatus.ProposalID = ProposalID

            ' Only 2 or 3 count as document states to preselect, and any other value selects the
            ' -1 entry, meaning no choice.
            If objProposalStatus.DocSubStatus = 2 Or objProposalStatus.DocSubStatus = 3 Then
                cboDocument.SelectedValue = objProposalStatus.DocSubStatus
            Else
                cboDocument.SelectedValue = -1
            End If

            ' Technical and site states accept 1 or 2 instead.
            If objProposalStatus.DwgVerifyState = 1 Or objProposalStatus.DwgVerifyState = 2 Then
                cboTechnical.SelectedValue = objProposalStatus.DwgVerifyState
            Else
                cboTechnical.SelectedValue = -1
            End If

            If objProposalStatus.SiteSubStatus = 1 Or objProposalStatus.SiteSubStatus = 2 Then
                cboSite.SelectedValue = objProposalStatus.SiteSubStatus
            Else
                cboSite.SelectedValue = -1
            End If

            txtRemarks.Text = objProposalStatus.Remark

        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try

    End Sub

#End Region


#Region "ChangeDCRcellStatus"

    Private Sub ChangeDCRcellStatus()

        Try

            Dim objProposalStatus As New RALNETEC.BPAMS.BP_Proposal_Status

            objProposalStatus.GetByProcessID(ProposalID, "TCDataSource")
            objProposalStatus.ProposalID = ProposalID

            ' A -1 selection leaves the stored value untouched, but the remark is always
            ' overwritten.
            If Not cboDocument.SelectedValue = -1 Then
                objProposalStatus.DocSubStatus = CInt(cboDocument.SelectedValue)
            End If

            If Not cboTechnical.SelectedValue = -1 Then
                objProposalStatus.DwgVerifyState = CInt(cboTechnical.SelectedValue)
            End If
            If Not cboSite.SelectedValue = -1 Then
                objProposalStatus.SiteSubStatus = CInt(cboSite.SelectedValue)
            End If
            objProposalStatus.Remark = txtRemarks.Text
            objProposalStatus.Update()
            lblerror.Text = "Status Changed."

            ' Reached only if Update did not throw, so a failed save keeps the window open with
            ' its message.
            CloseWindowWithParentRelaod(Page)

        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try


    End Sub

#End Region

    Private Sub CloseWindowWithParentRelaod(ByVal pobjPage As System.Web.UI.Page)
        Dim _Sb As String
        _Sb = "<script language=javascript>"
        _Sb += vbCrLf + "window.opener.location.reload();" + vbCrLf
        _Sb += vbCrLf + "window.close();" + vbCrLf + "</script>"
        ' The script reloads the window that opened this page, then closes this one.
        pobjPage.RegisterStartupScript("End", _Sb)
    End Sub

End Class
