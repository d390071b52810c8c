' Stand-in for FarPoint Spread for ASP.NET: the cell types. Each paints the control that shows a
' cell (PaintCell, overridable with the signature the TALVOVEX.Common cell types override), formats
' a value as text and reads the value of its editor back from a postback.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace FarPoint.Web.Spread

    ''' <summary>How a ButtonCellType draws its button.</summary>
    Public Enum ButtonType
        PushButton = 0
        LinkButton = 1
        ImageButton = 2
    End Enum

    ''' <summary>One entry of a combo box or radio button list cell.</summary>
    <Serializable()> Public Class ListItem
        Private mText As String
        Private mValue As String

        Public Sub New()
        End Sub

        Public Property Text() As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                mText = value
            End Set
        End Property

        Public Property Value() As String
            Get
                Return mValue
            End Get
            Set(ByVal value As String)
                mValue = value
            End Set
        End Property
    End Class

    ''' <summary>The base of all cell types: shows the value as text, and edits it in a text box
    ''' unless the cell is locked.</summary>
    <Serializable()> Public Class BaseCellType
        Private mCssClass As String

        Public Overridable Property CssClass() As String
            Get
                Return mCssClass
            End Get
            Set(ByVal value As String)
                mCssClass = value
            End Set
        End Property

        ''' <summary>Builds the control that shows the cell. id is "key,row,column", where key is the
        ''' control ID that names the cell's editor in the posted form.</summary>
        Public Overridable Function PaintCell(ByVal id As String, ByVal parent As TableCell, ByVal style As Appearance, ByVal margin As Inset, ByVal value As Object, ByVal upperLevel As Boolean) As Control
            If style IsNot Nothing AndAlso style.Locked Then
                Return TextControl(Format(value), CssClass)
            End If
            Dim box As New TextBox
            box.ID = KeyOf(id)
            box.Text = Format(value)
            box.Width = Unit.Percentage(100)
            If CssClass IsNot Nothing Then box.CssClass = CssClass
            Return box
        End Function

        ''' <summary>The text the cell shows for value.</summary>
        Friend Overridable Function Format(ByVal value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
            Return Convert.ToString(value, System.Globalization.CultureInfo.CurrentCulture)
        End Function

        ''' <summary>The new value of a cell from what its editor posted: "t" text, "c" check box
        ''' (posted is Nothing when unchecked), "l" list. An unchanged editor keeps the value as it
        ''' was, with its type.</summary>
        Friend Overridable Function ParseEditor(ByVal kind As String, ByVal posted As String, ByVal current As Object) As Object
            If kind = "c" Then
                Dim isChecked As Boolean = posted IsNot Nothing
                If IsTrue(current) = isChecked AndAlso current IsNot Nothing AndAlso Not TypeOf current Is DBNull Then Return current
                Return isChecked
            End If
            If posted Is Nothing Then Return current
            If posted = Format(current) Then Return current
            Return posted
        End Function

        Friend Shared Function KeyOf(ByVal id As String) As String
            Return id.Split(","c)(0)
        End Function

        Friend Shared Function TextControl(ByVal text As String, ByVal css As String) As Control
            Dim html As String = HttpUtility.HtmlEncode(text)
            If html = "" Then html = "&nbsp;"
            If css IsNot Nothing AndAlso css <> "" Then
                html = "<span class=""" & HttpUtility.HtmlAttributeEncode(css) & """>" & html & "</span>"
            End If
            Return New LiteralControl(html)
        End Function

        Friend Shared Function IsTrue(ByVal value As Object) As Boolean
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return False
            If TypeOf value Is Boolean Then Return CBool(value)
            Dim s As String = Convert.ToString(value).Trim().ToLowerInvariant()
            Return s = "true" OrElse s = "1" OrElse s = "on" OrElse s = "yes" OrElse s = "-1"
        End Function
    End Class

    ''' <summary>The cell type of cells that set none: text, edited in a text box unless locked.</summary>
    <Serializable()> Public Class GeneralCellType
        Inherits BaseCellType

        Public Sub New()
        End Sub
    End Class

    ''' <summary>Text edited in a text box of at most MaxLength characters.</summary>
    <Serializable()> Public Class TextCellType
        Inherits BaseCellType
        Private mMaxLength As Integer
        Private mAllowWrap As Boolean = True

        Public Sub New()
        End Sub

        Public Property MaxLength() As Integer
            Get
                Return mMaxLength
            End Get
            Set(ByVal value As Integer)
                mMaxLength = value
            End Set
        End Property

        Public Property AllowWrap() As Boolean
            Get
                Return mAllowWrap
            End Get
            Set(ByVal value As Boolean)
                mAllowWrap = value
            End Set
        End Property

        Public Overrides Function PaintCell(ByVal id As String, ByVal parent As TableCell, ByVal style As Appearance, ByVal margin As Inset, ByVal value As Object, ByVal upperLevel As Boolean) As Control
            If parent IsNot Nothing Then parent.Wrap = AllowWrap
            Dim c As Control = MyBase.PaintCell(id, parent, style, margin, value, upperLevel)
            If TypeOf c Is TextBox AndAlso MaxLength > 0 Then DirectCast(c, TextBox).MaxLength = MaxLength
            Return c
        End Function
    End Class

    ''' <summary>Read-only text.</summary>
    <Serializable()> Public Class LabelCellType
        Inherits BaseCellType

        Public Sub New()
        End Sub

        Public Overrides Function PaintCell(ByVal id As String, ByVal parent As TableCell, ByVal style As Appearance, ByVal margin As Inset, ByVal value As Object, ByVal upperLevel As Boolean) As Control
            Return TextControl(Format(value), CssClass)
        End Function
    End Class

    ''' <summary>A date, shown in the short date format and edited as text.</summary>
    <Serializable()> Public Class DateTimeCellType
        Inherits BaseCellType

        Public Sub New()
        End Sub

        Friend Overrides Function Format(ByVal value As Object) As String
            If TypeOf value Is DateTime Then Return CDate(value).ToShortDateString()
            Return MyBase.Format(value)
        End Function

        Friend Overrides Function ParseEditor(ByVal kind As String, ByVal posted As String, ByVal current As Object) As Object
            Dim v As Object = MyBase.ParseEditor(kind, posted, current)
            If TypeOf v Is String Then
                Dim d As DateTime
                If DateTime.TryParse(CStr(v), d) Then Return d
            End If
            Return v
        End Function
    End Class

    ''' <summary>A check box; the value is True or False.</summary>
    <Serializable()> Public Class CheckBoxCellType
        Inherits BaseCellType

        Public Sub New()
        End Sub

        ''' <summary>A panel holding the check box.</summary>
        Public Overrides Function PaintCell(ByVal id As String, ByVal parent As TableCell, ByVal style As Appearance, ByVal margin As Inset, ByVal value As Object, ByVal upperLevel As Boolean) As Control
            Dim holder As New Panel
            Dim box As New CheckBox
            box.ID = KeyOf(id)
            box.Checked = IsTrue(value)
            box.Enabled = style Is Nothing OrElse Not style.Locked
            If CssClass IsNot Nothing Then box.CssClass = CssClass
            holder.Controls.Add(box)
            Return holder
        End Function

        Friend Overrides Function Format(ByVal value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
            Return IsTrue(value).ToString()
        End Function
    End Class

    ''' <summary>The entries of a list cell type: texts (Items) and values (Values).</summary>
    <Serializable()> Friend Class ListEntries
        Public Items As String() = New String() {}
        Public Values As String() = New String() {}

        Public Function GetListItems() As ListItem()
            Dim list As New List(Of ListItem)
            For i As Integer = 0 To Items.Length - 1
                Dim item As New ListItem
                item.Text = Items(i)
                item.Value = ValueAt(i)
                list.Add(item)
            Next
            Return list.ToArray()
        End Function

        ''' <summary>Empty slots of the array are skipped.</summary>
        Public Sub SetListItems(ByVal value As ListItem())
            Dim texts As New List(Of String)
            Dim vals As New List(Of String)
            If value IsNot Nothing Then
                For Each item As ListItem In value
                    If item Is Nothing Then Continue For
                    texts.Add(item.Text)
                    vals.Add(If(item.Value, item.Text))
                Next
            End If
            Items = texts.ToArray()
            Values = vals.ToArray()
        End Sub

        Public Function ValueAt(ByVal i As Integer) As String
            If i < Values.Length AndAlso Values(i) IsNot Nothing Then Return Values(i)
            Return Items(i)
        End Function

        ''' <summary>The index of the entry whose value, or else whose text, is the cell value.</summary>
        Public Function IndexOf(ByVal value As Object) As Integer
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return -1
            Dim s As String = Convert.ToString(value)
            For i As Integer = 0 To Items.Length - 1
                If ValueAt(i) = s Then Return i
            Next
            For i As Integer = 0 To Items.Length - 1
                If Items(i) = s Then Return i
            Next
            Return -1
        End Function

        Public Sub Fill(ByVal list As ListControl)
            For i As Integer = 0 To Items.Length - 1
                list.Items.Add(New WebControls.ListItem(Items(i), ValueAt(i)))
            Next
        End Sub

        ''' <summary>The text of the entry the value names, else Nothing.</summary>
        Public Function TextOf(ByVal value As Object) As String
            Dim i As Integer = IndexOf(value)
            If i >= 0 Then Return Items(i)
            Return Nothing
        End Function

        ''' <summary>True when posted is the value of the entry the current value names.</summary>
        Public Function Same(ByVal posted As String, ByVal current As Object) As Boolean
            Dim i As Integer = IndexOf(current)
            Return i >= 0 AndAlso ValueAt(i) = posted
        End Function
    End Class

    ''' <summary>A cell type that shows one of a list of entries (texts, with values); the value is the value of the chosen entry.</summary>
    <Serializable()> Public MustInherit Class ListCellType
        Inherits BaseCellType
        Friend mList As New ListEntries

        Public Property Items() As String()
            Get
                Return mList.Items
            End Get
            Set(ByVal value As String())
                mList.Items = If(value, New String() {})
            End Set
        End Property

        ''' <summary>The entries as list items.</summary>
        Public Property ListItems() As ListItem()
            Get
                Return mList.GetListItems()
            End Get
            Set(ByVal value As ListItem())
                mList.SetListItems(value)
            End Set
        End Property

        Friend Overrides Function Format(ByVal value As Object) As String
            Dim t As String = mList.TextOf(value)
            If t IsNot Nothing Then Return t
            Return MyBase.Format(value)
        End Function

        Friend Overrides Function ParseEditor(ByVal kind As String, ByVal posted As String, ByVal current As Object) As Object
            If posted Is Nothing Then Return current
            If mList.Same(posted, current) Then Return current
            Return MyBase.ParseEditor(kind, posted, current)
        End Function
    End Class

    ''' <summary>A drop-down list; the value is the value of the chosen entry. With AutoPostBack a
    ''' change posts back and raises ButtonCommand for the cell.</summary>
    <Serializable()> Public Class ComboBoxCellType
        Inherits ListCellType
        Private mAutoPostBack As Boolean
        Private mShowButton As Boolean

        Public Sub New()
        End Sub

        Public Property Values() As String()
            Get
                Return mList.Values
            End Get
            Set(ByVal value As String())
                mList.Values = If(value, New String() {})
            End Set
        End Property

        Public Property AutoPostBack() As Boolean
            Get
                Return mAutoPostBack
            End Get
            Set(ByVal value As Boolean)
                mAutoPostBack = value
            End Set
        End Property

        ''' <summary>Kept for the callers; an HTML select always shows its button.</summary>
        Public Property ShowButton() As Boolean
            Get
                Return mShowButton
            End Get
            Set(ByVal value As Boolean)
                mShowButton = value
            End Set
        End Property

        Public Overrides Function PaintCell(ByVal id As String, ByVal parent As TableCell, ByVal style As Appearance, ByVal margin As Inset, ByVal value As Object, ByVal upperLevel As Boolean) As Control
            Dim list As New DropDownList
            list.ID = KeyOf(id)
            mList.Fill(list)
            Dim i As Integer = mList.IndexOf(value)
            If i >= 0 Then
                list.SelectedIndex = i
            Else
                ' No entry chosen yet: an empty first option keeps the value empty on postback.
                list.Items.Insert(0, New WebControls.ListItem("", ""))
            End If
            list.Enabled = style Is Nothing OrElse Not style.Locked
            If CssClass IsNot Nothing Then list.CssClass = CssClass
            If AutoPostBack Then list.Attributes("onchange") = "FpSpread_Command(this,'SelectedIndexChanged');"
            Return list
        End Function
    End Class

    ''' <summary>A list of radio buttons; the value is the value of the chosen entry.</summary>
    <Serializable()> Public Class RadioButtonListCellType
        Inherits ListCellType
        Private mRepeatDirection As RepeatDirection = RepeatDirection.Vertical

        Public Sub New()
        End Sub

        Public Property RepeatDirection() As RepeatDirection
            Get
                Return mRepeatDirection
            End Get
            Set(ByVal value As RepeatDirection)
                mRepeatDirection = value
            End Set
        End Property

        Public Overrides Function PaintCell(ByVal id As String, ByVal parent As TableCell, ByVal style As Appearance, ByVal margin As Inset, ByVal value As Object, ByVal upperLevel As Boolean) As Control
            Dim list As New RadioButtonList
            list.ID = KeyOf(id)
            list.RepeatDirection = RepeatDirection
            list.RepeatLayout = RepeatLayout.Flow
            mList.Fill(list)
            Dim i As Integer = mList.IndexOf(value)
            If i >= 0 Then list.SelectedIndex = i
            list.Enabled = style Is Nothing OrElse Not style.Locked
            If CssClass IsNot Nothing Then list.CssClass = CssClass
            Return list
        End Function
    End Class

    ''' <summary>A button that posts back and raises ButtonCommand with CommandName and the cell as
    ''' CommandArgument (a Point: X the row, Y the column).</summary>
    <Serializable()> Public Class ButtonCellType
        Inherits BaseCellType
        Private mCommandName As String
        Private mButtonType As ButtonType = Spread.ButtonType.PushButton
        Private mText As String
        Private mImageUrl As String

        Public Sub New()
        End Sub

        ''' <summary>urlOrText is the image of an image button, else the caption.</summary>
        Public Sub New(ByVal commandName As String, ByVal buttonType As ButtonType, ByVal urlOrText As String)
            mCommandName = commandName
            mButtonType = buttonType
            If buttonType = Spread.ButtonType.ImageButton Then
                mImageUrl = urlOrText
            Else
                mText = urlOrText
            End If
        End Sub

        Friend ReadOnly Property CommandName() As String
            Get
                Return mCommandName
            End Get
        End Property

        Public Overrides Function PaintCell(ByVal id As String, ByVal parent As TableCell, ByVal style As Appearance, ByVal margin As Inset, ByVal value As Object, ByVal upperLevel As Boolean) As Control
            Dim script As String = "return FpSpread_Command(this,'" & HttpUtility.JavaScriptStringEncode(If(mCommandName, "")) & "');"
            Dim caption As String = If(mText, Format(value))
            Dim b As WebControl
            Select Case mButtonType
                Case Spread.ButtonType.ImageButton
                    Dim ib As New ImageButton
                    ib.ImageUrl = mImageUrl
                    ib.AlternateText = caption
                    ib.CausesValidation = False
                    b = ib
                Case Spread.ButtonType.LinkButton
                    Dim lb As New LinkButton
                    lb.Text = HttpUtility.HtmlEncode(caption)
                    lb.CausesValidation = False
                    b = lb
                Case Else
                    Dim pb As New Button
                    pb.Text = caption
                    pb.CausesValidation = False
                    b = pb
            End Select
            b.ID = KeyOf(id)
            b.Attributes("onclick") = script
            If CssClass IsNot Nothing Then b.CssClass = CssClass
            Return b
        End Function
    End Class

    ''' <summary>A link to NavigateUrl in Target, showing the image ImageUrl, or the cell text when
    ''' there is no image.</summary>
    <Serializable()> Public Class HyperLinkCellType
        Inherits BaseCellType
        Private mNavigateUrl As String
        Private mImageUrl As String
        Private mTarget As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal navigateUrl As String, ByVal imageUrl As String, ByVal target As String)
            mNavigateUrl = navigateUrl
            mImageUrl = imageUrl
            mTarget = target
        End Sub

        Public Overrides Function PaintCell(ByVal id As String, ByVal parent As TableCell, ByVal style As Appearance, ByVal margin As Inset, ByVal value As Object, ByVal upperLevel As Boolean) As Control
            Dim sb As New System.Text.StringBuilder("<a")
            If mNavigateUrl IsNot Nothing Then sb.Append(" href=""").Append(HttpUtility.HtmlAttributeEncode(mNavigateUrl)).Append("""")
            If mTarget IsNot Nothing AndAlso mTarget <> "" Then sb.Append(" target=""").Append(HttpUtility.HtmlAttributeEncode(mTarget)).Append("""")
            If CssClass IsNot Nothing Then sb.Append(" class=""").Append(HttpUtility.HtmlAttributeEncode(CssClass)).Append("""")
            sb.Append(">")
            Dim text As String = Format(value)
            If mImageUrl IsNot Nothing AndAlso mImageUrl <> "" Then
                sb.Append("<img src=""").Append(HttpUtility.HtmlAttributeEncode(mImageUrl)).Append(""" alt=""").Append(HttpUtility.HtmlAttributeEncode(text)).Append(""" border=""0"" />")
            Else
                sb.Append(HttpUtility.HtmlEncode(text))
            End If
            sb.Append("</a>")
            Return New LiteralControl(sb.ToString())
        End Function
    End Class

    ''' <summary>An image: ImageUrl, or else the cell value as the image address.</summary>
    <Serializable()> Public Class ImageCellType
        Inherits BaseCellType
        Private mImageUrl As String
        Private mAlternateText As String
        Private mImageAlign As ImageAlign = ImageAlign.NotSet

        Public Sub New()
        End Sub

        Public Sub New(ByVal imageUrl As String)
            mImageUrl = imageUrl
        End Sub

        Public Property ImageUrl() As String
            Get
                Return mImageUrl
            End Get
            Set(ByVal value As String)
                mImageUrl = value
            End Set
        End Property

        Public Property AlternateText() As String
            Get
                Return mAlternateText
            End Get
            Set(ByVal value As String)
                mAlternateText = value
            End Set
        End Property

        Public Property ImageAlign() As ImageAlign
            Get
                Return mImageAlign
            End Get
            Set(ByVal value As ImageAlign)
                mImageAlign = value
            End Set
        End Property

        Public Overrides Function PaintCell(ByVal id As String, ByVal parent As TableCell, ByVal style As Appearance, ByVal margin As Inset, ByVal value As Object, ByVal upperLevel As Boolean) As Control
            Dim src As String = If(ImageUrl <> "", ImageUrl, Format(value))
            If src = "" Then Return TextControl("", Nothing)
            Dim sb As New System.Text.StringBuilder("<img src=""")
            sb.Append(HttpUtility.HtmlAttributeEncode(src)).Append(""" alt=""").Append(HttpUtility.HtmlAttributeEncode(If(AlternateText, ""))).Append("""")
            If ImageAlign <> ImageAlign.NotSet Then sb.Append(" align=""").Append(ImageAlign.ToString().ToLowerInvariant()).Append("""")
            If CssClass IsNot Nothing Then sb.Append(" class=""").Append(HttpUtility.HtmlAttributeEncode(CssClass)).Append("""")
            sb.Append(" border=""0"" />")
            Return New LiteralControl(sb.ToString())
        End Function
    End Class

End Namespace
