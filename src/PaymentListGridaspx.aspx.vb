' On first load only, the page fills hidden fields and date boxes: a challan type picked by
' matching the session location to a configured cell id, a flag from the query string, two client
' paths, and a default range from two months back to today.
Imports System.Web
Imports Telerik.Web.UI
Imports System.Web.Script.Serialization
Imports seConfigBPAMS
Imports seConfigBPAMS.Web
Partial Public Class PaymentListGridaspx
    Inherits System.Web.UI.Page
    Public ReadOnly Property serror() As String
        Get
            Return Request.QueryString("error")
        End Get
    End Property
    Public ReadOnly Property ival() As Integer
        Get
            ' A non-numeric "ival" value makes this conversion throw InvalidCastException.
            Return CType(Request.QueryString("ival"), Integer)
        End Get
    End Property
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Config.IniPage(Page, "")
        Dim strdate As String
        ' Postbacks skip this block, so values the client posted back are kept.
        If Not IsPostBack Then
            Dim LocID As String = CType(Config_Session.SessionValue(Config_Session.enConfigKeys.LocationId), String)
            ' Both values are compared as strings, so they must match exactly.
            If LocID = Config_Session.GetConfigValue("DCRCellID") Then
                hidChallanType.Value = 1
            Else
                hidChallanType.Value = 3
            End If
            hidFlag.Value = ival
            hidDemandNotePath.Value = BPAMSCommon.getClientPath("PaymentList.aspx", 12, 0)
            hidRecieptPath.Value = BPAMSCommon.getClientPath("PaymentList.aspx", 12, 1)
            strdate = Today.Date
            strdate = fnCommon.convertdate(strdate)
            ' Defaults fill only blank hidden fields, keeping any range already set.
            If Trim(hidDtFrom.Value) = "" Then
                txtDtFrom.Text = Date.Now.AddMonths(-2).ToString("dd/MM/yyyy")
                hidDtFrom.Value = Date.Now.AddMonths(-2).ToString("dd/MM/yyyy")
            End If
            If Trim(hidDtTo.Value) = "" Then
                txtDtTO.Text = strdate
                hidDtTo.Value = strdate
            End If
            lblBCPNo.Text = Config_Session.GetConfigValue("ChallanNo")
        End If
    End Sub
End Class
