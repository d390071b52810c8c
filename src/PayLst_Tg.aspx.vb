Imports BPAMS.Common.BPAMSCommon
Imports RALNETEC.BPAMS
Imports RALNETEC.BPAMS.clsEnums
Imports System.Windows.Forms

Imports seConfigBPAMS
Imports seConfigBPAMS.Web
Imports seConfigBPAMS.Config_Session

''' <summary>
''' Lists payment demand notes. On first load it copies query-string, session and configuration
''' values into hidden fields and labels, which the client script uses to pull payment data from an
''' XML header file and a web service. An AJAX request whose argument is "Verify" marks the challan
''' named by hidChallanId as SMS verified. It then alerts the user and has the client reload the
''' list with LoadPayment(true).
''' </summary>
Public Class PayLst_Tg
    Inherits System.Web.UI.Page

    Public ReadOnly Property serror() As String
        Get
            Return Request.QueryString("error")
        End Get
    End Property

    Public ReadOnly Property ival() As Integer
        Get
            ' The query-string text is implicitly converted to Integer, so a missing ival
            ' parameter yields 0.
            Return Request.QueryString("ival")
        End Get
    End Property

    Public ReadOnly Property ChallanType() As String
        Get
            Return Request.QueryString("ChallanType")
        End Get

    End Property
    Public ReadOnly Property iedit() As String
        Get
            Return Request.QueryString("edit")
        End Get
    End Property

    Public ReadOnly Property isPReditect() As String
        Get
            Return Request.QueryString("isPReditect")
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Config.IniPage(Me.Page)
        If Not IsPostBack Then
            Dim sDesignationID As String
            ' The designation ID is read once here and compared against the architect ID below and
            ' against the DCR cell ID later.
            sDesignationID = Config_Session.SessionValue(enConfigKeys.DesignationID)
            ' hidOrgName is filled only for this one organization code, and only when the user's
            ' designation is not the configured architect ID.
            If Config_Session.SessionValue(enConfigKeys.OrgCode) = "FENRILIA" Then
                If sDesignationID <> Config_Session.GetConfigValue("ArchitectID") Then
                    hidOrgName.Value = "FENRILIA"
                End If
            End If

            If isPReditect = "1" Then
                hidisPReditect.Value = "1"
            End If


            ' getClientPath is called twice. When its trimmed result is empty, the built-in
            ' PaymentHeader.xml path is used instead.
            If Val(Len(Trim(getClientPath("PaymentLst_XmlFile", enPages.PaymentsXML)))) > 0 Then
                HidPaymentXMLPath.Value = getClientPath("PaymentLst_XmlFile", enPages.PaymentsXML)
            Else
                HidPaymentXMLPath.Value = "../DataServices/PaymentHeader.xml"
            End If

            HidPaymentWSPath.Value = "../DataServices/Challan.asmx"

            ' A DCR cell designation always gets challan type 1, whatever the query string says.
            ' For anyone else, only a positive numeric ChallanType is kept: "2" passes through,
            ' while "abc" gives Val 0 and clears the field.
            If sDesignationID = Config_Session.GetConfigValue("DCRCellID") Then
                hidChallanType.Value = 1
            Else
                If Val(ChallanType) > 0 Then
                    hidChallanType.Value = ChallanType
                Else
                    hidChallanType.Value = String.Empty
                End If
            End If

            HiArchitectID.Value = Config_Session.GetConfigValue("ArchitectID")
            HidAdditionalAssistantEngineer.Value = Config_Session.GetConfigValue("AdditionalAssistantEngineer")
            HidiDesignationID.Value = Config_Session.SessionValue(enConfigKeys.DesignationID)

            edit.Value = iedit
            hidFlag.Value = ival
            ' Only ival 4 and 3 change the label. Any other value leaves its markup text.
            If ival = 4 Then
                lblFrom.Text = "Pending Demand Note"
            ElseIf ival = 3 Then
                lblFrom.Text = "Paid Demand Note"
            End If

            ' Both links are set only when a configuration path exists. The receipt link adds
            ' flag=3 to the same page.
            If CoreUtilities.Utility_ExceptionManagement.ConfigPath <> "" Then
                hidDemandNotePath.Value = CoreUtilities.Utility_ExceptionManagement.ConfigPath & "/PaymentList.aspx"
            End If


            If CoreUtilities.Utility_ExceptionManagement.ConfigPath <> "" Then
                hidRecieptPath.Value = CoreUtilities.Utility_ExceptionManagement.ConfigPath & "/PaymentList.aspx?flag=3"
            End If
            ' When HideFileNoCol is not positive, hidecols keeps its markup value. Otherwise ival
            ' 6 or 7 sets it to 1 and queues client script that hides the file-number column.
            If Val(Config_Session.GetConfigValue("HideFileNoCol")) > 0 Then
                If ival = 6 Or ival = 7 Then
                    hidecols.Value = 1
                    RadAjaxManager1.ResponseScripts.Add("Javascript:HideFileNoCol();")
                Else
                    hidecols.Value = 0
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Any exception raised while loading or updating the challan is shown in lblerror instead of
    ''' propagating.
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Try
            Select Case e.Argument
                Case "Verify"
                    Dim objDB As New B_ProposalChallans
                    ' Val on the hidden field turns empty or non-numeric text into 0. The challan
                    ' is loaded before its payment status is changed and saved.
                    objDB.GetChallanByChallanID(Val(hidChallanId.Value), enChallanType.All, "ALL", enChallanStatus.Active, "", SortOrder.Ascending)
                    With objDB
                        .PaymentStatus = enPaymentStatus.SMSVerified
                        .updateChallan()
                    End With

                    RadAjaxManager1.Alert("Payment verified.")
                    RadAjaxManager1.ResponseScripts.Add("javascript:LoadPayment(true)")

            End Select


        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try
    End Sub
End Class
