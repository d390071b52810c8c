' On first load, this proposal list page reads the mode and filter values from the query string,
' picks a heading from the mode and the user's session designation, and puts data-service paths,
' IDs and filters into hidden fields for client-side script to use. Each configured client path
' replaces its built-in relative default only when it is not blank. Postbacks skip all of this
' setup, so the hidden fields keep the values set on the first load.
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web
Imports System
Imports seConfigBPAMS
Partial Class TG_PLst
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Set only during the first load; a new page instance on each request means it is not kept
    ''' across postbacks.
    ''' </summary>
    Dim iDesignationid As Integer

    Public ReadOnly Property Mode() As Integer
        Get
            ' Val turns a missing or non-numeric mode into 0, which getStatus shows as "Proposal
            ' List".
            Return Val(Request.QueryString("mode"))
        End Get
    End Property

    Public ReadOnly Property iBack() As Integer
        Get
            Return Request.QueryString("iBack")
        End Get
    End Property

    Public ReadOnly Property iVal() As Integer
        Get
            Return Request.QueryString("iVal")
        End Get
    End Property

    Public ReadOnly Property sError() As String
        Get
            Return Request.QueryString("error")
        End Get
    End Property

    Public ReadOnly Property AppvlPending() As Integer
        Get
            ' A missing key gives 0 directly, so Val only sees a value that is present.
            If Request.QueryString("AppvlPending") Is Nothing = True Then
                Return 0
            Else
                Return Val(Request.QueryString("AppvlPending"))
            End If
        End Get
    End Property

    Public ReadOnly Property OldCases() As Integer
        Get
            If Request.QueryString("OldCases") Is Nothing = True Then
                Return 0
            Else
                Return Val(Request.QueryString("OldCases"))
            End If
        End Get
    End Property

    Public ReadOnly Property PaymentStatus() As String
        Get
            If Request.QueryString("PaymentStatus") Is Nothing = True Then
                Return ""
            Else
                ' Surrounding spaces are trimmed, and a missing key gives an empty filter string.
                Return Trim(Request.QueryString("PaymentStatus")).ToString()
            End If
        End Get
    End Property

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Page, "")
        If Not IsPostBack Then
            ' Reset before getStatus runs, because getStatus overwrites it only for applicant-type
            ' users in mode 1.
            hidApplicantID.Value = 0
            lgnLabel.Text = getStatus(Mode)

            ' An empty GroupLabel setting falls back to the bold smallfont style; otherwise the
            ' setting is used as the CSS class.
            If seConfigBPAMS.Config_Session.GetConfigValue("GroupLabel") = "" Then
                lgnLabel.CssClass = "smallfont"
                lgnLabel.Font.Bold = True
            Else
                lgnLabel.CssClass = seConfigBPAMS.Config_Session.GetConfigValue("GroupLabel")
            End If

            ' The trimmed length must be positive for the configured value to win, so a blank or
            ' whitespace-only setting keeps the default path.
            If Val(Len((Trim(BPAMSCommon.getClientPath("TG_PLst_XmlFile", 28, 0))))) > 0 Then
                HidLPageXMLPath.Value = BPAMSCommon.getClientPath("TG_PLst_XmlFile", 28, 0)
            Else
                HidLPageXMLPath.Value = "../DataServices/ListProposal.xml"
            End If

            If Val(Len((Trim(BPAMSCommon.getClientPath("TG_PLst_WSFile", 29, 0))))) > 0 Then
                HidLPageWSPath.Value = BPAMSCommon.getClientPath("TG_PLst_WSFile", 29, 0)
            Else
                HidLPageWSPath.Value = "../DataServices/ListProposal.asmx"
            End If
            If iVal > 0 Then
                HidiVal.Value = iVal
            Else
                HidiVal.Value = 0
            End If


            If Val(Len((Trim(BPAMSCommon.getClientPath("TG_PLst_XmlFile", 28, 2))))) > 0 Then
                hdnViewPath.Value = BPAMSCommon.getClientPath("TG_PLst_XmlFile", 28, 2)
            Else
                hdnViewPath.Value = "proposals/ViewProposal.aspx?"
            End If

            ' This runs after the view path is chosen above, so a positive OldCases always
            ' overrides both the configured and the default view path.
            If OldCases > 0 Then
                hdnViewPath.Value = "../../Bpamsclient/Proposals/AddOldCases.aspx?"
            End If


            ' Stored in the field and mirrored to a hidden field so client script can read the
            ' user's designation.
            iDesignationid = Config_Session.SessionValue(Config_Session.enConfigKeys.AS_PST_ID)
            hidDesignationID.Value = iDesignationid
            hidPersonId.Value = Config_Session.SessionValue(Config_Session.enConfigKeys.AS_PSN_ID)
            hidPersonIdPostId.Value = Config_Session.SessionValue(Config_Session.enConfigKeys.AS_POI_ID)

            hidMode.Value = Mode
            hidIBack.Value = iBack
            hidPaymentStatus.Value = PaymentStatus
            ' The error text is HTML-encoded before display, so markup in the query string is
            ' shown as plain text.
            lblerror.Text = HttpUtility.HtmlEncode(Request.QueryString("error"))
        End If
    End Sub

    ''' <summary>
    ''' Maps the mode to a heading; for example, mode 2 gives "Submitted" and mode 3 gives
    ''' "Approved".
    ''' </summary>
    Private Function getStatus(ByVal iMode As Integer) As String
        Try
            Dim iUserDesignationId As Integer = Config_Session.SessionValue(Config_Session.enConfigKeys.AS_PST_ID)
            Select Case iMode
                Case "1"
                    ' If the user's designation equals any of the six configured role IDs, the
                    ' label is "Ready to Submit" and the designation is stored as the applicant
                    ' ID; any other user gets "In Process".
                    If iUserDesignationId = Val(Config_Session.GetConfigValue("ArchitectID")) Or _
                     iUserDesignationId = Val(Config_Session.GetConfigValue("LicenseEngineer")) Or iUserDesignationId = Val(Config_Session.GetConfigValue("SupervisorID")) Or _
                     iUserDesignationId = Val(Config_Session.GetConfigValue("StructuralEngineer")) Or iUserDesignationId = Val(Config_Session.GetConfigValue("PlumberID")) Or _
                     iUserDesignationId = Val(Config_Session.GetConfigValue("FirmDesgID")) Then
                        hidApplicantID.Value = iUserDesignationId
                        Return "Ready to Submit"
                    Else
                        Return "In Process"
                    End If
                Case "2"
                    Return "Submitted"
                Case "3"
                    Return "Approved"
                Case "4"
                    ' In mode 4, iVal selects the wording, so iVal=3 shows "Drawing Not In Format"
                    ' and any other value shows "Refused".
                    If iVal = 3 Then
                        Return "Drawing Not In Format"
                    Else
                        Return "Refused"
                    End If
                ' Any unlisted mode, including 0, shows the general "Proposal List" heading.
                Case Else
                    Return "Proposal List"
            End Select
        Catch ex As Exception

        End Try

    End Function


End Class
