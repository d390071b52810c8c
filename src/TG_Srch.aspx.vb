' Search page that, on first load, reads the query string and session, resolves client-configured
' data-service paths and writes the results into hidden fields for client-side script to use.
' Query-string values come through read-only properties, and getStatus maps the mode to a status
' caption. Nothing is rewritten on postback, so the hidden fields keep their first-load values.
Imports BPAMS.Common.BPAMSCommon
Imports seConfigBPAMS
Imports seConfigBPAMS.Web
Imports seCommon.seCommon

Imports System.Web
Imports System.Web.Services
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports System.Data.SqlClient
Imports Telerik.Web.UI
Imports System.Security.Permissions

Partial Class TG_Srch
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Holds the session designation id; it is set only on first load and copied to
    ''' hidDesignationID.
    ''' </summary>
    Dim iDesignationid As Integer
    ''' <summary>
    ''' CInt on the raw query-string text throws InvalidCastException for a non-numeric value such
    ''' as mode=abc; iBack and iVal behave the same way.
    ''' </summary>
    Public ReadOnly Property Mode() As Integer
        Get
            Return CInt(Request.QueryString("mode"))
        End Get
    End Property
    Public ReadOnly Property iBack() As Integer
        Get
            Return CInt(Request.QueryString("iBack"))
        End Get
    End Property
    Public ReadOnly Property iVal() As Integer
        Get
            Return CInt(Request.QueryString("iVal"))
        End Get
    End Property
    Public ReadOnly Property sError() As String
        Get
            Return Request.QueryString("error")
        End Get
    End Property
    Public ReadOnly Property AppvlPending() As Integer
        Get
            ' A missing parameter gives 0; otherwise Val takes the leading number without
            ' throwing, so AppvlPending=5x gives 5 and AppvlPending=x gives 0.
            If Request.QueryString("AppvlPending") Is Nothing Then
                Return 0
            Else
                Return CInt(Val(Request.QueryString("AppvlPending")))
            End If
        End Get
    End Property
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Config.IniPage(Page, "")
        Dim sStatus As String
        ' Hidden fields keep their values across postbacks, so they are filled only on the first
        ' request.
        If Not IsPostBack Then

            lgnLabel.Text = "Search"
            sStatus = getStatus(Mode)
            ' An empty GroupLabel setting falls back to bold smallfont styling; otherwise the
            ' setting itself is used as the CSS class name.
            If Config_Session.GetConfigValue("GroupLabel") = "" Then
                lgnLabel.CssClass = "smallfont"
                lgnLabel.Font.Bold = True
            Else
                lgnLabel.CssClass = Config_Session.GetConfigValue("GroupLabel")
            End If

            ' A non-blank configured path wins and the default relative path is used otherwise;
            ' the lookup is repeated for the assignment.
            If Val(Len(Trim(getClientPath("TG_PLst_XmlFile", 28, 0)))) > 0 Then
                HidLPageXMLPath.Value = getClientPath("TG_PLst_XmlFile", 28, 0)
            Else
                HidLPageXMLPath.Value = "../DataServices/ListProposal.xml"
            End If

            If Val(Len(Trim(getClientPath("TG_PLst_WSFile", 29, 0)))) > 0 Then
                HidLPageWSPath.Value = getClientPath("TG_PLst_WSFile", 29, 0)
            Else
                HidLPageWSPath.Value = "../DataServices/ListProposal.asmx"
            End If

            ' Zero and negative iVal both store 0.
            If iVal > 0 Then
                HidiVal.Value = CStr(iVal)
            Else
                HidiVal.Value = CStr(0)
            End If

            ' Same key as the XML path but with last argument 2; the default view prefix ends in ?
            ' so query parameters can follow it directly.
            If Val(Len(Trim(getClientPath("TG_PLst_XmlFile", 28, 2)))) > 0 Then
                hdnViewPath.Value = getClientPath("TG_PLst_XmlFile", 28, 2)
            Else
                hdnViewPath.Value = "proposals/ViewProposal.aspx?"
            End If

            iDesignationid = CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.Designationid))
            hidDesignationID.Value = CStr(iDesignationid)
            hidPersonId.Value = CStr(Config_Session.SessionValue(Config_Session.enConfigKeys.PersonId))
            hidPersonIdPostId.Value = CStr(Config_Session.SessionValue(Config_Session.enConfigKeys.PostId))
            hidMode.Value = CStr(Mode)
            hidIBack.Value = CStr(iBack)
            ' The error text is HTML-encoded so any markup in the query string is shown as text
            ' rather than rendered.
            lblerror.Text = HttpUtility.HtmlEncode(Request.QueryString("error"))
        End If
    End Sub

    ''' <summary>
    ''' Mode 1 returns the same text whatever the designation, 2 Submitted, 3 Approved, 4 Refused
    ''' unless iVal is 3 (mode=4&amp;iVal=3 gives Drawing Not In Format), anything else Proposal
    ''' List. The string cases are compared after conversion to Integer. An exception, such as a
    ''' non-numeric session designation, is caught and the function returns Nothing.
    ''' </summary>
    Private Function getStatus(ByVal iMode As Integer) As String
        Dim iLoginDesgID As Int32
        Try

            iLoginDesgID = CInt(Config_Session.SessionValue(Config_Session.enConfigKeys.Designationid))
            Select Case iMode
                Case "1"
                    If (iLoginDesgID = Val(Config_Session.GetConfigValue("ArchitectID")) _
                     Or iLoginDesgID = Val(Config_Session.GetConfigValue("LicenseEngineer")) _
                     Or iLoginDesgID = Val(Config_Session.GetConfigValue("SupervisorID")) _
                     Or iLoginDesgID = Val(Config_Session.GetConfigValue("StructuralEngineer")) _
                     Or iLoginDesgID = Val(Config_Session.GetConfigValue("PlumberID")) _
                     Or iLoginDesgID = Val(Config_Session.GetConfigValue("FirmDesgID"))) Then
                        Return "Serach"
                    Else
                        Return "Serach"
                    End If
                Case "2"
                    Return "Submitted"
                Case "3"
                    Return "Approved"
                Case "4"
                    If iVal = 3 Then
                        Return "Drawing Not In Format"
                    Else
                        Return "Refused"
                    End If
                Case Else
                    Return "Proposal List"
            End Select
        Catch ex As Exception
        End Try
    End Function

End Class
