Partial Public Class BuildingFloorDetails

    '''<summary>
    '''frmSanctionDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frmSanctionDetails As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''challanNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents challanNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblchallanNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblchallanNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''hidProposalID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidProposalID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''hidiValue control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidiValue As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''hidReadXML control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidReadXML As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''ListFrme control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ListFrme As Global.System.Web.UI.HtmlControls.HtmlGenericControl
End Class
