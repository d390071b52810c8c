Imports System.Data.SqlClient
Imports System.Collections
Imports BPAMS

Partial Public Class FlowStatus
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

    End Sub

    ''' <summary>
    ''' Loads the approval route for the given message id; Page_Load fills nothing, so the host page
    ''' must call this.
    ''' </summary>
    Friend Sub FillFlowStatus(ByVal iMessageId As Integer)
        Dim alFlowStatus As New ArrayList
        Dim objmsgFlow As New CSWorkFlow.VMsgFlow
        ' The empty ArrayList created above is replaced by the list this call returns.
        alFlowStatus = objmsgFlow.GetFlowOfMessage(iMessageId)

    End Sub


End Class
