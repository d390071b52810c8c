' Builds the applicant section of a web form. It covers the applying expert (an architect,
' engineer, supervisor or similar, picked first by type and then by name), the owner's contact
' details, an optional developer block and an optional consultant block. Settings that the host
' page passes in are kept in ViewState, while owner, developer and consultant values are read and
' written straight through the text boxes and combo boxes. On the first load, Page_Load applies
' the Show*, EnablePin and DisableAll switches, relabels fields from an organisation XML file,
' fills the type combos, and either shows a preset expert or lists architects. Later selections
' refill dependent lists, load contact details, update ViewState and raise ItemClickedUC to the
' host.
Imports HRMS.SEUser
Imports System.Data.SqlTypes
Imports System.Web.UI.WebControls
Imports HRMS
Imports BPAMS.Common.CustomMenuControls
Imports seConfigBPAMS
Imports Telerik.WebControls

Public Class UC_Applicant
    Inherits System.Web.UI.UserControl

#Region "Properties"
    ''' <summary>
    ''' Id of the preset or currently chosen applicant expert, kept in ViewState across postbacks.
    ''' CInt of a missing entry gives 0, which Page_Load treats as no preset, so the host must set
    ''' this before the first Load for it to take effect.
    ''' </summary>
    Public Property ArchitectID() As Integer
        Get
            Return CInt(ViewState("iArchitectID"))
        End Get
        Set(ByVal Value As Integer)
            ViewState("iArchitectID") = Value
        End Set
    End Property

    ''' <summary>
    ''' When True on the first load, Page_Load locks the applicant type, name, mobile, email and
    ''' address fields. It is stored under the ViewState key bEnable, and an unset entry converts to
    ''' False, so fields stay editable by default.
    ''' </summary>
    Public Property DisableAll() As Boolean
        Get
            Return ViewState("bEnable")
        End Get
        Set(ByVal value As Boolean)
            ViewState("bEnable") = value
        End Set
    End Property

