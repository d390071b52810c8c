' Stand-in for FarPoint Spread for ASP.NET: the style objects of a sheet (StyleInfo, Border, the
' font of a cell, row, column or header, Appearance and Inset passed to PaintCell, alternating row
' styles) and the style data the sheet keeps for cells, rows and columns.
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace FarPoint.Web.Spread

    ''' <summary>Font of a cell, row, column or header style. A font handed out for a range of
    ''' cells passes each setting on to the fonts of all the cells of the range.</summary>
    <Serializable()> Public Class SpreadFont
        Private mName As String
        Private mSize As FontUnit = FontUnit.Empty
        Private mBold As Integer = -1
        <NonSerialized()> Friend Targets As List(Of SpreadFont)

        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = value
                If Targets IsNot Nothing Then
                    For Each f As SpreadFont In Targets
                        f.Name = value
                    Next
                End If
            End Set
        End Property

        Public Property Size() As FontUnit
            Get
                Return mSize
            End Get
            Set(ByVal value As FontUnit)
                mSize = value
                If Targets IsNot Nothing Then
                    For Each f As SpreadFont In Targets
                        f.Size = value
                    Next
                End If
            End Set
        End Property

        Public Property Bold() As Boolean
            Get
                Return mBold = 1
            End Get
            Set(ByVal value As Boolean)
                mBold = If(value, 1, 0)
                If Targets IsNot Nothing Then
                    For Each f As SpreadFont In Targets
                        f.Bold = value
                    Next
                End If
            End Set
        End Property

        ''' <summary>Copies the settings made on this font over those of target (more specific
        ''' levels are applied later, so they win).</summary>
        Friend Sub ApplyTo(ByVal target As SpreadFont)
            If mName IsNot Nothing Then target.mName = mName
            If Not mSize.IsEmpty Then target.mSize = mSize
            If mBold <> -1 Then target.mBold = mBold
        End Sub

        Friend Sub ApplyTo(ByVal style As Style)
            If mName IsNot Nothing AndAlso mName <> "" Then style.Font.Name = mName
            If Not mSize.IsEmpty Then style.Font.Size = mSize
            If mBold <> -1 Then style.Font.Bold = (mBold = 1)
        End Sub
    End Class

    ''' <summary>Border of a header style: one colour, width and line style per side.</summary>
    <Serializable()> Public Class Border
        Friend ColorLeft As Color = Color.Empty
        Friend ColorTop As Color = Color.Empty
        Friend ColorRight As Color = Color.Empty
        Friend ColorBottom As Color = Color.Empty
        Friend SizeLeft As Integer = -1
        Friend SizeTop As Integer = -1
        Friend SizeRight As Integer = -1
        Friend SizeBottom As Integer = -1
        Friend LineStyle As BorderStyle = BorderStyle.NotSet

        Public Property BorderColor() As Color
            Get
                Return ColorLeft
            End Get
            Set(ByVal value As Color)
                ColorLeft = value
                ColorTop = value
                ColorRight = value
                ColorBottom = value
            End Set
        End Property

        Public Property BorderColorLeft() As Color
            Get
                Return ColorLeft
            End Get
            Set(ByVal value As Color)
                ColorLeft = value
            End Set
        End Property

        Public Property BorderColorTop() As Color
            Get
                Return ColorTop
            End Get
            Set(ByVal value As Color)
                ColorTop = value
            End Set
        End Property

        Public Property BorderColorRight() As Color
            Get
                Return ColorRight
            End Get
            Set(ByVal value As Color)
                ColorRight = value
            End Set
        End Property

        Public Property BorderColorBottom() As Color
            Get
                Return ColorBottom
            End Get
            Set(ByVal value As Color)
                ColorBottom = value
            End Set
        End Property

        Public Property BorderSize() As Integer
            Get
                Return SizeLeft
            End Get
            Set(ByVal value As Integer)
                SizeLeft = value
                SizeTop = value
                SizeRight = value
                SizeBottom = value
            End Set
        End Property

        Public Property BorderSizeLeft() As Integer
            Get
                Return SizeLeft
            End Get
            Set(ByVal value As Integer)
                SizeLeft = value
            End Set
        End Property

        Public Property BorderSizeTop() As Integer
            Get
                Return SizeTop
            End Get
            Set(ByVal value As Integer)
                SizeTop = value
            End Set
        End Property

        Public Property BorderSizeRight() As Integer
            Get
                Return SizeRight
            End Get
            Set(ByVal value As Integer)
                SizeRight = value
            End Set
        End Property

        Public Property BorderSizeBottom() As Integer
            Get
                Return SizeBottom
            End Get
            Set(ByVal value As Integer)
                SizeBottom = value
            End Set
        End Property

        Public Property BorderStyle() As BorderStyle
            Get
                Return LineStyle
            End Get
            Set(ByVal value As BorderStyle)
                LineStyle = value
            End Set
        End Property

        ''' <summary>CSS border declarations for the sides that were set.</summary>
        Friend Sub ApplyTo(ByVal css As CssStyleCollection)
            ApplySide(css, "left", SizeLeft, ColorLeft)
            ApplySide(css, "top", SizeTop, ColorTop)
            ApplySide(css, "right", SizeRight, ColorRight)
            ApplySide(css, "bottom", SizeBottom, ColorBottom)
        End Sub

        Private Sub ApplySide(ByVal css As CssStyleCollection, ByVal side As String, ByVal size As Integer, ByVal c As Color)
            If size < 0 AndAlso c.IsEmpty AndAlso LineStyle = BorderStyle.NotSet Then Return
            Dim line As String = "solid"
            If LineStyle <> BorderStyle.NotSet Then line = LineStyle.ToString().ToLowerInvariant()
            Dim value As String = If(size < 0, 1, size) & "px " & line
            If Not c.IsEmpty Then value &= " " & ColorTranslator.ToHtml(c)
            css("border-" & side) = value
        End Sub
    End Class

    ''' <summary>Style settings shared by cells, rows, columns, header defaults and the sheet
    ''' default. Unset values are Color.Empty, NotSet, Nothing or -1.</summary>
    <Serializable()> Friend Class StyleData
        Public BackColor As Color = Color.Empty
        Public ForeColor As Color = Color.Empty
        Public Font As SpreadFont
        Public HorizontalAlign As HorizontalAlign = HorizontalAlign.NotSet
        Public Locked As Integer = -1
        Public CellType As BaseCellType
        Public Tag As Object
        Public Border As Border

        Friend Function GetFont() As SpreadFont
            If Font Is Nothing Then Font = New SpreadFont
            Return Font
        End Function

        Friend Function GetBorder() As Border
            If Border Is Nothing Then Border = New Border
            Return Border
        End Function

        Friend Sub ResetStyle()
            BackColor = Color.Empty
            ForeColor = Color.Empty
            Font = Nothing
            HorizontalAlign = HorizontalAlign.NotSet
            Locked = -1
            CellType = Nothing
            Border = Nothing
        End Sub
    End Class

    <Serializable()> Friend Class CellData
        Inherits StyleData
        Public Value As Object
        Public Note As String
    End Class

    <Serializable()> Friend Class RowData
        Inherits StyleData
        Public Visible As Boolean = True
        Public Height As Integer = -1
    End Class

    <Serializable()> Friend Class ColumnData
        Inherits StyleData
        Public Visible As Boolean = True
        Public Width As Integer = -1
        Public Resizable As Boolean = True
    End Class

    ''' <summary>A named style: the default style of a sheet or of its row or column header, the
    ''' sheet corner style and the alternating row styles.</summary>
    <Serializable()> Public Class StyleInfo
        Friend Data As New StyleData

        Public Property BackColor() As Color
            Get
                Return Data.BackColor
            End Get
            Set(ByVal value As Color)
                Data.BackColor = value
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return Data.ForeColor
            End Get
            Set(ByVal value As Color)
                Data.ForeColor = value
            End Set
        End Property

        Public ReadOnly Property Font() As SpreadFont
            Get
                Return Data.GetFont()
            End Get
        End Property

        Public Property HorizontalAlign() As HorizontalAlign
            Get
                Return Data.HorizontalAlign
            End Get
            Set(ByVal value As HorizontalAlign)
                Data.HorizontalAlign = value
            End Set
        End Property

        Public ReadOnly Property Border() As Border
            Get
                Return Data.GetBorder()
            End Get
        End Property

        Public Property Locked() As Boolean
            Get
                Return Data.Locked = 1
            End Get
            Set(ByVal value As Boolean)
                Data.Locked = If(value, 1, 0)
            End Set
        End Property

        ''' <summary>Clears every setting of the style.</summary>
        Public Sub Reset()
            Data.ResetStyle()
        End Sub
    End Class

    ''' <summary>The alternating row styles of a sheet: data row r takes style r Mod Count.</summary>
    <Serializable()> Public Class AlternatingRowCollection
        Friend Items As New List(Of StyleInfo)

        Default Public ReadOnly Property Item(ByVal index As Integer) As StyleInfo
            Get
                While Items.Count <= index
                    Items.Add(New StyleInfo)
                End While
                Return Items(index)
            End Get
        End Property

        Friend ReadOnly Property Count() As Integer
            Get
                Return Items.Count
            End Get
        End Property
    End Class

    ''' <summary>The style a cell is painted with, resolved from the sheet default, column,
    ''' alternating row, row and cell.</summary>
    <Serializable()> Public Class Appearance
        Friend BackColor As Color = Color.Empty
        Friend ForeColor As Color = Color.Empty
        Friend Font As New SpreadFont
        Friend HorizontalAlign As HorizontalAlign = HorizontalAlign.NotSet
        Friend Locked As Boolean

        Friend Sub Apply(ByVal s As StyleData)
            If s Is Nothing Then Return
            If Not s.BackColor.IsEmpty Then BackColor = s.BackColor
            If Not s.ForeColor.IsEmpty Then ForeColor = s.ForeColor
            If s.Font IsNot Nothing Then s.Font.ApplyTo(Font)
            If s.HorizontalAlign <> HorizontalAlign.NotSet Then HorizontalAlign = s.HorizontalAlign
            If s.Locked <> -1 Then Locked = (s.Locked = 1)
        End Sub

        ''' <summary>Puts the colours, font and alignment on a table cell.</summary>
        Friend Sub ApplyTo(ByVal cell As TableCell)
            If Not BackColor.IsEmpty Then cell.BackColor = BackColor
            If Not ForeColor.IsEmpty Then cell.ForeColor = ForeColor
            Font.ApplyTo(cell.ControlStyle)
            If HorizontalAlign <> HorizontalAlign.NotSet Then cell.HorizontalAlign = HorizontalAlign
        End Sub
    End Class

    ''' <summary>The margins inside a cell, in pixels (the padding of its table cell).</summary>
    <Serializable()> Public Class Inset
        Friend Left As Integer
        Friend Top As Integer
        Friend Right As Integer
        Friend Bottom As Integer

        Friend Sub New(ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer)
            Me.Left = left
            Me.Top = top
            Me.Right = right
            Me.Bottom = bottom
        End Sub
    End Class

End Namespace
