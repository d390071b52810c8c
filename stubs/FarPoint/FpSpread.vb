' Stand-in for FarPoint Spread for ASP.NET: FpSpread, the spreadsheet server control. It renders the
' active sheet as an HTML table (headers, one row per sheet row, each cell painted by its cell type),
' with sheet tabs, a pager and a command bar; keeps its sheets across postbacks (view state, or the
' page's own store through SaveOrLoadSheetState); reads the posted cell editors back into the cells
' before Load; raises ButtonCommand, InsertCommand, DeleteCommand and ActiveSheetChanged; exports
' the sheet for spreadsheet programs (SaveExcel).
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace FarPoint.Web.Spread

    ''' <summary>The command bar under the grid (Update, Cancel, Copy, Clear, Paste, and Add and
    ''' Delete when the page handles InsertCommand and DeleteCommand).</summary>
    Public Class CommandBarInfo
        Private mVisible As Boolean = True
        Private mBackColor As Color = Color.Empty

        <NotifyParentProperty(True)> Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
            End Set
        End Property

        <NotifyParentProperty(True)> Public Property BackColor() As Color
            Get
                Return mBackColor
            End Get
            Set(ByVal value As Color)
                mBackColor = value
            End Set
        End Property
    End Class

    ''' <summary>The pager shown when a sheet has more rows than its PageSize.</summary>
    Public Class PagerInfo
        Private mPageCount As Integer = 10

        ''' <summary>How many page links are shown at a time.</summary>
        <NotifyParentProperty(True)> Public Property PageCount() As Integer
            Get
                Return mPageCount
            End Get
            Set(ByVal value As Integer)
                mPageCount = value
            End Set
        End Property
    End Class

    <ParseChildren(True), PersistChildren(False)> _
    Public Class FpSpread
        Inherits WebControl
        Implements INamingContainer, IPostBackDataHandler, IPostBackEventHandler

        Private Const SpreadScript As String = _
            "function FpSpread_Find(el,a){while(el&&el.getAttribute){if(el.getAttribute(a)!=null)return el;el=el.parentNode;}return null;}" & vbLf & _
            "function FpSpread_Active(e,root){var t=FpSpread_Find(e.target||e.srcElement,'data-fprc');if(t&&FpSpread_Find(t,'data-fpid')==root){document.getElementsByName(root.getAttribute('data-fpid'))[0].value=t.getAttribute('data-fprc');}}" & vbLf & _
            "function FpSpread_Command(el,name){var root=FpSpread_Find(el,'data-fpid');if(!root)return false;var id=root.getAttribute('data-fpid');var t=FpSpread_Find(el,'data-fprc');var rc=t?t.getAttribute('data-fprc'):'';if(rc)document.getElementsByName(id)[0].value=rc;document.getElementsByName(id+'$cmd')[0].value=name+','+rc;__doPostBack(id,'');return false;}"

        ''' <summary>The background of header cells whose style sets none.</summary>
        Private Shared ReadOnly HeaderColor As Color = Color.FromArgb(&HE4, &HEC, &HF7)

        Private ReadOnly mSheets As SheetViewCollection
        Private ReadOnly mCommandBar As New CommandBarInfo
        Private ReadOnly mPager As New PagerInfo

        ''' <summary>The editors and cell buttons painted for this response: row, column, kind
        ''' ("t" text, "c" check box, "l" list, "b" button), control (and a button's command).</summary>
        Private ReadOnly mEditors As New List(Of Object())
        ''' <summary>The same for the page that posted back: "row|column|kind|name[|command]", and
        ''' the index of the sheet they showed.</summary>
        Private mPostedEditors As String()
        Private mPostedSheet As Integer = -1
        ''' <summary>True once the posted edits were put into the cells.</summary>
        Private mEditsRead As Boolean
        ''' <summary>"command,row,column" of a cell button or auto-postback list that posted back.</summary>
        Private mPendingCommand As String
        ''' <summary>True when the browser posted the cell the user last clicked.</summary>
        Private mUserActive As Boolean

        Public Event ButtonCommand As SpreadCommandEventHandler
        Public Event InsertCommand As SpreadCommandEventHandler
        Public Event DeleteCommand As SpreadCommandEventHandler
        Public Event SaveOrLoadSheetState As SheetViewStateEventHandler
        Public Event ActiveSheetChanged As EventHandler

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
            mSheets = New SheetViewCollection(Me)
        End Sub

        ''' <summary>The sheets; in markup, FarPoint:SheetView elements inside a Sheets element.</summary>
        <PersistenceMode(PersistenceMode.InnerProperty), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
        Public ReadOnly Property Sheets() As SheetViewCollection
            Get
                Return mSheets
            End Get
        End Property

        Public Property ActiveSheetViewIndex() As Integer
            Get
                Dim o As Object = ViewState("ActiveSheetViewIndex")
                If o Is Nothing Then Return 0
                Return CInt(o)
            End Get
            Set(ByVal value As Integer)
                ViewState("ActiveSheetViewIndex") = value
            End Set
        End Property

        ''' <summary>The sheet shown; a spread declared without sheets gets one.</summary>
        Public ReadOnly Property ActiveSheetView() As SheetView
            Get
                If mSheets.Count = 0 Then mSheets.Add(New SheetView)
                Dim i As Integer = Math.Max(0, Math.Min(ActiveSheetViewIndex, mSheets.Count - 1))
                Return mSheets(i)
            End Get
        End Property

        Public ReadOnly Property Cells() As CellCollection
            Get
                Return ActiveSheetView.Cells
            End Get
        End Property

        Public ReadOnly Property Rows() As RowCollection
            Get
                Return ActiveSheetView.Rows
            End Get
        End Property

        Public ReadOnly Property Columns() As ColumnCollection
            Get
                Return ActiveSheetView.Columns
            End Get
        End Property

        Public ReadOnly Property ColumnHeader() As ColumnHeader
            Get
                Return ActiveSheetView.ColumnHeader
            End Get
        End Property

        <PersistenceMode(PersistenceMode.InnerProperty), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), NotifyParentProperty(True)> _
        Public ReadOnly Property CommandBar() As CommandBarInfo
            Get
                Return mCommandBar
            End Get
        End Property

        <PersistenceMode(PersistenceMode.InnerProperty), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), NotifyParentProperty(True)> _
        Public ReadOnly Property Pager() As PagerInfo
            Get
                Return mPager
            End Get
        End Property

        ''' <summary>Kept for the callers: the HTML grid has no clipboard shortcuts; the command bar's
        ''' Copy and Paste work either way.</summary>
        Public Property UseClipboard() As Boolean
            Get
                Dim o As Object = ViewState("UseClipboard")
                Return o Is Nothing OrElse CBool(o)
            End Get
            Set(ByVal value As Boolean)
                ViewState("UseClipboard") = value
            End Set
        End Property

        ''' <summary>Commits the edits posted from the browser to the cells. They are read when the
        ''' postback data is loaded, before the page's Load, so nothing is left pending here.</summary>
        Public Sub SaveChanges()
            If mPostedEditors IsNot Nothing AndAlso Page IsNot Nothing AndAlso Page.IsPostBack AndAlso Not mEditsRead Then
                ApplyEdits(Page.Request.Form)
            End If
        End Sub

        ''' <summary>Looks for searchString in the sheet from (startRow, startColumn) on, in that
        ''' column only unless searchAllColumns; foundRow and foundColumn are -1 when it is not
        ''' there.</summary>
        Public Sub Search(ByVal sheetIndex As Integer, ByVal searchString As String, ByVal matchCase As Boolean, ByVal exactMatch As Boolean, ByVal useRegularExpression As Boolean, ByVal searchAllColumns As Boolean, ByVal startRow As Integer, ByVal startColumn As Integer, ByRef foundRow As Integer, ByRef foundColumn As Integer)
            foundRow = -1
            foundColumn = -1
            If sheetIndex < 0 OrElse sheetIndex >= mSheets.Count Then Return
            Dim sheet As SheetView = mSheets(sheetIndex)
            Dim find As String = If(searchString, "")
            For r As Integer = Math.Max(0, startRow) To sheet.RowCount - 1
                Dim c0 As Integer = If(searchAllColumns AndAlso r > startRow, 0, Math.Max(0, startColumn))
                Dim c1 As Integer = If(searchAllColumns, sheet.ColumnCount - 1, Math.Max(0, startColumn))
                For c As Integer = c0 To c1
                    Dim text As String = sheet.CellText(SheetArea.Data, r, c)
                    Dim hit As Boolean
                    If useRegularExpression Then
                        hit = Regex.IsMatch(text, find, If(matchCase, RegexOptions.None, RegexOptions.IgnoreCase))
                    ElseIf exactMatch Then
                        hit = String.Equals(text, find, If(matchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase))
                    Else
                        hit = text.IndexOf(find, If(matchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)) >= 0
                    End If
                    If hit Then
                        foundRow = r
                        foundColumn = c
                        Return
                    End If
                Next
            Next
        End Sub

        ''' <summary>Writes the active sheet to stream as an HTML table, which spreadsheet programs
        ''' open as a workbook (.xls). SaveCustomColumnHeaders writes the column headers first;
        ''' SaveAsFiltered leaves hidden rows out. Hidden columns are left out.</summary>
        Public Function SaveExcel(ByVal stream As Stream, ByVal flags As FarPoint.Excel.ExcelSaveFlags) As Boolean
            ' Spread itself writes a binary Excel workbook with every sheet. This stub writes only
            ' the active sheet, as HTML marked up for spreadsheet programs.
            Dim sheet As SheetView = ActiveSheetView
            Dim cols As New List(Of Integer)
            For c As Integer = 0 To sheet.ColumnCount - 1
                If sheet.Columns(c).Visible Then cols.Add(c)
            Next
            Dim sb As New StringBuilder
            sb.Append("<html xmlns:o=""urn:schemas-microsoft-com:office:office"" xmlns:x=""urn:schemas-microsoft-com:office:excel"">")
            sb.Append("<head><meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"" /><title>")
            sb.Append(HttpUtility.HtmlEncode(sheet.SheetName)).Append("</title></head><body><table border=""1"">").Append(vbCrLf)
            If (flags And FarPoint.Excel.ExcelSaveFlags.SaveCustomColumnHeaders) <> 0 Then
                sb.Append("<tr>")
                For Each c As Integer In cols
                    sb.Append("<th>").Append(HttpUtility.HtmlEncode(sheet.ColumnLabel(c))).Append("</th>")
                Next
                sb.Append("</tr>").Append(vbCrLf)
            End If
            For r As Integer = 0 To sheet.RowCount - 1
                If (flags And FarPoint.Excel.ExcelSaveFlags.SaveAsFiltered) <> 0 AndAlso Not sheet.Rows(r).Visible Then Continue For
                sb.Append("<tr>")
                For Each c As Integer In cols
                    Dim value As Object = sheet.Cells(r, c).Value
                    Dim text As String = sheet.CellText(SheetArea.Data, r, c)
                    If value IsNot Nothing AndAlso (TypeOf value Is Integer OrElse TypeOf value Is Long OrElse TypeOf value Is Decimal OrElse TypeOf value Is Double OrElse TypeOf value Is Single OrElse TypeOf value Is Short) Then
                        sb.Append("<td x:num>")
                    Else
                        sb.Append("<td style=""mso-number-format:'\@'"">")
                    End If
                    sb.Append(HttpUtility.HtmlEncode(text)).Append("</td>")
                Next
                sb.Append("</tr>").Append(vbCrLf)
            Next
            sb.Append("</table></body></html>")
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(sb.ToString())
            Dim bom As Byte() = Encoding.UTF8.GetPreamble()
            stream.Write(bom, 0, bom.Length)
            stream.Write(bytes, 0, bytes.Length)
            stream.Flush()
            Return True
        End Function

        ' ---- State ----

        Protected Overrides Function SaveViewState() As Object
            Dim states(mSheets.Count - 1) As Object
            For i As Integer = 0 To mSheets.Count - 1
                Dim e As New SheetViewStateEventArgs(mSheets(i), True)
                RaiseEvent SaveOrLoadSheetState(Me, e)
                If Not e.Handled Then states(i) = mSheets(i).SaveViewState()
            Next
            Dim editors As New List(Of String)
            For Each ed As Object() In mEditors
                Dim entry As String = ed(0) & "|" & ed(1) & "|" & ed(2) & "|" & EditorName(DirectCast(ed(3), Control))
                If ed.Length > 4 Then entry &= "|" & CStr(ed(4))
                editors.Add(entry)
            Next
            Dim barColor As Object = Nothing
            If Not mCommandBar.BackColor.IsEmpty Then barColor = mCommandBar.BackColor.ToArgb()
            Dim shownSheet As Integer = Math.Max(0, Math.Min(ActiveSheetViewIndex, mSheets.Count - 1))
            Return New Object() {MyBase.SaveViewState(), states, editors.ToArray(), mSheets.Count, _
                shownSheet, mCommandBar.Visible, barColor, mPager.PageCount}
        End Function

        Protected Overrides Sub LoadViewState(ByVal savedState As Object)
            Dim saved As Object() = TryCast(savedState, Object())
            If saved Is Nothing Then
                MyBase.LoadViewState(savedState)
                Return
            End If
            MyBase.LoadViewState(saved(0))
            Dim count As Integer = CInt(saved(3))
            While mSheets.Count < count
                mSheets.Add(New SheetView)
            End While
            Dim states As Object() = DirectCast(saved(1), Object())
            For i As Integer = 0 To mSheets.Count - 1
                Dim e As New SheetViewStateEventArgs(mSheets(i), False)
                RaiseEvent SaveOrLoadSheetState(Me, e)
                If Not e.Handled AndAlso i < states.Length AndAlso states(i) IsNot Nothing Then mSheets(i).LoadViewState(states(i))
            Next
            mPostedEditors = DirectCast(saved(2), String())
            mPostedSheet = CInt(saved(4))
            mCommandBar.Visible = CBool(saved(5))
            If saved(6) IsNot Nothing Then mCommandBar.BackColor = Color.FromArgb(CInt(saved(6)))
            mPager.PageCount = CInt(saved(7))
        End Sub

        ' ---- Postback ----

        Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim sheet As SheetView = ActiveSheetView
            Dim active As String = postCollection(UniqueID)
            If active IsNot Nothing AndAlso active.Contains(",") Then
                Dim parts As String() = active.Split(","c)
                Dim r, c As Integer
                If Integer.TryParse(parts(0), r) AndAlso Integer.TryParse(parts(1), c) Then
                    sheet.ActiveRow = r
                    sheet.ActiveColumn = c
                    mUserActive = True
                End If
            End If
            mPendingCommand = postCollection(UniqueID & "$cmd")
            Dim cancelled As Boolean = postCollection("__EVENTTARGET") = UniqueID AndAlso postCollection("__EVENTARGUMENT") = "Cancel"
            Dim submitted As String = SubmittedButton(postCollection)
            If Not cancelled Then ApplyEdits(postCollection)
            mEditsRead = True
            If submitted IsNot Nothing AndAlso postCollection("__EVENTTARGET") <> UniqueID Then
                mPendingCommand = submitted
                Dim parts As String() = submitted.Split(","c)
                sheet.ActiveRow = CInt(parts(parts.Length - 2))
                sheet.ActiveColumn = CInt(parts(parts.Length - 1))
                mUserActive = True
                Return True
            End If
            Return False
        End Function

        ''' <summary>A cell button that submitted the form by itself (no script): raises its
        ''' ButtonCommand.</summary>
        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
            RaisePostBackEvent("")
        End Sub

        ''' <summary>"command,row,column" of the cell button whose name was posted, else Nothing.</summary>
        Private Function SubmittedButton(ByVal postCollection As NameValueCollection) As String
            If mPostedEditors Is Nothing Then Return Nothing
            For Each entry As String In mPostedEditors
                Dim parts As String() = entry.Split(New Char() {"|"c}, 5)
                If parts(2) <> "b" Then Continue For
                If postCollection(parts(3)) IsNot Nothing OrElse postCollection(parts(3) & ".x") IsNot Nothing Then
                    Return If(parts.Length > 4, parts(4), "") & "," & parts(0) & "," & parts(1)
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>Puts what the cell editors posted into the cells of the sheet they showed.</summary>
        Private Sub ApplyEdits(ByVal postCollection As NameValueCollection)
            If mPostedEditors Is Nothing OrElse mPostedSheet < 0 OrElse mPostedSheet >= mSheets.Count Then Return
            Dim sheet As SheetView = mSheets(mPostedSheet)
            For Each entry As String In mPostedEditors
                Dim parts As String() = entry.Split(New Char() {"|"c}, 5)
                Dim r As Integer = CInt(parts(0))
                Dim c As Integer = CInt(parts(1))
                Dim kind As String = parts(2)
                If kind = "b" Then Continue For
                Dim posted As String = postCollection(parts(3))
                If posted Is Nothing AndAlso kind <> "c" Then Continue For
                Dim d As CellData = sheet.Model.Data.GetCell(r, c, True)
                Dim ct As BaseCellType = sheet.CellTypeOf(SheetArea.Data, r, c, True)
                d.Value = ct.ParseEditor(kind, posted, d.Value)
            Next
            mPostedEditors = Nothing
        End Sub

        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            Dim sheet As SheetView = ActiveSheetView
            Dim arg As String = If(eventArgument, "")
            If arg = "" Then
                If mPendingCommand Is Nothing OrElse mPendingCommand = "" Then Return
                Dim parts As String() = mPendingCommand.Split(","c)
                Dim r As Integer = -1
                Dim c As Integer = -1
                Dim name As String = mPendingCommand
                If parts.Length >= 3 AndAlso Integer.TryParse(parts(parts.Length - 2), r) AndAlso Integer.TryParse(parts(parts.Length - 1), c) Then
                    name = String.Join(",", parts, 0, parts.Length - 2)
                End If
                OnButtonCommand(New SpreadCommandEventArgs(name, New Point(r, c)))
            ElseIf arg.StartsWith("Page$") Then
                sheet.Model.CurrentPage = CInt(arg.Substring(5))
            ElseIf arg.StartsWith("Tab$") Then
                ActiveSheetViewIndex = CInt(arg.Substring(4))
                RaiseEvent ActiveSheetChanged(Me, EventArgs.Empty)
            Else
                Select Case arg
                    Case "Update", "Cancel"
                        ' Update: the edits were read before Load. Cancel: they were dropped.
                    Case "Copy"
                        ViewState("Clipboard") = sheet.Cells(sheet.ActiveRow, sheet.ActiveColumn).Text
                    Case "Paste"
                        If mUserActive Then sheet.Cells(sheet.ActiveRow, sheet.ActiveColumn).Value = ViewState("Clipboard")
                    Case "Clear"
                        If mUserActive Then sheet.Cells(sheet.ActiveRow, sheet.ActiveColumn).Value = Nothing
                    Case "Add"
                        Dim e As New SpreadCommandEventArgs("Insert", If(mUserActive, sheet.ActiveRow, -1))
                        RaiseEvent InsertCommand(Me, e)
                        If Not e.Handled Then
                            Dim at As Integer = CInt(e.CommandArgument)
                            sheet.InsertRows(If(at < 0, sheet.RowCount, at), 1)
                        End If
                    Case "Delete"
                        Dim e As New SpreadCommandEventArgs("Delete", If(mUserActive, sheet.ActiveRow, -1))
                        RaiseEvent DeleteCommand(Me, e)
                        If Not e.Handled AndAlso CInt(e.CommandArgument) >= 0 Then sheet.DeleteRows(CInt(e.CommandArgument), 1)
                    Case Else
                        OnButtonCommand(New SpreadCommandEventArgs(arg, New Point(sheet.ActiveRow, sheet.ActiveColumn)))
                End Select
            End If
        End Sub

        Private Sub OnButtonCommand(ByVal e As SpreadCommandEventArgs)
            RaiseEvent ButtonCommand(Me, e)
        End Sub

        ' ---- Rendering ----

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            If Page IsNot Nothing Then
                Page.ClientScript.RegisterClientScriptBlock(GetType(FpSpread), "FpSpread", SpreadScript, True)
                Page.ClientScript.GetPostBackEventReference(Me, "")
            End If
            BuildControls()
        End Sub

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            MyBase.AddAttributesToRender(writer)
            writer.AddAttribute("data-fpid", UniqueID)
            writer.AddAttribute("onmousedown", "FpSpread_Active(event,this);")
            writer.AddAttribute("onfocusin", "FpSpread_Active(event,this);")
            If Not Height.IsEmpty OrElse Not Width.IsEmpty Then writer.AddStyleAttribute(HtmlTextWriterStyle.Overflow, "auto")
            If BorderStyle = WebControls.BorderStyle.NotSet AndAlso Not BorderColor.IsEmpty Then
                writer.AddStyleAttribute(HtmlTextWriterStyle.BorderStyle, "solid")
                If BorderWidth.IsEmpty Then writer.AddStyleAttribute(HtmlTextWriterStyle.BorderWidth, "1px")
            End If
            Dim gray As Color = ActiveSheetView.HeaderGrayAreaColor
            If BackColor.IsEmpty AndAlso Not gray.IsEmpty Then writer.AddStyleAttribute(HtmlTextWriterStyle.BackgroundColor, ColorTranslator.ToHtml(gray))
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "hidden")
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
            writer.AddAttribute(HtmlTextWriterAttribute.Value, "")
            writer.RenderBeginTag(HtmlTextWriterTag.Input)
            writer.RenderEndTag()
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "hidden")
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID & "$cmd")
            writer.AddAttribute(HtmlTextWriterAttribute.Value, "")
            writer.RenderBeginTag(HtmlTextWriterTag.Input)
            writer.RenderEndTag()
            RenderChildren(writer)
        End Sub

        ''' <summary>Builds the child controls shown: tabs, the grid of the active sheet, the pager
        ''' and the command bar.</summary>
        Private Sub BuildControls()
            Controls.Clear()
            mEditors.Clear()
            Dim sheet As SheetView = ActiveSheetView
            Dim m As SheetModel = sheet.Model
            If mSheets.Count > 1 Then Controls.Add(BuildTabs())

            Dim cols As New List(Of Integer)
            For c As Integer = 0 To m.Data.ColumnCount - 1
                Dim cd As ColumnData = m.Data.GetColumn(c, False)
                If cd Is Nothing OrElse cd.Visible Then cols.Add(c)
            Next
            Dim visibleRows As New List(Of Integer)
            For r As Integer = 0 To m.Data.RowCount - 1
                Dim rd As RowData = m.Data.GetRow(r, False)
                If rd Is Nothing OrElse rd.Visible Then visibleRows.Add(r)
            Next
            Dim shown As List(Of Integer) = visibleRows
            Dim pageCount As Integer = 1
            Dim blankRows As Integer = 0
            If m.AllowPage AndAlso m.PageSize > 0 Then
                pageCount = Math.Max(1, CInt(Math.Ceiling(visibleRows.Count / m.PageSize)))
                m.CurrentPage = Math.Max(0, Math.Min(m.CurrentPage, pageCount - 1))
                Dim first As Integer = m.CurrentPage * m.PageSize
                shown = visibleRows.GetRange(first, Math.Min(m.PageSize, visibleRows.Count - first))
                If m.PageMaxAlign AndAlso pageCount > 1 Then blankRows = m.PageSize - shown.Count
            End If

            Dim grid As New Table
            grid.EnableViewState = False
            grid.CellSpacing = 0
            grid.CellPadding = 2
            grid.BackColor = Color.White
            Controls.Add(grid)
            Dim gridLine As String = "1px solid " & ColorTranslator.ToHtml(m.GridLineColor)

            If m.ColumnHeader.Visible AndAlso m.ColumnHeader.RowCount > 0 Then
                BuildColumnHeader(sheet, grid, cols, gridLine)
            End If

            Dim firstRow As Boolean = Not m.ColumnHeader.Visible
            For Each r As Integer In shown
                Dim tr As New TableRow
                grid.Rows.Add(tr)
                Dim rd As RowData = m.Data.GetRow(r, False)
                tr.Height = Unit.Pixel(If(rd IsNot Nothing AndAlso rd.Height >= 0, rd.Height, m.DefaultRowHeight))
                If m.RowHeader.Visible Then BuildRowHeaderCells(sheet, tr, r, gridLine)
                For Each c As Integer In cols
                    Dim cover As SpanData = m.Data.CoveringSpan(r, c)
                    If cover IsNot Nothing AndAlso shown.Contains(cover.Row) AndAlso cols.Contains(cover.Column) Then Continue For
                    Dim td As New TableCell
                    tr.Cells.Add(td)
                    td.Attributes("data-fprc") = r & "," & c
                    Dim span As SpanData = m.Data.SpanAt(r, c)
                    If span IsNot Nothing Then
                        td.ColumnSpan = cols.FindAll(Function(x) x >= c AndAlso x < c + span.ColumnCount).Count
                        td.RowSpan = shown.FindAll(Function(x) x >= r AndAlso x < r + span.RowCount).Count
                    End If
                    Dim ap As Appearance = sheet.AppearanceOf(r, c)
                    ap.ApplyTo(td)
                    td.Style("border") = gridLine
                    If firstRow Then td.Width = Unit.Pixel(sheet.Columns(c).Width)
                    Dim d As CellData = m.Data.GetCell(r, c, False)
                    Dim value As Object = Nothing
                    If d IsNot Nothing Then
                        value = d.Value
                        If d.Note IsNot Nothing Then td.ToolTip = d.Note
                    End If
                    Dim ct As BaseCellType = sheet.CellTypeOf(SheetArea.Data, r, c, True)
                    Dim margin As New Inset(2, 1, 2, 1)
                    td.Style("padding") = margin.Top & "px " & margin.Right & "px " & margin.Bottom & "px " & margin.Left & "px"
                    Dim painted As Control = ct.PaintCell("r" & r & "c" & c & "," & r & "," & c, td, ap, margin, value, False)
                    If painted IsNot Nothing Then
                        td.Controls.Add(painted)
                        Dim kind As String = Nothing
                        Dim editor As Control = FindEditor(painted, kind)
                        If editor IsNot Nothing Then mEditors.Add(New Object() {r, c, kind, editor})
                        Dim button As Control = FindButton(painted)
                        If button IsNot Nothing AndAlso TypeOf ct Is ButtonCellType Then mEditors.Add(New Object() {r, c, "b", button, If(DirectCast(ct, ButtonCellType).CommandName, "")})
                    End If
                Next
                firstRow = False
            Next
            For i As Integer = 1 To blankRows
                Dim tr As New TableRow
                grid.Rows.Add(tr)
                tr.Height = Unit.Pixel(m.DefaultRowHeight)
                If m.RowHeader.Visible Then
                    For k As Integer = 0 To m.RowHeader.ColumnCount - 1
                        Dim th As New TableHeaderCell
                        th.Text = "&nbsp;"
                        th.Style("border") = gridLine
                        tr.Cells.Add(th)
                    Next
                End If
                For Each c As Integer In cols
                    Dim td As New TableCell
                    td.Text = "&nbsp;"
                    td.Style("border") = gridLine
                    tr.Cells.Add(td)
                Next
            Next

            If pageCount > 1 Then Controls.Add(BuildPager(m, pageCount))
            If mCommandBar.Visible Then Controls.Add(BuildCommandBar())
        End Sub

        Private Sub BuildColumnHeader(ByVal sheet As SheetView, ByVal grid As Table, ByVal cols As List(Of Integer), ByVal gridLine As String)
            Dim m As SheetModel = sheet.Model
            Dim h As GridData = m.ColumnHeader
            For hr As Integer = 0 To h.RowCount - 1
                Dim tr As New TableRow
                grid.Rows.Add(tr)
                tr.Height = Unit.Pixel(New Row(sheet, SheetArea.ColumnHeader, hr).Height)
                If hr = 0 AndAlso m.RowHeader.Visible AndAlso m.RowHeader.ColumnCount > 0 Then
                    Dim corner As New TableHeaderCell
                    corner.RowSpan = h.RowCount
                    corner.ColumnSpan = m.RowHeader.ColumnCount
                    Dim ca As New Appearance
                    ca.BackColor = HeaderColor
                    ca.Apply(m.CornerStyle.Data)
                    ca.ApplyTo(corner)
                    corner.Style("border") = gridLine
                    corner.Text = "&nbsp;"
                    tr.Cells.Add(corner)
                End If
                For Each c As Integer In cols
                    Dim cover As SpanData = h.CoveringSpan(hr, c)
                    If cover IsNot Nothing AndAlso cols.Contains(cover.Column) Then Continue For
                    Dim th As New TableHeaderCell
                    tr.Cells.Add(th)
                    Dim span As SpanData = h.SpanAt(hr, c)
                    If span IsNot Nothing Then
                        th.ColumnSpan = cols.FindAll(Function(x) x >= c AndAlso x < c + span.ColumnCount).Count
                        th.RowSpan = Math.Min(span.RowCount, h.RowCount - hr)
                    End If
                    th.Style("border") = gridLine
                    Dim ap As Appearance = sheet.HeaderAppearanceOf(SheetArea.ColumnHeader, hr, c)
                    If ap.BackColor.IsEmpty Then ap.BackColor = HeaderColor
                    ap.ApplyTo(th)
                    If h.DefaultStyle.Data.Border IsNot Nothing Then h.DefaultStyle.Data.Border.ApplyTo(th.Style)
                    If hr = h.RowCount - 1 Then th.Width = Unit.Pixel(sheet.Columns(c).Width)
                    Dim text As String
                    If hr = h.RowCount - 1 Then
                        text = sheet.ColumnLabel(c)
                    Else
                        text = sheet.CellText(SheetArea.ColumnHeader, hr, c)
                    End If
                    th.Text = If(text = "", "&nbsp;", HttpUtility.HtmlEncode(text))
                Next
            Next
        End Sub

        Private Sub BuildRowHeaderCells(ByVal sheet As SheetView, ByVal tr As TableRow, ByVal r As Integer, ByVal gridLine As String)
            Dim m As SheetModel = sheet.Model
            Dim rh As GridData = m.RowHeader
            For k As Integer = 0 To rh.ColumnCount - 1
                Dim th As New TableHeaderCell
                tr.Cells.Add(th)
                th.Style("border") = gridLine
                Dim ap As Appearance = sheet.HeaderAppearanceOf(SheetArea.RowHeader, r, k)
                If ap.BackColor.IsEmpty Then ap.BackColor = HeaderColor
                ap.ApplyTo(th)
                If rh.DefaultStyle.Data.Border IsNot Nothing Then rh.DefaultStyle.Data.Border.ApplyTo(th.Style)
                Dim cd As ColumnData = rh.GetColumn(k, False)
                If cd IsNot Nothing AndAlso cd.Width >= 0 Then th.Width = Unit.Pixel(cd.Width)
                Dim d As CellData = rh.GetCell(r, k, False)
                Dim text As String
                If d IsNot Nothing AndAlso d.Value IsNot Nothing Then
                    text = Convert.ToString(d.Value)
                ElseIf k = rh.ColumnCount - 1 Then
                    text = CStr(r + 1)
                Else
                    text = ""
                End If
                th.Text = If(text = "", "&nbsp;", HttpUtility.HtmlEncode(text))
            Next
        End Sub

        Private Function BuildTabs() As Control
            Dim tabs As New Table
            tabs.EnableViewState = False
            tabs.CellSpacing = 0
            tabs.CellPadding = 3
            Dim tr As New TableRow
            tabs.Rows.Add(tr)
            Dim active As Integer = Math.Max(0, Math.Min(ActiveSheetViewIndex, mSheets.Count - 1))
            For i As Integer = 0 To mSheets.Count - 1
                Dim td As New TableCell
                td.Style("border") = "1px solid #999999"
                Dim name As String = HttpUtility.HtmlEncode(If(mSheets(i).SheetName, "Sheet" & (i + 1)))
                If i = active Then
                    td.Font.Bold = True
                    td.Text = name
                Else
                    td.Text = "<a href=""" & HttpUtility.HtmlAttributeEncode("javascript:" & Page.ClientScript.GetPostBackEventReference(Me, "Tab$" & i)) & """>" & name & "</a>"
                End If
                tr.Cells.Add(td)
            Next
            Return tabs
        End Function

        Private Function BuildPager(ByVal m As SheetModel, ByVal pageCount As Integer) As Control
            Dim pager As New Table
            pager.EnableViewState = False
            Dim tr As New TableRow
            pager.Rows.Add(tr)
            Dim td As New TableCell
            tr.Cells.Add(td)
            Dim window As Integer = Math.Max(1, mPager.PageCount)
            Dim first As Integer = (m.CurrentPage \ window) * window
            Dim last As Integer = Math.Min(pageCount - 1, first + window - 1)
            Dim sb As New StringBuilder
            If first > 0 Then sb.Append(PageLink(first - 1, "&lt;&lt;")).Append(" ")
            For p As Integer = first To last
                If p = m.CurrentPage Then
                    sb.Append("<b>").Append(p + 1).Append("</b> ")
                Else
                    sb.Append(PageLink(p, CStr(p + 1))).Append(" ")
                End If
            Next
            If last < pageCount - 1 Then sb.Append(PageLink(last + 1, "&gt;&gt;"))
            td.Text = sb.ToString()
            Return pager
        End Function

        Private Function PageLink(ByVal page As Integer, ByVal text As String) As String
            Return "<a href=""" & HttpUtility.HtmlAttributeEncode("javascript:" & Me.Page.ClientScript.GetPostBackEventReference(Me, "Page$" & page)) & """>" & text & "</a>"
        End Function

        Private Function BuildCommandBar() As Control
            Dim bar As New Table
            bar.EnableViewState = False
            bar.CellSpacing = 0
            bar.CellPadding = 2
            If Not mCommandBar.BackColor.IsEmpty Then bar.BackColor = mCommandBar.BackColor
            Dim tr As New TableRow
            bar.Rows.Add(tr)
            Dim names As New List(Of String)
            If InsertCommandEvent IsNot Nothing Then names.Add("Add")
            If DeleteCommandEvent IsNot Nothing Then names.Add("Delete")
            names.AddRange(New String() {"Update", "Cancel", "Copy", "Clear", "Paste"})
            For Each name As String In names
                Dim td As New TableCell
                tr.Cells.Add(td)
                Dim b As New Button
                b.ID = name
                b.Text = name
                b.CausesValidation = False
                b.UseSubmitBehavior = False
                b.OnClientClick = Page.ClientScript.GetPostBackEventReference(Me, name) & ";return false;"
                td.Controls.Add(b)
            Next
            Return bar
        End Function

        ''' <summary>The control in a painted cell that posts its value, and its kind: "t" text,
        ''' "c" check box, "l" list.</summary>
        Private Shared Function FindEditor(ByVal ctl As Control, ByRef kind As String) As Control
            If TypeOf ctl Is TextBox Then
                Dim t As TextBox = DirectCast(ctl, TextBox)
                If t.Enabled AndAlso Not t.ReadOnly Then kind = "t" : Return ctl
                Return Nothing
            ElseIf TypeOf ctl Is RadioButton Then
                Return Nothing
            ElseIf TypeOf ctl Is CheckBox Then
                If DirectCast(ctl, CheckBox).Enabled Then kind = "c" : Return ctl
                Return Nothing
            ElseIf TypeOf ctl Is CheckBoxList Then
                Return Nothing
            ElseIf TypeOf ctl Is ListControl Then
                If DirectCast(ctl, ListControl).Enabled Then kind = "l" : Return ctl
                Return Nothing
            ElseIf TypeOf ctl Is HtmlInputCheckBox Then
                If Not DirectCast(ctl, HtmlInputCheckBox).Disabled Then kind = "c" : Return ctl
                Return Nothing
            ElseIf TypeOf ctl Is HtmlInputText OrElse TypeOf ctl Is HtmlTextArea Then
                If Not DirectCast(ctl, HtmlControl).Disabled Then kind = "t" : Return ctl
                Return Nothing
            ElseIf TypeOf ctl Is HtmlSelect Then
                If Not DirectCast(ctl, HtmlControl).Disabled Then kind = "l" : Return ctl
                Return Nothing
            End If
            For Each child As Control In ctl.Controls
                Dim found As Control = FindEditor(child, kind)
                If found IsNot Nothing Then Return found
            Next
            Return Nothing
        End Function

        ''' <summary>The submit button (push or image) in a painted cell.</summary>
        Private Shared Function FindButton(ByVal ctl As Control) As Control
            If TypeOf ctl Is Button OrElse TypeOf ctl Is ImageButton Then Return ctl
            For Each child As Control In ctl.Controls
                Dim found As Control = FindButton(child)
                If found IsNot Nothing Then Return found
            Next
            Return Nothing
        End Function

        Private Shared Function EditorName(ByVal ctl As Control) As String
            If TypeOf ctl Is HtmlInputControl Then Return DirectCast(ctl, HtmlInputControl).Name
            If TypeOf ctl Is HtmlTextArea Then Return DirectCast(ctl, HtmlTextArea).Name
            If TypeOf ctl Is HtmlSelect Then Return DirectCast(ctl, HtmlSelect).Name
            Return ctl.UniqueID
        End Function
    End Class

End Namespace
