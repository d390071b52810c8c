Partial Public Class UC_Applicant

    '''<summary>
    '''trApplicantTbl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trApplicantTbl As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lblApplicantType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblApplicantType As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''cboArchitectType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboArchitectType As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''lblApplicantName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblApplicantName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''cboArchitectName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboArchitectName As Global.Telerik.WebControls.RadComboBox

    '''<summary>
    '''txtArchitectAddr control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtArchitectAddr As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblApplicantEmail control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblApplicantEmail As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtArchitectEmailID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtArchitectEmailID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblApplicantMobile control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblApplicantMobile As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtArchitectMobile control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtArchitectMobile As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''RadAjaxManager1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RadAjaxManager1 As Global.Telerik.WebControls.RadAjaxManager

    '''<summary>
    '''trApplicantHt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trApplicantHt As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lblOwnerName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOwnerName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtOwnerName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOwnerName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblOwnerMobile control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOwnerMobile As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtOwnerPhoneNO control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOwnerPhoneNO As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblOwnerAddress control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOwnerAddress As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtOwnerAddress control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOwnerAddress As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblPermentAddress control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPermentAddress As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtCorrespondanceAddress control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtCorrespondanceAddress As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''trPin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trPin As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lblPin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPin As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtOwnerPin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOwnerPin As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblOwnerEmail control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOwnerEmail As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtOwnerEmail control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOwnerEmail As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblPermentAddress0 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPermentAddress0 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''ddlStatusOption control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddlStatusOption As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''lblDependentName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDependentName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblColOthStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblColOthStatus As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtDependentName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDependentName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''trDeveloperHt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trDeveloperHt As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''trDeveloperTbl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trDeveloperTbl As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lblBSPurpose control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblBSPurpose As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rdoYesCommercialroad control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rdoYesCommercialroad As Global.System.Web.UI.HtmlControls.HtmlInputRadioButton

    '''<summary>
    '''lblSelling control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblSelling As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rdoNoCommercialroad control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rdoNoCommercialroad As Global.System.Web.UI.HtmlControls.HtmlInputRadioButton

    '''<summary>
    '''lblSelfUse control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblSelfUse As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''trDeveloper control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trDeveloper As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lblDeveloperName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDeveloperName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''radDeveloper control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents radDeveloper As Global.Telerik.WebControls.RadComboBox

    '''<summary>
    '''txtDeveloperName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDeveloperName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblLicenseNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLicenseNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtLicenseNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtLicenseNo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''trConsultant control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trConsultant As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''cboConsultant control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboConsultant As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''lblConsultantName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblConsultantName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''cboConsultantName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboConsultantName As Global.Telerik.WebControls.RadComboBox

    '''<summary>
    '''txtConsultantName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtConsultantName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtConsultantEmail control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtConsultantEmail As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtConsultantMobile control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtConsultantMobile As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''trQualification control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trQualification As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''txtQualification control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtQualification As Global.System.Web.UI.WebControls.TextBox
End Class
