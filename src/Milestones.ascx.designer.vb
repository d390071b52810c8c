Partial Public Class Milestones

    '''<summary>
    '''FpMilestones control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents FpMilestones As Global.FarPoint.Web.Spread.FpSpread
End Class
