Partial Public Class BudgetHeads

    '''<summary>
    '''frmBdgHead control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frmBdgHead As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''lblError control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblError As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtBudgetHead control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBudgetHead As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblChallan control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblChallan As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblChallanNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblChallanNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''cboAvailableBudgetHeads control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboAvailableBudgetHeads As Global.System.Web.UI.WebControls.ListBox

    '''<summary>
    '''cboSelectedBudgetHeads control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cboSelectedBudgetHeads As Global.System.Web.UI.WebControls.ListBox

    '''<summary>
    '''RadAjaxManager1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RadAjaxManager1 As Global.Telerik.WebControls.RadAjaxManager

    '''<summary>
    '''hidChallanId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidChallanId As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''lnkProcessChallan control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnkProcessChallan As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''hidBudgetHead control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidBudgetHead As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtBudgetHeads control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBudgetHeads As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''hidDelBudgetHead control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidDelBudgetHead As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''hidStopDuplicate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidStopDuplicate As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidCreatedBudgetHead control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidCreatedBudgetHead As Global.System.Web.UI.WebControls.HiddenField
End Class
