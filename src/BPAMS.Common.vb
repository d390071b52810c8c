' Copies values from mainHidden into hidden form fields when the hosting page first loads, so they
' are written into the rendered page and sent back with each form post. Page_Load calls
' mainHidden.initcontrol before reading any property, so every read sees what that call prepares.
' Values other than the name properties pass through CStr, because HiddenField.Value holds a
' string.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Public Class HiddenValues
    Inherits System.Web.UI.UserControl

    ''' <summary>
    ''' Each field is bound by ID to a HiddenField in the control's markup, and each is given
    ''' exactly one value in Page_Load.
    ''' </summary>
    Protected WithEvents shidORGShortNm As System.Web.UI.WebControls.HiddenField
    Protected WithEvents shidDesignationID As System.Web.UI.WebControls.HiddenField
    Protected WithEvents shidDepartmentID As System.Web.UI.WebControls.HiddenField
    Protected WithEvents shidOfficeID As System.Web.UI.WebControls.HiddenField
    Protected WithEvents shidOfficeName As System.Web.UI.WebControls.HiddenField
    Protected WithEvents shidORGFullNm As System.Web.UI.WebControls.HiddenField
    Protected WithEvents shidOrgID As System.Web.UI.WebControls.HiddenField
    Protected WithEvents shidParentOfficeID As System.Web.UI.WebControls.HiddenField
    Protected WithEvents shidPostID As System.Web.UI.WebControls.HiddenField
    Protected WithEvents shidProposalID As System.Web.UI.WebControls.HiddenField
    Protected WithEvents shidRoleId As System.Web.UI.WebControls.HiddenField
    Protected WithEvents shidLoginNm As System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidsinglewin As HiddenField
    Protected WithEvents hidZBCID As HiddenField
    Protected WithEvents hidBIID As HiddenField
    Protected WithEvents hidBOID As HiddenField
    Protected WithEvents hidArchitectID As HiddenField
    Protected WithEvents hidLicenseEngineer As HiddenField
    Protected WithEvents hidStructuralEngineer As HiddenField
    Protected WithEvents hidSupervisorID As HiddenField
    Protected WithEvents hidDraftsman As HiddenField
    Protected WithEvents hidEEID As HiddenField
    Protected WithEvents hidCommID As HiddenField
    Protected WithEvents hidAcommID As HiddenField
    Protected WithEvents hidCommitteeID As HiddenField
    Protected WithEvents hidDCRCellID As HiddenField

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Fields are filled only on the first request. On a postback, a HiddenField takes its
        ' value from the posted form, so the values written here carry over without calling
        ' initcontrol again.
        If Not IsPostBack Then
            ' Called first so that the property reads below see whatever state initcontrol sets
            ' up.
            mainHidden.initcontrol()

            shidORGShortNm.Value = mainHidden.ORGShortNm
            ' CStr turns a numeric property into its text form; for example, 5 becomes "5".
            ' Properties assigned without CStr are stored as they are.
            shidDesignationID.Value = CStr(mainHidden.DesignationID)
            shidDepartmentID.Value = CStr(mainHidden.DepartmentID)
            shidOfficeID.Value = CStr(mainHidden.OfficeID)
            shidOfficeName.Value = mainHidden.OfficeName
            shidORGFullNm.Value = mainHidden.ORGFullNm
            shidOrgID.Value = CStr(mainHidden.OrgID)
            shidParentOfficeID.Value = CStr(mainHidden.ParentOfficeID)
            shidPostID.Value = CStr(mainHidden.PostID)
            shidProposalID.Value = CStr(mainHidden.ProposalID)
            shidRoleId.Value = CStr(mainHidden.RoleId)
            shidLoginNm.Value = mainHidden.LoginNm
            hidsinglewin.Value = CStr(mainHidden.Singlewin)
            hidZBCID.Value = CStr(mainHidden.ZBCID)
            hidBIID.Value = CStr(mainHidden.BIID)
            hidBOID.Value = CStr(mainHidden.BOID)
            hidArchitectID.Value = CStr(mainHidden.ArchitectID)
            hidLicenseEngineer.Value = CStr(mainHidden.LicenseEngineer)
            hidStructuralEngineer.Value = CStr(mainHidden.StructuralEngineer)
            hidSupervisorID.Value = CStr(mainHidden.SupervisorID)
            hidDraftsman.Value = CStr(mainHidden.Draftsman)
            hidEEID.Value = CStr(mainHidden.EEID)
            hidCommID.Value = CStr(mainHidden.CommID)
            hidAcommID.Value = CStr(mainHidden.AcommID)
            hidCommitteeID.Value = CStr(mainHidden.CommitteeID)

            ' Filled the same way as the fields above, and still only inside the first-load
            ' branch.
            hidDCRCellID.Value = CStr(mainHidden.DCRCellID)

        End If
    End Sub

End Class
