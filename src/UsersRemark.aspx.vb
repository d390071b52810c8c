' Page code-behind that, on the first request only, copies the iMessageID and iProposalID
' query-string values into hidden fields, so later postbacks carry them in form data.
Partial Public Class UsersRemark
    Inherits System.Web.UI.Page

    Public ReadOnly Property iProposalID() As Integer
        Get
            ' A missing key converts to 0, while non-numeric text throws an InvalidCastException.
            Return CInt(Request.QueryString("iProposalID"))
        End Get
    End Property

    Public ReadOnly Property iMessageID() As Integer
        Get
            Return CInt(Request.QueryString("iMessageID"))
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' If conversion throws, the exception is caught and ignored, and the hidden fields stay
        ' unset.
        Try
            If Not IsPostBack Then
                hidMessageID.Value = CStr(iMessageID)
                hidProposalID.Value = CStr(iProposalID)
            End If


        Catch ex As Exception

        End Try

    End Sub
End Class
