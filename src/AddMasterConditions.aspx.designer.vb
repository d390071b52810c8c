Option Strict On
Option Explicit On

Partial Public Class AddMasterConditions

    '''<summary>
    '''frmAddMasterConditions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frmAddMasterConditions As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''setb control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents setb As Global.ralnetecControls.ralnetecControls.ToolBar

    '''<summary>
    '''btnSave control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSave As Global.ralnetecControls.ralnetecControls.ButtonItem

    '''<summary>
    '''btnAddCondition control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnAddCondition As Global.ralnetecControls.ralnetecControls.ButtonItem

    '''<summary>
    '''btnClose control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnClose As Global.ralnetecControls.ralnetecControls.ButtonItem

    '''<summary>
    '''lblerror control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblerror As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rtvMasterConditions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rtvMasterConditions As Global.Telerik.Web.UI.RadTreeView

    '''<summary>
    '''hdnGridXML control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdnGridXML As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidCategoryType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidCategoryType As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidProposalID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidProposalID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidMessageID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidMessageID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidVersionID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidVersionID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidObjectionType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidObjectionType As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidFlagCheck control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidFlagCheck As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''LinkBtnSave control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LinkBtnSave As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''MyRadScriptManager control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MyRadScriptManager As Global.Telerik.Web.UI.RadScriptManager

    '''<summary>
    '''RadAjaxManager2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RadAjaxManager2 As Global.Telerik.WebControls.RadAjaxManager
End Class
