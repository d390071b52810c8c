Partial Public Class header

    '''<summary>
    '''imgLine control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgLine As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''img1X1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents img1X1 As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''imgLine1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgLine1 As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''imgLine2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgLine2 As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''imgTopLeft control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgTopLeft As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''imgLine3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgLine3 As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''imgLine4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgLine4 As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''imgTopRight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgTopRight As Global.System.Web.UI.HtmlControls.HtmlImage
End Class
