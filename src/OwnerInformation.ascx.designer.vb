Partial Public Class OwnerInformation
   
    '''<summary>
    '''txtOwnerName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOwnerName As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtOwnerPhoneNO control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOwnerPhoneNO As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtOwnerAddress control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOwnerAddress As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''txtOwnerEmail control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOwnerEmail As Global.System.Web.UI.WebControls.TextBox
End Class
