' Stand-in for FarPoint Spread for ASP.NET: cells, rows and columns of a sheet or of its headers
' (Cell, Row, Column and their collections), each a view onto the data the sheet keeps.
Imports System.Drawing
Imports System.Web.UI.WebControls

Namespace FarPoint.Web.Spread

    ''' <summary>One cell, or a block of cells when made with Cells(row, column, row2, column2):
    ''' settings then go to every cell of the block, readings come from its first cell.</summary>
    Public Class Cell
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mArea As SheetArea
        Private ReadOnly mRow As Integer
        Private ReadOnly mColumn As Integer
        Private ReadOnly mRow2 As Integer
        Private ReadOnly mColumn2 As Integer

        Friend Sub New(ByVal sheet As SheetView, ByVal area As SheetArea, ByVal row As Integer, ByVal column As Integer, ByVal row2 As Integer, ByVal column2 As Integer)
            mSheet = sheet
            mArea = area
            mRow = row
            mColumn = column
            mRow2 = Math.Max(row, row2)
            mColumn2 = Math.Max(column, column2)
        End Sub

        Private ReadOnly Property Grid() As GridData
            Get
                Return mSheet.Model.Grid(mArea)
            End Get
        End Property

        Private Function First(ByVal create As Boolean) As CellData
            Return Grid.GetCell(mRow, mColumn, create)
        End Function

        Private Function All() As List(Of CellData)
            Dim list As New List(Of CellData)
            Dim g As GridData = Grid
            For r As Integer = mRow To mRow2
                For c As Integer = mColumn To mColumn2
                    list.Add(g.GetCell(r, c, True))
                Next
            Next
            Return list
        End Function

        Public Property Value() As Object
            Get
                Dim d As CellData = First(False)
                If d Is Nothing Then Return Nothing
                Return d.Value
            End Get
            Set(ByVal value As Object)
                For Each d As CellData In All()
                    d.Value = value
                Next
            End Set
        End Property

        ''' <summary>The value as the cell's type shows it; setting the text sets the value.</summary>
        Public Property Text() As String
            Get
                Return mSheet.CellText(mArea, mRow, mColumn)
            End Get
            Set(ByVal value As String)
                ' The string is stored unparsed as the value, so a numeric or date cell gets a
                ' String here; Spread itself parses the text through the cell's type before
                ' storing it.
                For Each d As CellData In All()
                    d.Value = value
                Next
            End Set
        End Property

        Public Property CellType() As BaseCellType
            Get
                Return mSheet.CellTypeOf(mArea, mRow, mColumn, False)
            End Get
            Set(ByVal value As BaseCellType)
                For Each d As CellData In All()
                    d.CellType = value
                Next
            End Set
        End Property

        Public Property Locked() As Boolean
            Get
                Return mSheet.IsLocked(mArea, mRow, mColumn)
            End Get
            Set(ByVal value As Boolean)
                For Each d As CellData In All()
                    d.Locked = If(value, 1, 0)
                Next
            End Set
        End Property

        Public Property Tag() As Object
            Get
                Dim d As CellData = First(False)
                If d Is Nothing Then Return Nothing
                Return d.Tag
            End Get
            Set(ByVal value As Object)
                For Each d As CellData In All()
                    d.Tag = value
                Next
            End Set
        End Property

        ''' <summary>A note shown as the tooltip of the cell.</summary>
        Public Property Note() As String
            Get
                Dim d As CellData = First(False)
                If d Is Nothing Then Return Nothing
                Return d.Note
            End Get
            Set(ByVal value As String)
                For Each d As CellData In All()
                    d.Note = value
                Next
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Dim d As CellData = First(False)
                If d Is Nothing Then Return Color.Empty
                Return d.ForeColor
            End Get
            Set(ByVal value As Color)
                For Each d As CellData In All()
                    d.ForeColor = value
                Next
            End Set
        End Property

        Public ReadOnly Property Font() As SpreadFont
            Get
                Dim cells As List(Of CellData) = All()
                If cells.Count = 1 Then Return cells(0).GetFont()
                Dim f As New SpreadFont
                f.Targets = New List(Of SpreadFont)
                For Each d As CellData In cells
                    f.Targets.Add(d.GetFont())
                Next
                Return f
            End Get
        End Property

        ''' <summary>How many columns the cell spans (1 without a span).</summary>
        Public Property ColumnSpan() As Integer
            Get
                Dim s As SpanData = Grid.SpanAt(mRow, mColumn)
                If s Is Nothing Then Return 1
                Return s.ColumnCount
            End Get
            Set(ByVal value As Integer)
                Dim s As SpanData = Grid.SpanAt(mRow, mColumn)
                Grid.AddSpan(mRow, mColumn, If(s Is Nothing, 1, s.RowCount), value)
            End Set
        End Property
    End Class

    ''' <summary>The cells of a sheet or header: Cells(row, column) and
    ''' Cells(row, column, row2, column2).</summary>
    Public Class CellCollection
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mArea As SheetArea

        Friend Sub New(ByVal sheet As SheetView, ByVal area As SheetArea)
            mSheet = sheet
            mArea = area
        End Sub

        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As Cell
            Get
                Return New Cell(mSheet, mArea, row, column, row, column)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer, ByVal row2 As Integer, ByVal column2 As Integer) As Cell
            Get
                Return New Cell(mSheet, mArea, row, column, row2, column2)
            End Get
        End Property
    End Class

    ''' <summary>A row of a sheet (or a header row of the column header). Rows.Default stands for
    ''' the default row.</summary>
    Public Class Row
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mArea As SheetArea
        Private ReadOnly mIndex As Integer

        Friend Sub New(ByVal sheet As SheetView, ByVal area As SheetArea, ByVal index As Integer)
            mSheet = sheet
            mArea = area
            mIndex = index
        End Sub

        Private Function Data(ByVal create As Boolean) As RowData
            Return mSheet.Model.Grid(mArea).GetRow(mIndex, create)
        End Function

        Public Property Tag() As Object
            Get
                Dim d As RowData = Data(False)
                If d Is Nothing Then Return Nothing
                Return d.Tag
            End Get
            Set(ByVal value As Object)
                Data(True).Tag = value
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Dim d As RowData = Data(False)
                Return d Is Nothing OrElse d.Visible
            End Get
            Set(ByVal value As Boolean)
                Data(True).Visible = value
            End Set
        End Property

        Public Property Locked() As Boolean
            Get
                Dim d As RowData = Data(False)
                If d IsNot Nothing AndAlso d.Locked <> -1 Then Return d.Locked = 1
                Return mSheet.Model.Grid(mArea).DefaultStyle.Locked
            End Get
            Set(ByVal value As Boolean)
                Data(True).Locked = If(value, 1, 0)
            End Set
        End Property

        Public Property BackColor() As Color
            Get
                Dim d As RowData = Data(False)
                If d Is Nothing Then Return Color.Empty
                Return d.BackColor
            End Get
            Set(ByVal value As Color)
                Data(True).BackColor = value
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Dim d As RowData = Data(False)
                If d Is Nothing Then Return Color.Empty
                Return d.ForeColor
            End Get
            Set(ByVal value As Color)
                Data(True).ForeColor = value
            End Set
        End Property

        Public ReadOnly Property Font() As SpreadFont
            Get
                Return Data(True).GetFont()
            End Get
        End Property

        ''' <summary>Height in pixels; the default row's height for rows that set none.</summary>
        Public Property Height() As Integer
            Get
                Dim d As RowData = Data(False)
                If d IsNot Nothing AndAlso d.Height >= 0 Then Return d.Height
                If mArea = SheetArea.ColumnHeader Then Return mSheet.Model.ColumnHeaderHeight
                Return mSheet.Model.DefaultRowHeight
            End Get
            Set(ByVal value As Integer)
                If mIndex < 0 Then
                    If mArea = SheetArea.ColumnHeader Then
                        mSheet.Model.ColumnHeaderHeight = value
                    Else
                        mSheet.Model.DefaultRowHeight = value
                    End If
                Else
                    Data(True).Height = value
                End If
            End Set
        End Property

    End Class

    ''' <summary>The rows of a sheet, or the header rows of the column header.</summary>
    Public Class RowCollection
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mArea As SheetArea

        Friend Sub New(ByVal sheet As SheetView, ByVal area As SheetArea)
            mSheet = sheet
            mArea = area
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return New Row(mSheet, mArea, index)
            End Get
        End Property

        Public Property Count() As Integer
            Get
                Return mSheet.Model.Grid(mArea).RowCount
            End Get
            Set(ByVal value As Integer)
                If mArea = SheetArea.Data Then
                    mSheet.RowCount = value
                Else
                    mSheet.Model.Grid(mArea).TruncateRows(Math.Max(0, value))
                End If
            End Set
        End Property

        ''' <summary>The default row: its height is that of rows that set none.</summary>
        Public ReadOnly Property [Default]() As Row
            Get
                Return New Row(mSheet, mArea, -1)
            End Get
        End Property

        ''' <summary>Inserts count empty rows before row index.</summary>
        Public Sub Add(ByVal index As Integer, ByVal count As Integer)
            If mArea = SheetArea.Data Then
                mSheet.InsertRows(index, count)
            Else
                mSheet.Model.Grid(mArea).ShiftRows(index, count)
            End If
        End Sub

        ''' <summary>Removes count rows from row index.</summary>
        Public Sub Remove(ByVal index As Integer, ByVal count As Integer)
            If mArea = SheetArea.Data Then
                mSheet.DeleteRows(index, count)
            Else
                mSheet.Model.Grid(mArea).ShiftRows(index, -count)
            End If
        End Sub

        ''' <summary>Removes all rows.</summary>
        Public Sub Clear()
            Remove(0, Count)
        End Sub
    End Class

    ''' <summary>A column of a sheet (or of the row header).</summary>
    Public Class Column
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mArea As SheetArea
        Private ReadOnly mIndex As Integer

        Friend Sub New(ByVal sheet As SheetView, ByVal area As SheetArea, ByVal index As Integer)
            mSheet = sheet
            mArea = area
            mIndex = index
        End Sub

        Private Function Data(ByVal create As Boolean) As ColumnData
            Return mSheet.Model.Grid(mArea).GetColumn(mIndex, create)
        End Function

        ''' <summary>Width in pixels.</summary>
        Public Property Width() As Integer
            Get
                Dim d As ColumnData = Data(False)
                If d Is Nothing OrElse d.Width < 0 Then Return 80
                Return d.Width
            End Get
            Set(ByVal value As Integer)
                Data(True).Width = value
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Dim d As ColumnData = Data(False)
                Return d Is Nothing OrElse d.Visible
            End Get
            Set(ByVal value As Boolean)
                Data(True).Visible = value
            End Set
        End Property

        Public Property Resizable() As Boolean
            Get
                Dim d As ColumnData = Data(False)
                Return d Is Nothing OrElse d.Resizable
            End Get
            Set(ByVal value As Boolean)
                Data(True).Resizable = value
            End Set
        End Property

        ''' <summary>The column's header text (the bottom row of the column header).</summary>
        Public Property Label() As String
            Get
                Return mSheet.ColumnLabel(mIndex)
            End Get
            Set(ByVal value As String)
                Dim h As GridData = mSheet.Model.ColumnHeader
                h.GetCell(Math.Max(0, h.RowCount - 1), mIndex, True).Value = value
            End Set
        End Property

        Public Property Locked() As Boolean
            Get
                Dim d As ColumnData = Data(False)
                If d IsNot Nothing AndAlso d.Locked <> -1 Then Return d.Locked = 1
                Return mSheet.Model.Grid(mArea).DefaultStyle.Locked
            End Get
            Set(ByVal value As Boolean)
                Data(True).Locked = If(value, 1, 0)
            End Set
        End Property

        Public Property CellType() As BaseCellType
            Get
                Dim d As ColumnData = Data(False)
                If d Is Nothing Then Return Nothing
                Return d.CellType
            End Get
            Set(ByVal value As BaseCellType)
                Data(True).CellType = value
            End Set
        End Property

        Public ReadOnly Property Font() As SpreadFont
            Get
                Return Data(True).GetFont()
            End Get
        End Property

        Public Property HorizontalAlign() As HorizontalAlign
            Get
                Dim d As ColumnData = Data(False)
                If d Is Nothing Then Return HorizontalAlign.NotSet
                Return d.HorizontalAlign
            End Get
            Set(ByVal value As HorizontalAlign)
                Data(True).HorizontalAlign = value
            End Set
        End Property

    End Class

    ''' <summary>The columns of a sheet (or of the row header).</summary>
    Public Class ColumnCollection
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mArea As SheetArea

        Friend Sub New(ByVal sheet As SheetView, ByVal area As SheetArea)
            mSheet = sheet
            mArea = area
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return New Column(mSheet, mArea, index)
            End Get
        End Property

        Public Property Count() As Integer
            Get
                Return mSheet.Model.Grid(mArea).ColumnCount
            End Get
            Set(ByVal value As Integer)
                If mArea = SheetArea.Data Then
                    mSheet.ColumnCount = value
                Else
                    mSheet.Model.Grid(mArea).TruncateColumns(Math.Max(0, value))
                End If
            End Set
        End Property

        ''' <summary>Inserts count empty columns before column index.</summary>
        Public Sub Add(ByVal index As Integer, ByVal count As Integer)
            If mArea = SheetArea.Data Then
                mSheet.InsertColumns(index, count)
            Else
                mSheet.Model.Grid(mArea).ShiftColumns(index, count)
            End If
        End Sub

    End Class

    ''' <summary>The column header of a sheet: its header rows, cells, default style and height.</summary>
    Public Class ColumnHeader
        Private ReadOnly mSheet As SheetView

        Friend Sub New(ByVal sheet As SheetView)
            mSheet = sheet
        End Sub

        ''' <summary>The sheet's columns; Label is the header text.</summary>
        Public ReadOnly Property Columns() As ColumnCollection
            Get
                Return New ColumnCollection(mSheet, SheetArea.Data)
            End Get
        End Property

        Public ReadOnly Property Rows() As RowCollection
            Get
                Return New RowCollection(mSheet, SheetArea.ColumnHeader)
            End Get
        End Property

        ''' <summary>Height in pixels of a header row.</summary>
        Public Property Height() As Integer
            Get
                Return mSheet.Model.ColumnHeaderHeight
            End Get
            Set(ByVal value As Integer)
                mSheet.Model.ColumnHeaderHeight = value
            End Set
        End Property

        Public ReadOnly Property DefaultStyle() As StyleInfo
            Get
                Return mSheet.Model.ColumnHeader.DefaultStyle
            End Get
        End Property

    End Class

    ''' <summary>The row header of a sheet: its columns, cells, default style.</summary>
    Public Class RowHeader
        Private ReadOnly mSheet As SheetView

        Friend Sub New(ByVal sheet As SheetView)
            mSheet = sheet
        End Sub

        Public ReadOnly Property Columns() As ColumnCollection
            Get
                Return New ColumnCollection(mSheet, SheetArea.RowHeader)
            End Get
        End Property

        Public ReadOnly Property DefaultStyle() As StyleInfo
            Get
                Return mSheet.Model.RowHeader.DefaultStyle
            End Get
        End Property
    End Class

End Namespace
