Option Strict On
Option Explicit On


Partial Public Class UC_Toolbar

    '''<summary>
    '''Repeater1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Repeater1 As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''hidFileNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidFileNo As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidAutoDCRRun control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidAutoDCRRun As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidPath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidPath As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidCreatedOfficeId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidCreatedOfficeId As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidTempFileNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidTempFileNo As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidChallanStatusOnAck control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidChallanStatusOnAck As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidChkPayemt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidChkPayemt As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidChallantype control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidChallantype As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidDiscretion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidDiscretion As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidReferenceId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidReferenceId As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidDocStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidDocStatus As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidSiteStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidSiteStatus As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidDwgStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidDwgStatus As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidState control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidState As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidival control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidival As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidScrutinyFees As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidApplicationType As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidClientSpecific As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDiscretionPath As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''ArchitectID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ArchitectID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidchkChallenStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidchkChallenStatus As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidchkPaymentStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidchkPaymentStatus As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''HidChallanChkList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidChallanChkList As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''RadAjaxManager1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RadAjaxManager1 As Global.Telerik.WebControls.RadAjaxManager
End Class
