Imports System
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports seConfigBPAMS

Partial Public Class challan_Finalization
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Query string values convert implicitly to Integer, so a missing parameter reads as 0 and a
    ''' non-numeric one throws an InvalidCastException.
    ''' </summary>
    Public ReadOnly Property Proposalid() As Integer
        Get
            Return Request.QueryString("iID")
        End Get
    End Property
    Public ReadOnly Property ChallanID() As Integer
        Get
            Return Request.QueryString("iChallanId")
        End Get
    End Property

    Public ReadOnly Property piMode() As Integer
        Get
            Return Request.QueryString("iMode")
        End Get
    End Property

    ''' <summary>
    ''' This selects where getChallanAmount takes the challan ID from, and a missing iVal counts as
    ''' 0.
    ''' </summary>
    Public ReadOnly Property flag() As Integer
        Get
            Return Request.QueryString("iVal")
        End Get
    End Property

    Public ReadOnly Property challantype() As String
        Get
            Return Request.QueryString("challantype")
        End Get
    End Property
    ''' <summary>
    ''' IniPage runs on every request, while the amount lookup and client path run only on the first
    ''' load.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Web.Config.IniPage(Me.Page, "")
        If Not IsPostBack Then
            getChallanAmount()
            Me.hidClientPath.Text = BPAMSCommon.getClientPath("challan_Finalization.aspx", 11, 0)
        End If
    End Sub

    ''' <summary>
    ''' Resolves the challan ID and type, stores the ID in hidChallanId, and shows the amount from
    ''' the first table of the lookup in lblAmount.
    ''' </summary>
    Private Sub getChallanAmount()
        Dim Dt As New DataTable
        Dim lngChallanID As Long, i As Integer
        Dim objChallan As New RALNETEC.BPAMS.B_ProposalChallans
        Dim intChallanType As Integer

        ' Only flag 1 uses the iChallanId query value, while 0 and any other value use the session
        ' "challanid".
        If flag = 0 Then
            lngChallanID = Session("challanid")
        ElseIf flag = 1 Then
            lngChallanID = ChallanID
        Else
            lngChallanID = Session("challanid")
        End If
        ' "general" is matched case-sensitively but the others are lowercased first, so "Reg"
        ' gives ReissueChallan while "General" falls through to -1.
        If Trim(Me.challantype) = "general" Then
            intChallanType = RALNETEC.BPAMS.clsEnums.enChallanType.GeneralChallan
        ElseIf LCase(Trim(Me.challantype)) = "reg" Then
            intChallanType = RALNETEC.BPAMS.clsEnums.enChallanType.ReissueChallan
        ElseIf LCase(Trim(Me.challantype)) = "cancellation" Then
            intChallanType = RALNETEC.BPAMS.clsEnums.enChallanType.CancellationChallan
        Else
            intChallanType = -1
        End If


        hidChallanId.Text = lngChallanID

        Dt = objChallan.GetChallanByChallanID(CInt(lngChallanID), intChallanType, "ALL", -1, "", System.Windows.Forms.SortOrder.Ascending).Tables(0)
        If Not Dt Is Nothing And Dt.Rows.Count > 0 Then
            ' With several rows the label keeps the last row's TotalAmountByAuthority, and with no
            ' rows it is left unchanged.
            For i = 0 To Dt.Rows.Count - 1
                Me.lblAmount.Text = Dt.Rows(i)("TotalAmountByAuthority")
            Next
        End If
        Dt = Nothing
        objChallan = Nothing
    End Sub

End Class