#Region "OwnerDetails"


    ''' <summary>
    ''' Owner properties go straight to their text boxes. They therefore return whatever was posted
    ''' back and need no ViewState entry of their own.
    ''' </summary>
    Public Property OwnerName() As String
        Get
            Return txtOwnerName.Text
        End Get
        Set(ByVal sOwnerName As String)
            txtOwnerName.Text = sOwnerName
        End Set
    End Property
    Public Property OwnerAddress() As String
        Get
            Return txtOwnerAddress.Text
        End Get
        Set(ByVal sOwnerAddress As String)
            txtOwnerAddress.Text = sOwnerAddress
        End Set
    End Property
    Public Property OwnerEmailAddress() As String
        Get
            Return txtOwnerEmail.Text
        End Get
        Set(ByVal sTxtOwnerEmail As String)
            txtOwnerEmail.Text = sTxtOwnerEmail
        End Set
    End Property
    Public Property OwnerNumber() As String
        Get
            Return txtOwnerPhoneNO.Text
        End Get
        Set(ByVal sTxtOwnerNumber As String)
            txtOwnerPhoneNO.Text = sTxtOwnerNumber
        End Set
    End Property
    Public Property OwnerPinCode() As String
        Get
            Return txtOwnerPin.Text
        End Get
        Set(ByVal sTxtOwnerPinCode As String)
            txtOwnerPin.Text = sTxtOwnerPinCode
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Written by GetValidArchitech: False when the chosen expert's relieving date is before today,
    ''' True otherwise. It keeps its earlier value, or False if never set, when that lookup fails.
    ''' </summary>
    Public Property GetValidArc() As Boolean
        Get
            Return ViewState("bValid")
        End Get
        Set(ByVal value As Boolean)
            ViewState("bValid") = value
        End Set
    End Property

    ''' <summary>
    ''' Reset to False on every first load and set to True each time the applicant name combo
    ''' changes. This lets the host tell whether the user picked a different applicant during this
    ''' page's life.
    ''' </summary>
    Public Property Cbo_Changed() As Boolean
        Get
            Return ViewState("bChanged")
        End Get
        Set(ByVal value As Boolean)
            ViewState("bChanged") = value
        End Set
    End Property
    ''' <summary>
    ''' Snapshot of the applicant type combo's value, written only by setAllValue. Changing the type
    ''' combo alone does not update it until a name is chosen.
    ''' </summary>
    Public Property ArchitectType() As String
        Get
            Return CStr(ViewState("sArchitectType"))
        End Get
        Set(ByVal Value As String)
            ViewState("sArchitectType") = Value
        End Set
    End Property

    ''' <summary>
    ''' setAllValue sets this from the combo text. GetValidArchitech fills it from the service
    ''' lookup only while it is still Nothing, with dollar signs shown as spaces.
    ''' </summary>
    Public Property ArchitectName() As String
        Get
            Return CStr(ViewState("sArchitectName"))
        End Get
        Set(ByVal Value As String)
            ViewState("sArchitectName") = Value
        End Set
    End Property

#Region "Developer Details-BP"
    ''' <summary>
    ''' Free-text developer name, used when the SetDeveloperCombo config value is 0; otherwise
    ''' radDeveloper is shown instead.
    ''' </summary>
    Public Property DeveloperName() As String
        Get
            Return txtDeveloperName.Text
        End Get


        Set(ByVal sTxtDeveloperName As String)
            txtDeveloperName.Text = sTxtDeveloperName
        End Set
    End Property

    ''' <summary>
    ''' Reads or renames the text of the developer combo's selected item. An item must be selected,
    ''' because both accessors go through SelectedItem.
    ''' </summary>
    Public Property RadDeveloperName() As String
        Get
            Return radDeveloper.SelectedItem.Text
        End Get


        Set(ByVal sradDeveloper As String)
            radDeveloper.SelectedItem.Text = sradDeveloper
        End Set
    End Property

    ''' <summary>
    ''' Selected developer id. The getter's CInt needs a numeric selected value, so read it only
    ''' after a developer has been chosen.
    ''' </summary>
    Public Property DeveloperId() As Integer
        Get
            Return CInt(radDeveloper.SelectedValue)
        End Get


        Set(ByVal ValDeveloper As Integer)
            radDeveloper.SelectedValue = ValDeveloper
        End Set
    End Property

    ''' <summary>
    ''' License number box. In combo mode it is filled from the chosen developer's registration
    ''' number and made read-only by SetOwnerInfo.
    ''' </summary>
    Public Property LicenseNo() As String
        Get
            Return txtLicenseNo.Text
        End Get
        Set(ByVal sTxtLicenseNo As String)
            txtLicenseNo.Text = sTxtLicenseNo
        End Set
    End Property

    ''' <summary>
    ''' Returns 1 when the yes option is checked and 0 otherwise, converted to String. The setter
    ''' parses its value as a number: 1 or "1" checks yes, and any other number checks no.
    ''' </summary>
    Public Property IsThisForSelfUse() As String
        Get
            If rdoYesCommercialroad.Checked Then
                Return 1
            Else
                Return 0
            End If

        End Get
        Set(ByVal value As String)
            If CDbl(value) = 1 Then
                rdoYesCommercialroad.Checked = True
            Else
                rdoNoCommercialroad.Checked = True
            End If
        End Set
    End Property


#End Region

    ''' <summary>
    ''' True on the first load shows the PIN row. Unset converts to False and hides it.
    ''' </summary>
    Public Property EnablePin() As Boolean
        Get
            Return ViewState("bEnablePin")
        End Get
        Set(ByVal value As Boolean)
            ViewState("bEnablePin") = value
        End Set
    End Property

    ''' <summary>
    ''' Trimmed and compared case-insensitively on the first load. Only YES shows the consultant
    ''' row; anything else, including unset, hides it.
    ''' </summary>
    Public Property ShowConsultant() As String
        Get
            Return ViewState("ShowConsultant")
        End Get
        Set(ByVal value As String)
            ViewState("ShowConsultant") = value
        End Set
    End Property
    ''' <summary>
    ''' Expert id of the chosen consultant. When UserInputConsultant is 0 and this is positive at
    ''' first load, the consultant block is prefilled from it. FillApplicant resets it to 0 when the
    ''' consultant type is empty or -1.
    ''' </summary>
    Public Property ConsultantID() As Integer
        Get
            Return ViewState("iConsultantID")
        End Get
        Set(ByVal value As Integer)
            ViewState("iConsultantID") = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the consultant type combo directly. The getter relies on implicit
    ''' conversion of the selected value to Integer.
    ''' </summary>
    Public Property ConsultantType() As Integer
        Get
            Return cboConsultant.SelectedValue
        End Get
        Set(ByVal value As Integer)
            cboConsultant.SelectedValue = value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the selected item's text, but the setter selects by value. A caller must
    ''' therefore pass an id to set it, not a name.
    ''' </summary>
    Public Property ConsultantName() As String
        Get
            Return cboConsultantName.SelectedItem.Text
        End Get
        Set(ByVal value As String)
            cboConsultantName.SelectedValue = value
        End Set
    End Property

    ''' <summary>
    ''' Consultant email and mobile come from the lookup in fillConsultantDetails, or are typed in
    ''' when UserInputConsultant switches the block to free entry.
    ''' </summary>
    Public Property ConsultantEmail() As String
        Get
            Return txtConsultantEmail.Text
        End Get
        Set(ByVal sChangeConsultantEmail As String)
            txtConsultantEmail.Text = sChangeConsultantEmail
        End Set
    End Property
    Public Property ConsultantNumber() As String
        Get
            Return txtConsultantMobile.Text
        End Get
        Set(ByVal sTxtConsultantNumber As String)
            txtConsultantMobile.Text = sTxtConsultantNumber
        End Set
    End Property


    ''' <summary>
    ''' Default is the opposite of ShowConsultant. Only NO, trimmed and in any case, hides the
    ''' applicant heading and table rows; unset leaves them visible.
    ''' </summary>
    Public Property ShowApplicant() As String
        Get
            Return ViewState("ShowApplicant")
        End Get
        Set(ByVal value As String)
            ViewState("ShowApplicant") = value
        End Set
    End Property

    ''' <summary>
    ''' Same rule as ShowApplicant, applied to the developer heading and table rows.
    ''' </summary>
    Public Property ShowDeveloper() As String
        Get
            Return ViewState("ShowDeveloper")
        End Get
        Set(ByVal value As String)
            ViewState("ShowDeveloper") = value
        End Set
    End Property

    ''' <summary>
    ''' This box is shown when the status option is Others, or when AddApplicant.xml sets the
    ''' DependentName entry visible.
    ''' </summary>
    Public Property OwnerDependentName() As String
        Get
            Return txtDependentName.Text
        End Get
        Set(ByVal sDependentName As String)
            txtDependentName.Text = sDependentName
        End Set
    End Property

    ''' <summary>
    ''' Consultant type value that fillApplicantType preselects and locks in the consultant type
    ''' combo, after which it fills the name list. Unset or empty skips that step.
    ''' </summary>
    Public Property SelectConsultantID() As String
        Get
            Return ViewState("SelectConsultantID")
        End Get

        Set(ByVal sConsultantID As String)

            ViewState("SelectConsultantID") = sConsultantID

        End Set
    End Property

    ''' <summary>
    ''' Used only when UserInputConsultant is nonzero. A positive value fixes the consultant type
    ''' and switches the block to free-text name, mobile and email.
    ''' </summary>
    Public Property SelectConsultantType() As String
        Get
            Return ViewState("SelectConsultantType")
        End Get

        Set(ByVal sConsultantType As String)

            ViewState("SelectConsultantType") = sConsultantType

        End Set
    End Property

    ''' <summary>
    ''' Free-text consultant name, visible only in the UserInputConsultant mode with a preset type.
    ''' Page_Load hides it otherwise.
    ''' </summary>
    Public Property ConsultantNameText() As String
        Get
            Return txtConsultantName.Text
        End Get

        Set(ByVal sConsultantName As String)
            txtConsultantName.Text = sConsultantName
        End Set
    End Property

    Public Property CorrespondanceAddr() As String
        Get
            Return txtCorrespondanceAddress.Text
        End Get

        Set(ByVal sCorrespondanceAddress As String)
            txtCorrespondanceAddress.Text = sCorrespondanceAddress
        End Set
    End Property

    ''' <summary>
    ''' Setting this from code does not run the Others visibility switch. That switch only runs on
    ''' the first load and in ddlStatusOption_SelectedIndexChanged.
    ''' </summary>
    Public Property StatusOption() As String
        Get
            Return ddlStatusOption.SelectedValue
        End Get

        Set(ByVal sStatus As String)

            ddlStatusOption.SelectedValue = sStatus

        End Set
    End Property

    ''' <summary>
    ''' Raised after the applicant name changes. It passes this control and the newly selected value
    ''' to the ItemClicked delegate.
    ''' </summary>
    Public Event ItemClickedUC As ItemClicked

