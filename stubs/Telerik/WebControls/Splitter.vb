' Stand-in for Telerik RadControls' splitter (Telerik.WebControls.RadSplitter, RadPane,
' RadSplitBar): plain div containers. The splitter and its panes render as divs holding their
' child controls (their Width, Height and Style give the layout); the split bar is an empty div.

Namespace Telerik.WebControls

    <ParseChildren(False), PersistChildren(True)>
    Public Class RadSplitter
        Inherits WebControl

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

    End Class

    <ParseChildren(False), PersistChildren(True)>
    Public Class RadPane
        Inherits WebControl

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

    End Class

    <ParseChildren(True), PersistChildren(False)>
    Public Class RadSplitBar
        Inherits WebControl

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

    End Class

End Namespace
