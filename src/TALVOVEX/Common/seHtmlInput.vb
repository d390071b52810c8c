' Renders a spreadsheet cell as a file-upload input; the cell value, style and margin are not
' used.
Imports BPAMS.Common
Imports FarPoint.Web.Spread
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Namespace Global.TALVOVEX.Common
<Serializable()> Public Class seHtmlInput
    Inherits GeneralCellType
    Public Overrides Function PaintCell(ByVal id As String, ByVal parent As System.Web.UI.WebControls.TableCell, ByVal style As Appearance, ByVal margin As Inset, ByVal value As Object, ByVal upperLevel As Boolean) As System.Web.UI.Control
        Dim lsHtml As New HtmlInputFile
        ' The ID is "myCombo" plus the id part before the first comma, e.g. "4,2" gives
        ' "myCombo4".
        lsHtml.ID = "myCombo" & id.Split(",")(0)
        Return lsHtml
    End Function
End Class
End Namespace
