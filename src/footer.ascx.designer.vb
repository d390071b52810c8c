Partial Public Class footer

    '''<summary>
    '''imgLine1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgLine1 As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''imgBtmCorLeft control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgBtmCorLeft As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''imgBtmCorRht control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgBtmCorRht As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''imgLine3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgLine3 As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''imgLine2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgLine2 As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''lblFooterMessage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblFooterMessage As Global.System.Web.UI.WebControls.Label
End Class
