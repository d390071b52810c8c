' Code-behind for a user control that configures the seTBPlinth toolbar (items 0 to 10) from
' session settings and the page query string. Page_Load copies the session's access rights and
' icon path onto the toolbar on every load. A host page calls SetToolbarOptionsAccToDesig. It
' first shows or hides each item by the user's designation group and the mode query value, then
' adjusts items 8 and 9 for the department and module. Mode and MessageId read the query string
' afresh on each access.
Imports ralnetecControls.ralnetecControls
Imports seCommon
Partial Public Class UCToolBarPlinth
    Inherits System.Web.UI.UserControl

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Converts the mode query value to Integer on each read. A missing key gives 0, which matches
    ''' no branch in SetToolbarOptionsAccToDesig, and a non-numeric value throws
    ''' InvalidCastException.
    ''' </summary>
    Public ReadOnly Property Mode() As Integer
        Get
            Return Request.QueryString("mode")
        End Get
    End Property

    ''' <summary>
    ''' Same conversion as Mode, applied to the iID query value.
    ''' </summary>
    Public ReadOnly Property MessageId() As Integer
        Get
            Return Request.QueryString("iID")
        End Get
    End Property

    ''' <summary>
    ''' Runs on every request, postbacks included, so the toolbar always reflects the current
    ''' session's rights and icon folder.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        seTBPlinth.AccessRight = seConfigBPAMS.Config_Session.AccessRights
        ' No separator is inserted, so the result is ImagePath followed directly by the text
        ' icons.
        seTBPlinth.ImagePath = seConfigBPAMS.Config_Session.ImagePath() & "icons"
    End Sub
    ''' <summary>
    ''' Indexes 0 to 10 are set directly, so the toolbar must hold at least eleven items. sModule
    ''' must not be Nothing, because ToLower is called on it. Item 10 ends visible in every
    ''' designation and mode combination handled below.
    ''' </summary>
    Public Sub SetToolbarOptionsAccToDesig(ByVal sModule As String)

        ' First designation group, matched against the singlewin config value. Mode 3 has no
        ' branch here, so for these users the markup's visibility is kept in that mode.
        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserDesignationId) = seConfigBPAMS.Config_Session.GetConfigValue("singlewin") Then
            If Mode = 1 Then
                seTBPlinth.Items(0).Visible = True
                seTBPlinth.Items(1).Visible = False
                seTBPlinth.Items(2).Visible = True
                seTBPlinth.Items(3).Visible = True
                seTBPlinth.Items(4).Visible = False
                seTBPlinth.Items(5).Visible = False
                seTBPlinth.Items(6).Visible = False
                seTBPlinth.Items(7).Visible = False
                seTBPlinth.Items(8).Visible = False
                seTBPlinth.Items(9).Visible = False
                seTBPlinth.Items(10).Visible = True
            ElseIf Mode = 2 Then
                seTBPlinth.Items(0).Visible = False
                seTBPlinth.Items(1).Visible = False
                seTBPlinth.Items(2).Visible = False
                seTBPlinth.Items(3).Visible = False
                seTBPlinth.Items(4).Visible = False
                seTBPlinth.Items(5).Visible = False
                seTBPlinth.Items(6).Visible = False
                seTBPlinth.Items(7).Visible = False
                seTBPlinth.Items(8).Visible = False
                seTBPlinth.Items(9).Visible = False
                seTBPlinth.Items(10).Visible = True
            End If

        ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserDesignationId) = seConfigBPAMS.Config_Session.GetConfigValue("BIId") _
        Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserDesignationId) = seConfigBPAMS.Config_Session.GetConfigValue("MSID") _
        Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserDesignationId) = seConfigBPAMS.Config_Session.GetConfigValue("DEId") _
        Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserDesignationId) = seConfigBPAMS.Config_Session.GetConfigValue("EEID") Then
            ' Second group, matching BIId, MSID, DEId or EEID. The lookups are joined with Or
            ' rather than OrElse, so all four comparisons run even after a match.
            If Mode = 1 Then
                seTBPlinth.Items(0).Visible = True
                seTBPlinth.Items(1).Visible = True
                seTBPlinth.Items(2).Visible = True
                seTBPlinth.Items(3).Visible = False
                seTBPlinth.Items(4).Visible = True
                seTBPlinth.Items(5).Visible = True
                seTBPlinth.Items(6).Visible = True
                seTBPlinth.Items(7).Visible = True
                seTBPlinth.Items(8).Visible = False
                seTBPlinth.Items(9).Visible = False
                seTBPlinth.Items(10).Visible = True
            ElseIf Mode = 2 Then
                seTBPlinth.Items(0).Visible = False
                seTBPlinth.Items(1).Visible = False
                seTBPlinth.Items(2).Visible = False
                seTBPlinth.Items(3).Visible = False
                seTBPlinth.Items(4).Visible = False
                seTBPlinth.Items(5).Visible = False
                seTBPlinth.Items(6).Visible = False
                seTBPlinth.Items(7).Visible = False
                seTBPlinth.Items(8).Visible = False
                seTBPlinth.Items(9).Visible = False
                seTBPlinth.Items(10).Visible = True
            ElseIf Mode = 3 Then
                seTBPlinth.Items(0).Visible = False
                seTBPlinth.Items(1).Visible = False
                seTBPlinth.Items(2).Visible = False
                seTBPlinth.Items(3).Visible = False
                seTBPlinth.Items(4).Visible = True
                seTBPlinth.Items(5).Visible = True
                seTBPlinth.Items(6).Visible = False
                seTBPlinth.Items(7).Visible = False
                seTBPlinth.Items(8).Visible = True
                seTBPlinth.Items(9).Visible = True
                seTBPlinth.Items(10).Visible = True

            End If

        ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserDesignationId) = seConfigBPAMS.Config_Session.GetConfigValue("AEID") _
        Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserDesignationId) = seConfigBPAMS.Config_Session.GetConfigValue("DYCEID") _
        Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserDesignationId) = seConfigBPAMS.Config_Session.GetConfigValue("ADTPID") _
        Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserDesignationId) = seConfigBPAMS.Config_Session.GetConfigValue("COMID") Then
            ' Third group, matching AEID, DYCEID, ADTPID or COMID. It treats modes 1 and 3 alike,
            ' showing items 0, 1, 2 and 10.
            If Mode = 1 Or Mode = 3 Then
                seTBPlinth.Items(0).Visible = True
                seTBPlinth.Items(1).Visible = True
                seTBPlinth.Items(2).Visible = True
                seTBPlinth.Items(3).Visible = False
                seTBPlinth.Items(4).Visible = False
                seTBPlinth.Items(5).Visible = False
                seTBPlinth.Items(6).Visible = False
                seTBPlinth.Items(7).Visible = False
                seTBPlinth.Items(8).Visible = False
                seTBPlinth.Items(9).Visible = False
                seTBPlinth.Items(10).Visible = True
            ElseIf Mode = 2 Then
                seTBPlinth.Items(0).Visible = False
                seTBPlinth.Items(1).Visible = False
                seTBPlinth.Items(2).Visible = False
                seTBPlinth.Items(3).Visible = False
                seTBPlinth.Items(4).Visible = False
                seTBPlinth.Items(5).Visible = False
                seTBPlinth.Items(6).Visible = False
                seTBPlinth.Items(7).Visible = False
                seTBPlinth.Items(8).Visible = False
                seTBPlinth.Items(9).Visible = False
                seTBPlinth.Items(10).Visible = True
            End If

        End If
        ' Runs after the designation step for every caller, including users who match no group,
        ' and can override it. For example, a BIId user in mode 3 outside PMC ends with items 4,
        ' 5, 9 and 10 visible. Modules other than plinth or occupancy leave item 9's caption
        ' unchanged.
        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.Department) = "PMC" Then
            ' For PMC, item 8 is hidden only in the plinth module, while occupancy keeps what the
            ' designation step chose.
            If sModule.ToLower = "plinth" Then
                seTBPlinth.Items(8).Visible = False
                seTBPlinth.Items(9).Text = "Plinth Certificate"
            ElseIf sModule.ToLower = "occupancy" Then
                seTBPlinth.Items(9).Text = "Occupancy Certificate"
            End If
        Else
            ' Outside PMC, item 8 is always hidden, whatever the module or mode.
            seTBPlinth.Items(8).Visible = False
            If sModule.ToLower = "plinth" Then
                seTBPlinth.Items(9).Text = "Plinth Certificate"
            ElseIf sModule.ToLower = "occupancy" Then
                seTBPlinth.Items(9).Text = "Occupancy Certificate"
            End If
        End If
    End Sub
End Class
