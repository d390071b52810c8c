' Renders a spreadsheet image cell as a plain HTML image whose onclick runs a script chosen by the
' constructor. The default script calls FpButtonClick with no arguments. One constructor builds
' the argument list from flags, and another takes a complete script. Source, alignment and
' alternate text come from the base image cell type's properties.
Imports BPAMS.Common
Imports System.web
Imports System.web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports FarPoint.Web.Spread

Namespace Global.TALVOVEX.Common
    <Serializable()> Public Class seJVImageButton
        Inherits FarPoint.Web.Spread.ImageCellType
        ''' <summary>
        ''' Read by PaintCell for each painted image; the constructors may replace it.
        ''' </summary>
        Dim msOnClick As String = "javascript:FpButtonClick(); return ;"

        Public Overrides Function PaintCell(ByVal id As String, ByVal parent As System.Web.UI.WebControls.TableCell, ByVal style As FarPoint.Web.Spread.Appearance, ByVal margin As FarPoint.Web.Spread.Inset, ByVal value As Object, ByVal ul As Boolean) As System.Web.UI.Control
            Dim ButtonPath As New HtmlImage
            ButtonPath.Attributes.Add("onclick", msOnClick)
            ButtonPath.Src = Me.ImageUrl
            ButtonPath.Align = Me.ImageAlign
            ButtonPath.Alt = Me.AlternateText
            Return ButtonPath
        End Function

        Public Sub New(ByVal psImageURL As String)
            MyBase.New(psImageURL)
        End Sub
        Public Sub New(ByVal psImageURL As String, ByVal ParamArray psFlag As String())
            MyBase.New(psImageURL)
            ' The flags are comma-joined into the argument list and trailing commas are trimmed,
            ' e.g. flags "1" and "" give FpButtonClick(1).
            msOnClick = "javascript:FpButtonClick(" & Join(psFlag, ",").TrimEnd(",") & "); return ;"
        End Sub
        Public Sub New(ByVal psImageURL As String, ByVal psJavaFunction As String)
            MyBase.New(psImageURL)
            ' The given script replaces the default call entirely.
            msOnClick = psJavaFunction
        End Sub
        Public Sub New()

        End Sub
    End Class
End Namespace
