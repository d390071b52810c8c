Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports System.Data.SqlClient
Imports System.Web

Partial Public Class BuildingFloorDetails
    Inherits System.Web.UI.Page
    Public ReadOnly Property ProposalId() As Integer
        Get
            ' A non-numeric value throws here; Page_Load's handler passes the error on rather
            ' than rendering the page with the fields after the failing step unset.
            Return CInt(Request.QueryString("iProposalId"))
        End Get
    End Property
    Public ReadOnly Property iValue() As Integer
        Get
            Return CInt(Request.QueryString("iValue"))
        End Get
    End Property
    Public ReadOnly Property ReadXml() As String
        Get
            Return Request.QueryString("sReadXml")
        End Get
    End Property
    Public ReadOnly Property iVal() As Integer
        Get
            Return CInt(Request.QueryString("flag"))
        End Get
    End Property

    ''This procedure loads required Proposal Details on page
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
            ' Runs on postbacks too, so the challan labels refresh each request. A missing flag
            ' converts to 0 and skips them.
            If iVal = 1 Then
                challanNo.Text = seConfigBPAMS.Config_Session.GetConfigValue("ChallanNo")
                lblchallanNo.Text = Session("objchallanNo")

            End If
            ' Set only on first load. On postback the text boxes keep their posted values.
            If Not IsPostBack Then
                hidReadXML.Text = ReadXml
                hidProposalID.Text = ProposalId
                hidiValue.Text = iValue
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub


End Class
