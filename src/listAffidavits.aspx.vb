Imports seConfigBPAMS
Imports seConfigBPAMS.Web

Public Class listAffidavits
    Inherits System.Web.UI.Page

    Protected WithEvents Head1 As System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents frmDRCAlist As System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents Header1 As BPAMS.Common.header
    Protected WithEvents lblerror As System.Web.UI.WebControls.Label
    Protected WithEvents RadTabStrip1 As Telerik.WebControls.RadTabStrip
    Protected WithEvents Tab3 As Telerik.WebControls.Tab
    Protected WithEvents Tab1 As Telerik.WebControls.Tab
    Protected WithEvents Tab2 As Telerik.WebControls.Tab
    Protected WithEvents Tab4 As Telerik.WebControls.Tab
    Protected WithEvents RadMultiPage1 As Telerik.WebControls.RadMultiPage
    Protected WithEvents PageNEW As Telerik.WebControls.PageView
    Protected WithEvents lblUnderReview As System.Web.UI.WebControls.Label
    Protected WithEvents lblObjectionSent As System.Web.UI.WebControls.Label
    Protected WithEvents hidSessionId As System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidModule As System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidMode As System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidStatus As System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidiDesignationID As System.Web.UI.WebControls.HiddenField
    Protected WithEvents RadAjaxManager1 As Telerik.WebControls.RadAjaxManager
    Protected WithEvents Footer1 As BPAMS.Common.footer

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Config.IniPage(Page)
        ' The session designation is compared with three configured designations; VB's Or
        ' evaluates all three comparisons instead of stopping at the first match.
        If Config_Session.SessionValue(Config_Session.enConfigKeys.Designation) = Config_Session.GetConfigValue("ArchitectID") Or Config_Session.SessionValue(Config_Session.enConfigKeys.Designation) = Config_Session.GetConfigValue("StructuralEngineer") Or Config_Session.SessionValue(Config_Session.enConfigKeys.Designation) = Config_Session.GetConfigValue("LicenseEngineer") Then
            ' A flag of 0 marks a user matching one of the three configured designations; the
            ' hidden fields carry this flag and the identifier to the rendered page.
            hidiDesignationID.Value = 0
            Tab4.Visible = False
            ' For this group the hidden identifier is the logged-in user's id.
            hidSessionId.Value = Config_Session.SessionValue(Config_Session.enConfigKeys.UserId)
        Else
            hidiDesignationID.Value = 1
            ' Other designations see the first tab relabelled and the fourth tab shown.
            Tab1.Text = "Verified List"
            Tab4.Visible = True
            ' In this branch hidSessionId holds the designation id rather than a user id, so
            ' anything reading it must check hidiDesignationID to know which kind of id it has.
            hidSessionId.Value = Config_Session.SessionValue(Config_Session.enConfigKeys.iDesignationID)
        End If
    End Sub

End Class
