Imports RALNETEC.DataAccess
Partial Public Class Milestones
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

    Public Property Moduleflag() As clsEnums.enModule
        Get
            ' The key includes ClientID so several instances on one page keep separate values.
            ' When nothing is stored this returns 0.
            Return CType(ViewState(Me.ClientID & "-Moduleflag"), Integer)
        End Get
        Set(ByVal Value As clsEnums.enModule)
            ViewState(Me.ClientID & "-Moduleflag") = Value
        End Set
    End Property

    Public Property ParentID() As Long
        Get
            ' Returns 0 until a value has been set.
            Return CType(ViewState(Me.ClientID & "-ID"), Long)
        End Get
        Set(ByVal Value As Long)
            ViewState(Me.ClientID & "-ID") = Value
        End Set
    End Property

#Region "MainView"
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Public Sub FillFlowData(ByVal piProposalID As Integer, ByVal piMsgID As Integer)

    End Sub


#End Region
    ''' <summary>
    ''' Save or load state of spread sheet
    ''' </summary>
    ''' <param name="sender">The control which raised this event</param>
    ''' <param name="e">Parameters for event</param>
    Private Sub FpWorkFlow_SaveOrLoadSheetState(ByVal sender As Object, ByVal e As FarPoint.Web.Spread.SheetViewStateEventArgs)
        If e.IsSave Then 'If it is a save event
            ' Sheet state is kept in the session, keyed by the spread's ClientID, rather than in
            ' the page's view state.
            Session(FpMilestones.ClientID) = e.SheetView.SaveViewState()
        Else  'Load event
            ' On the first load nothing is stored yet, so the sheet keeps its default state.
            If Session(FpMilestones.ClientID) IsNot Nothing Then
                e.SheetView.LoadViewState(Session(FpMilestones.ClientID))
            End If
        End If
        ' Marks the event as handled so the spread does not also run its own save or load.
        e.Handled = True
    End Sub
End Class
