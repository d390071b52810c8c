' Paints a spreadsheet checkbox cell through the base cell type, then adjusts the checkbox it
' produced: a cell value of "true" forces it checked, and a client-side onChkCellChange call is
' attached to clicks.
Imports BPAMS.Common
Imports FarPoint.Web.Spread
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace Global.TALVOVEX.Common
<Serializable()> Public Class seCheckboxCellType
    Inherits CheckBoxCellType
    Public Overrides Function PaintCell(ByVal id As String, ByVal parent As TableCell, ByVal style As Appearance, ByVal margin As Inset, ByVal value As Object, ByVal upperLevel As Boolean) As System.Web.UI.Control
        Dim fl As Panel = MyBase.PaintCell(id, parent, style, margin, value, upperLevel)
        ' The cast relies on the base painter returning a panel whose first child is the checkbox.
        Dim chk As CheckBox = CType(fl.Controls(0), CheckBox)
        ' Only a value equal to "true" sets Checked; other values leave the state the base painter
        ' chose.
        If value IsNot Nothing Then
            If value = "true" Then
                chk.Checked = True
            End If
        End If
        chk.Attributes.Add("onclick", "onChkCellChange()")
        Return fl
    End Function


End Class
End Namespace
