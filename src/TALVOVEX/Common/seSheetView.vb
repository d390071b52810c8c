' Sheet view that keys each child sheet by its sheet name, which holds the parent's model row
' number as text. Row insertions and removals rename or drop children so each name keeps matching
' its row. Lookups compare the name with the model row of a view row. Nesting depth decides
' whether a sheet offers a child relation at all. Children must be attached through AddChildView
' so that the name is set.
Imports BPAMS.Common
Imports FarPoint.Web.Spread
Namespace Global.TALVOVEX.Common
<Serializable()> Public Class SeSheetView
    Inherits SheetView

    ''' <summary>
    ''' Children at or after the insertion row shift down by count, e.g. inserting 2 rows at 3
    ''' renames child "5" to "7"; earlier children keep their names.
    ''' </summary>
    Protected Overrides Sub OnAddRows(ByVal row As Integer, ByVal count As Integer)
        MyBase.OnAddRows(row, count)

        For Each child As SheetView In childViews
            ' Every child's sheet name must be an integer string for CInt to succeed.
            Dim model As Integer = CInt(child.SheetName)

            If model >= row Then
                child.SheetName = "" & model + count
            End If
        Next
    End Sub
    Protected Overrides Sub OnRemoveRows(ByVal row As Integer, ByVal count As Integer)
        MyBase.OnRemoveRows(row, count)

        Dim index As Integer = 0
        Dim model As Integer
        Dim child As SheetView
        ' An index loop is used because items are removed during iteration; the index advances
        ' only when nothing was removed.
        While index < childViews.Count
            child = DirectCast(childViews(index), SheetView)
            model = CInt(child.SheetName)
            ' Children whose row falls in the removed range [row, row + count) are dropped.
            If model >= row And model < (row + count) Then
                childViews.RemoveAt(index)
            Else
                index += 1
            End If
        End While

        For Each child In childViews
            model = CInt(child.SheetName)

            ' Remaining children after the removed block shift up, e.g. removing 2 rows at 3
            ' renames "6" to "4".
            If model >= row + count Then
                child.SheetName = "" & model - count
            End If
        Next
    End Sub


    Overrides ReadOnly Property ChildRelationCount() As Integer
        Get
            Dim i As Integer = 0
            Dim parentSheet As SheetView = Me
            ' Counts ancestors to find this sheet's nesting depth.
            While Not (parentSheet.Parent Is Nothing)
                i += 1
                parentSheet = parentSheet.Parent
            End While
            ' A depth of 0 or 1 gives one relation, so only the top two levels can show children.
            If i < 2 Then
                Return 1
            End If
            Return 0
        End Get
    End Property
    Public Overrides Function GetChildRelation(ByVal index As Integer) As String
        Return ""
    End Function
    Public Overrides Function GetChildView(ByVal Row As Integer, ByVal relationIndex As Integer) As SheetView
        Dim sSheetName As String = "" & Me.GetModelRowFromViewRow(Row)
        ' The lookup is delegated to FindChildView, which maps the view row to a model row itself.
        Return FindChildView(Row, relationIndex)
    End Function
    Public Sub AddChildView(ByVal ChildSheet As SheetView, ByVal Row As Integer)
        ' The key is the model row rather than the displayed position, so it follows the data row.
        Dim sSheetName As String = "" & GetModelRowFromViewRow(Row)
        ChildSheet.SheetName = sSheetName
        Me.childViews.Add(ChildSheet)
    End Sub
    Public Overrides Function FindChildView(ByVal Row As Integer, ByVal relationIndex As Integer) As SheetView
        Dim model As Integer = Me.GetModelRowFromViewRow(Row)
        ' A linear scan returns the first child whose name matches, so duplicate names hide later
        ' children.
        For Each view As SheetView In childViews
            If view.SheetName = ("" & model) Then
                Return view
            End If
        Next
        Return Nothing
    End Function
    Public Sub New(ByVal parent As SeSheetView)
        MyBase.New()
        Me.parentView = parent
    End Sub
    Public Sub New()

    End Sub
End Class
End Namespace
