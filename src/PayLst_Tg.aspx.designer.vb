Option Strict On
Option Explicit On


Partial Public Class PayLst_Tg

    '''<summary>
    '''frmlistMemo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frmlistMemo As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''lblFrom control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblFrom As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblerror control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblerror As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''RadAjaxManager1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RadAjaxManager1 As Global.Telerik.WebControls.RadAjaxManager

    '''<summary>
    '''hidRecieptPath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidRecieptPath As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidDemandNotePath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidDemandNotePath As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidChallanType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidChallanType As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidFlag control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidFlag As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidRedirectionFlag control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidRedirectionFlag As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidisPReditect control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidisPReditect As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidParentPagePath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidParentPagePath As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidChallanId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidChallanId As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''HidPaymentXMLPath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidPaymentXMLPath As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''HidPaymentWSPath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidPaymentWSPath As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidOrgName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidOrgName As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidPayLstTgGridXML control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidPayLstTgGridXML As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidecols control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidecols As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''HiArchitectID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HiArchitectID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''HidAdditionalAssistantEngineer control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidAdditionalAssistantEngineer As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''HidiDesignationID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidiDesignationID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''edit control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents edit As Global.System.Web.UI.WebControls.HiddenField
End Class
