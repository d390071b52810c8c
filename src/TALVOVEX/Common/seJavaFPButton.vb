Imports BPAMS.Common
Imports System.web
Imports System.web.UI
Imports System.Web.UI.WebControls
Imports FarPoint.Web.Spread

Namespace Global.TALVOVEX.Common
''' <summary>
''' A Spread button cell type that renders like its base ButtonCellType, then attaches a client-side
''' onclick handler to the rendered control. It is marked serializable, so it can be stored with the
''' grid's state.
''' </summary>
<Serializable()> Public Class seJavaFPButton
        Inherits ButtonCellType


    ''' <summary>
    ''' Lets the base class build the control, then adds the handler to that same control and
    ''' returns it.
    ''' </summary>
    Public Overloads Overrides Function PaintCell(ByVal id As String, ByVal parent As System.Web.UI.WebControls.TableCell, ByVal style As FarPoint.Web.Spread.Appearance, ByVal margin As FarPoint.Web.Spread.Inset, ByVal value As Object, ByVal upperLevel As Boolean) As System.Web.UI.Control
        Dim cc As Control
        Dim ButtonPath As Control
        cc = MyBase.PaintCell(id, parent, style, margin, value, upperLevel)
        ButtonPath = cc
        ' Every click runs FpButtonClick with no arguments. The cast requires the base control to
        ' be a WebControl.
        CType(ButtonPath, WebControls.WebControl).Attributes.Add("onclick", "javascript:FpButtonClick(); return ;")
        Return ButtonPath
    End Function

    ''' <summary>
    ''' Hands the command, button type and URL-or-text to the base constructor without changes.
    ''' </summary>
    Public Sub New(ByVal cmd As String, ByVal Type As FarPoint.Web.Spread.ButtonType, ByVal urlorText As String)
        MyBase.New(cmd, type, urlOrText)
    End Sub

    ''' <summary>
    ''' Leaves every base property at its default value.
    ''' </summary>
    Public Sub New()

    End Sub
End Class
End Namespace
