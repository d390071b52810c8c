' Stand-in for FarPoint Spread for ASP.NET: the data a sheet keeps (cells, rows, columns, headers,
' spans, styles, paging) as one serializable object, saved in view state or, through
' SaveOrLoadSheetState, wherever the page keeps it.
Imports System.Drawing

Namespace FarPoint.Web.Spread

    ''' <summary>Which grid of a sheet a cell, row or column belongs to.</summary>
    Friend Enum SheetArea
        Data = 0
        ColumnHeader = 1
        RowHeader = 2
    End Enum

    <Serializable()> Friend Class SpanData
        Public Row As Integer
        Public Column As Integer
        Public RowCount As Integer
        Public ColumnCount As Integer

        Public Function Contains(ByVal r As Integer, ByVal c As Integer) As Boolean
            Return r >= Row AndAlso r < Row + RowCount AndAlso c >= Column AndAlso c < Column + ColumnCount
        End Function
    End Class

    ''' <summary>One grid: the data area, the column header (its rows are header rows) or the row
    ''' header (its columns are header columns).</summary>
    <Serializable()> Friend Class GridData
        Public RowCount As Integer
        Public ColumnCount As Integer
        Public Cells As New Dictionary(Of Long, CellData)
        Public Rows As New Dictionary(Of Integer, RowData)
        Public Columns As New Dictionary(Of Integer, ColumnData)
        Public Spans As New List(Of SpanData)
        Public DefaultStyle As New StyleInfo
        Public Visible As Boolean = True

        Public Shared Function Key(ByVal row As Integer, ByVal column As Integer) As Long
            Return (CLng(row) << 24) Or CLng(column And &HFFFFFF)
        End Function

        Public Function GetCell(ByVal row As Integer, ByVal column As Integer, ByVal create As Boolean) As CellData
            Dim k As Long = Key(row, column)
            Dim d As CellData = Nothing
            If Not Cells.TryGetValue(k, d) AndAlso create Then
                d = New CellData
                Cells(k) = d
            End If
            Return d
        End Function

        Public Function GetRow(ByVal row As Integer, ByVal create As Boolean) As RowData
            Dim d As RowData = Nothing
            If Not Rows.TryGetValue(row, d) AndAlso create Then
                d = New RowData
                Rows(row) = d
            End If
            Return d
        End Function

        Public Function GetColumn(ByVal column As Integer, ByVal create As Boolean) As ColumnData
            Dim d As ColumnData = Nothing
            If Not Columns.TryGetValue(column, d) AndAlso create Then
                d = New ColumnData
                Columns(column) = d
            End If
            Return d
        End Function

        Public Function SpanAt(ByVal row As Integer, ByVal column As Integer) As SpanData
            For Each s As SpanData In Spans
                If s.Row = row AndAlso s.Column = column Then Return s
            Next
            Return Nothing
        End Function

        ''' <summary>The span that covers the cell without starting at it.</summary>
        Public Function CoveringSpan(ByVal row As Integer, ByVal column As Integer) As SpanData
            For Each s As SpanData In Spans
                If s.Contains(row, column) AndAlso Not (s.Row = row AndAlso s.Column = column) Then Return s
            Next
            Return Nothing
        End Function

        Public Sub AddSpan(ByVal row As Integer, ByVal column As Integer, ByVal rowCount As Integer, ByVal columnCount As Integer)
            Dim s As SpanData = SpanAt(row, column)
            If s Is Nothing Then
                s = New SpanData
                s.Row = row
                s.Column = column
                Spans.Add(s)
            End If
            s.RowCount = Math.Max(1, rowCount)
            s.ColumnCount = Math.Max(1, columnCount)
            If s.RowCount = 1 AndAlso s.ColumnCount = 1 Then Spans.Remove(s)
        End Sub

        ''' <summary>Inserts count rows before index (count negative: removes rows from index).</summary>
        Public Sub ShiftRows(ByVal index As Integer, ByVal count As Integer)
            Dim cells As New Dictionary(Of Long, CellData)
            For Each kv As KeyValuePair(Of Long, CellData) In Me.Cells
                Dim r As Integer = CInt(kv.Key >> 24)
                Dim c As Integer = CInt(kv.Key And &HFFFFFF)
                Dim nr As Integer = Moved(r, index, count)
                If nr >= 0 Then cells(Key(nr, c)) = kv.Value
            Next
            Me.Cells = cells
            Dim rows As New Dictionary(Of Integer, RowData)
            For Each kv As KeyValuePair(Of Integer, RowData) In Me.Rows
                Dim nr As Integer = Moved(kv.Key, index, count)
                If nr >= 0 Then rows(nr) = kv.Value
            Next
            Me.Rows = rows
            For Each s As SpanData In Spans.ToArray()
                Dim nr As Integer = Moved(s.Row, index, count)
                If nr < 0 Then Spans.Remove(s) Else s.Row = nr
            Next
            RowCount = Math.Max(0, RowCount + count)
        End Sub

        ''' <summary>Inserts count columns before index (count negative: removes columns).</summary>
        Public Sub ShiftColumns(ByVal index As Integer, ByVal count As Integer)
            Dim cells As New Dictionary(Of Long, CellData)
            For Each kv As KeyValuePair(Of Long, CellData) In Me.Cells
                Dim r As Integer = CInt(kv.Key >> 24)
                Dim c As Integer = CInt(kv.Key And &HFFFFFF)
                Dim nc As Integer = Moved(c, index, count)
                If nc >= 0 Then cells(Key(r, nc)) = kv.Value
            Next
            Me.Cells = cells
            Dim cols As New Dictionary(Of Integer, ColumnData)
            For Each kv As KeyValuePair(Of Integer, ColumnData) In Me.Columns
                Dim nc As Integer = Moved(kv.Key, index, count)
                If nc >= 0 Then cols(nc) = kv.Value
            Next
            Me.Columns = cols
            For Each s As SpanData In Spans.ToArray()
                Dim nc As Integer = Moved(s.Column, index, count)
                If nc < 0 Then Spans.Remove(s) Else s.Column = nc
            Next
            ColumnCount = Math.Max(0, ColumnCount + count)
        End Sub

        ''' <summary>Where position p goes: -1 when it is removed.</summary>
        Private Shared Function Moved(ByVal p As Integer, ByVal index As Integer, ByVal count As Integer) As Integer
            If p < index Then Return p
            If count >= 0 Then Return p + count
            If p < index - count Then Return -1
            Return p + count
        End Function

        ''' <summary>Drops what lies at or beyond rowCount rows.</summary>
        Public Sub TruncateRows(ByVal newCount As Integer)
            If newCount < RowCount Then ShiftRows(newCount, -(RowCount - newCount))
            RowCount = newCount
        End Sub

        Public Sub TruncateColumns(ByVal newCount As Integer)
            If newCount < ColumnCount Then ShiftColumns(newCount, -(ColumnCount - newCount))
            ColumnCount = newCount
        End Sub
    End Class

    <Serializable()> Friend Class SheetModel
        Public SheetName As String = "Sheet1"
        Public Data As New GridData
        Public ColumnHeader As New GridData
        Public RowHeader As New GridData
        Public ColumnHeaderHeight As Integer = 22
        Public DefaultRowHeight As Integer = 22
        Public CornerStyle As New StyleInfo
        Public AlternatingRows As New AlternatingRowCollection
        Public HeaderGrayAreaColor As Color = Color.Empty
        Public GridLineColor As Color = Color.FromArgb(&HD0, &HD7, &HE5)
        Public PageSize As Integer = 10
        Public AllowPage As Boolean = True
        Public PageMaxAlign As Boolean = True
        Public CurrentPage As Integer
        Public ActiveRow As Integer
        Public ActiveColumn As Integer

        Public Sub New()
            ColumnHeader.RowCount = 1
            RowHeader.ColumnCount = 1
        End Sub

        Public Function Grid(ByVal area As SheetArea) As GridData
            Select Case area
                Case SheetArea.ColumnHeader
                    Return ColumnHeader
                Case SheetArea.RowHeader
                    Return RowHeader
                Case Else
                    Return Data
            End Select
        End Function
    End Class

End Namespace
