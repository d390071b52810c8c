Option Strict On
Option Explicit On

Partial Public Class MainSanctionDetails

    '''<summary>
    '''frmMainSanctionDetails control.
    '''</summary>
    Protected WithEvents frmMainSanctionDetails As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''Label1 control.
    '''</summary>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''challanNo control.
    '''</summary>
    Protected WithEvents challanNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblchallanNo control.
    '''</summary>
    Protected WithEvents lblchallanNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblAuthorityData control.
    '''</summary>
    Protected WithEvents lblAuthorityData As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rowData control.
    '''</summary>
    Protected WithEvents rowData As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''tdrdbAuthority control.
    '''</summary>
    Protected WithEvents tdrdbAuthority As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''rdbShowData2 control.
    '''</summary>
    Protected WithEvents rdbShowData2 As Global.System.Web.UI.HtmlControls.HtmlInputRadioButton

    '''<summary>
    '''rdbShowData1 control.
    '''</summary>
    Protected WithEvents rdbShowData1 As Global.System.Web.UI.HtmlControls.HtmlInputRadioButton

    '''<summary>
    '''rowData3 control.
    '''</summary>
    Protected WithEvents rowData3 As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''btnSavetoAuthority control.
    '''</summary>
    Protected WithEvents btnSavetoAuthority As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''rowAfterData control.
    '''</summary>
    Protected WithEvents rowAfterData As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''hidProposalID control.
    '''</summary>
    Protected WithEvents hidProposalID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''hidiValue control.
    '''</summary>
    Protected WithEvents hidiValue As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''hidReadXML control.
    '''</summary>
    Protected WithEvents hidReadXML As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''hiddata control.
    '''</summary>
    Protected WithEvents hiddata As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''ListFrme control.
    '''</summary>
    Protected WithEvents ListFrme As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''hidUseFancyBox control.
    '''</summary>
    Protected WithEvents hidUseFancyBox As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidHideBuildingType control.
    '''</summary>
    Protected WithEvents hidHideBuildingType As Global.System.Web.UI.WebControls.HiddenField
End Class
