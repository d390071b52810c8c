Imports ralnetecControls.ralnetecControls
Partial Public Class UCToolBarPlinth

    '''<summary>
    '''row1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents row1 As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''trArch4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trArch4 As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''seTBPlinth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents seTBPlinth As Global.ralnetecControls.ralnetecControls.ToolBar
End Class
