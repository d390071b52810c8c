Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ralnetecControls.ralnetecControls
    ''' <summary>The caption line of a page or panel.</summary>
    Public Class CaptionBar
        Inherits WebControl

        Public Sub New()
            ' Passing Div to the base constructor makes the bar render as a div around its text.
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Public Property Text As String
            Get
                Return Convert.ToString(ViewState("Text"))
            End Get
            Set(ByVal value As String)
                ViewState("Text") = value
            End Set
        End Property

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            ' "captionbar" is added only when no CssClass is set; otherwise the base writes the
            ' caller's class, so the div gets a single class attribute.
            If String.IsNullOrEmpty(CssClass) Then writer.AddAttribute(HtmlTextWriterAttribute.Class, "captionbar")
            MyBase.AddAttributesToRender(writer)
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            ' Text is HTML-encoded; when Text is unset it reads as "", so the div is empty.
            writer.WriteEncodedText(Text)
        End Sub
    End Class
End Namespace
