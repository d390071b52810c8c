' Code-behind for a page listing the files attached to a proposal. On the first request it copies
' query-string values and configuration switches into hidden fields, where page-side code can read
' them. Postbacks skip this step, so the hidden fields keep what the first load wrote. When
' documents are loaded for plot details, it also reads the proposal's plot to choose a default
' document process.
Imports System.Web.UI
Imports seConfigBPAMS
Imports seConfigBPAMS.Web
Imports RALNETEC.BPAMS
Public Class ViewDocumentAttachedFiles
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Each Int64 property converts its query-string text implicitly. A missing key gives 0, and a
    ''' non-numeric value makes the conversion throw when the property is read.
    ''' </summary>
    Public ReadOnly Property PropId() As Int64
        Get
            Return Request.QueryString("iProposalId")
        End Get
    End Property
    Public ReadOnly Property isDocs() As Int64
        Get
            Return Request.QueryString("isDocs")
        End Get
    End Property

    Public ReadOnly Property isReferenceId() As Int64
        Get
            Return Request.QueryString("isReferenceId")
        End Get
    End Property

    Public ReadOnly Property isRecType() As Int64
        Get
            Return Request.QueryString("iRecType")
        End Get
    End Property

    Public ReadOnly Property isRecSubType() As String
        Get
            Return Request.QueryString("isRecSubType")
        End Get
    End Property

    Public ReadOnly Property sCaseType() As String
        Get
            Return Request.QueryString("sCaseType")
        End Get
    End Property

    Public ReadOnly Property iDepartmentID() As Int64
        Get
            Return Request.QueryString("iDepartmentID")
        End Get
    End Property
    Public ReadOnly Property iConditionID() As Int64
        Get
            Return Request.QueryString("isCondition")
        End Get
    End Property
    Public ReadOnly Property isVersionId() As Int64
        Get
            Return Request.QueryString("iVersionId")
        End Get
    End Property
    Public ReadOnly Property isObjectionType() As Int64
        Get
            Return Request.QueryString("iObjectionType")
        End Get
    End Property
    Public ReadOnly Property isCategoryType() As Int64
        Get
            Return Request.QueryString("iCategoryType")
        End Get
    End Property
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, postbacks included, before the first-load check.
        Config.IniPage(Page, "")
        If Not IsPostBack Then
            hidReferenceId.Value = isReferenceId
            hidRecType.Value = isRecType
            hidRecSubType.Value = isRecSubType
            hidisDoc.Value = isDocs
            hidPropopsalID.Value = PropId
            hidCaseType.Value = sCaseType
            hidDepartmentID.Value = iDepartmentID
            hidUplaodPath.Value = Config_Session.UploadedFilePAth()

            ' These flags are cleared first, so the client sees either an empty value or 1.
            hidSessValueChk.Value = ""
            hidIsNOCDocRequired.Value = ""
            hidIsAffidDocRequired.Value = ""
            hidDefaultDocProcessId.Value = ""

            hidCategoryTypeID.Value = isCategoryType
            hidObjectionType.Value = isObjectionType
            hidVersionId.Value = isVersionId
            hidConditionID.Value = iConditionID

            Dim sloadDocuemntFor As String = ""

            sloadDocuemntFor = Config_Session.GetConfigValue("LoadDocumentsFor")

            If Val(Config_Session.GetConfigValue("IsNOCDocRequired")) = 1 Then
                hidIsNOCDocRequired.Value = 1
            End If
            If Val(Config_Session.GetConfigValue("IsAffidDocRequired")) = 1 Then
                hidIsAffidDocRequired.Value = 1
            End If

            ' Any non-empty setting turns this flag on, not only the value 1.
            If Config_Session.GetConfigValue("IsActiveNSEWsiteVisit") <> "" Then
                hidSessValueChk.Value = 1
            End If

            If Val(Config_Session.GetConfigValue("SiteVisitNameShowHide")) = 1 Then
                lblSiteVisit.CssClass = "smallfont"
            Else
                lblSiteVisit.CssClass = "hide"
            End If

            ' A condition ID of 1 hides the site-visit label, whichever CSS class the setting
            ' above chose.
            If Val(hidConditionID.Value) = 1 Then

                lblSiteVisit.Visible = False
            End If
            If Val(Config_Session.GetConfigValue("IsAdditionalDocRequired")) = 1 Then
                hidHeaderName.Value = Config_Session.GetConfigValue("IsAdditionalDocName")
                hidIsAdditionalDocRequired.Value = 1
            End If

            ' The default document process becomes 1 for location type 2 and 0 for any other
            ' positive type. It stays empty when no plot proposal is found or the location type is
            ' not positive.
            If sloadDocuemntFor = "PlotDetails" Then
                Dim objPlots As New B_Colony_Plots

                objPlots.GetPlotDetails(0, Val(hidPropopsalID.Value), "TCDataSource")
                If objPlots.ProposalId > 0 Then
                    If objPlots.LocationType > 0 Then
                        If objPlots.LocationType <> 2 Then
                            hidDefaultDocProcessId.Value = 0
                        Else
                            hidDefaultDocProcessId.Value = 1
                        End If
                    End If

                End If
            End If

        End If


    End Sub


End Class
