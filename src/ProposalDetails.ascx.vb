' Shows a read-only summary of one building proposal: its number, case type and area or ward. On
' every load, Page_Load reads the organisation code from the session and calls one of five fill
' routines (PMC, TMC_NMC, AMC, HDMC or CMC), after setting any captions that organisation words
' differently. Each routine loads the proposal through getTMCProposalAppendixA with the arguments
' 1 and ProposalId. It then turns location ids into names with VRecordLocation lookups against
' "DataSource". Each routine also sets which of the tbAMC, tbAMC1, tbTMC and tbPMC blocks are
' visible.
Imports RALNETEC.BPAMS
Imports seConfigBPAMS
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports seCommon
Imports CoServer
Imports HRMS.Common

Partial Class ProposalDetails
    Inherits System.Web.UI.UserControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

#End Region

    ''' <summary>
    ''' Read from the "iProposalId" query string key on each access, so every routine call reads it
    ''' again; a non-numeric value makes CInt throw.
    ''' </summary>
    Public ReadOnly Property ProposalId() As Integer
        Get
            ProposalId = CInt(Request.QueryString("iProposalId"))
        End Get
    End Property
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        '
        'CODEGEN: This call is required by the ASP.NET Web Form Designer.
        '
        InitializeComponent()
    End Sub
    'following code activated on Feb,13,2012
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Set before the branch, so the heading is filled even for an organisation code that
        ' matches no branch below; in that case the other labels keep their markup values.
        lblProposalHead.Text = Config_Session.GetConfigValue("BCPNo")
        If (Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "PMC") Then
            PMC()
            lblAreaText.Text = "Area"

        ElseIf (Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "TMC" Or Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "NMC" Or Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "PCMC" Or Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "BHMC" Or Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "KMC" Or Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "BDA") Then
            ' Only PCMC, KMC and BDA rename the sector captions; TMC, NMC and BHMC keep the
            ' captions from the markup.
            If (Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "PCMC") Then
                lbltxtSectorCode.Text = "Village Code"
                lbltxtSectorName.Text = "Village Name"
            ElseIf (Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "KMC") Then
                lbltxtSectorCode.Text = "Ward Code"
                lbltxtSectorName.Text = "Ward Name"
            ElseIf (Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "BDA") Then
                lbltxtSectorCode.Text = "Division Code"
                lbltxtSectorName.Text = "Division Name"
            End If
            ' For BDA this "Area" caption is later replaced by "Village Name" inside TMC_NMC,
            ' because that routine runs after this line.
            lblAreaText.Text = "Area"

            TMC_NMC()
        ElseIf (Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "AMC" Or Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "MIDC") Then
            lblAreaText.Text = "Area"
            AMC()
        ElseIf (Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "HDMC") Then
            ' HDMC fills the area label from a ward-id lookup, so its caption reads "Zone" instead
            ' of "Area".
            lblAreaText.Text = "Zone"
            HDMC()
        ElseIf (Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "CMC") Then
            lblAreaText.Text = "Area"
            CMC()
        End If
    End Sub
    ''' <summary>
    ''' Fills only the proposal number (VPNo), the full case-type name and the area name, and hides
    ''' all five blocks, including tbPMC1.
    ''' </summary>
    Private Sub CMC()


        Dim oCaseProposaldtls As New RALNETEC.BPAMS.ProposalAppendixA '28/01/2009
        oCaseProposaldtls.getTMCProposalAppendixA(1, ProposalId) '28/01/2009
        Dim m_oLoc = New CoServer.VRecordLocation
        ' AreaCode is converted with CLng; a value that is not numeric throws here, before any
        ' block is hidden or any label is filled.
        m_oLoc.GetLocationById(CLng(oCaseProposaldtls.AreaCode), "DataSource")
        Dim sLocName As String = m_oLoc.LocationName
        tbAMC.Visible = False
        tbAMC1.Visible = False
        tbTMC.Visible = False
        tbPMC.Visible = False
        tbPMC1.Visible = False
        Dim oFncommon As fnCommon
        Dim sStatusName As String
        If oCaseProposaldtls IsNot Nothing Then
            With oCaseProposaldtls
                oFncommon = New fnCommon
                ' The case type is stored as text, converted with CInt and passed to
                ' fnCommon.getCaseType, which is asked for the full name.
                sStatusName = CStr(oFncommon.getCaseType(CInt(.CaseType), fnCommon.enCaseNameType.FullName))
            End With
            With oCaseProposaldtls
                lblProposalNo.Text = .VPNo
                lblCaseType.Text = sStatusName
                lblArea.Text = sLocName
            End With
        End If
    End Sub

    ''' <summary>
    ''' Like CMC, but the proposal number falls back through three fields, and tbPMC and tbPMC1 are
    ''' left as the markup sets them.
    ''' </summary>
    Private Sub PMC()
        Dim oCaseProposaldtls As New RALNETEC.BPAMS.ProposalAppendixA '28/01/2009
        oCaseProposaldtls.getTMCProposalAppendixA(1, ProposalId) '28/01/2009

        Dim m_oLoc = New CoServer.VRecordLocation
        m_oLoc.GetLocationById(CLng(oCaseProposaldtls.AreaCode), "DataSource")
        Dim sLocName As String = m_oLoc.LocationName
        tbAMC.Visible = False
        tbAMC1.Visible = False
        tbTMC.Visible = False
        Dim oFncommon As fnCommon
        Dim sStatusName As String
        If Not oCaseProposaldtls Is Nothing Then

            With oCaseProposaldtls
                oFncommon = New fnCommon
                sStatusName = CStr(oFncommon.getCaseType(CInt(.CaseType), fnCommon.enCaseNameType.FullName))
            End With
            ' Trim makes a whitespace-only VPNo count as blank. For example, VPNo "  " with TempNo
            ' "T12" shows "T12".
            With oCaseProposaldtls
                If Trim(.VPNo) = "" Then
                    lblProposalNo.Text = .TempNo
                Else
                    lblProposalNo.Text = .VPNo
                End If

                ' This last fallback overrides the label only when both numbers are blank;
                ' AutoDCRRunKey is then shown.
                If Trim(.TempNo) = "" And Trim(.VPNo) = "" Then
                    lblProposalNo.Text = .AutoDCRRunKey

                End If
                lblCaseType.Text = sStatusName
                lblArea.Text = sLocName

            End With
        End If
    End Sub
    ''' <summary>
    ''' Shared by TMC, NMC, PCMC, BHMC, KMC and BDA; BDA alone gets the tbPMC block, a ward-based
    ''' sector and its own case-type names.
    ''' </summary>
    Private Sub TMC_NMC()
        tbAMC.Visible = False
        tbAMC1.Visible = False
        tbTMC.Visible = True
        tbTMC.Visible = True

        If (Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "BDA") Then
            tbPMC.Visible = True
        Else
            tbPMC.Visible = False
        End If


        Dim oCaseProposaldtls As New RALNETEC.BPAMS.ProposalAppendixA()
        oCaseProposaldtls.getTMCProposalAppendixA(1, ProposalId)

        Dim CaseType As Integer = If(oCaseProposaldtls.CaseType = "", 0, CInt(oCaseProposaldtls.CaseType))
        Dim sCaseName As String

        ' Generic mapping: "1" gives "(New) New", "2" gives "Revised", and empty text gives a
        ' single space. BDA replaces this label further down.
        With oCaseProposaldtls
            If .CaseType = "" Then
                sCaseName = " "
            ElseIf .CaseType = 1 Then
                sCaseName = "(New) New"
            ElseIf .CaseType = 2 Then
                sCaseName = "Revised"
            End If
        End With
        lblCaseType.Text = sCaseName

        ' Unlike PMC there is no AutoDCRRunKey fallback; a blank VPNo always shows TempNo, even if
        ' TempNo is blank too.
        If Not (Trim(oCaseProposaldtls.VPNo) = "") Then
            lblProposalNo.Text = oCaseProposaldtls.VPNo
        Else
            lblProposalNo.Text = oCaseProposaldtls.TempNo
        End If


        Dim moLoc = New CoServer.VRecordLocation

        ' BDA resolves the sector from WardID; the other codes use AreaCode. The short name
        ' becomes the sector code and the full name becomes the sector name.
        If (Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "BDA") Then
            moLoc.GetLocationById(oCaseProposaldtls.WardID, "DataSource")
        Else
            moLoc.GetLocationById(CLng(oCaseProposaldtls.AreaCode), "DataSource")
        End If

        If Not moLoc Is Nothing Then
            lblSectorCode.Text = moLoc.LocationShortName
            lblSectorName.Text = moLoc.LocationName
        End If



        ' The trimmed CaseType text is matched against each CaseTypes member written as text.
        ' Every name except "New Construction" has RevNo added with no separator, so Renewal with
        ' RevNo "2" shows "Renewal/Revalidation2". If nothing matches, the generic name from above
        ' stays.
        If Config_Session.SessionValue(Config_Session.enConfigKeys.OrgCode) = "BDA" Then
            Dim str As String
            str = Trim(oCaseProposaldtls.CaseType)
            If str = CStr(CaseTypes.NewConstruction) Then
                lblCaseType.Text = "New Construction"
            ElseIf str = CStr(CaseTypes.Additional_Alteration) Then
                lblCaseType.Text = "Addition/Alteration" & oCaseProposaldtls.RevNo
            ElseIf str = CStr(CaseTypes.Renewal) Then
                lblCaseType.Text = "Renewal/Revalidation" & oCaseProposaldtls.RevNo
            ElseIf str = CStr(CaseTypes.Compounding) Then
                lblCaseType.Text = "Compounding" & oCaseProposaldtls.RevNo
            ElseIf str = CStr(CaseTypes.Demolition) Then
                lblCaseType.Text = "Demolition" & oCaseProposaldtls.RevNo
            ElseIf str = CStr(CaseTypes.Re_construction) Then
                lblCaseType.Text = "Re-construction" & oCaseProposaldtls.RevNo
            ElseIf str = CStr(CaseTypes.Sub_division) Then
                lblCaseType.Text = "Sub-division of Land" & oCaseProposaldtls.RevNo
            ElseIf str = CStr(CaseTypes.Other) Then
                lblCaseType.Text = "Other" & oCaseProposaldtls.RevNo
            End If

            ' A second lookup by AreaCode fills the area; because the sector lookup above used
            ' WardID, BDA shows both its ward and its village.
            moLoc = New CoServer.VRecordLocation
            moLoc.GetLocationById(CLng(oCaseProposaldtls.AreaCode), "DataSource")
            If Not (moLoc Is Nothing) Then
                lblArea.Text = moLoc.LocationName
                lblAreaText.Text = "Village Name"

            End If
        End If
        oCaseProposaldtls = Nothing
    End Sub
    ''' <summary>
    ''' Hides every block and maps the case types 1 to 5 to names; the ward fields are filled from
    ''' the same area lookup.
    ''' </summary>
    Private Sub AMC()
        tbAMC.Visible = False
        tbAMC1.Visible = False
        tbTMC.Visible = False
        tbTMC.Visible = False
        tbPMC.Visible = False

        Dim oCaseProposaldtls As New RALNETEC.BPAMS.ProposalAppendixA() '28/01/2009
        oCaseProposaldtls.getTMCProposalAppendixA(1, ProposalId) '28/01/2009

        Dim CaseType As Integer = If(oCaseProposaldtls.CaseType = "", 0, CInt(oCaseProposaldtls.CaseType))
        Dim sCaseName As String

        With oCaseProposaldtls

            If .CaseType = "" Then
                sCaseName = " "
            ElseIf .CaseType = 1 Then
                sCaseName = "(New) New"
            ElseIf .CaseType = 2 Then
                sCaseName = "Revised"
            ElseIf .CaseType = 3 Then
                sCaseName = "Resubmitted"
            ElseIf .CaseType = 4 Then
                sCaseName = "Revalidation"
            ElseIf .CaseType = 5 Then
                sCaseName = "Change of Use"
            End If
        End With
        lblCaseType.Text = sCaseName
        With oCaseProposaldtls
            If (Trim(.VPNo) = "") Then
                lblProposalNo.Text = .TempNo
            Else
                lblProposalNo.Text = .VPNo
            End If
        End With


        ' One lookup by AreaCode fills three labels: LocationName is used for both the area and
        ' the ward name, and OfficeCode for the ward code.
        Dim m_oLoc = New CoServer.VRecordLocation
        With oCaseProposaldtls
            m_oLoc.GetLocationById(CLng(.AreaCode), "DataSource")
        End With

        With m_oLoc
            Dim sWardName As String = .LocationName
            Dim sLocName As String = .LocationName
            Dim sWardCode As String = .OfficeCode
            lblArea.Text = sLocName
            lblWardCode.Text = sWardCode
            lblWardName.Text = sWardName
        End With

        oCaseProposaldtls = Nothing
    End Sub

    'This sub written on 04/03/2011
    Private Sub HDMC()
        ' HDMC is the only routine that shows tbAMC and tbAMC1, the blocks that hold the ward code
        ' and ward name.
        tbAMC.Visible = True
        tbAMC1.Visible = True
        tbTMC.Visible = False
        tbTMC.Visible = False

        Dim oCaseProposaldtls As New RALNETEC.BPAMS.ProposalAppendixA() '28/01/2009
        oCaseProposaldtls.getTMCProposalAppendixA(1, ProposalId) '28/01/2009

        Dim CaseType As Integer = If(oCaseProposaldtls.CaseType = "", 0, CInt(oCaseProposaldtls.CaseType))
        Dim sCaseName As String

        With oCaseProposaldtls

            If .CaseType = "" Then
                sCaseName = " "
            ElseIf .CaseType = 1 Then
                sCaseName = "(New) New"
            ElseIf .CaseType = 2 Then
                sCaseName = "Revised"
            ElseIf .CaseType = 3 Then
                sCaseName = "Resubmitted"
            ElseIf .CaseType = 4 Then
                sCaseName = "Revalidation"
            ElseIf .CaseType = 5 Then
                sCaseName = "Change of Use"
            End If
        End With
        lblCaseType.Text = sCaseName
        With oCaseProposaldtls
            ' Only VPNo is shown here, with no TempNo fallback, so a proposal that has no VP
            ' number shows an empty label.
            lblProposalNo.Text = .VPNo
        End With


        ' Two lookups are made: AreaCode supplies the ward name and office code, and WardID
        ' supplies the text shown under the "Zone" caption.
        Dim m_oLoc = New CoServer.VRecordLocation
        With oCaseProposaldtls
            m_oLoc.GetLocationById(CLng(.AreaCode), "DataSource")
        End With

        Dim sWardName As String
        Dim sLocName As String
        Dim sWardCode As String
        With m_oLoc
            sWardName = .LocationName
            sLocName = .LocationName
            sWardCode = .OfficeCode

        End With
        ' The ward values were copied into locals above, so a new VRecordLocation can be created
        ' for the WardID lookup without losing them.
        m_oLoc = Nothing
        m_oLoc = New CoServer.VRecordLocation
        With oCaseProposaldtls
            m_oLoc.GetLocationById(.WardID, "DataSource")
        End With
        ' The area label shows the WardID location's name, while the ward labels show the AreaCode
        ' location's values; changing the order of the two lookups would swap what these labels
        ' show.
        lblArea.Text = m_oLoc.LocationName
        lblWardCode.Text = sWardCode
        lblWardName.Text = sWardName

        oCaseProposaldtls = Nothing
    End Sub
End Class