#End Region


    ''' <summary>
    ''' The first-load block sets up layout and data once. The self-use block after it runs on every
    ''' request, so the developer row's class and radio state are reapplied after each postback.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Put user code to initialize the page here

        If Not IsPostBack Then

            ' Client-side handlers toggle the developer row in the browser without a postback. The
            ' row's ClientID is passed so the script can locate it.
            rdoYesCommercialroad.Attributes.Add("onclick", "javascript:clkShownBuildingPurposeHide('YES'," + trDeveloper.ClientID + ")")
            rdoNoCommercialroad.Attributes.Add("onclick", "javascript:clkShownBuildingPurposeHide('NO'," + trDeveloper.ClientID + ")")


            If Trim(UCase(ShowConsultant)) = "YES" Then
                trConsultant.Visible = True
            Else
                trConsultant.Visible = False
            End If

            If Trim(UCase(ShowApplicant)) = "NO" Then
                trApplicantHt.Visible = False
                trApplicantTbl.Visible = False
            Else
                trApplicantHt.Visible = True
                trApplicantTbl.Visible = True

            End If

            If Trim(UCase(ShowDeveloper)) = "NO" Then
                trDeveloperTbl.Visible = False
                trDeveloperHt.Visible = False
            Else
                trDeveloperHt.Visible = True
                trDeveloperTbl.Visible = True
            End If
            ' Labels are applied from XML before the combos are filled. fillApplicantType must run
            ' before the preset is shown, because setiArchitectID selects a value in
            ' cboArchitectType.
            getXMlValue()
            FillArchitect()
            fillApplicantType()

            ' With a preset id, that single expert is inserted and selected in the name combo, and
            ' setAllValue refreshes the ViewState snapshot. Without one, the type resets to the
            ' Select entry (value 0) and the name list is filled with architects for the session
            ' user.
            If ArchitectID > 0 Then
                setiArchitectID(ArchitectID)
                setAllValue()
            Else
                cboArchitectType.SelectedValue = 0
                cboArchitectName.Items.Clear()
                Dim objFun As New fnCommon
                objFun.fillArchitect(cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", True)
            End If


            ' Val gives 0 for 0, empty or non-numeric config values, which means consultants are
            ' picked from lists. Any other value, combined with a preset type, locks the type,
            ' switches to free-text entry and hides the qualification row.
            If Val(Config_Session.GetConfigValue("UserInputConsultant")) = 0 Then
                If ConsultantID > 0 Then
                    setConsultantByID()
                    setConsultantValue()
                End If
                txtConsultantName.Visible = False
            Else
                If SelectConsultantType > 0 Then
                    cboConsultant.SelectedValue = SelectConsultantType
                    cboConsultant.Enabled = False
                    cboConsultantName.Visible = False
                    txtConsultantName.Visible = True
                    txtConsultantName.Enabled = True
                    txtConsultantMobile.Enabled = True
                    txtConsultantEmail.Enabled = True
                    trQualification.Visible = False
                End If

            End If

            ' Only the applicant fields are locked. Owner, developer and consultant fields stay
            ' editable whatever DisableAll says.
            If DisableAll Then
                cboArchitectName.Enabled = False
                txtArchitectMobile.Enabled = False
                txtArchitectEmailID.Enabled = False
                cboArchitectType.Enabled = False
                txtArchitectAddr.Enabled = False

            End If

            If EnablePin Then
                trPin.Visible = True
            Else
                trPin.Visible = False
            End If


            ' Cleared here so a freshly loaded page never reports a change until the name combo's
            ' handler sets it.
            Cbo_Changed = False

            ' Same rule as ddlStatusOption_SelectedIndexChanged. It is repeated here because that
            ' handler only fires on a user change, so the initial selection needs it too.
            If ddlStatusOption.SelectedValue = "Others" Then
                lblDependentName.Visible = True
                txtDependentName.Visible = True
                lblColOthStatus.Visible = True
            Else
                lblDependentName.Visible = False
                txtDependentName.Visible = False
                lblColOthStatus.Visible = False
            End If


        End If

        ' IsThisForSelfUse returns a String, so this compares numerically: 1 shows the developer
        ' row with class smallfont and checks yes. SetDeveloperCombo then chooses between a combo
        ' of developers (nonzero) and a free-text box (0).
        If IsThisForSelfUse = 1 Then
            trDeveloper.Attributes.Add("class", "smallfont")
            rdoYesCommercialroad.Checked = True

            If Val(Config_Session.GetConfigValue("SetDeveloperCombo")) <> 0 Then
                radDeveloper.Visible = True
                txtDeveloperName.Visible = False

            Else
                radDeveloper.Visible = False
                txtDeveloperName.Visible = True
            End If
        Else
            ' Any other value hides the row through the hide class and checks no. This keeps the
            ' server-side state in line with the radio buttons after each postback.
            trDeveloper.Attributes.Add("class", "hide")
            rdoNoCommercialroad.Checked = True
        End If


    End Sub

    ''' <summary>
    ''' Inserts a Select entry with value 0 at index 0 of both type combos, then FillOrgEnumtoCbo
    ''' fills them from the consultant type enum. When SelectConsultantID is set, the consultant
    ''' type is selected and locked and its names loaded. Any exception there is caught, and combo
    ''' lines not yet reached are skipped.
    ''' </summary>
    Private Sub fillApplicantType()
        With cboArchitectType
            .Items.Insert(0, "---Select--")
            .Items(0).Value = "0"
        End With

        With cboConsultant
            .Items.Insert(0, "---Select--")
            .Items(0).Value = "0"
        End With

        fnCommon.FillOrgEnumtoCbo(cboArchitectType, GetType(RALNETEC.BPAMS.clsEnums.enConsultantType), 0)
        fnCommon.FillOrgEnumtoCbo(cboConsultant, GetType(RALNETEC.BPAMS.clsEnums.enConsultantType), 0)

        If SelectConsultantID <> "" Then
            Try
                cboConsultant.SelectedValue = SelectConsultantID
                cboConsultant.Enabled = False
                FillApplicant()
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Loads one expert by id and inserts it as the first item of the name combo, with dollar signs
    ''' in the stored name and address shown as spaces. The type combo is set by comparing the
    ''' expert's DesignationID with config ids in order; the first match wins. For example, a
    ''' DesignationID equal to the LicenseEngineer config value selects LicenseEngineer, and no
    ''' match leaves the type as it was.
    ''' </summary>
    Private Sub setiArchitectID(ByVal iArchitectID As Integer)
        Dim objArc As New Expert
        objArc = objArc.GetExpertByID(iArchitectID, "DataSource")
        If Not objArc Is Nothing Then
            Dim sArc As String = ""
            sArc = Replace(objArc.Name, "$", " ")
            cboArchitectName.Items.Insert(0, New RadComboBoxItem(sArc))
            cboArchitectName.Items(0).Value = objArc.ExpertID

            If objArc.DesignationID = Val(Config_Session.GetConfigValue("ArchitectID")) Then
                cboArchitectType.SelectedValue = Config_Session.enApplicantType.Architect
            ElseIf objArc.DesignationID = Val(Config_Session.GetConfigValue("LicenseEngineer")) Then
                cboArchitectType.SelectedValue = Config_Session.enApplicantType.LicenseEngineer
            ElseIf objArc.DesignationID = Val(Config_Session.GetConfigValue("StructuralEngineer")) Then
                cboArchitectType.SelectedValue = Config_Session.enApplicantType.StructuralEngineer
            ElseIf objArc.DesignationID = Val(Config_Session.GetConfigValue("SupervisorID")) Then
                cboArchitectType.SelectedValue = Config_Session.enApplicantType.SupervisorI
            ElseIf objArc.DesignationID = Val(Config_Session.GetConfigValue("SupervisorIID")) Then
                cboArchitectType.SelectedValue = Config_Session.enApplicantType.SupervisorII
            ElseIf objArc.DesignationID = Val(Config_Session.GetConfigValue("SupervisorIIID")) Then
                cboArchitectType.SelectedValue = Config_Session.enApplicantType.SupervisorIII

            ElseIf objArc.DesignationID = Val(Config_Session.GetConfigValue("TownPlannerID")) Then
                cboArchitectType.SelectedValue = Config_Session.enApplicantType.TownPlanner
            ElseIf objArc.DesignationID = Val(Config_Session.GetConfigValue("Landscape_ArchitectID")) Then
                cboArchitectType.SelectedValue = Config_Session.enApplicantType.LandscapeArchitect
            ElseIf objArc.DesignationID = Val(Config_Session.GetConfigValue("Urban_DesignerID")) Then
                cboArchitectType.SelectedValue = Config_Session.enApplicantType.Urban_Designer
            ElseIf objArc.DesignationID = Val(Config_Session.GetConfigValue("DeveloperID")) Then
                cboArchitectType.SelectedValue = Config_Session.enApplicantType.Developer
            ElseIf objArc.DesignationID = Val(Config_Session.GetConfigValue("FirmDesgID")) Then
                cboArchitectType.SelectedValue = Config_Session.enApplicantType.Firm

            End If
            ' Contact boxes are filled from the same object, so no second query is needed for the
            ' preset expert.
            txtArchitectEmailID.Text = objArc.Email
            txtArchitectMobile.Text = objArc.Mobile
            txtArchitectAddr.Text = (Replace(objArc.Address, "$", " "))


            ' Selects the item inserted above by the id it was looked up with, so the preset is
            ' both listed and selected.
            cboArchitectName.SelectedValue = ArchitectID

        End If
    End Sub

    Private Sub FillArchitect()
        Dim objFun As New fnCommon
        cboArchitectName.Items.Clear()
        txtArchitectEmailID.Text = ""
        txtArchitectMobile.Text = ""

        Select Case cboArchitectType.SelectedValue
            Case Config_Session.enApplicantType.Architect
                cboArchitectName.Items.Clear()
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                objFun.fillArchitect(cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", True)
                Exit Select

            Case Config_Session.enApplicantType.LicenseEngineer
                cboArchitectName.Items.Clear()
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                objFun.fillLicenseEngineer(cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", True)
                Exit Select

            Case Config_Session.enApplicantType.StructuralEngineer
                cboArchitectName.Items.Clear()
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                objFun.fillStructuralEngineer(cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", True)
                Exit Select
            Case Config_Session.enApplicantType.SupervisorI
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                cboArchitectName.Items.Clear()
                objFun.fillSupervisorRENBEVO(cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", True, RALNETEC.BPAMS.clsEnums.enConsultantType.SupervisorI)
                Exit Select

            Case Config_Session.enApplicantType.SupervisorII
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                cboArchitectName.Items.Clear()
                objFun.fillConsultantByEnum(RALNETEC.BPAMS.clsEnums.enConsultantType.SupervisorII, cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", True)
                Exit Select

            Case Config_Session.enApplicantType.SupervisorIII
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                cboArchitectName.Items.Clear()
                objFun.fillConsultantByEnum(RALNETEC.BPAMS.clsEnums.enConsultantType.SupervisorIII, cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", True)
                Exit Select

            Case Config_Session.enApplicantType.TownPlanner
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                cboArchitectName.Items.Clear()
                objFun.fillConsultantByEnum(RALNETEC.BPAMS.clsEnums.enConsultantType.TownPlanner, cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", True)
                Exit Select

            Case Config_Session.enApplicantType.LandscapeArchitect
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                cboArchitectName.Items.Clear()
                objFun.fillConsultantByEnum(RALNETEC.BPAMS.clsEnums.enConsultantType.LandscapeArchitect, cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", True)
                Exit Select

            Case Config_Session.enApplicantType.Urban_Designer
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                cboArchitectName.Items.Clear()
                objFun.fillConsultantByEnum(RALNETEC.BPAMS.clsEnums.enConsultantType.Urban_Designer, cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", True)
                Exit Select

            Case Config_Session.enApplicantType.Developer
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                cboArchitectName.Items.Clear()
                objFun.fillConsultantByEnum(RALNETEC.BPAMS.clsEnums.enConsultantType.Developer, cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", True)
                Exit Select

            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Copies the combo state into ViewState. Val turns an empty or non-numeric value into 0. An
    ''' item must be selected, because SelectedItem.Text is read.
    ''' </summary>
    Private Sub setAllValue()

        ArchitectType = cboArchitectType.SelectedValue
        ArchitectID = Val(cboArchitectName.SelectedValue)
        ArchitectName = cboArchitectName.SelectedItem.Text

    End Sub

    ''' <summary>
    ''' Builds a filter of the form "5," followed by the integer value of the chosen type, then
    ''' queries experts for the session user and the selected name. The first row's email and mobile
    ''' go into the applicant boxes. Architect through supervisor II use Person.PersonType values;
    ''' town planner, landscape architect, urban designer and developer use the consultant type
    ''' enum.
    ''' </summary>
    Private Sub fillArchitectDetails()

        Dim objPer As New Expert
        Dim dt As New DataTable
        Dim objFun As New fnCommon


        If cboArchitectName.SelectedItem.ForeColor = Drawing.Color.Red Then
        Else
        End If


        Dim sPID As String
        Select Case cboArchitectType.SelectedValue
            Case Config_Session.enApplicantType.Architect
                sPID = "5," & CInt(Person.PersonType.Architect)
            Case Config_Session.enApplicantType.LicenseEngineer
                sPID = "5," & CInt(Person.PersonType.LicenseEngineer)
            Case Config_Session.enApplicantType.StructuralEngineer
                sPID = "5," & CInt(Person.PersonType.StructuralStaff)
            Case Config_Session.enApplicantType.SupervisorI
                sPID = "5," & CInt(Person.PersonType.SupervisorI)
            Case Config_Session.enApplicantType.SupervisorII
                sPID = "5," & CInt(Person.PersonType.SupervisorII)
            Case Config_Session.enApplicantType.TownPlanner
                sPID = "5," & CInt(RALNETEC.BPAMS.clsEnums.enConsultantType.TownPlanner)
            Case Config_Session.enApplicantType.LandscapeArchitect
                sPID = "5," & CInt(RALNETEC.BPAMS.clsEnums.enConsultantType.LandscapeArchitect)
            Case Config_Session.enApplicantType.Urban_Designer
                sPID = "5," & CInt(RALNETEC.BPAMS.clsEnums.enConsultantType.Urban_Designer)
            Case Config_Session.enApplicantType.Developer
                sPID = "5," & CInt(RALNETEC.BPAMS.clsEnums.enConsultantType.Developer)
            Case Else


        End Select


        ' The selected expert id and the "5,<type>" filter are the only non-default arguments
        ' besides the session user and the P.Name ordering.
        dt = objPer.GetExperts(Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), cboArchitectName.SelectedValue, sPID, "", "", "", "", "", "", "", "P.Name", True, "", -1, "", "", "", "", "", "", "", "", False, "", "")

        If dt.Rows.Count > 0 Then

            ' An empty field clears the box, so a previous applicant's email or mobile is not left
            ' behind.
            If Trim(Len(dt.Rows(0)("Email"))) > 0 Then
                txtArchitectEmailID.Text = dt.Rows(0)("Email")
            Else
                txtArchitectEmailID.Text = ""
            End If
            If Trim(Len(dt.Rows(0)("Mobile"))) > 0 Then
                txtArchitectMobile.Text = dt.Rows(0)("Mobile")
            Else
                txtArchitectMobile.Text = ""
            End If



        End If
        ' The -1 placeholder blanks both boxes, whatever the query returned.
        If cboArchitectName.SelectedValue = -1 Then
            txtArchitectEmailID.Text = ""
            txtArchitectMobile.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' Order matters. Details and validity are loaded first, then setAllValue updates
    ''' ArchitectType, ArchitectID and ArchitectName. The event and the client script
    ''' cboArchitectNameChanged run last, so both the host and the browser see the refreshed values.
    ''' </summary>
    Protected Sub cboArchitectName_SelectedIndexChanged(ByVal o As Object, ByVal e As RadComboBoxSelectedIndexChangedEventArgs) Handles cboArchitectName.SelectedIndexChanged
        Call fillArchitectDetails()

        GetValidArchitech(CInt(cboArchitectName.SelectedValue))
        Call setAllValue()
        Cbo_Changed = True
        RaiseEvent ItemClickedUC(Me, cboArchitectName.SelectedValue)
        RadAjaxManager1.ResponseScripts.Add("cboArchitectNameChanged()")
    End Sub

    ''' <summary>
    ''' Looks up the expert's service record and compares the first row's RelievingDate with today.
    ''' For example, yesterday gives False, while today or a later date gives True. A failure such
    ''' as an empty result is caught, and GetValidArc keeps its earlier value.
    ''' </summary>
    Public Sub GetValidArchitech(ByVal ExpId As Integer)
        Try
            Dim dtService As New DataTable
            Dim objService As New Expert
            dtService = objService.GetExpertsServiceDetails(Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), ExpId, "", "", "", "", "", "", "", "", "P.Name", True, "", -1, "", "", "", "", "", "", "")
            If dtService.Rows(0)("RelievingDate") < Today.Date Then
                GetValidArc = False
            Else
                GetValidArc = True
            End If
            If ArchitectName Is Nothing Then

                ArchitectName = Replace(dtService.Rows(0)("Name").ToString, "$", " ")

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Changing the type only refreshes the name list. ArchitectType and ArchitectID stay as they
    ''' were until a name is selected.
    ''' </summary>
    Protected Sub cboArchitectType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboArchitectType.SelectedIndexChanged
        Call FillArchitect()
    End Sub

    ''' <summary>
    ''' Reads AddApplicant.xml from a folder named after the session's organisation under the
    ''' configured config path. For each attribute of each element, it calls setLabelValue with the
    ''' values gathered so far. Values carry across elements, so one attribute's call can pair a new
    ''' dbname with the previous element's SetValue; later attributes of the same element then
    ''' correct it. A missing file or unreadable XML is caught, and the labels keep their markup
    ''' text.
    ''' </summary>
    Private Sub getXMlValue()
        Try
            Dim iGetValue As Double
            Dim strTagName As String = ""
            Dim tovisible As String
            Dim iOption As Integer
            Dim MandatoryValue As String
            Dim strValue As String
            Dim strElementMane As String = ""
            Dim strQuery As String = Config_Session.ORGConfigPhysicalPath() & "\" & Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_Name) & "\AddApplicant.xml"
            Dim tr As New System.Xml.XmlTextReader(strQuery)
            ' With no resolver, the reader does not fetch external DTDs or entities.
            tr.XmlResolver = Nothing
            While tr.Read()
                Select Case tr.NodeType
                    Case System.Xml.XmlNodeType.Element
                        ' The loop walks the attributes in document order, reading each name and
                        ' value into the matching local variable.
                        If tr.AttributeCount > 0 Then
                            tr.MoveToFirstAttribute()
                            For i As Integer = 0 To tr.AttributeCount - 1
                                If tr.Name = "ID" Then
                                    iGetValue = tr.Value
                                End If
                                If tr.Name = "dbname" Then
                                    strTagName = tr.Value
                                End If
                                If tr.Name = "tovisible" Then
                                    tovisible = tr.Value
                                End If
                                If tr.Name = "option" Then
                                    iOption = tr.Value
                                End If
                                If tr.Name = "SetValue" Then
                                    strElementMane = tr.Value
                                End If
                                If tr.Name = "IsMandatory" Then
                                    MandatoryValue = tr.Value
                                End If
                                ' Until some element has supplied a tovisible attribute it is
                                ' Nothing. setLabelValue then ends in its own catch without
                                ' changing anything.
                                setLabelValue(strTagName, strElementMane, tovisible, MandatoryValue)
                                tr.MoveToNextAttribute()
                            Next
                        End If
                    Case System.Xml.XmlNodeType.Text
                        strValue = tr.Value
                End Select
            End While
            tr.Close()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Maps a dbname key to the label or labels it changes. CssClass applies one class to nine
    ''' labels at once. tovisible yes or no is normalized to true or false so that it converts when
    ''' assigned to Visible for DependentName. A value that does not convert ends in the catch.
    ''' </summary>
    Private Sub setLabelValue(ByVal dbname As String, ByVal strValue As String, ByVal tovisible As String, ByVal IsMandatory As String)
        Try
            If tovisible.ToLower = "no" Then tovisible = "false"
            If tovisible.ToLower = "yes" Then tovisible = "true"
            Select Case dbname
                Case "CssClass"
                    lblApplicantEmail.CssClass = strValue
                    lblApplicantMobile.CssClass = strValue
                    lblApplicantName.CssClass = strValue
                    lblOwnerAddress.CssClass = strValue
                    lblOwnerEmail.CssClass = strValue
                    lblOwnerMobile.CssClass = strValue
                    lblOwnerName.CssClass = strValue
                    lblPin.CssClass = strValue
                    lblDependentName.CssClass = strValue
                Case "ApplicantName"
                    lblApplicantName.Text = strValue
                Case "ApplicantEmail"
                    lblApplicantEmail.Text = strValue
                Case "ApplicantMobile"
                    lblApplicantMobile.Text = strValue
                Case "OwnerName"
                    lblOwnerName.Text = strValue
                Case "OwnerEmail"
                    lblOwnerEmail.Text = strValue
                Case "OwnerAddress"
                    lblOwnerAddress.Text = strValue
                Case "OwnerMobile"
                    lblOwnerMobile.Text = strValue
                Case "OwnerPin"
                    lblPin.Text = strValue
                Case "DependentName"
                    lblDependentName.Text = strValue
                    lblDependentName.Visible = tovisible
                    txtDependentName.Visible = tovisible
                    If IsMandatory = String.Empty Then IsMandatory = True
                Case "ApplicantType"
                    lblApplicantType.Text = strValue
                Case "BSPurpose"
                    lblBSPurpose.Text = strValue
                Case "Selling"
                    lblSelling.Text = strValue
                Case "SelfUse"
                    lblSelfUse.Text = strValue
                Case "DeveloperName"
                    lblDeveloperName.Text = strValue
                Case "LicenseNo"
                    lblLicenseNo.Text = strValue
                ' Unknown keys only write to the console, so extra entries in the XML file are
                ' tolerated.
                Case Else
                    Console.WriteLine("Invalid Input !!")

            End Select
        Catch ex As Exception

        End Try

    End Sub

#Region "Public Function"


    ''' <summary>
    ''' Lets the host push saved values in one call. Each text value is applied only when non-empty,
    ''' so empty arguments keep what the controls already show. Owner name, address and email are
    ''' trimmed for that test; the other values are not. An exception stops the remaining
    ''' assignments, with no error shown.
    ''' </summary>
    Public Sub SetOwnerInfo(ByVal sOwnerName As String, ByVal sOwnerAddress As String, Optional ByVal sOwnerEmailAddress As String = "", Optional ByVal sOwnerNumber As String = "", Optional ByVal sDeveloperName As String = "", Optional ByVal sLicenseNo As String = "", Optional ByVal sIsThisForSelfUse As String = "", Optional ByVal sOwnerPinCode As String = "", Optional ByVal sOwnerDependentName As String = "", Optional ByVal iDeveloprId As Integer = 0, Optional ByVal sCorrespondanceAddr As String = "", Optional ByVal sStatus As String = "")

        Try
            If sOwnerName.Trim <> "" Then
                OwnerName = sOwnerName
            End If
            If sOwnerAddress.Trim <> "" Then
                OwnerAddress = sOwnerAddress
            End If
            If sOwnerEmailAddress.Trim <> "" Then
                OwnerEmailAddress = sOwnerEmailAddress
            End If

            If sOwnerNumber <> "" Then
                OwnerNumber = sOwnerNumber
            End If

            If sOwnerPinCode <> "" Then
                OwnerPinCode = sOwnerPinCode
            End If
            If sOwnerDependentName <> "" Then
                OwnerDependentName = sOwnerDependentName
            End If

            If sLicenseNo <> "" Then
                LicenseNo = sLicenseNo
            End If

            If sCorrespondanceAddr <> "" Then
                CorrespondanceAddr = sCorrespondanceAddr
            End If

            If sStatus <> "" Then
                StatusOption = sStatus
            End If

            ' The flag is compared numerically, so callers should pass "1" or "0". A value that
            ' cannot convert, such as the default empty string, goes to the catch, and the
            ' developer setup and developer name below are skipped.
            If sIsThisForSelfUse = 1 Then
                IsThisForSelfUse = 1
                trDeveloper.Attributes.Add("class", "smallfont")
                If Val(Config_Session.GetConfigValue("SetDeveloperCombo")) <> 0 Then
                    radDeveloper.Visible = True
                    txtDeveloperName.Visible = False

                    ' In combo mode both branches rebuild the developer list the same way, so it
                    ' is filled before RadDeveloperName and DeveloperId select from it below. The
                    ' license box becomes read-only because FillDeveloperDetails fills it from the
                    ' chosen developer.
                    radDeveloper.Items.Clear()
                    Dim objFun As New fnCommon
                    objFun.fillConsultantRad(radDeveloper, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "5," & CInt(RALNETEC.BPAMS.clsEnums.enConsultantType.Developer), "", True)
                    txtLicenseNo.ReadOnly = True
                Else
                    radDeveloper.Visible = False
                    txtDeveloperName.Visible = True
                End If
            Else
                IsThisForSelfUse = 0
                trDeveloper.Attributes.Add("class", "hide")
                If Val(Config_Session.GetConfigValue("SetDeveloperCombo")) <> 0 Then
                    radDeveloper.Visible = True
                    txtDeveloperName.Visible = False

                    radDeveloper.Items.Clear()
                    Dim objFun As New fnCommon
                    objFun.fillConsultantRad(radDeveloper, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "5," & CInt(RALNETEC.BPAMS.clsEnums.enConsultantType.Developer), "", True)
                    txtLicenseNo.ReadOnly = True
                Else
                    radDeveloper.Visible = False
                    txtDeveloperName.Visible = True
                End If

            End If

            ' In combo mode the name becomes the selected item's text and the id is then selected.
            ' In text mode only the name is used, and iDeveloprId has no effect.
            If sDeveloperName <> "" Then
                If Val(Config_Session.GetConfigValue("SetDeveloperCombo")) <> 0 Then
                    RadDeveloperName = sDeveloperName
                    DeveloperId = iDeveloprId
                Else
                    DeveloperName = sDeveloperName
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Val turns an empty selection into 0 before CInt. The stored id then drives the license
    ''' lookup.
    ''' </summary>
    Protected Sub radDeveloper_SelectedIndexChanged(ByVal o As Object, ByVal e As Telerik.WebControls.RadComboBoxSelectedIndexChangedEventArgs) Handles radDeveloper.SelectedIndexChanged
        DeveloperId = CInt(Val(radDeveloper.SelectedValue))
        FillDeveloperDetails(DeveloperId)
    End Sub

    ''' <summary>
    ''' Looks the developer up by id and copies its registration number into the license box, which
    ''' SetOwnerInfo makes read-only in combo mode.
    ''' </summary>
    Private Sub FillDeveloperDetails(ByVal DeveloperId As Integer)
        Dim objdev As New Expert
        objdev.GetExpertByID(DeveloperId, "DataSource")
        txtLicenseNo.Text = objdev.RegistrationNo

    End Sub

    ''' <summary>
    ''' Refills the consultant name list for the new type and clears the consultant contact boxes.
    ''' </summary>
    Protected Sub cboConsultant_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboConsultant.SelectedIndexChanged
        FillApplicant()
    End Sub

    ''' <summary>
    ''' Loads the chosen consultant's contact details first, then stores the type and id through
    ''' setConsultantValue.
    ''' </summary>
    Protected Sub cboConsultantName_SelectedIndexChanged(ByVal o As Object, ByVal e As RadComboBoxSelectedIndexChangedEventArgs) Handles cboConsultantName.SelectedIndexChanged
        Call fillConsultantDetails()
        Call setConsultantValue()
    End Sub

    ''' <summary>
    ''' Consultant counterpart of fillArchitectDetails. It uses the same "5,&lt;type&gt;" filter and
    ''' reads email, mobile and qualification from the first row. Here supervisors I, II and III all
    ''' take their value from the consultant type enum.
    ''' </summary>
    Private Sub fillConsultantDetails()
        Dim objPer As New Expert
        Dim dt As New DataTable
        Dim objFun As New fnCommon
        Dim sPID As String
        Select Case cboConsultant.SelectedValue
            Case Config_Session.enApplicantType.Architect
                sPID = "5," & CInt(Person.PersonType.Architect)
            Case Config_Session.enApplicantType.LicenseEngineer
                sPID = "5," & CInt(Person.PersonType.LicenseEngineer)
            Case Config_Session.enApplicantType.StructuralEngineer
                sPID = "5," & CInt(Person.PersonType.StructuralStaff)
            Case Config_Session.enApplicantType.SupervisorI
                sPID = "5," & CInt(RALNETEC.BPAMS.clsEnums.enConsultantType.SupervisorI)
            Case Config_Session.enApplicantType.SupervisorII
                sPID = "5," & CInt(RALNETEC.BPAMS.clsEnums.enConsultantType.SupervisorII)
            Case Config_Session.enApplicantType.SupervisorIII
                sPID = "5," & CInt(RALNETEC.BPAMS.clsEnums.enConsultantType.SupervisorIII)
            Case Config_Session.enApplicantType.TownPlanner
                sPID = "5," & CInt(RALNETEC.BPAMS.clsEnums.enConsultantType.TownPlanner)
            Case Config_Session.enApplicantType.LandscapeArchitect
                sPID = "5," & CInt(RALNETEC.BPAMS.clsEnums.enConsultantType.LandscapeArchitect)
            Case Config_Session.enApplicantType.Urban_Designer
                sPID = "5," & CInt(RALNETEC.BPAMS.clsEnums.enConsultantType.Urban_Designer)
            Case Config_Session.enApplicantType.Developer
                sPID = "5," & CInt(RALNETEC.BPAMS.clsEnums.enConsultantType.Developer)
            Case Else


        End Select

        dt = objPer.GetExperts(Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), cboConsultantName.SelectedValue, sPID, "", "", "", "", "", "", "", "P.Name", True, "", -1, "", "", "", "", "", "", "", "", False, "", "")

        If dt.Rows.Count > 0 Then

            If Trim(Len(dt.Rows(0)("Email"))) > 0 Then
                txtConsultantEmail.Text = dt.Rows(0)("Email")
            Else
                txtConsultantEmail.Text = ""
            End If
            If Trim(Len(dt.Rows(0)("Mobile"))) > 0 Then
                txtConsultantMobile.Text = dt.Rows(0)("Mobile")
            Else
                txtConsultantMobile.Text = ""
            End If
            If Trim(Len(dt.Rows(0)("Qualification"))) > 0 Then
                txtQualification.Text = dt.Rows(0)("Qualification")
            Else
                txtQualification.Text = ""
            End If



        End If
        ' An empty selection or the -1 placeholder blanks all three boxes.
        If cboConsultantName.SelectedValue = "" Or cboConsultantName.SelectedValue = "-1" Then
            txtConsultantEmail.Text = ""
            txtConsultantMobile.Text = ""
            txtQualification.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Prefills the consultant block from ConsultantID. It picks the type from the expert's
    ''' SubClassID (unknown values select 0), rebuilds the name list with FillApplicant, then
    ''' selects the expert and copies email, mobile and qualification. FillApplicant must run before
    ''' the name is selected and the boxes are filled, because it clears the list and the contact
    ''' boxes.
    ''' </summary>
    Public Sub setConsultantByID()

        Dim objArc As New Expert
        objArc = objArc.GetExpertByID(ConsultantID, "DataSource")
        If Not objArc Is Nothing Then
            Dim sArc As String = ""
            sArc = Replace(objArc.Name, "$", " ")

            Select Case objArc.SubClassID
                Case Config_Session.enApplicantType.Architect

                    cboConsultant.SelectedValue = Config_Session.enApplicantType.Architect
                Case Config_Session.enApplicantType.LicenseEngineer
                    cboConsultant.SelectedValue = Config_Session.enApplicantType.LicenseEngineer
                Case Config_Session.enApplicantType.StructuralEngineer
                    cboConsultant.SelectedValue = Config_Session.enApplicantType.StructuralEngineer
                Case Config_Session.enApplicantType.SupervisorI
                    cboConsultant.SelectedValue = Config_Session.enApplicantType.SupervisorI
                Case Config_Session.enApplicantType.SupervisorII
                    cboConsultant.SelectedValue = Config_Session.enApplicantType.SupervisorII
                Case Config_Session.enApplicantType.SupervisorIII
                    cboConsultant.SelectedValue = Config_Session.enApplicantType.SupervisorIII

                Case Config_Session.enApplicantType.TownPlanner
                    cboConsultant.SelectedValue = Config_Session.enApplicantType.TownPlanner
                Case Config_Session.enApplicantType.LandscapeArchitect
                    cboConsultant.SelectedValue = Config_Session.enApplicantType.LandscapeArchitect
                Case Config_Session.enApplicantType.Urban_Designer
                    cboConsultant.SelectedValue = Config_Session.enApplicantType.Urban_Designer
                Case Config_Session.enApplicantType.Developer
                    cboConsultant.SelectedValue = Config_Session.enApplicantType.Developer
                Case Else
                    cboConsultant.SelectedValue = 0
            End Select
            ' Rebuilds the name list for the type chosen just above, so the expert id can be found
            ' in it.
            FillApplicant()
            cboConsultantName.SelectedValue = objArc.ExpertID


            txtConsultantEmail.Text = objArc.Email
            txtConsultantMobile.Text = objArc.Mobile

            txtQualification.Text = objArc.Qualification

            cboConsultantName.SelectedValue = ConsultantID


        End If
    End Sub
    ''' <summary>
    ''' Writing ConsultantType back to cboConsultant reselects the same value. The id is saved to
    ''' ViewState, with Val giving 0 for an empty selection.
    ''' </summary>
    Private Sub setConsultantValue()
        ConsultantType = cboConsultant.SelectedValue
        ConsultantID = Val(cboConsultantName.SelectedValue())

    End Sub

    ''' <summary>
    ''' Consultant counterpart of FillArchitect. It passes False where FillArchitect passes True,
    ''' and also handles Firm. For example, the Select entry from fillApplicantType has value 0,
    ''' which matches no case and is neither empty nor -1. In that case the list is left empty with
    ''' no placeholder, and ConsultantID is not reset.
    ''' </summary>
    Private Sub FillApplicant()
        Dim objFun As New fnCommon
        cboConsultantName.Items.Clear()
        txtConsultantEmail.Text = ""
        txtConsultantMobile.Text = ""
        txtQualification.Text = ""

        Select Case cboConsultant.SelectedValue
            Case Config_Session.enApplicantType.Architect
                cboConsultantName.Items.Clear()
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                objFun.fillArchitect(cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", False)
                Exit Select

            Case Config_Session.enApplicantType.LicenseEngineer
                cboConsultantName.Items.Clear()
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                objFun.fillLicenseEngineer(cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", False)
                Exit Select

            Case Config_Session.enApplicantType.StructuralEngineer
                cboConsultantName.Items.Clear()
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                objFun.fillStructuralEngineer(cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", False)
                Exit Select
            Case Config_Session.enApplicantType.SupervisorI
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                cboConsultantName.Items.Clear()
                objFun.fillSupervisorRENBEVO(cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", False, RALNETEC.BPAMS.clsEnums.enConsultantType.SupervisorI)
                Exit Select

            Case Config_Session.enApplicantType.SupervisorII
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                cboConsultantName.Items.Clear()
                objFun.fillConsultantByEnum(RALNETEC.BPAMS.clsEnums.enConsultantType.SupervisorII, cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", False)
                Exit Select

            Case Config_Session.enApplicantType.SupervisorIII
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                cboConsultantName.Items.Clear()
                objFun.fillConsultantByEnum(RALNETEC.BPAMS.clsEnums.enConsultantType.SupervisorIII, cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", False)
                Exit Select

            Case Config_Session.enApplicantType.TownPlanner
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                cboConsultantName.Items.Clear()
                objFun.fillConsultantByEnum(RALNETEC.BPAMS.clsEnums.enConsultantType.TownPlanner, cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", False)
                Exit Select

            Case Config_Session.enApplicantType.LandscapeArchitect
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                cboConsultantName.Items.Clear()
                objFun.fillConsultantByEnum(RALNETEC.BPAMS.clsEnums.enConsultantType.LandscapeArchitect, cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", False)
                Exit Select

            Case Config_Session.enApplicantType.Urban_Designer
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                cboConsultantName.Items.Clear()
                objFun.fillConsultantByEnum(RALNETEC.BPAMS.clsEnums.enConsultantType.Urban_Designer, cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", False)
                Exit Select
            Case Config_Session.enApplicantType.Developer
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                cboConsultantName.Items.Clear()
                objFun.fillConsultantByEnum(RALNETEC.BPAMS.clsEnums.enConsultantType.Developer, cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", False)
                Exit Select

            Case Config_Session.enApplicantType.Firm
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                cboConsultantName.Items.Clear()
                objFun.fillConsultantByEnum(RALNETEC.BPAMS.clsEnums.enConsultantType.Firm, cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.UserID), "", False)
                Exit Select
            Case Else
        End Select
        ' An empty or -1 type inserts a Select item with value -1 and selects it, then resets
        ' ConsultantID to 0. A later setConsultantValue therefore stores Val(-1).
        If cboConsultant.SelectedValue = "" Or cboConsultant.SelectedValue = "-1" Then
            txtConsultantEmail.Text = ""
            txtConsultantMobile.Text = ""
            txtQualification.Text = ""
            cboConsultantName.Items.Insert(0, New RadComboBoxItem("Select"))
            cboConsultantName.Items(0).Value = -1
            cboConsultantName.SelectedIndex = 0
            ConsultantID = 0
        End If

    End Sub
    Protected Sub txtOwnerPin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOwnerPin.TextChanged

    End Sub
    ''' <summary>
    ''' Runs on each postback from a status change. The Others status shows the dependent name
    ''' label, its box and the Others column label; any other status hides all three.
    ''' </summary>
    Protected Sub ddlStatusOption_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlStatusOption.SelectedIndexChanged
        If ddlStatusOption.SelectedValue = "Others" Then
            lblDependentName.Visible = True
            txtDependentName.Visible = True
            lblColOthStatus.Visible = True
        Else
            lblDependentName.Visible = False
            txtDependentName.Visible = False
            lblColOthStatus.Visible = False
        End If
    End Sub
End Class
