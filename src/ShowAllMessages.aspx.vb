Imports seConfigBPAMS.Web

Public Class ShowAllMessages
    Inherits System.Web.UI.Page

    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents Header1 As BPAMS.Common.header
    Protected WithEvents lblerror As System.Web.UI.WebControls.Label
    Protected WithEvents trBlocked As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents Footer1 As BPAMS.Common.footer

    ''' <summary>
    ''' Relies on implicit conversion of the query-string text to Integer, so a missing "iExpertID"
    ''' yields 0 and a non-numeric value throws an InvalidCastException when the property is read.
    ''' </summary>
    Public ReadOnly Property iExpertID() As Integer
        Get
            Return Request.QueryString("iExpertID")
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Config.IniPage(Page)
        Dim ObjNotify As New RALNETEC.Notification.clsNotification
        Dim dt As New DataTable
        ' Only the first table of the returned set is read, and each row's "Body" column supplies
        ' the text shown.
        dt = ObjNotify.GetAllNotification(3, iExpertID, True, 1, -1, , "TCDataSource").Tables(0)
        Dim i As Integer = 0
        For i = 0 To dt.Rows.Count - 1
            ' The first body is assigned without a separator, so the triple line break appears
            ' only between messages; with bodies A and B the label becomes "A <br>  <br>  <br> B",
            ' and no rows leaves the label unchanged.
            If Label1.Text = "" Then
                Label1.Text = dt.Rows(i)("Body")
            Else
                Label1.Text = Label1.Text & " <br>  <br>  <br> " & dt.Rows(i)("Body")
            End If
        Next
    End Sub
End Class
