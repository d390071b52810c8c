' Builds its own drop-down list for a spreadsheet combo cell instead of using the base rendering.
' It fills the list from the cell type's Items and Values arrays, selects the entry whose text
' matches the cell value, and copies post-back and CSS settings onto it.
Imports BPAMS.Common
Imports FarPoint.Web.Spread
Namespace Global.TALVOVEX.Common
<Serializable()> Public Class seCombo
    Inherits ComboBoxCellType
    Public Overrides Function PaintCell(ByVal id As String, ByVal parent As System.Web.UI.WebControls.TableCell, ByVal style As Appearance, ByVal margin As Inset, ByVal value As Object, ByVal upperLevel As Boolean) As System.Web.UI.Control
        Dim List As New System.Web.UI.WebControls.DropDownList
        Dim plist As System.Web.UI.Control = parent.Parent
        ' Only the part of the id before the first comma becomes the control ID, e.g. "r1,c2"
        ' gives "r1".
        List.ID = id.Split(",")(0)

        Dim item As System.Web.UI.WebControls.ListItem
        Dim i As Integer
        For i = 0 To (Me.Items.GetLength(0) - 1)
            ' Items and Values are paired by index, so Values needs at least as many entries as
            ' Items.
            item = New System.Web.UI.WebControls.ListItem(Me.Items(i), Me.Values(i))
            List.Items.Insert(i, item)
        Next i
        If Not (value = Nothing) Then
            ' Matching is by display text, not by value; when no text matches, FindByText yields
            ' Nothing and IndexOf gives -1, which leaves nothing selected.
            List.SelectedIndex = List.Items.IndexOf(List.Items.FindByText(value.ToString()))
        Else
            ' With no value the first entry is selected; an empty list is left as it is.
            If List.Items.Count > 0 Then
                List.SelectedIndex = 0
            End If
        End If
        List.AutoPostBack = Me.AutoPostBack
        List.Width = System.Web.UI.WebControls.Unit.Percentage(100)
        List.Height = System.Web.UI.WebControls.Unit.Percentage(100)
        List.CssClass = Me.CssClass
        List.EnableViewState = True
        Return List
    End Function
End Class
End Namespace
