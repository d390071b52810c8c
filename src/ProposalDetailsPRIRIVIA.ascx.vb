' Reads the current proposal key from session on load and fills this control's labels with that
' proposal's appendix data. It resolves two location IDs to names through separate lookups and
' shows fallback values where a number field is blank.
Imports RALNETEC.BPAMS
Imports CoServer
Imports seConfigBPAMS

Public Class ProposalDetailsPRIRIVIA
    Inherits System.Web.UI.UserControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

    Public ProposalID As Long

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs on every request, including postbacks, so the labels are always refilled from the
    ''' session key.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ProposalID = Config_Session.SessionValue(Config_Session.enConfigKeys.ProposalKey)
        fillDetails(ProposalID)

    End Sub

    ''' <summary>
    ''' Loads the appendix record first, because the two location lookups need its AreaCode and
    ''' WardID.
    ''' </summary>
    Public Sub fillDetails(ByVal piProposalID As Integer)
        Dim ocProposalAppendixA As New ProposalAppendixA
        Dim loLocationMaster As VRecordLocation
        Dim lsWardName, lsZoneName As String
        Dim foCommon As fnCommon

        ocProposalAppendixA.getCALRERAProposalAppendixA(1, piProposalID)
        loLocationMaster = New VRecordLocation
        foCommon = New fnCommon
        ' The name found for AreaCode goes to the ward label, and the name for WardID goes to the
        ' zone label.
        loLocationMaster.GetLocationById(ocProposalAppendixA.AreaCode, "DataSource")
        lsWardName = loLocationMaster.LocationName
        loLocationMaster = Nothing
        ' Uses a fresh object for the second lookup, so LocationName can only come from the WardID
        ' query.
        loLocationMaster = New VRecordLocation
        loLocationMaster.GetLocationById(ocProposalAppendixA.WardID, "DataSource")
        lsZoneName = loLocationMaster.LocationName
        With ocProposalAppendixA


            ' A blank or whitespace-only VPNo falls back to TempNo.
            If Trim(.VPNo) = "" Then
                Me.lblProposalNo.Text = .TempNo
            Else

                Me.lblProposalNo.Text = .VPNo

            End If
            Me.lblDate.Text = foCommon.convertdate(.ProposalDate)
            Me.lblWardName.Text = lsWardName
            Me.lblArchitectNm.Text = .ArchitectTypeName
            Me.lblTitle.Text = .Title
            Me.lblSurveyNo.Text = .PlotNo
            Me.lblRoadStreet.Text = .HissaNo
            Me.lblGutNo.Text = .GutNo
            Me.lblVillageNm.Text = .TikaNo
            Me.lblZone.Text = lsZoneName
            Me.lblCTSNo.Text = .CTSNo
            ' Shows the first non-blank value, trimmed, in order FinalPlotNo then CTSNo, else "-";
            ' for example FinalPlotNo " " and CTSNo "12" give "12".
            If Trim(.FinalPlotNo) <> "" Then
                Me.lblCSNo.Text = Trim(.FinalPlotNo)
            ElseIf Trim(.CTSNo) <> "" Then
                Me.lblCSNo.Text = Trim(.CTSNo)
            Else
                Me.lblCSNo.Text = "-"
            End If
            Me.lblTPScheme.Text = Trim(.PahAddress)

        End With
    End Sub

End Class
