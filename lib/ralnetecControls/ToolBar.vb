Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ralnetecControls.ralnetecControls
    ''' <summary>
    ''' A bar of buttons. The buttons are its ButtonItem children in the markup, in order; each
    ''' runs its OnClickCall script when clicked. Renders a table with one cell per visible item.
    ''' </summary>
    <ParseChildren(False), PersistChildren(True)>
    Public Class ToolBar
        Inherits WebControl

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Table)
        End Sub

        ''' <summary>The user's access rights (Config_Session.AccessRights), kept with the bar.</summary>
        Public Property AccessRight As String
            Get
                Return Convert.ToString(ViewState("AccessRight"))
            End Get
            Set(ByVal value As String)
                ViewState("AccessRight") = value
            End Set
        End Property

        ''' <summary>URL of the folder of the items' icons.</summary>
        Public Property ImagePath As String
            Get
                Return Convert.ToString(ViewState("ImagePath"))
            End Get
            Set(ByVal value As String)
                ViewState("ImagePath") = value
            End Set
        End Property

        ''' <summary>The index-th button of the bar (0 is the first ButtonItem child).</summary>
        Public ReadOnly Property Items(ByVal index As Integer) As ButtonItem
            Get
                Dim i As Integer = 0
                For Each oControl As Control In Controls
                    If TypeOf oControl Is ButtonItem Then
                        If i = index Then Return DirectCast(oControl, ButtonItem)
                        i += 1
                    End If
                Next
                Throw New ArgumentOutOfRangeException("index", "The toolbar " & ID & " has no item " & index & ".")
            End Get
        End Property

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            If String.IsNullOrEmpty(CssClass) Then writer.AddAttribute(HtmlTextWriterAttribute.Class, "toolbar")
            MyBase.AddAttributesToRender(writer)
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            writer.RenderBeginTag(HtmlTextWriterTag.Tr)
            For Each oControl As Control In Controls
                Dim oItem As ButtonItem = TryCast(oControl, ButtonItem)
                If oItem IsNot Nothing AndAlso oItem.Visible Then
                    writer.RenderBeginTag(HtmlTextWriterTag.Td)
                    oItem.RenderItem(writer, ImagePath)
                    writer.RenderEndTag()
                End If
            Next
            writer.RenderEndTag()
        End Sub
    End Class
End Namespace
