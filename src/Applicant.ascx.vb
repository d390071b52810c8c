' Collects the applicant-side details of an application. These are a professional chosen by type
' and name, an optional consultant, the owner's contact fields, and a self-use choice that shows
' developer details. Public properties let the host page preset or read values: flags, IDs and
' chosen names live in ViewState so they survive postbacks, while owner and developer fields read
' straight from their text boxes. On first load, Page_Load applies show/hide flags, relabels
' captions from a per-organisation XML file and fills the type combos. When an ID has been preset,
' it also loads that professional or consultant and selects them. Choosing a type rebuilds the
' matching name list; choosing a name looks up email and mobile, stores the selection and raises
' ItemClicked for the host. Flags and IDs must be set before the first Load, because they are read
' only when the request is not a postback.
Imports seConfigBPAMS
Imports RALNETEC
Imports Telerik.WebControls
Imports System.Xml
Imports HRMS
Imports RALNETEC.BPAMS
Partial Public Class Applicant
    Inherits System.Web.UI.UserControl
    ''' <summary>
    ''' Raised after a name is picked in the architect name combo, carrying that combo's selected
    ''' value so the host page can react to the new choice.
    ''' </summary>
    Public Event ItemClicked As CustomMenuControls.ItemClicked
    ''' <summary>
    ''' ID of the professional preset by the host; it is kept in ViewState so it persists across
    ''' postbacks, and it reads as 0 until set. Page_Load treats a value above 0 as a request to
    ''' load and select that expert, and setAllValue later overwrites it with the combo's current
    ''' selection.
    ''' </summary>
    Public Property ArchitectID() As Integer
        Get
            Return ViewState("iArchitectID")
        End Get
        Set(ByVal value As Integer)
            ViewState("iArchitectID") = value
        End Set
    End Property
    ''' <summary>
    ''' When True on first load, locks the architect type, name, mobile and email controls so a
    ''' preset choice cannot be changed; unset reads as False.
    ''' </summary>
    Public Property DisableAll() As Boolean
        Get
            Return ViewState("bEnable")
        End Get
        Set(ByVal value As Boolean)
            ViewState("bEnable") = value
        End Set
    End Property
    ''' <summary>
    ''' The owner properties map directly onto text boxes, so they return whatever the user typed on
    ''' the last postback without needing ViewState keys.
    ''' </summary>
    Public Property OwnerName() As String
        Get
            Return txtOwnerName.Text
        End Get
        Set(ByVal value As String)
            txtOwnerName.Text = value
        End Set
    End Property
    Public Property OwnerAddress() As String
        Get
            Return txtOwnerAddress.Text
        End Get
        Set(ByVal value As String)
            txtOwnerAddress.Text = value
        End Set
    End Property
    Public Property OwnerEmailAddress() As String
        Get
            Return txtOwnerEmail.Text
        End Get
        Set(ByVal value As String)
            txtOwnerEmail.Text = value
        End Set
    End Property
    Public Property OwnerNumber() As String
        Get
            Return txtOwnerPhoneNO.Text
        End Get
        Set(ByVal value As String)
            txtOwnerPhoneNO.Text = value
        End Set
    End Property
    Public Property OwnerPinCode() As String
        Get
            Return txtOwnerPin.Text
        End Get
        Set(ByVal value As String)
            txtOwnerPin.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Result of GetValidArchitech: False when the chosen expert's relieving date is before today,
    ''' True otherwise; a failed lookup leaves the previous value in place.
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
    ''' Cleared on first load and set True whenever a name is picked in the architect combo, which
    ''' lets the host tell a user's pick apart from a preset.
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
    ''' Holds the selected architect type code as text, for example "6" for the architect entry,
    ''' copied there by setAllValue.
    ''' </summary>
    Public Property ArchitectType() As String
        Get
            Return ViewState("sArchitectType")
        End Get
        Set(ByVal value As String)
            ViewState("sArchitectType") = value
        End Set
    End Property
    Public Property ArchitectName() As String
        Get
            Return ViewState("sArchitectName")
        End Get
        Set(ByVal value As String)
            ViewState("sArchitectName") = value
        End Set
    End Property
    Public Property DeveloperName() As String
        Get
            Return txtDeveloperName.Text
        End Get
        Set(ByVal value As String)
            txtDeveloperName.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Text of the selected developer combo item, used when the SetDeveloperCombo setting is
    ''' nonzero; otherwise the free-text DeveloperName is shown instead.
    ''' </summary>
    Public Property RadDeveloperName() As String
        Get
            Return radDeveloper.SelectedItem.Text
        End Get
        Set(ByVal value As String)
            radDeveloper.SelectedItem.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and sets the developer combo by item value, converting between the value string and an
    ''' Integer.
    ''' </summary>
    Public Property DeveloperId() As Integer
        Get
            Return radDeveloper.SelectedValue
        End Get
        Set(ByVal value As Integer)
            radDeveloper.SelectedValue = value
        End Set
    End Property
    Public Property LicenseNo() As String
        Get
            Return txtLicenseNo.Text
        End Get
        Set(ByVal value As String)
            txtLicenseNo.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Encodes the Yes/No radio pair as "1" or "0". The setter checks Yes only for a value equal to
    ''' 1, such as "1" or 1; any other value checks No.
    ''' </summary>
    Public Property IsThisForSelfUse() As String
        Get
            If rdoYesCommercialroad.Checked = True Then
                Return 1
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As String)
            If value = 1 Then
                rdoYesCommercialroad.Checked = True
            Else
                rdoNoCommercialroad.Checked = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' When True, the PIN row is shown on first load; unset reads as False and hides it.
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
    ''' Compared case-insensitively with "YES" on first load; only that value shows the consultant
    ''' row, so leaving it unset hides the row.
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
    ''' ID of the consultant to preload. On first load, when UserInputConsultant is 0 and this is
    ''' above 0, setConsultantByID selects that consultant; setConsultantValue updates it from the
    ''' name combo afterwards.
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
    ''' Type code of the consultant type combo, read and written as an integer against the item
    ''' values.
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
    ''' The getter returns the displayed text of the selected consultant, but the setter selects by
    ''' item value, so callers must pass the expert's ID rather than a name.
    ''' </summary>
    Public Property ConsultantName() As String

        Get
            Return cboConsultantName.SelectedItem.Text
        End Get
        Set(ByVal value As String)
            cboConsultantName.SelectedValue = value
        End Set
    End Property
    Public Property ConsultantEmail() As String
        Get
            Return txtConsultantEmail.Text
        End Get
        Set(ByVal value As String)
            txtConsultantEmail.Text = value

        End Set
    End Property
    Public Property ConsultantNumber() As String
        Get
            Return txtConsultantMobile.Text
        End Get
        Set(ByVal value As String)
            txtConsultantMobile.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Compared case-insensitively with "NO"; only that value hides the applicant rows, so unset
    ''' shows them. ShowDeveloper follows the same rule for the developer rows.
    ''' </summary>
    Public Property ShowApplicant() As String

        Get
            Return ViewState("ShowApplicant")
        End Get
        Set(ByVal value As String)
            ViewState("ShowApplicant") = value
        End Set
    End Property
    Public Property ShowDeveloper() As String
        Get
            Return ViewState("ShowDeveloper")
        End Get
        Set(ByVal value As String)
            ViewState("ShowDeveloper") = value
        End Set
    End Property
    Public Property OwnerDependentName() As String
        Get
            Return txtDependentName.Text
        End Get
        Set(ByVal value As String)
            txtDependentName.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Consultant type to lock on first load: fillApplicantType selects this value in the
    ''' consultant type combo, disables the combo and fills the names.
    ''' </summary>
    Public Property SelectConsultantID() As String
        Get
            Return ViewState("SelectConsultantID")
        End Get
        Set(ByVal value As String)
            ViewState("SelectConsultantID") = value
        End Set
    End Property
    ''' <summary>
    ''' Used only when the UserInputConsultant setting is nonzero: a value above 0 fixes the
    ''' consultant type and swaps the name combo for the free-text name box.
    ''' </summary>
    Public Property SelectConsultantType() As String
        Get
            Return ViewState("SelectConsultantType")
        End Get
        Set(ByVal value As String)
            ViewState("SelectConsultantType") = value
        End Set
    End Property
    ''' <summary>
    ''' Free-text consultant name, visible only in the mode where the user types the consultant's
    ''' details.
    ''' </summary>
    Public Property ConsultantNameText() As String
        Get
            Return txtConsultantName.Text
        End Get
        Set(ByVal value As String)
            txtConsultantName.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The first-load block sets everything up from the host's flags and IDs. The code after it
    ''' runs on every request, so the developer row's class and the radio selection are reapplied
    ''' after each postback.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim obj As New fnCommon
        If Not IsPostBack Then
            ' The client-side handlers receive the developer row's ClientID, so page script can
            ' show or hide that row without a postback when the radio changes.
            rdoYesCommercialroad.Attributes.Add("onclick", "javascript:clkShownBuildingPurposeHide('YES'," & trDeveloper.ClientID & ")")
            rdoNoCommercialroad.Attributes.Add("onclick", "javascript:clkShownBuildingPurposeHide('NO'," & trDeveloper.ClientID & ")")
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
            ' Order matters here. Labels come from the XML first. FillArchitect then clears the
            ' name combo and its contact boxes, and fillApplicantType adds the placeholder and
            ' enum items to both type combos. FillArchitect therefore reads whatever selection the
            ' type combo carries before it is populated.
            getXMlValue()
            FillArchitect()
            fillApplicantType()
            ' With a preset ID, setiArchitectID inserts that expert at the top of the name list
            ' and picks the type, then setAllValue copies the selection back into ViewState.
            ' Without one, the type resets to the placeholder and the name list is filled with
            ' architects.
            If ArchitectID > 0 Then
                setiArchitectID(ArchitectID)
                setAllValue()
            Else
                cboArchitectType.SelectedValue = 0
                cboArchitectName.Items.Clear()
                Dim fnObj As New fnCommon
                fnObj.fillArchitect(cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", True)
            End If
            ' Val gives 0 for a non-numeric setting, so any such value selects pick-from-list
            ' mode. In that mode a preset ConsultantID is loaded and the free-text name box is
            ' hidden.
            If Val(Config_Session.GetConfigValue("UserInputConsultant")) = 0 Then
                If ConsultantID > 0 Then
                    setConsultantByID()
                    setConsultantValue()
                End If
                txtConsultantName.Visible = False
            Else
                ' SelectConsultantType is text compared with 0. A value such as "7" fixes the type
                ' combo, enables free-text name, mobile and email entry, and hides the
                ' qualification row.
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
            ' Only the architect controls are locked; consultant and owner fields stay editable.
            If DisableAll = True Then
                cboArchitectName.Enabled = False
                txtArchitectMobile.Enabled = False
                txtArchitectEmailID.Enabled = False
                cboArchitectType.Enabled = False
            End If
            If EnablePin = True Then
                trPin.Visible = True
            Else
                trPin.Visible = False
            End If
            ' Cleared here so that only a later name change on postback sets it.
            Cbo_Changed = False
        End If
        ' IsThisForSelfUse reads the radio state, which on postback reflects the user's choice.
        ' "1" gives the developer row the smallfont class, and anything else gives it hide. A
        ' nonzero SetDeveloperCombo setting shows the combo instead of the free-text box.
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
            trDeveloper.Attributes.Add("class", "hide")
            rdoNoCommercialroad.Checked = True
        End If
        ' The owner info label is replaced only when the setting exists and is non-empty;
        ' otherwise the markup text stays.
        If (Config_Session.GetConfigValue("OwnerInfo") IsNot Nothing) Then
            Dim sOwnerInfo As String = Config_Session.GetConfigValue("OwnerInfo")
            If sOwnerInfo <> "" Then
                lblOwnerInfo.Text = Config_Session.GetConfigValue("OwnerInfo")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both type combos get a "---Select--" item with value 0 at index 0 before the enum items are
    ''' appended, so 0 means no type chosen.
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
        ' A preset consultant type is applied and the combo locked. If the value is not in the
        ' list or filling fails, the exception is swallowed and the combo stays as filled.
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
    ''' Loads the expert by ID and inserts them at index 0 of the name combo, with "$" in the name
    ''' replaced by spaces, so "A$B" becomes "A B".
    ''' </summary>
    Private Sub setiArchitectID(ByVal iArchitectID As Integer)
        Dim obj As New HRMS.Expert
        obj = obj.GetExpertByID(iArchitectID, "DataSource")
        If Not obj Is Nothing Then
            Dim ArchName As String = ""
            ArchName = Replace(obj.Name, "$", " ")
            cboArchitectName.Items.Insert(0, New RadComboBoxItem(ArchName))
            cboArchitectName.Items(0).Value = obj.ExpertID
            ' The designation ID is compared with the config entries in order, and the first match
            ' sets the type code: 6 to 15, or 1 for the firm designation. With no match, the type
            ' combo keeps its current selection. Val turns a non-numeric setting into 0, so a
            ' designation of 0 would match the first such entry.
            If obj.DesignationID = Val(Config_Session.GetConfigValue("ArchitectID")) Then
                cboArchitectType.SelectedValue = 6
            ElseIf obj.DesignationID = Val(Config_Session.GetConfigValue("LicenseEngineer")) Then
                cboArchitectType.SelectedValue = 7
            ElseIf obj.DesignationID = Val(Config_Session.GetConfigValue("StructuralEngineer")) Then
                cboArchitectType.SelectedValue = 8
            ElseIf obj.DesignationID = Val(Config_Session.GetConfigValue("SupervisorID")) Then
                cboArchitectType.SelectedValue = 9
            ElseIf obj.DesignationID = Val(Config_Session.GetConfigValue("SupervisorIID")) Then
                cboArchitectType.SelectedValue = 10
            ElseIf obj.DesignationID = Val(Config_Session.GetConfigValue("SupervisorIIID")) Then
                cboArchitectType.SelectedValue = 11
            ElseIf obj.DesignationID = Val(Config_Session.GetConfigValue("TownPlannerID")) Then
                cboArchitectType.SelectedValue = 12
            ElseIf obj.DesignationID = Val(Config_Session.GetConfigValue("Landscape_ArchitectID")) Then
                cboArchitectType.SelectedValue = 13
            ElseIf obj.DesignationID = Val(Config_Session.GetConfigValue("Urban_DesignerID")) Then
                cboArchitectType.SelectedValue = 14
                '27/2/2018
            ElseIf obj.DesignationID = Val(Config_Session.GetConfigValue("DeveloperID")) Then
                cboArchitectType.SelectedValue = 15
            ElseIf obj.DesignationID = Val(Config_Session.GetConfigValue("FirmDesgID")) Then
                cboArchitectType.SelectedValue = 1
            End If
            ' Contact details come straight from the loaded record, and selecting by ArchitectID
            ' picks the item inserted above.
            txtArchitectEmailID.Text = obj.Email
            txtArchitectMobile.Text = obj.Mobile
            cboArchitectName.SelectedValue = ArchitectID
        End If
    End Sub
    ''' <summary>
    ''' Refills the name combo for the chosen type code, clearing email and mobile first so stale
    ''' contact details never sit beside a new list. Codes 6 to 8 use dedicated fill routines, 9 the
    ''' supervisor routine, and 10 to 15 fillConsultantByEnum with the matching enum member. Any
    ''' other code, including the placeholder 0, leaves the list empty.
    ''' </summary>
    Private Sub FillArchitect()
        Dim objArchitect As New fnCommon
        cboArchitectName.Items.Clear()
        txtArchitectEmailID.Text = ""
        txtArchitectMobile.Text = ""
        Select Case cboArchitectType.SelectedValue
            Case 6 'Architech
                cboArchitectName.Items.Clear()
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                objArchitect.fillArchitect(cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", True)
            Case 7 'LicenseEngineer
                cboArchitectName.Items.Clear()
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                objArchitect.fillLicenseEngineer(cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", True)
            Case 8 'StructuralEngineer
                cboArchitectName.Items.Clear()
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                objArchitect.fillStructuralEngineer(cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", True)
            Case 9 'Superior Grade of RENBEVO
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                cboArchitectName.Items.Clear()
                objArchitect.fillSupervisorRENBEVO(cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", True, clsEnums.enConsultantType.SupJuniorCivilEngineer)
            Case 10 'Town PlanningDegree Holder
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                cboArchitectName.Items.Clear()
                objArchitect.fillConsultantByEnum(clsEnums.enConsultantType.DegreeHolder, cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", True)
            Case 11 'Town Planning Draftsmen
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                cboArchitectName.Items.Clear()
                objArchitect.fillConsultantByEnum(clsEnums.enConsultantType.DiplomaHolder, cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", True)
            Case 12 'Planner
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                cboArchitectName.Items.Clear()
                objArchitect.fillConsultantByEnum(clsEnums.enConsultantType.Planner, cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", True)
            Case 13 'Landscape_Architect
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                cboArchitectName.Items.Clear()
                objArchitect.fillConsultantByEnum(clsEnums.enConsultantType.Landscape_Architect, cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", True)
            Case 14  'Urban_Designer 
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                cboArchitectName.Items.Clear()
                objArchitect.fillConsultantByEnum(clsEnums.enConsultantType.Urban_Designer, cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", True)
            Case 15  'Developer_Designer 
                txtArchitectEmailID.Text = ""
                txtArchitectMobile.Text = ""
                cboArchitectName.Items.Clear()
                objArchitect.fillConsultantByEnum(clsEnums.enConsultantType.Developer, cboArchitectName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", True)
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Copies the current combo selection into the ViewState-backed properties; Val turns a blank
    ''' or non-numeric value into 0.
    ''' </summary>
    Private Sub setAllValue()
        ArchitectType = cboArchitectType.SelectedValue
        ArchitectID = Val(cboArchitectName.SelectedValue)
        ArchitectName = cboArchitectName.SelectedItem.Text
    End Sub
    ''' <summary>
    ''' Looks up the selected expert's email and mobile. A red item colour in the name list is read
    ''' as an expired licence and produces the renewal message in lblError; any other colour clears
    ''' the message.
    ''' </summary>
    Private Sub fillArchitectDetails()
        Dim objArchitect As New HRMS.Expert
        Dim dtArc As New DataTable
        Dim objCon As New fnCommon
        Dim strType As String
        If cboArchitectName.SelectedItem.ForeColor = Drawing.Color.Red Then
            lblError.Text = " License validity of " & cboArchitectName.SelectedItem.Text & " has been expired with corporation,Please renew it."
        Else
            lblError.Text = ""
        End If
        ' The type filter is "5," followed by the enum's number. GetHashCode on an integer-based
        ' enum returns its underlying value, so the result has the form "5,N". Codes 6 to 8 use
        ' person-type members; the rest use consultant-type members.
        Select Case cboArchitectType.SelectedValue
            Case 6 'Architech
                strType = "5," & HRMS.Person.PersonType.Architect.GetHashCode
            Case 7 'LicenseEngineer
                strType = "5," & HRMS.Person.PersonType.LicenseEngg.GetHashCode
            Case 8 'StructuralEngineer
                strType = "5," & HRMS.Person.PersonType.StructuralEngg.GetHashCode
            Case 9
                strType = "5," & clsEnums.enConsultantType.SupJuniorCivilEngineer.GetHashCode
            Case 10
                strType = "5," & clsEnums.enConsultantType.DegreeHolder.GetHashCode
            Case 11
                strType = "5," & clsEnums.enConsultantType.DiplomaHolder.GetHashCode
            Case 12
                strType = "5," & clsEnums.enConsultantType.Planner.GetHashCode
            Case 13
                strType = "5," & clsEnums.enConsultantType.Landscape_Architect.GetHashCode
            Case 14
                strType = "5," & clsEnums.enConsultantType.Urban_Designer.GetHashCode
            Case 15
                strType = "5," & clsEnums.enConsultantType.Developer.GetHashCode
            Case Else
        End Select
        ' Only the first returned row is used, and a blank Email or Mobile field clears the
        ' matching box.
        dtArc = objArchitect.GetExperts(Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), cboArchitectName.SelectedValue, strType)
        If dtArc.Rows.Count > 0 Then
            If Trim(Len(dtArc.Rows(0).Item("Email"))) > 0 Then
                txtArchitectEmailID.Text = dtArc.Rows(0).Item("Email")
            Else
                txtArchitectEmailID.Text = ""
            End If
            If Trim(Len(dtArc.Rows(0).Item("Mobile"))) > 0 Then
                txtArchitectMobile.Text = dtArc.Rows(0).Item("Mobile")
            Else
                txtArchitectMobile.Text = ""
            End If
        End If
        ' -1 is the value of the "Select" placeholder, so choosing it empties the contact boxes
        ' even if the query returned a row.
        If cboArchitectName.SelectedValue = -1 Then
            txtArchitectEmailID.Text = ""
            txtArchitectMobile.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Details and validity are resolved before setAllValue, so the stored name and ID match the
    ''' new pick. The host is then notified through ItemClicked, and cboArchitectNameChanged is
    ''' queued as client script on the AJAX response.
    ''' </summary>
    Protected Sub cboArchitectName_SelectedIndexChanged(ByVal o As Object, ByVal e As Telerik.WebControls.RadComboBoxSelectedIndexChangedEventArgs) Handles cboArchitectName.SelectedIndexChanged
        fillArchitectDetails()
        GetValidArchitech(cboArchitectName.SelectedValue)
        setAllValue()
        Cbo_Changed = True
        RaiseEvent ItemClicked(Me, cboArchitectName.SelectedValue)
        RadAjaxManager1.ResponseScripts.Add("cboArchitectNameChanged()")
    End Sub
    ''' <summary>
    ''' Reads the expert's service details for the session's organisation. Any failure, such as an
    ''' empty result, is swallowed and leaves GetValidArc at its previous value.
    ''' </summary>
    Public Sub GetValidArchitech(ByVal ExpId As Integer)
        Dim dtArchitect As DataTable
        Dim objArchitect As HRMS.Expert
        Try
            dtArchitect = New DataTable
            objArchitect = New HRMS.Expert
            dtArchitect = objArchitect.GetExpertsServiceDetails(Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), ExpId)
            ' Example: a relieving date of yesterday gives False, while today or a later date
            ' gives True.
            If dtArchitect.Rows(0).Item("RelievingDate") < Date.Today.Date Then GetValidArc = False Else GetValidArc = True
            ' Sets the name only when none is stored yet, with "$" replaced by spaces.
            If ArchitectName Is Nothing Then ArchitectName = Replace(dtArchitect.Rows(0).Item("Name").ToString, "$", " ")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Changing the type always rebuilds the name list, discarding the previous name choice and its
    ''' contact details.
    ''' </summary>
    Protected Sub cboArchitectType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboArchitectType.SelectedIndexChanged
        FillArchitect()
    End Sub
    ''' <summary>
    ''' Reads AddApplicant.xml from a folder named after the session's ORG_ID under the organisation
    ''' config path, and applies element attributes to captions and visibility. XmlResolver is set
    ''' to Nothing, so external resources referenced by the file are not fetched. Any error, such as
    ''' a missing file, is shown in lblError.
    ''' </summary>
    Private Sub getXMlValue()
        Dim sValue As String = Nothing
        Try
            Dim dbname As String = ""
            Dim value As String = ""
            Dim tovisible As String = ""
            Dim option1 As Integer
            Dim val As Double
            Dim setValue As String = ""
            Dim IsMandatory As String
            Dim strFileName As String = ""

            Dim FolderPath As String = Config_Session.ORGConfigPhysicalPath & "\" & Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID) & "\"
            strFileName = FolderPath + "AddApplicant.xml"
            Dim Reader As New XmlTextReader(strFileName)
            Reader.XmlResolver = Nothing
            While (Reader.Read())

                Select Case Reader.NodeType
                    Case XmlNodeType.Element

                        ' The attribute variables are declared outside the loop, so a value read
                        ' on one element stays in place for later elements until another element
                        ' sets that attribute again.
                        If Reader.AttributeCount > 0 Then 'If attributes exist
                            While Reader.MoveToNextAttribute() ' Read attributes.
                                If Reader.Name = "ID" Then
                                    val = Reader.Value
                                End If
                                If Reader.Name = "dbname" Then
                                    dbname = Reader.Value
                                End If
                                If Reader.Name = "tovisible" Then
                                    tovisible = Reader.Value
                                End If
                                If Reader.Name = "option" Then
                                    option1 = Reader.Value
                                End If
                                If Reader.Name = "SetValue" Then
                                    setValue = Reader.Value
                                End If
                                If Reader.Name = "IsMandatory" Then
                                    IsMandatory = Reader.Value
                                End If
                                ' setLabelValue runs after every attribute rather than once per
                                ' element, so each call sees the attributes read so far; the last
                                ' call for an element has all of them.
                                setLabelValue(dbname, setValue, tovisible, IsMandatory)
                            End While
                        End If
                    Case XmlNodeType.Text
                        value = Reader.Value

                End Select
            End While
            Reader.Close()
        Catch ex As Exception
            lblError.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Applies one XML setting to the controls named by dbname. Visibility arrives as text: "no"
    ''' and "yes" are mapped to "false" and "true" so the string converts to Boolean when assigned
    ''' to Visible.
    ''' </summary>
    Private Sub setLabelValue(ByVal dbname As String, ByVal strValue As String, ByVal tovisible As String, ByVal IsMandatory As String)
        Dim sName As String
        Try
            If tovisible.ToLower = "no" Then tovisible = "false"
            If tovisible.ToLower = "yes" Then tovisible = "true"
            sName = dbname
            Select Case sName
                ' A CssClass entry applies its value to all nine caption labels at once.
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
                ' The text is set first. If tovisible or IsMandatory cannot convert to Boolean,
                ' for example an empty string, the assignment throws. The Catch swallows it, so
                ' the new text stays while visibility is unchanged.
                Case "DependentName"
                    lblDependentName.Text = strValue
                    lblDependentName.Visible = tovisible
                    txtDependentName.Visible = tovisible
                    tdDependent.Visible = tovisible
                    tdDependentColon.Visible = tovisible
                    ' An empty IsMandatory defaults to True, which shows the mandatory marker.
                    If IsMandatory = String.Empty Then IsMandatory = True
                    lblDepNameMand.Visible = IsMandatory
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
                ' Unrecognised names are only written to the console and change no control.
                Case Else
                    Console.WriteLine("Invalid Input !!")
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Pushes owner, developer and self-use values into the control. Blank owner name, address and
    ''' email (after trimming) and other empty strings are skipped, so existing field values
    ''' survive.
    ''' </summary>
    Public Sub SetOwnerInfo(ByVal sOwnerName As String, ByVal sOwnerAddress As String, Optional ByVal sOwnerEmailAddress As String = "", Optional ByVal sOwnerNumber As String = "", Optional ByVal sDeveloperName As String = "", Optional ByVal sLicenseNo As String = "", Optional ByVal sIsThisForSelfUse As String = "", Optional ByVal sOwnerPinCode As String = "", Optional ByVal sOwnerDependentName As String = "", Optional ByVal iDeveloprId As Integer = 0)
        ' Any exception is swallowed, so fields set before a failure keep their new values.
        Try
            If Not sOwnerName.Trim = "" Then
                OwnerName = sOwnerName
            End If
            If Not sOwnerAddress.Trim = "" Then
                OwnerAddress = sOwnerAddress
            End If
            If Not sOwnerEmailAddress.Trim = "" Then
                OwnerEmailAddress = sOwnerEmailAddress
            End If
            If Not sOwnerNumber = "" Then
                OwnerNumber = sOwnerNumber
            End If
            If Not sOwnerPinCode = "" Then
                OwnerPinCode = sOwnerPinCode
            End If
            If Not sOwnerDependentName = "" Then
                OwnerDependentName = sOwnerDependentName
            End If
            If Not sLicenseNo = "" Then
                LicenseNo = sLicenseNo
            End If
            ' A self-use value of "1" (or 1) shows the developer row; anything else, including the
            ' default "", hides it. In both cases, a nonzero SetDeveloperCombo refills the
            ' developer combo from the developer consultant type and makes the licence box
            ' read-only.
            If sIsThisForSelfUse = 1 Then
                IsThisForSelfUse = 1
                trDeveloper.Attributes.Add("class", "smallfont")
                If Val(Config_Session.GetConfigValue("SetDeveloperCombo")) <> 0 Then
                    radDeveloper.Visible = True
                    txtDeveloperName.Visible = False
                    Dim objDeveloper As New HRMS.Expert
                    radDeveloper.Items.Clear()
                    Dim fnObj As New fnCommon
                    fnObj.fillConsultantRad(radDeveloper, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "5," & clsEnums.enConsultantType.Developer.GetHashCode, "", True)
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
                    Dim fnObj As New fnCommon
                    fnObj.fillConsultantRad(radDeveloper, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "5," & clsEnums.enConsultantType.Developer.GetHashCode, "", True)
                    txtLicenseNo.ReadOnly = True
                Else
                    radDeveloper.Visible = False
                    txtDeveloperName.Visible = True
                End If
            End If
            ' Applied after the combo refill so the combo has items. In combo mode both the shown
            ' text and the selected ID are set; otherwise only the free-text name is set.
            If Not sDeveloperName = "" Then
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
    ''' <summary>
    ''' Stores the newly selected developer ID, then fills the developer's details from it.
    ''' </summary>
    Protected Sub radDeveloper_SelectedIndexChanged(ByVal o As Object, ByVal e As Telerik.WebControls.RadComboBoxSelectedIndexChangedEventArgs) Handles radDeveloper.SelectedIndexChanged
        DeveloperId = Val(radDeveloper.SelectedValue)
        FillDeveloperDetails(DeveloperId)
    End Sub
    Private Sub FillDeveloperDetails(ByVal DeveloperId As Integer)
        Dim objDeveloper As New HRMS.Expert
        objDeveloper.GetExpertByID(DeveloperId, "DataSource")
        txtLicenseNo.Text = objDeveloper.RegistrationNo
    End Sub
    ''' <summary>
    ''' Rebuilds the consultant name list whenever the consultant type changes.
    ''' </summary>
    Protected Sub cboConsultant_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboConsultant.SelectedIndexChanged
        FillApplicant()
    End Sub
    ''' <summary>
    ''' Fills the consultant's contact details first, then stores the type and ID through
    ''' setConsultantValue.
    ''' </summary>
    Protected Sub cboConsultantName_SelectedIndexChanged(ByVal o As Object, ByVal e As Telerik.WebControls.RadComboBoxSelectedIndexChangedEventArgs) Handles cboConsultantName.SelectedIndexChanged
        fillConsultantDetails()
        setConsultantValue()
    End Sub
    ''' <summary>
    ''' Same lookup as fillArchitectDetails for the consultant side, also fetching the
    ''' qualification. Here the enum is concatenated directly; VB's &amp; uses the enum's numeric
    ''' value, which gives the same "5,N" form.
    ''' </summary>
    Private Sub fillConsultantDetails()
        Dim objConsultant As New HRMS.Expert
        Dim dtConsultant As New DataTable
        Dim objCon As New fnCommon
        Dim strType As String

        Select Case cboConsultant.SelectedValue
            Case 6 'Architech
                strType = "5," & clsEnums.enConsultantType.SeniorArchitect
            Case 7 'LicenseEngineer
                strType = "5," & clsEnums.enConsultantType.SeniorLicenseEngineer
            Case 8 'StructuralEngineer
                strType = "5," & clsEnums.enConsultantType.SeniorStructuralEngineer
            Case 9 'Superior Grade of RENBEVO
                strType = "5," & clsEnums.enConsultantType.SupJuniorCivilEngineer
            Case 10
                strType = "5," & clsEnums.enConsultantType.Senior_Town_Planner
            Case 11
                strType = "5," & clsEnums.enConsultantType.Junior_Town_Planner
            Case 12
                strType = "5," & clsEnums.enConsultantType.Planner
            Case 13
                strType = "5," & clsEnums.enConsultantType.Landscape_Architect
            Case 14
                strType = "5," & clsEnums.enConsultantType.Urban_Designer
            Case 15
                strType = "5," & clsEnums.enConsultantType.Developer
            Case Else
        End Select
        dtConsultant = objConsultant.GetExperts(Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), cboConsultantName.SelectedValue, strType)
        If dtConsultant.Rows.Count > 0 Then
            If Trim(Len(dtConsultant.Rows(0).Item("Email"))) > 0 Then
                txtConsultantEmail.Text = dtConsultant.Rows(0).Item("Email")
            Else
                txtConsultantEmail.Text = ""
            End If
            If Trim(Len(dtConsultant.Rows(0).Item("Mobile"))) > 0 Then
                txtConsultantMobile.Text = dtConsultant.Rows(0).Item("Mobile")
            Else
                txtConsultantMobile.Text = ""
            End If
            If Trim(Len(dtConsultant.Rows(0).Item("Qualification"))) > 0 Then
                txtQualification.Text = dtConsultant.Rows(0).Item("Qualification")
            Else
                txtQualification.Text = ""
            End If
        End If
        ' A blank value or -1 (the "Select" item) clears all three boxes, even if a row came back.
        If cboConsultantName.SelectedValue = "" Or cboConsultantName.SelectedValue = "-1" Then
            txtConsultantEmail.Text = ""
            txtConsultantMobile.Text = ""
            txtQualification.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Loads ConsultantID's expert, picks the type code from its sub-class, refills the names for
    ''' that type and selects the expert. A sub-class with no matching case sets the type to 0, the
    ''' placeholder, and FillApplicant then leaves the name list empty.
    ''' </summary>
    Public Sub setConsultantByID()
        Dim objConsultant As New HRMS.Expert
        objConsultant = objConsultant.GetExpertByID(ConsultantID, "DataSource")
        If Not objConsultant Is Nothing Then
            Dim ConsultantName As String = ""
            ConsultantName = Replace(objConsultant.Name, "$", " ")
            ' Cases are tested top to bottom, so if a person-type value equals a consultant-type
            ' value, the earlier case wins.
            Select Case objConsultant.SubClassID
                Case HRMS.Person.PersonType.Architect
                    cboConsultant.SelectedValue = 6
                Case HRMS.Person.PersonType.LicenseEngg
                    cboConsultant.SelectedValue = 7
                Case HRMS.Person.PersonType.StructuralEngg
                    cboConsultant.SelectedValue = 8
                Case clsEnums.enConsultantType.SupJuniorCivilEngineer
                    cboConsultant.SelectedValue = 9
                Case clsEnums.enConsultantType.Senior_Town_Planner
                    cboConsultant.SelectedValue = 10
                Case clsEnums.enConsultantType.Junior_Town_Planner
                    cboConsultant.SelectedValue = 11
                Case clsEnums.enConsultantType.Town_Planning
                    cboConsultant.SelectedValue = 12
                Case clsEnums.enConsultantType.Landscape_Architect
                    cboConsultant.SelectedValue = 13
                Case clsEnums.enConsultantType.Urban_Designer
                    cboConsultant.SelectedValue = 14
                    '27/3/2018
                Case clsEnums.enConsultantType.Developer
                    cboConsultant.SelectedValue = 15
                Case Else
                    cboConsultant.SelectedValue = 0
            End Select
            ' FillApplicant must run before selecting by ID, because it clears the name combo and
            ' the contact boxes. Email, mobile and qualification are then set from the loaded
            ' record.
            FillApplicant()
            cboConsultantName.SelectedValue = objConsultant.ExpertID
            txtConsultantEmail.Text = objConsultant.Email
            txtConsultantMobile.Text = objConsultant.Mobile
            txtQualification.Text = objConsultant.Qualification
            cboConsultantName.SelectedValue = ConsultantID
        End If
    End Sub
    ''' <summary>
    ''' Copies the consultant combo selections into ConsultantType and ConsultantID; Val gives 0 for
    ''' a blank or non-numeric name value.
    ''' </summary>
    Private Sub setConsultantValue()
        ConsultantType = (cboConsultant.SelectedValue)
        ConsultantID = Val(cboConsultantName.SelectedValue)
    End Sub
    ''' <summary>
    ''' Rebuilds the consultant name list for the selected type code, clearing email, mobile and
    ''' qualification first. Unlike the architect list, the fill routines get False as their last
    ''' argument, and code 1 is handled here with the Architect enum member.
    ''' </summary>
    Private Sub FillApplicant()
        Dim objConsultant As New fnCommon
        cboConsultantName.Items.Clear()
        txtConsultantEmail.Text = ""
        txtConsultantMobile.Text = ""
        txtQualification.Text = ""
        Select Case cboConsultant.SelectedValue
            Case 6 'Architech
                cboConsultantName.Items.Clear()
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                objConsultant.fillArchitect(cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", False)
            Case 7 'LicenseEngineer
                cboConsultantName.Items.Clear()
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                objConsultant.fillLicenseEngineer(cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", False)
            Case 8 'StructuralEngineer
                cboConsultantName.Items.Clear()
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                objConsultant.fillStructuralEngineer(cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", False)
            Case 9 'Superior Grade of RENBEVO
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                cboConsultantName.Items.Clear()
                objConsultant.fillSupervisorRENBEVO(cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", False, clsEnums.enConsultantType.SupJuniorCivilEngineer)
            Case 10 'Town PlanningDegree Holder
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                cboConsultantName.Items.Clear()
                objConsultant.fillConsultantByEnum(clsEnums.enConsultantType.Senior_Town_Planner, cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", False)
            Case 11 'Town Planning Draftsmen
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                cboConsultantName.Items.Clear()
                objConsultant.fillConsultantByEnum(clsEnums.enConsultantType.Junior_Town_Planner, cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", False)
            Case 12 'Planner
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                cboConsultantName.Items.Clear()
                objConsultant.fillConsultantByEnum(clsEnums.enConsultantType.Planner, cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", False)
            Case 14  'Urban_Designer 
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                cboConsultantName.Items.Clear()
                objConsultant.fillConsultantByEnum(clsEnums.enConsultantType.Urban_Designer, cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", False)
            Case 13  'Landscape_Architect 
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                cboConsultantName.Items.Clear()
                objConsultant.fillConsultantByEnum(clsEnums.enConsultantType.Landscape_Architect, cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", False)
            Case 15  'Developer
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                cboConsultantName.Items.Clear()
                objConsultant.fillConsultantByEnum(clsEnums.enConsultantType.Developer, cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", False)
            Case 1  'Architect
                txtConsultantEmail.Text = ""
                txtConsultantMobile.Text = ""
                txtQualification.Text = ""
                cboConsultantName.Items.Clear()
                objConsultant.fillConsultantByEnum(clsEnums.enConsultantType.Architect, cboConsultantName, Config_Session.SessionValue(Config_Session.enConfigKeys.ORG_ID), "", False)
            Case Else

        End Select
        ' Only a blank or -1 type value adds a "Select" item with value -1 and resets ConsultantID
        ' to 0. The type placeholder's value is 0, so choosing it falls to Case Else and leaves
        ' the name list empty instead.
        If cboConsultant.SelectedValue = "" Or cboConsultant.SelectedValue = "-1" Then
            txtConsultantEmail.Text = ""
            txtConsultantMobile.Text = ""
            txtQualification.Text = ""
            cboConsultantName.Items.Insert(0, New RadComboBoxItem("Select"))
            cboConsultantName.Items(0).Value = "-1"
            cboConsultantName.SelectedIndex = 0
            ConsultantID = 0
        End If
    End Sub
End Class
