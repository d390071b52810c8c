' Keeps the payment list's settings in hidden fields, so values set by the hosting page survive
' postbacks and can be read on the client. On the first request, Page_Load fills in default data
' paths and copies configuration, session and client path values into further hidden fields; later
' postbacks leave every field as it stands.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports BPAMS
Imports CoUtility
Imports System.Data.SqlClient
Imports seConfigBPAMS
Public Partial Class UC_PaymentList
    Inherits System.Web.UI.UserControl
    Public Property XMLPath() As String
        Get
            Return HidLPageXMLPath.Value
        End Get
        Set(ByVal value As String)
            HidLPageXMLPath.Value = value
        End Set
    End Property
    Public Property ServicePath() As String
        Get
            Return HidLPageWSPath.Value
        End Get
        Set(ByVal value As String)
            HidLPageWSPath.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The getter converts the hidden field with CInt, so reading it before a number has been
    ''' stored raises an exception rather than returning zero.
    ''' </summary>
    Public Property Proposalid() As Integer
        Get
            Return CInt(hidProposalid.Value)
        End Get
        Set(ByVal value As Integer)
            hidProposalid.Value = value
        End Set
    End Property
    Public Property EditChallanRequired() As String
        Get
            Return isEditChallanRequired.Value
        End Get
        Set(ByVal value As String)
            isEditChallanRequired.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by HidDsgID; the stored string is implicitly converted to Integer on read, so a
    ''' non-numeric value fails.
    ''' </summary>
    Public Property PayOnlineColmShowHide() As Integer
        Get
            Return HidDsgID.Value
        End Get
        Set(ByVal value As Integer)
            HidDsgID.Value = value
        End Set
    End Property


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            isEditChallanRequired.Value = EditChallanRequired

            ' Defaults apply only when the host left the path empty, so a value set through
            ' XMLPath or ServicePath before Load is kept.
            If Me.HidLPageXMLPath.Value = String.Empty Then
                Me.HidLPageXMLPath.Value = "../DataServices/PaymentList.xml"
            End If

            If Me.HidLPageWSPath.Value = String.Empty Then
                Me.HidLPageWSPath.Value = "/DataServices/WS_PaymentList.asmx"
            End If

            HiArchitectID.Value = Config_Session.GetConfigValue("ArchitectID")
            HidAdditionalAssistantEngineer.Value = Config_Session.GetConfigValue("AdditionalAssistantEngineer")
            HidiDesignationID.Value = Config_Session.SessionValue(Config_Session.enConfigKeys.iDesignationID)

            hidDemandNotePath.Value = BPAMSCommon.getClientPath("PaymentList.aspx", 12, 0)
            hidRecieptPath.Value = BPAMSCommon.getClientPath("PaymentList.aspx", 12, 1)
            HidPayNowLink.Value = BPAMSCommon.getClientPath("OnlinePaymentLink", 41, 0)
        End If
    End Sub
End Class
