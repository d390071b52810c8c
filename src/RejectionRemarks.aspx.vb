' Reads a proposal ID and a header flag from the query string and, on first load only, copies
' three configured rejection label texts and those values into hidden fields, which postbacks then
' carry.
Imports System.Web.UI
Imports System.Data.SqlClient
Imports BPAMS.WF

Public Class RejectionRemarks
    Inherits System.Web.UI.Page

#Region "Properties"
    ''' <summary>
    ''' iPID must be numeric, because the query string text is converted to Integer when read.
    ''' </summary>
    Public ReadOnly Property ProposalID() As Integer
        Get
            Return Request.QueryString("iPID")
        End Get
    End Property

    Public ReadOnly Property isPageHeader() As Integer
        Get
            Return Request.QueryString("isPageHeader")
        End Get
    End Property
#End Region


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Page, "")
        If Not IsPostBack Then
            hidLblNameForRejectionInfinitive.Value = Trim(seConfigBPAMS.Config_Session.GetConfigValue("LblNameForRejectionInfinitive"))
            hidLblNameForRejectionActiveParticiple.Value = Trim(seConfigBPAMS.Config_Session.GetConfigValue("LblNameForRejectionActiveParticiple"))
            hidLblNameForRejectionNoun.Value = Trim(seConfigBPAMS.Config_Session.GetConfigValue("LblNameForRejectionNoun"))
            hidProposalID.Value = CType(ProposalID, String)

            ' The flag is converted to Integer before comparing, so both "0" and "00" match.
            If isPageHeader = "0" Then
                hidPageHeader.Value = CType(0, String)
            End If

        End If
    End Sub
End Class
