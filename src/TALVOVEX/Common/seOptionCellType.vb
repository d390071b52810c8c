' Paints a radio-button list cell through the base type, selects the option that matches the cell
' value, and attaches a client-side doupdate call to clicks.
Imports BPAMS.Common
Imports FarPoint.Web.Spread
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace Global.TALVOVEX.Common
<Serializable()> Public Class seOptionCellType
    Inherits RadioButtonListCellType
    Public Sub New(ByVal pitems As String())
        ' The given strings become the list's options.
        Items = pitems
    End Sub


    Public Sub New()
    End Sub
    Public Overrides Function PaintCell(ByVal id As String, ByVal parent As System.Web.UI.WebControls.TableCell, ByVal style As Appearance, ByVal margin As Inset, ByVal value As Object, ByVal upperLevel As Boolean) As System.Web.UI.Control
        Dim combo As RadioButtonList = MyBase.PaintCell(id, parent, style, margin, value, upperLevel)
        ' With no value, the selection the base painter produced is kept.
        If value Is Nothing Then
        Else
            ' Selection is by option value, so the cell value must equal one of the option values.
            combo.SelectedValue = value

        End If

        combo.Attributes.Add("onclick", "doupdate()")
        Return combo
    End Function
End Class
End Namespace
