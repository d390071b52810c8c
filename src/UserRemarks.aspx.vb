' Remarks page whose load handler copies query-string settings and the current radio selection
' into hidden fields for client use, on every request including postbacks.
Imports System.Data.SqlClient
Imports seConfigBPAMS
Imports seConfigBPAMS.Web
Imports seDataAccess

Partial Public Class UserRemarks
    Inherits System.Web.UI.Page

    Public ReadOnly Property MessageId() As Integer
        Get
            Return CInt(Request.QueryString("iMessageID"))
        End Get
    End Property

    Public ReadOnly Property iProposalID() As Integer
        Get
            Return CInt(Request.QueryString("iProposalID"))
        End Get
    End Property

    Public ReadOnly Property isPageHeader() As Integer
        Get

            Return CInt(Request.QueryString("isPageHeader"))
        End Get
    End Property

    Public ReadOnly Property ShowUserRemarkFilter() As Integer
        Get

            Return CInt(Request.QueryString("ShowUserRemarkFilter"))
        End Get
    End Property

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Config.IniPage(Page, "")
        hidMsgID.Value = CStr(MessageId)
        ' Refreshed on every load, so after a postback it holds the user's latest radio choice.
        hidUserRemarks.Value = rdoUserRemarks.SelectedValue.ToString()
        ' Only an isPageHeader of 0 writes hidPageHeader; other values leave it as set in the
        ' markup.
        If (isPageHeader = "0") Then
            hidPageHeader.Value = CStr(0)
        End If
        ' Reduced to a flag: exactly 1 gives 1, anything else gives 0.
        If (ShowUserRemarkFilter = "1") Then
            hidRdoUR.Value = CStr(1)
        Else
            hidRdoUR.Value = CStr(0)
        End If

    End Sub
End Class
