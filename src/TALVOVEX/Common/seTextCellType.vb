' Text cell type whose constructor sets the maximum input length and the CSS class in one step.
Imports BPAMS.Common
Imports FarPoint.Web.Spread
Namespace Global.TALVOVEX.Common
<Serializable()> Public Class seTextCellType
    Inherits TextCellType
    Public Sub New(ByVal plMaxlength As Integer, ByVal psCssClass As String)
        MaxLength = plMaxlength
        CssClass = psCssClass
    End Sub
End Class
End Namespace
