Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>
''' The label and table row fields are declared in the designer part of this class, and are
''' protected, so outside callers cannot set them.
''' </summary>
Public Class PlinthControl
    Inherits System.Web.UI.UserControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

#Region "Page Events"
    ''' <summary>
    ''' InitializeComponent is empty, so this handler currently has no effect.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' CODEGEN: This call is required by the ASP.NET Web Form Designer.
        InitializeComponent()
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

#End Region

End Class
