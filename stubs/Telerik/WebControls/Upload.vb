' Stand-in for Telerik RadControls' upload controls (Telerik.WebControls.RadUpload, UploadedFile,
' RadUploadContext, UploadedFileEventArgs, RadProgressManager, RadProgressArea).
' RadUpload renders a file input (several files may be picked) and turns the form into a
' multipart form; UploadedFiles are the files of the current request posted through that input.
' The progress controls have no progress to show for an ordinary post and render an empty div.

Namespace Telerik.WebControls

    ''' <summary>One posted file.</summary>
    Public Class UploadedFile

        Private ReadOnly _file As HttpPostedFile

        Public Sub New(ByVal file As HttpPostedFile)
            _file = file
        End Sub

        ''' <summary>The file name as the browser sent it (some browsers send the whole path).</summary>
        Public ReadOnly Property FileName() As String
            Get
                Return _file.FileName
            End Get
        End Property

        Public ReadOnly Property ContentType() As String
            Get
                Return _file.ContentType
            End Get
        End Property

        Public ReadOnly Property ContentLength() As Integer
            Get
                Return _file.ContentLength
            End Get
        End Property

        ''' <summary>The file name without any folder part.</summary>
        Public Function GetName() As String
            Dim name As String = If(_file.FileName, "")
            Dim cut As Integer = Math.Max(name.LastIndexOf("\"c), name.LastIndexOf("/"c))
            Return name.Substring(cut + 1)
        End Function

        ''' <summary>The extension with its dot (".pdf"), or "".</summary>
        Public Function GetExtension() As String
            Dim name As String = GetName()
            Dim dot As Integer = name.LastIndexOf("."c)
            Return If(dot < 0, "", name.Substring(dot))
        End Function

        Public Function GetNameWithoutExtension() As String
            Dim name As String = GetName()
            Dim dot As Integer = name.LastIndexOf("."c)
            Return If(dot < 0, name, name.Substring(0, dot))
        End Function

        ''' <summary>Writes the file's contents to the path.</summary>
        Public Sub SaveAs(ByVal fileName As String)
            _file.SaveAs(fileName)
        End Sub

    End Class

    Public Class UploadedFileEventArgs
        Inherits EventArgs

        Private ReadOnly _file As UploadedFile

        Public Sub New(ByVal file As UploadedFile)
            _file = file
        End Sub

        Public ReadOnly Property UploadedFile() As UploadedFile
            Get
                Return _file
            End Get
        End Property

    End Class

    ''' <summary>The upload state of the current request.</summary>
    Public Class RadUploadContext

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property Current() As RadUploadContext
            Get
                Dim ctx As HttpContext = HttpContext.Current
                If ctx Is Nothing Then Return Nothing
                Dim c As RadUploadContext = TryCast(ctx.Items(GetType(RadUploadContext)), RadUploadContext)
                If c Is Nothing Then
                    c = New RadUploadContext()
                    ctx.Items(GetType(RadUploadContext)) = c
                End If
                Return c
            End Get
        End Property

    End Class

    <ParseChildren(True), PersistChildren(False)>
    Public Class RadUpload
        Inherits WebControl

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        ''' <summary>The folder (virtual path) the page saves files into.</summary>
        Public Property TargetFolder() As String
            Get
                Dim o As Object = ViewState("TargetFolder")
                Return If(o Is Nothing, "", CStr(o))
            End Get
            Set(ByVal value As String)
                ViewState("TargetFolder") = value
            End Set
        End Property

        ''' <summary>The non-empty files of this request posted through this control's input.</summary>
        Public ReadOnly Property UploadedFiles() As List(Of UploadedFile)
            Get
                Dim list As New List(Of UploadedFile)
                Dim ctx As HttpContext = HttpContext.Current
                If ctx Is Nothing OrElse ctx.Request.HttpMethod <> "POST" Then Return list
                Dim files As HttpFileCollection = ctx.Request.Files
                Dim keys As String() = files.AllKeys
                For i As Integer = 0 To files.Count - 1
                    If keys(i) = UniqueID AndAlso files(i).FileName <> "" Then list.Add(New UploadedFile(files(i)))
                Next
                Return list
            End Get
        End Property

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            If Page.Form IsNot Nothing Then Page.Form.Enctype = "multipart/form-data"
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "file")
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID & "_file")
            writer.AddAttribute("multiple", "multiple")
            If Not Enabled Then writer.AddAttribute(HtmlTextWriterAttribute.Disabled, "disabled")
            writer.RenderBeginTag(HtmlTextWriterTag.Input)
            writer.RenderEndTag()
        End Sub

    End Class

    <ParseChildren(True), PersistChildren(False)>
    Public Class RadProgressManager
        Inherits WebControl

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

    End Class

    <ParseChildren(True), PersistChildren(False)>
    Public Class RadProgressArea
        Inherits WebControl

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

    End Class

End Namespace
