Imports System.Web.UI

Partial Public Class header
    Inherits System.Web.UI.UserControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sources are set only on first load; on postbacks they come back through view state.
        If Not IsPostBack Then

            ' ImagePath must end with "/", as the file name is appended directly.
            imgLine1.Src = seConfigBPAMS.Config_Session.ImagePath & "1x1.gif"
            imgLine2.Src = seConfigBPAMS.Config_Session.ImagePath & "1x1.gif"
            imgTopLeft.Src = seConfigBPAMS.Config_Session.ImagePath & "top_corner_lft.gif"
            imgTopRight.Src = seConfigBPAMS.Config_Session.ImagePath & "top_corner_rht.gif"
            imgLine3.Src = seConfigBPAMS.Config_Session.ImagePath & "1x1.gif"
            imgLine4.Src = seConfigBPAMS.Config_Session.ImagePath & "1x1.gif"
        End If

    End Sub


End Class
