' Renders a button cell as a borderless table with one row and two cells. The left cell shows the
' cell value as text and takes the full width. The right cell holds the image button painted by
' the base button cell type, with a fixed tooltip added.
Imports BPAMS.Common
Imports System.web
Imports System.web.UI
Imports System.Web.UI.WebControls
Imports FarPoint.Web.Spread

Namespace Global.TALVOVEX.Common
<Serializable()> Public Class seImageButton
    Inherits ButtonCellType

    Public Overloads Overrides Function PaintCell(ByVal id As String, ByVal parent As Web.UI.WebControls.TableCell, ByVal style As FarPoint.Web.Spread.Appearance, ByVal margin As FarPoint.Web.Spread.Inset, ByVal value As Object, ByVal ul As Boolean) As System.Web.UI.Control

        ' control the paint  

        Dim table As New System.Web.UI.WebControls.Table
        ' Zero padding, spacing and border keep the table flush inside the spread cell.
        table.CellPadding = 0
        table.CellSpacing = 0
        table.BorderWidth = New Unit(0)
        table.CssClass = Me.CssClass()
        Dim row As New System.Web.UI.WebControls.TableRow
        row.CssClass = Me.CssClass()
        table.Rows.Add(row)

        Dim ce As System.Web.UI.WebControls.TableCell
        ce = New System.Web.UI.WebControls.TableCell
        ce.Text = value
        ' A full-width text cell squeezes the button cell to its minimum width at the right edge.
        ce.Width = Unit.Percentage(100)
        row.Cells.Add(ce)

        ce = New System.Web.UI.WebControls.TableCell
        row.Cells.Add(ce)
        Dim imageButton As System.Web.UI.WebControls.ImageButton
        ' DirectCast requires the base painter to return an ImageButton, so this cell type must be
        ' configured with an image button type.
        imageButton = DirectCast(MyBase.PaintCell(id, parent, style, margin, value, ul), System.Web.UI.WebControls.ImageButton)
        imageButton.ToolTip = "Click to Active Revision"
        ce.Controls.Add(imageButton)

        Return table

    End Function
    ''' <summary>
    ''' Passes the command name, the button type and either an image URL or a caption to the base
    ''' cell type.
    ''' </summary>
    Public Sub New(ByVal cmd As String, ByVal Type As FarPoint.Web.Spread.ButtonType, ByVal urlorText As String)
        MyBase.New(cmd, type, urlOrText)
    End Sub

    Public Sub New()

    End Sub
End Class
End Namespace
