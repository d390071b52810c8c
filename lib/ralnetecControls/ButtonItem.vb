Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ralnetecControls.ralnetecControls
    ''' <summary>One button of a ToolBar: icon, text and tooltip, and the script it runs when clicked.</summary>
    <ParseChildren(True), PersistChildren(False)>
    Public Class ButtonItem
        Inherits WebControl

        ''' <summary>
        ''' Text is kept in ViewState, so it survives postbacks; Convert.ToString turns an unset
        ''' value into "", so the getter never returns Nothing.
        ''' </summary>
        Public Property Text As String
            Get
                Return Convert.ToString(ViewState("Text"))
            End Get
            Set(ByVal value As String)
                ViewState("Text") = value
            End Set
        End Property

        ''' <summary>File name of the icon in the toolbar's ImagePath.</summary>
        Public Property Icons As String
            Get
                Return Convert.ToString(ViewState("Icons"))
            End Get
            Set(ByVal value As String)
                ViewState("Icons") = value
            End Set
        End Property

        ''' <summary>The script run on a click, such as "javascript:clkBack()".</summary>
        Public Property OnClickCall As String
            Get
                Return Convert.ToString(ViewState("OnClickCall"))
            End Get
            Set(ByVal value As String)
                ViewState("OnClickCall") = value
            End Set
        End Property

        ''' <summary>Rendered by its toolbar only.</summary>
        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        End Sub

        ''' <summary>
        ''' ToolBar.RenderContents calls this once for each visible item, inside its own cell, and
        ''' passes the bar's ImagePath; because Render is empty, this is the item's only output.
        ''' </summary>
        Friend Sub RenderItem(ByVal writer As HtmlTextWriter, ByVal sImagePath As String)
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID)
            writer.AddAttribute(HtmlTextWriterAttribute.Href, "javascript:void(0)")
            ' The appended ";return false;" stops the link from navigating after the script runs,
            ' so "javascript:clkBack()" is written as "javascript:clkBack();return false;".
            If Not String.IsNullOrEmpty(OnClickCall) Then writer.AddAttribute(HtmlTextWriterAttribute.Onclick, OnClickCall & ";return false;")
            If Not String.IsNullOrEmpty(ToolTip) Then writer.AddAttribute(HtmlTextWriterAttribute.Title, ToolTip)
            writer.AddAttribute(HtmlTextWriterAttribute.Class, If(String.IsNullOrEmpty(CssClass), "toolbarItem", CssClass))
            ' Any attribute set in the markup that is not one of the control's properties is
            ' copied onto the anchor as it stands.
            For Each sKey As String In Attributes.Keys
                writer.AddAttribute(sKey, Attributes(sKey))
            Next
            writer.RenderBeginTag(HtmlTextWriterTag.A)
            If Not String.IsNullOrEmpty(Icons) Then
                Dim sFolder As String = If(sImagePath, "")
                ' Joins the folder and the icon with one slash: "/site/images" and "back.gif" give
                ' "/site/images/back.gif"; an empty ImagePath leaves the icon name to be resolved
                ' relative to the control.
                If sFolder <> "" AndAlso Not sFolder.EndsWith("/") Then sFolder &= "/"
                writer.AddAttribute(HtmlTextWriterAttribute.Src, ResolveClientUrl(sFolder & Icons))
                ' Without a tooltip the alternative text is the button's Text.
                writer.AddAttribute(HtmlTextWriterAttribute.Alt, If(String.IsNullOrEmpty(ToolTip), Text, ToolTip))
                writer.AddAttribute(HtmlTextWriterAttribute.Border, "0")
                writer.RenderBeginTag(HtmlTextWriterTag.Img)
                writer.RenderEndTag()
            End If
            ' Text is HTML-encoded and follows the icon inside the same link.
            If Not String.IsNullOrEmpty(Text) Then writer.WriteEncodedText(Text)
            writer.RenderEndTag()
        End Sub
    End Class
End Namespace
