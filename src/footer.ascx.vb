Imports System.Web.UI.WebControls
Imports System.Web.UI

Partial Public Class footer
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

    ''' <summary>
    ''' Sources are set on every request, postbacks included, so the images never depend on view
    ''' state.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'set the image source for boxes
        imgLine1.Src = seConfigBPAMS.Config_Session.ImagePath & "1x1.gif"
        ' ImagePath is joined without a separator, so it must end with "/"; "images/" gives
        ' "images/btm_corner_lft.gif".
        imgBtmCorLeft.Src = seConfigBPAMS.Config_Session.ImagePath & "btm_corner_lft.gif"
        imgBtmCorRht.Src = seConfigBPAMS.Config_Session.ImagePath & "btm_corner_rht.gif"
        imgLine2.Src = seConfigBPAMS.Config_Session.ImagePath & "1x1.gif"
        imgLine3.Src = seConfigBPAMS.Config_Session.ImagePath & "1x1.gif"
        Try
            ' Trim turns Nothing into an empty string; any lookup error leaves the label's markup
            ' text.
            lblFooterMessage.Text = Trim(seConfigBPAMS.Config_Session.GetConfigAPPValue("FooterMessage"))
        Catch ex As Exception

        End Try

    End Sub

End Class
