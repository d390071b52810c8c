Option Strict On
Option Explicit On


Partial Public Class SiteVisitControl

    '''<summary>
    '''fpSiteVisitChecklist control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Public WithEvents fpSiteVisitChecklist As Global.FarPoint.Web.Spread.FpSpread

    '''<summary>
    '''RadAjaxManager1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RadAjaxManager1 As Global.Telerik.WebControls.RadAjaxManager
End Class
