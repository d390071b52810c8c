Option Strict On
Option Explicit On


Partial Public Class UC_PaymentList

    '''<summary>
    '''HidLPageXMLPath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidLPageXMLPath As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''HidLPageWSPath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidLPageWSPath As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidProposalid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidProposalid As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidDemandNotePath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidDemandNotePath As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidRecieptPath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidRecieptPath As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''isEditChallanRequired control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents isEditChallanRequired As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''HidChallanUnPaid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidChallanUnPaid As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''HidPayNowLink control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidPayNowLink As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''HidDsgID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidDsgID As Global.System.Web.UI.WebControls.HiddenField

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
End Class
