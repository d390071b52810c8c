' Stand-in for FarPoint Spread for ASP.NET: SheetView, one sheet of a spread (its cells, rows,
' columns, headers, styles, paging and saved state), and the collection of sheets.
Imports System.Drawing
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.Serialization.Formatters.Binary

Namespace FarPoint.Web.Spread

    ''' <summary>A sheet: a grid of cells with a column header and a row header. Everything it keeps
    ''' is one serializable model, so SaveViewState/LoadViewState carry the whole sheet.</summary>
    <Serializable()> Public Class SheetView
        <NonSerialized()> Private mModel As New SheetModel
        <NonSerialized()> Private mSpread As FpSpread
        <NonSerialized()> Private mDesignString As String
        Private Shared ReadOnly DefaultCellType As New GeneralCellType

        ''' <summary>Child sheets of rows, kept by subclasses that relate sheets to rows (the grid
        ''' shows the sheet's own rows only).</summary>
        Protected childViews As New ArrayList
        ''' <summary>The sheet this sheet is a child of.</summary>
        Protected parentView As SheetView

        Public Sub New()
        End Sub

        Friend ReadOnly Property Model() As SheetModel
            Get
                Return mModel
            End Get
        End Property

        Friend Sub SetSpread(ByVal spread As FpSpread)
            mSpread = spread
        End Sub

        ''' <summary>The spread that shows the sheet.</summary>
        Public ReadOnly Property FpSpread() As FpSpread
            Get
                Return mSpread
            End Get
        End Property

        Public ReadOnly Property Parent() As SheetView
            Get
                Return parentView
            End Get
        End Property

        Public Property SheetName() As String
            Get
                Return mModel.SheetName
            End Get
            Set(ByVal value As String)
                mModel.SheetName = value
            End Set
        End Property

        ''' <summary>The sheet as the spread's designer keeps it in markup: an XML string. The column
        ''' header's cells are read from it (Sheet/Data/ColumnHeader/Cells/Cell, with row, column and
        ''' the Data text), the column labels of the bottom header row among them.</summary>
        Public Property DesignString() As String
            Get
                Return mDesignString
            End Get
            Set(ByVal value As String)
                mDesignString = value
                If String.IsNullOrEmpty(value) Then Return
                Dim doc As New System.Xml.XmlDocument
                doc.LoadXml(value)
                For Each cell As System.Xml.XmlElement In doc.SelectNodes("/Sheet/Data/ColumnHeader/Cells/Cell")
                    Dim data As System.Xml.XmlNode = cell.SelectSingleNode("Data")
                    If data Is Nothing Then Continue For
                    mModel.ColumnHeader.GetCell(CInt(cell.GetAttribute("row")), CInt(cell.GetAttribute("column")), True).Value = data.InnerText
                Next
            End Set
        End Property

        Public Property RowCount() As Integer
            Get
                Return mModel.Data.RowCount
            End Get
            Set(ByVal value As Integer)
                value = Math.Max(0, value)
                If value > mModel.Data.RowCount Then
                    mModel.Data.RowCount = value
                ElseIf value < mModel.Data.RowCount Then
                    DeleteRows(value, mModel.Data.RowCount - value)
                End If
                mModel.RowHeader.RowCount = mModel.Data.RowCount
            End Set
        End Property

        Public Property ColumnCount() As Integer
            Get
                Return mModel.Data.ColumnCount
            End Get
            Set(ByVal value As Integer)
                value = Math.Max(0, value)
                If value > mModel.Data.ColumnCount Then
                    mModel.Data.ColumnCount = value
                ElseIf value < mModel.Data.ColumnCount Then
                    InsertColumns(value, -(mModel.Data.ColumnCount - value))
                End If
                mModel.ColumnHeader.ColumnCount = mModel.Data.ColumnCount
            End Set
        End Property

        Public ReadOnly Property Cells() As CellCollection
            Get
                Return New CellCollection(Me, SheetArea.Data)
            End Get
        End Property

        Public ReadOnly Property Rows() As RowCollection
            Get
                Return New RowCollection(Me, SheetArea.Data)
            End Get
        End Property

        Public ReadOnly Property Columns() As ColumnCollection
            Get
                Return New ColumnCollection(Me, SheetArea.Data)
            End Get
        End Property

        Public ReadOnly Property ColumnHeader() As ColumnHeader
            Get
                Return New ColumnHeader(Me)
            End Get
        End Property

        Public ReadOnly Property RowHeader() As RowHeader
            Get
                Return New RowHeader(Me)
            End Get
        End Property

        Public Property ColumnHeaderVisible() As Boolean
            Get
                Return mModel.ColumnHeader.Visible
            End Get
            Set(ByVal value As Boolean)
                mModel.ColumnHeader.Visible = value
            End Set
        End Property

        Public Property RowHeaderVisible() As Boolean
            Get
                Return mModel.RowHeader.Visible
            End Get
            Set(ByVal value As Boolean)
                mModel.RowHeader.Visible = value
            End Set
        End Property

        ''' <summary>The style of cells that set none; Locked here locks the whole sheet.</summary>
        <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
        Public ReadOnly Property DefaultStyle() As StyleInfo
            Get
                Return mModel.Data.DefaultStyle
            End Get
        End Property

        Public ReadOnly Property SheetCornerStyle() As StyleInfo
            Get
                Return mModel.CornerStyle
            End Get
        End Property

        ''' <summary>Row r takes the style AlternatingRows(r Mod AlternatingRows.Count).</summary>
        Public ReadOnly Property AlternatingRows() As AlternatingRowCollection
            Get
                Return mModel.AlternatingRows
            End Get
        End Property

        ''' <summary>The colour of the area around the cells.</summary>
        Public Property HeaderGrayAreaColor() As Color
            Get
                Return mModel.HeaderGrayAreaColor
            End Get
            Set(ByVal value As Color)
                mModel.HeaderGrayAreaColor = value
            End Set
        End Property

        Public Property GridLineColor() As Color
            Get
                Return mModel.GridLineColor
            End Get
            Set(ByVal value As Color)
                mModel.GridLineColor = value
            End Set
        End Property

        ''' <summary>Rows shown on a page when AllowPage is on.</summary>
        Public Property PageSize() As Integer
            Get
                Return mModel.PageSize
            End Get
            Set(ByVal value As Integer)
                mModel.PageSize = value
            End Set
        End Property

        Public Property AllowPage() As Boolean
            Get
                Return mModel.AllowPage
            End Get
            Set(ByVal value As Boolean)
                mModel.AllowPage = value
            End Set
        End Property

        ''' <summary>When on, the last page is filled up with empty rows to PageSize.</summary>
        Public Property PageMaxAlign() As Boolean
            Get
                Return mModel.PageMaxAlign
            End Get
            Set(ByVal value As Boolean)
                mModel.PageMaxAlign = value
            End Set
        End Property

        ''' <summary>The row of the cell the user last clicked or focused.</summary>
        Public Property ActiveRow() As Integer
            Get
                Return mModel.ActiveRow
            End Get
            Set(ByVal value As Integer)
                mModel.ActiveRow = value
            End Set
        End Property

        Friend Property ActiveColumn() As Integer
            Get
                Return mModel.ActiveColumn
            End Get
            Set(ByVal value As Integer)
                mModel.ActiveColumn = value
            End Set
        End Property

        ''' <summary>The model row shown at a view row: the same, as the sheet does not sort.</summary>
        Public Function GetModelRowFromViewRow(ByVal row As Integer) As Integer
            Return row
        End Function

        Public Overridable ReadOnly Property ChildRelationCount() As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overridable Function GetChildRelation(ByVal index As Integer) As String
            Return Nothing
        End Function

        Public Overridable Function GetChildView(ByVal row As Integer, ByVal relationIndex As Integer) As SheetView
            Return FindChildView(row, relationIndex)
        End Function

        Public Overridable Function FindChildView(ByVal row As Integer, ByVal relationIndex As Integer) As SheetView
            Return Nothing
        End Function

        ''' <summary>Inserts count empty rows before row.</summary>
        Protected Overridable Sub OnAddRows(ByVal row As Integer, ByVal count As Integer)
            mModel.Data.ShiftRows(row, count)
            mModel.RowHeader.ShiftRows(row, count)
            mModel.RowHeader.RowCount = mModel.Data.RowCount
        End Sub

        ''' <summary>Removes count rows from row.</summary>
        Protected Overridable Sub OnRemoveRows(ByVal row As Integer, ByVal count As Integer)
            mModel.Data.ShiftRows(row, -count)
            mModel.RowHeader.ShiftRows(row, -count)
            mModel.RowHeader.RowCount = mModel.Data.RowCount
        End Sub

        Friend Sub InsertRows(ByVal row As Integer, ByVal count As Integer)
            If count <= 0 Then Return
            row = Math.Max(0, Math.Min(row, mModel.Data.RowCount))
            OnAddRows(row, count)
        End Sub

        Friend Sub DeleteRows(ByVal row As Integer, ByVal count As Integer)
            If row < 0 OrElse row >= mModel.Data.RowCount Then Return
            count = Math.Min(count, mModel.Data.RowCount - row)
            If count <= 0 Then Return
            OnRemoveRows(row, count)
        End Sub

        ''' <summary>Inserts count columns before column (count negative: removes columns).</summary>
        Friend Sub InsertColumns(ByVal column As Integer, ByVal count As Integer)
            If count = 0 Then Return
            column = Math.Max(0, Math.Min(column, mModel.Data.ColumnCount))
            If count < 0 Then count = -Math.Min(-count, mModel.Data.ColumnCount - column)
            mModel.Data.ShiftColumns(column, count)
            mModel.ColumnHeader.ShiftColumns(column, count)
            mModel.ColumnHeader.ColumnCount = mModel.Data.ColumnCount
        End Sub

        ''' <summary>The whole sheet as an object (compressed bytes) that LoadViewState takes back.</summary>
        Public Function SaveViewState() As Object
            Using ms As New MemoryStream
                Using zip As New GZipStream(ms, CompressionMode.Compress, True)
                    Dim f As New BinaryFormatter
                    f.Serialize(zip, mModel)
                End Using
                Return ms.ToArray()
            End Using
        End Function

        ''' <summary>Restores the sheet from what SaveViewState returned; Nothing leaves it as it is.</summary>
        Public Sub LoadViewState(ByVal savedState As Object)
            Dim bytes As Byte() = TryCast(savedState, Byte())
            If bytes Is Nothing Then Return
            Using ms As New MemoryStream(bytes)
                Using zip As New GZipStream(ms, CompressionMode.Decompress)
                    Dim f As New BinaryFormatter
                    f.Binder = New LoadedAssemblyBinder
                    mModel = DirectCast(f.Deserialize(zip), SheetModel)
                End Using
            End Using
        End Sub

        ' ---- What the spread reads when it paints and exports the sheet ----

        Friend Function CellTypeOf(ByVal area As SheetArea, ByVal row As Integer, ByVal column As Integer, ByVal orDefault As Boolean) As BaseCellType
            Dim g As GridData = mModel.Grid(area)
            Dim d As CellData = g.GetCell(row, column, False)
            If d IsNot Nothing AndAlso d.CellType IsNot Nothing Then Return d.CellType
            If area = SheetArea.Data Then
                Dim r As RowData = g.GetRow(row, False)
                If r IsNot Nothing AndAlso r.CellType IsNot Nothing Then Return r.CellType
                Dim c As ColumnData = g.GetColumn(column, False)
                If c IsNot Nothing AndAlso c.CellType IsNot Nothing Then Return c.CellType
            End If
            If g.DefaultStyle.Data.CellType IsNot Nothing Then Return g.DefaultStyle.Data.CellType
            If orDefault Then Return DefaultCellType
            Return Nothing
        End Function

        Friend Function IsLocked(ByVal area As SheetArea, ByVal row As Integer, ByVal column As Integer) As Boolean
            If area <> SheetArea.Data Then Return True
            Dim g As GridData = mModel.Data
            Dim d As CellData = g.GetCell(row, column, False)
            If d IsNot Nothing AndAlso d.Locked <> -1 Then Return d.Locked = 1
            Dim r As RowData = g.GetRow(row, False)
            If r IsNot Nothing AndAlso r.Locked <> -1 Then Return r.Locked = 1
            Dim c As ColumnData = g.GetColumn(column, False)
            If c IsNot Nothing AndAlso c.Locked <> -1 Then Return c.Locked = 1
            Return g.DefaultStyle.Data.Locked = 1
        End Function

        Friend Function CellText(ByVal area As SheetArea, ByVal row As Integer, ByVal column As Integer) As String
            Dim d As CellData = mModel.Grid(area).GetCell(row, column, False)
            Dim value As Object = Nothing
            If d IsNot Nothing Then value = d.Value
            Return CellTypeOf(area, row, column, True).Format(value)
        End Function

        ''' <summary>The header text of a column: its label, else A, B, C...</summary>
        Friend Function ColumnLabel(ByVal column As Integer) As String
            Dim h As GridData = mModel.ColumnHeader
            Dim d As CellData = h.GetCell(Math.Max(0, h.RowCount - 1), column, False)
            If d IsNot Nothing AndAlso d.Value IsNot Nothing Then Return Convert.ToString(d.Value)
            Return LetterName(column)
        End Function

        Friend Shared Function LetterName(ByVal column As Integer) As String
            Dim s As String = ""
            Dim n As Integer = column + 1
            While n > 0
                Dim m As Integer = (n - 1) Mod 26
                s = ChrW(65 + m) & s
                n = (n - 1) \ 26
            End While
            Return s
        End Function

        ''' <summary>The style a data cell is painted with: sheet default, column, alternating row,
        ''' row, then the cell itself.</summary>
        Friend Function AppearanceOf(ByVal row As Integer, ByVal column As Integer) As Appearance
            Dim a As New Appearance
            Dim g As GridData = mModel.Data
            a.Apply(g.DefaultStyle.Data)
            a.Apply(g.GetColumn(column, False))
            If mModel.AlternatingRows.Count > 0 Then a.Apply(mModel.AlternatingRows(row Mod mModel.AlternatingRows.Count).Data)
            a.Apply(g.GetRow(row, False))
            a.Apply(g.GetCell(row, column, False))
            a.Locked = IsLocked(SheetArea.Data, row, column)
            Return a
        End Function

        ''' <summary>The style of a header cell: the header default, then the cell.</summary>
        Friend Function HeaderAppearanceOf(ByVal area As SheetArea, ByVal row As Integer, ByVal column As Integer) As Appearance
            Dim a As New Appearance
            Dim g As GridData = mModel.Grid(area)
            a.Apply(g.DefaultStyle.Data)
            a.Apply(g.GetCell(row, column, False))
            a.Locked = True
            Return a
        End Function
    End Class

    ''' <summary>Resolves the types of a saved sheet (cell types of the application included) from
    ''' the assemblies already loaded.</summary>
    Friend Class LoadedAssemblyBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Dim simple As String = assemblyName.Split(","c)(0).Trim()
            For Each a As Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
                If a.GetName().Name = simple Then
                    Dim t As Type = a.GetType(typeName)
                    If t IsNot Nothing Then Return t
                End If
            Next
            Return Type.GetType(typeName & ", " & assemblyName)
        End Function
    End Class

    ''' <summary>The sheets of a spread; declared in markup as FarPoint:SheetView elements inside
    ''' Sheets.</summary>
    Public Class SheetViewCollection
        Inherits CollectionBase
        Private ReadOnly mSpread As FpSpread

        Friend Sub New(ByVal spread As FpSpread)
            mSpread = spread
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As SheetView
            Get
                Return DirectCast(List(index), SheetView)
            End Get
        End Property

        Public Function Add(ByVal sheet As SheetView) As Integer
            Return List.Add(sheet)
        End Function

        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            DirectCast(value, SheetView).SetSpread(mSpread)
        End Sub
    End Class

End Namespace
