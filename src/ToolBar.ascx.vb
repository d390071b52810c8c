' Controls which toolbar items, captions and click actions appear on a proposal-processing page,
' across the toolbars seTBArchitect, seTB, seTB1, seTB2 and tbsurveyor and the table rows around
' them. Page_Load and each toolbar-setting Sub first load a ProposalAppendixA record keyed by the
' "iID" query-string value, passing first argument 1 for the surveyor designation and 2 for
' everyone else. They then read the record's case type, case track, status or stage. The session's
' designation id, compared with named configuration values, and the "mode" query-string value
' choose a branch of item-by-item Visible assignments in which later writes override earlier ones.
' Page_Load and the public Set methods write some of the same flags, so for those the call that
' runs last wins. Toolbar items are addressed only by position, so every index depends on the item
' order declared in the markup.
Imports System.Web.UI.WebControls
Imports ralnetecControls
Imports RALNETEC.BPAMS
Partial Public Class UCToolBar
    Inherits System.Web.UI.UserControl

    ''' <summary>
    ''' Runs on the control's Init event, before any Load handler, and only forwards to
    ''' InitializeComponent, whose body is empty.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Parsed again from the "mode" query-string key on every read. CType on the string uses Visual
    ''' Basic numeric conversion, so an absent key gives 0 and non-numeric text throws an
    ''' InvalidCastException. The Set methods branch on the values 1, 2, 3, 6, 9, 11 and 12.
    ''' </summary>
    Public ReadOnly Property Mode() As Integer
        Get
            Return CType(Request.QueryString("mode"), Integer)
        End Get
    End Property
    ''' <summary>
    ''' Supplies the record key when the session designation is not the surveyor one, paired with
    ''' first argument 2.
    ''' </summary>
    Public ReadOnly Property MessageId() As Integer
        Get
            ' Reads the same "iID" key as ProposalID, so both properties always return the same
            ' number. Which record it picks out depends on the first argument passed to
            ' getCALRERAProposalAppendixA.
            Return CType(Request.QueryString("iID"), Integer)
        End Get
    End Property
    ''' <summary>
    ''' Supplies the record key only when the session designation equals the "surveyorID"
    ''' configuration value, paired with first argument 1. The same conversion rules as Mode apply
    ''' to the "iID" key.
    ''' </summary>
    Public ReadOnly Property ProposalID() As Integer
        Get
            Return CType(Request.QueryString("iID"), Integer)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Handles every Load of the control, postbacks included. It copies the session's access rights
    ''' and icon folder onto each of the five toolbars, then switches between the architect layout
    ''' (trArch1–trArch3 with seTBArchitect) and the general layout (row1–row6 and
    ''' toolbar1–toolbar3). In ASP.NET a page's own Load event fires before a child user control's
    ''' Load. Set-method calls made from the host page's Load handler are therefore followed by this
    ''' method, which reassigns the row and trArch flags.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Every toolbar gets the same access-right value and an "icons" folder under the
        ' configured image path. The two parts are joined by plain concatenation, so the
        ' configured ImagePath must already end with its separator for the result to name a
        ' subfolder.
        seTBArchitect.AccessRight = seConfigBPAMS.Config_Session.AccessRights
        seTBArchitect.ImagePath = seConfigBPAMS.Config_Session.ImagePath & "icons"

        seTB.AccessRight = seConfigBPAMS.Config_Session.AccessRights
        seTB.ImagePath = seConfigBPAMS.Config_Session.ImagePath & "icons"

        seTB1.AccessRight = seConfigBPAMS.Config_Session.AccessRights
        seTB1.ImagePath = seConfigBPAMS.Config_Session.ImagePath & "icons"

        seTB2.AccessRight = seConfigBPAMS.Config_Session.AccessRights
        seTB2.ImagePath = seConfigBPAMS.Config_Session.ImagePath & "icons"

        tbsurveyor.AccessRight = seConfigBPAMS.Config_Session.AccessRights
        tbsurveyor.ImagePath = seConfigBPAMS.Config_Session.ImagePath & "icons"

        ' Loads the record the toolbars describe. MessageId and ProposalID read the same "iID"
        ' value, so between the two calls only the first argument (1 for the surveyor designation,
        ' 2 for all others) differs.
        Dim acase As New RALNETEC.BPAMS.ProposalAppendixA

        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("surveyorID") Then
            acase.getCALRERAProposalAppendixA(1, ProposalID)
        Else
            acase.getCALRERAProposalAppendixA(2, MessageId)
        End If
        ' CaseType is trimmed into a String, and the comparisons below with integer literals
        ' convert it to a number. A non-numeric case type therefore throws an InvalidCastException
        ' instead of reaching the Else branch.
        Dim caseType As String = Trim(acase.CaseType)


        '---Handling when Architect/License Engineer/Structural Engineer Login
        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID") Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("LicenseEngineer") Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("StructuralEngineer") Then
            ' The ArchitectID, LicenseEngineer and StructuralEngineer designations share this
            ' branch. VB's Or evaluates every operand, so all three configuration lookups run even
            ' after one matches. Case types 1, 2, 4 and 8 here, and 3 in the next branch, end with
            ' the same pattern: items 0, 1 and 6 shown and 2 to 5 hidden. Every other type also
            ' shows items 4 and 5.
            If caseType = 1 Or caseType = 2 Or caseType = 4 Or caseType = 8 Then
                seTBArchitect.Items(0).Visible = True 'Send for Digital Signature
                seTBArchitect.Items(1).Visible = True 'Revert to Initiator
                seTBArchitect.Items(2).Visible = False 'Create Profroma Invoice
                seTBArchitect.Items(3).Visible = False 'Receipt
                seTBArchitect.Items(4).Visible = False 'Receipt Application
                seTBArchitect.Items(5).Visible = False 'Other Details
                seTBArchitect.Items(6).Visible = True 'View Proposal
            ElseIf caseType = 3 Then 'Erection
                seTBArchitect.Items(0).Visible = True
                seTBArchitect.Items(1).Visible = True
                seTBArchitect.Items(2).Visible = False
                seTBArchitect.Items(3).Visible = False
                seTBArchitect.Items(4).Visible = False
                seTBArchitect.Items(5).Visible = False
                seTBArchitect.Items(6).Visible = True
            Else
                seTBArchitect.Items(0).Visible = True 'Send for Digital Signature
                seTBArchitect.Items(1).Visible = True 'Revert to Initiator
                seTBArchitect.Items(2).Visible = False 'Create Profroma Invoice
                seTBArchitect.Items(3).Visible = False 'Receipt
                seTBArchitect.Items(4).Visible = True 'Receipt Application
                seTBArchitect.Items(5).Visible = True 'Other Details
                seTBArchitect.Items(6).Visible = True 'View Proposal
            End If
            ' This second test overrides item 4 from the block above, so item 4 ends visible only
            ' for case types 1, 5, 6 and 7. Example: case type 1 hides item 4 in the first block
            ' and shows it again here. Case type 9 shows it in the Else block and hides it here,
            ' so of the two Else-only items only item 5 stays shown.
            If caseType = 1 Or caseType = 5 Or caseType = 6 Or caseType = 7 Then 'Change of Use,Addition and Alteration,Amalgamation
                seTBArchitect.Items(4).Visible = True 'receipt application
            Else
                seTBArchitect.Items(4).Visible = False 'receipt application
            End If
            ' Architect-group users see only the trArch rows, and the general rows and the
            ' toolbar1–toolbar3 containers are hidden. The Else branch reverses all twelve of
            ' these flags for every other designation.
            trArch1.Visible = True
            trArch2.Visible = True
            trArch3.Visible = True
            row1.Visible = False
            row2.Visible = False
            toolbar1.Visible = False
            row3.Visible = False
            row4.Visible = False
            toolbar2.Visible = False
            row5.Visible = False
            row6.Visible = False
            toolbar3.Visible = False
        Else
            trArch1.Visible = False
            trArch2.Visible = False
            trArch3.Visible = False
            row1.Visible = True
            row2.Visible = True
            toolbar1.Visible = True
            row3.Visible = True
            row4.Visible = True
            toolbar2.Visible = True
            row5.Visible = True
            row6.Visible = True
            toolbar3.Visible = True
        End If
    End Sub

    'To handle the tool bar for surveyor
    Public Sub SetToolbarsurveyorAccToDesig()
        ' Hides seTB, seTB1, seTB2, seTBArchitect, the trArch rows and row1–row6, but not
        ' toolbar1–toolbar3 or tbsurveyor itself. tbsurveyor stays as its markup or an earlier
        ' call left it. The row and trArch flags set here hold only if this runs after Page_Load,
        ' which assigns them again.
        seTB.Visible = False
        seTB1.Visible = False
        seTB2.Visible = False
        seTBArchitect.Visible = False
        trArch1.Visible = False
        trArch2.Visible = False
        trArch3.Visible = False
        row1.Visible = False
        row2.Visible = False
        row3.Visible = False
        row4.Visible = False
        row5.Visible = False
        row6.Visible = False
        ' Same record lookup as Page_Load: surveyor sessions pass first argument 1 and all others
        ' 2, both with the "iID" value.
        Dim acase As New RALNETEC.BPAMS.ProposalAppendixA
        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("surveyorID") Then
            acase.getCALRERAProposalAppendixA(1, ProposalID)
        Else
            acase.getCALRERAProposalAppendixA(2, MessageId)
        End If

        'CurrentStage=0: survey/operative letter not created yet
        If acase.CurrentStage = 0 Then
            ' Stage 0 shows all three surveyor items, and stage 3 shows items 0 and 2 and hides
            ' item 1. Any other stage leaves the three items as they were, whether visible or not.
            tbsurveyor.Items(0).Visible = True
            tbsurveyor.Items(1).Visible = True
            tbsurveyor.Items(2).Visible = True
        ElseIf acase.CurrentStage = 3 Then
            tbsurveyor.Items(0).Visible = True
            tbsurveyor.Items(1).Visible = False
            tbsurveyor.Items(2).Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Sets seTB, seTB1 and seTB2 items in three passes: a fixed reset, a branch on Mode and then
    ''' on designation (with case type, case track and stage inside), and a final override on
    ''' ProposalStatus that runs for every Mode. An item's final state is the last write along the
    ''' path taken. The status pass can re-show items a Mode branch hid, but it never makes a hidden
    ''' toolbar container visible again, so items it shows inside a hidden seTB1 stay unseen.
    ''' </summary>
    Public Sub SetToolbarOptionsAccToDesig()
        '---Handling users on the basis of their designation
        Dim acase As New RALNETEC.BPAMS.ProposalAppendixA
        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("surveyorID") Then
            acase.getCALRERAProposalAppendixA(1, ProposalID)
        Else
            acase.getCALRERAProposalAppendixA(2, MessageId)
        End If

        Dim caseTrack = Trim(acase.CaseTrack)
        Dim plotarea = acase.PlotArea
        ' ProposalStatus is trimmed to a String, and the later status = 2, 3 and 5 tests convert
        ' it to a number, so a non-numeric status throws an InvalidCastException. stage decides
        ' the Mode 12 caption for the AEId group.
        Dim status = Trim(acase.ProposalStatus)
        Dim stage = acase.CurrentStage
        ' Reset for this method: seTB item 3 and seTB2 items 2, 9, 10 and 11 start hidden, and
        ' tbsurveyor is hidden unless the surveyor branch shows it again. Within this method seTB2
        ' items 2 and 9 are never shown again, while items 3, 10 and 11 return only in named cases
        ' below.
        seTB.Items(3).Visible = False
        seTB2.Items(9).Visible = False
        seTB2.Items(2).Visible = False
        seTB2.Items(10).Visible = False
        seTB2.Items(11).Visible = False
        tbsurveyor.Visible = False
        ' Modes 1, 3 and 12 share one designation dispatch. Inside it the BIId and AEId groups
        ' split Mode 1 from Modes 3 and 12 further. After the dispatch a common step adjusts seTB
        ' item 2.
        If Mode = 1 Or Mode = 3 Or Mode = 12 Then
            ' The singlewin and DPsinglewin designations start with seTB item 1 and seTB1 items 3,
            ' 4 and 7 shown, and seTB2 items 0, 1 and 3 to 8 hidden. The two case-type blocks
            ' below then add or remove items.
            If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("singlewin") Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("DPsinglewin") Then
                seTB.Items(1).Visible = True
                seTB1.Items(0).Visible = False
                seTB1.Items(10).Visible = False
                seTB1.Items(3).Visible = True
                seTB1.Items(4).Visible = True
                seTB1.Items(7).Visible = True
                seTB1.Items(2).Visible = False
                seTB1.Items(5).Visible = False
                seTB2.Items(0).Visible = False
                seTB2.Items(1).Visible = False
                seTB2.Items(3).Visible = False
                seTB2.Items(4).Visible = False
                seTB2.Items(5).Visible = False
                seTB2.Items(6).Visible = False
                seTB2.Items(7).Visible = False
                seTB2.Items(8).Visible = False
                With acase
                    ' Both If blocks run in sequence, so case types 7 and 8 take the first branch
                    ' here and the ElseIf of the second block. Example: type 7 shows seTB1 items 6
                    ' and 0, then the second block hides seTB1 items 1, 8 and 9 and the whole
                    ' seTB2.
                    If .CaseType = 1 Or .CaseType = 5 Or .CaseType = 6 Or .CaseType = 7 Or .CaseType = 8 Or .CaseType = 9 Then
                        seTB1.Items(6).Visible = True
                        seTB1.Items(0).Visible = True
                        seTB1.Items(8).Visible = False
                    ElseIf .CaseType = 2 Or .CaseType = 3 Or .CaseType = 10 Or .CaseType = 4 Then
                        seTB2.Visible = False
                        seTB1.Items(6).Visible = False
                        seTB1.Items(1).Visible = False
                        seTB1.Items(9).Visible = False
                    End If
                    ' Types 1, 5, 6 and 9 show seTB1 item 9 and seTB2 item 1. Type 6 is caught by
                    ' this first branch before the ElseIf.
                    If .CaseType = 1 Or .CaseType = 5 Or .CaseType = 6 Or .CaseType = 9 Then
                        seTB1.Items(9).Visible = True
                        seTB2.Items(1).Visible = True
                    ElseIf .CaseType = 2 Or .CaseType = 3 Or .CaseType = 4 Or .CaseType = 6 Or .CaseType = 7 Or .CaseType = 8 Or .CaseType = 10 Then
                        seTB1.Items(1).Visible = False
                        seTB1.Items(8).Visible = False
                        seTB1.Items(9).Visible = False
                        seTB2.Visible = False
                    End If
                End With
            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("BIId") Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("DPBI") Then
                seTB1.Items(0).Visible = False
                seTB1.Items(10).Visible = False
                seTB1.Items(6).Visible = False
                seTB1.Items(7).Visible = False
                seTB2.Items(4).Visible = True
                seTB2.Items(8).Visible = False
                ' Mode 1 base for this group: seTB1 keeps item 2 and drops items 3, 4 and 5. seTB2
                ' item 6 and seTB item 3 are hidden.
                If Mode = 1 Then
                    seTB1.Items(3).Visible = False
                    seTB1.Items(4).Visible = False
                    seTB1.Items(2).Visible = True
                    seTB1.Items(5).Visible = False
                    seTB2.Items(6).Visible = False
                    seTB.Items(3).Visible = False
                    With acase
                        ' Trace for case type 2 through the blocks below. This block hides seTB1
                        ' item 7 and shows seTB1 item 5 and seTB2 item 4. The next block hides
                        ' seTB1 item 8 and shows seTB2 item 1, and the Appendix-A block shows
                        ' seTB2 item 0. The result is seTB1 items 2 and 5 and seTB2 items 0, 1 and
                        ' 4 visible.
                        If .CaseType = 1 Or .CaseType = 5 Or .CaseType = 6 Or .CaseType = 9 Then
                            seTB1.Items(1).Visible = True
                            seTB1.Items(2).Visible = True
                        ElseIf .CaseType = 2 Or .CaseType = 8 Or .CaseType = 4 Then
                            seTB1.Items(7).Visible = False
                            seTB1.Items(5).Visible = True
                            seTB2.Items(4).Visible = True
                        ElseIf .CaseType = 3 Or .CaseType = 10 Or .CaseType = 7 Then
                            seTB1.Items(2).Visible = False
                            seTB1.Items(9).Visible = False
                            seTB2.Items(0).Visible = False
                            seTB2.Items(3).Visible = False
                            seTB2.Items(4).Visible = False
                        End If
                        ' Type 10 falls into the last branch of the block above but the first
                        ' branch here, so it ends with seTB1 item 9 and seTB2 items 1 and 4 shown.
                        ' The erection block below then hides both toolbars for it anyway.
                        If .CaseType = 1 Or .CaseType = 5 Or .CaseType = 6 Or .CaseType = 10 Then
                            seTB1.Items(9).Visible = True
                            seTB2.Items(1).Visible = True
                            seTB2.Items(3).Visible = False
                            seTB2.Items(4).Visible = True
                            seTB2.Items(6).Visible = False
                        ElseIf .CaseType = 9 Then
                            seTB1.Items(8).Visible = False
                            seTB2.Items(1).Visible = False
                        ElseIf .CaseType = 3 Or .CaseType = 7 Or .CaseType = 4 Or .CaseType = 8 Or .CaseType = 2 Or .CaseType = 10 Then
                            seTB1.Items(8).Visible = False
                            seTB2.Items(1).Visible = True
                        End If
                        '---For Preparation/View Appendix-A
                        If .CaseType = 1 Or .CaseType = 2 Or .CaseType = 4 Or .CaseType = 8 Then
                            seTB2.Items(0).Visible = True
                        Else
                            seTB2.Items(0).Visible = False
                        End If
                        '---To handle other option for Erection
                        If Trim(.CaseType) = "3" Or Trim(.CaseType) = "10" Then
                            ' For case types 3 and 10, seTB1, seTB2 and rows 3 to 6 are hidden
                            ' wholesale. The item flags set above stay as written but cannot be
                            ' seen while their container is hidden.
                            seTB1.Visible = False
                            seTB2.Visible = False
                            row3.Visible = False
                            row4.Visible = False
                            row5.Visible = False
                            row6.Visible = False
                        End If
                        '---To handle surveyor case decline case(Surveyor->Architect/Licence Engg/Structural Engg)
                        If caseTrack = "OC" Then
                            ' Case track "OC" overrides the case-type results of this branch: seTB
                            ' is shown, seTB1 keeps only item 1 and seTB2 only item 5. It does not
                            ' set seTB1 or seTB2 visible, so for types 3 and 10 those toolbars
                            ' stay hidden from the erection block.
                            seTB.Visible = True
                            seTB1.Items(1).Visible = True
                            seTB1.Items(0).Visible = False
                            seTB1.Items(2).Visible = False
                            seTB1.Items(3).Visible = False
                            seTB1.Items(4).Visible = False
                            seTB1.Items(5).Visible = False
                            seTB1.Items(6).Visible = False
                            seTB1.Items(7).Visible = False
                            seTB1.Items(8).Visible = False
                            seTB1.Items(9).Visible = False
                            seTB1.Items(10).Visible = False

                            seTB2.Items(0).Visible = False
                            seTB2.Items(1).Visible = False
                            seTB2.Items(3).Visible = False
                            seTB2.Items(4).Visible = False
                            seTB2.Items(5).Visible = True
                            seTB2.Items(6).Visible = False
                            seTB2.Items(7).Visible = False
                            seTB2.Items(8).Visible = False
                        End If
                        '----For Change Of Use
                        If Trim(.CaseType) = "5" Or Trim(.CaseType) = "6" Or Trim(.CaseType) = "7" Or Trim(.CaseType) = "9" Then
                            ' This runs after the OC block, which has already hidden item 4, so
                            ' for "OC" records it changes nothing.
                            seTB2.Items(4).Visible = False
                        End If

                    End With

                ElseIf Mode = 3 Or Mode = 12 Then  'If imode=3 or inbox
                    ' Mode 3 hides seTB item 0 and shows seTB2 items 8 and 11; item 11 is
                    ' otherwise hidden by the reset. Mode 12 shows seTB item 0 relabelled "Send
                    ' for Digital Signatures" together with seTB item 3.
                    If Mode = 3 Then 'From Inbox i.e. imode=3
                        seTB.Items(0).Visible = False
                        seTB2.Items(8).Visible = True
                        seTB2.Items(11).Visible = True
                        seTB1.Items(3).Visible = True
                        seTB1.Items(4).Visible = True
                    Else
                        seTB.Items(0).Visible = True
                        seTB2.Items(8).Visible = False
                        seTB1.Items(3).Visible = True
                        seTB1.Items(4).Visible = True
                        seTB.Items(0).Text = "Send for Digital Signatures"
                        seTB.Items(0).ToolTip = "Send for Digital Signatures"
                        seTB.Items(3).Visible = True
                        With acase
                            ' In Mode 12 only, case types 3 and 10 also lose seTB1 item 1 and the
                            ' whole seTB2.
                            If Trim(.CaseType) = "3" Or Trim(.CaseType) = "10" Then
                                seTB1.Items(1).Visible = False
                                seTB2.Visible = False
                            End If
                        End With
                    End If
                    ' Shared by Modes 3 and 12. seTB1 item 10 is set visible and then hidden a few
                    ' lines down, so it ends hidden. seTB item 2 hidden here is shown again for
                    ' Mode 3 by the step after the designation dispatch, so it ends visible in
                    ' Mode 3 and hidden in Mode 12.
                    seTB.Items(1).Visible = False
                    seTB.Items(2).Visible = False
                    seTB1.Items(10).Visible = True
                    seTB1.Items(7).Visible = False
                    seTB1.Items(8).Visible = False
                    seTB1.Items(2).Visible = False
                    seTB1.Items(5).Visible = True
                    seTB1.Items(10).Visible = False
                    seTB2.Items(0).Visible = False
                    seTB2.Items(6).Visible = False
                    seTB2.Items(4).Visible = True
                    seTB2.Items(5).Visible = False
                    seTB2.Items(7).Visible = False
                    With acase
                        ' Types 1, 5, 6 and 9 keep seTB2 item 1. The listed other types swap it
                        ' for seTB2 item 5 and lose seTB1 items 8 and 9.
                        If .CaseType = 1 Or .CaseType = 5 Or .CaseType = 6 Or .CaseType = 9 Then
                            seTB2.Items(1).Visible = True
                        ElseIf .CaseType = 2 Or .CaseType = 10 Or .CaseType = 3 Or .CaseType = 7 Or .CaseType = 4 Or .CaseType = 8 Then
                            seTB1.Items(8).Visible = False
                            seTB1.Items(9).Visible = False
                            seTB2.Items(1).Visible = False
                            seTB2.Items(5).Visible = True
                        End If
                        ' Types 5, 6, 7 and 9 end without seTB2 item 4, which the lines above had
                        ' shown for both modes.
                        If Trim(.CaseType) = "5" Or Trim(.CaseType) = "6" Or Trim(.CaseType) = "7" Or Trim(.CaseType) = "9" Then
                            seTB2.Items(4).Visible = False
                        End If
                    End With

                End If
            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("AEId") Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("DPAE") Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("DPDYCE") Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("DPCE") Then
                ' The AEId, DPAE, DPDYCE and DPCE designations get seTB shown, with seTB1 reduced
                ' to items 1 and 9 and seTB2 to items 1 and 5. Types 2, 3, 4, 7, 8 and 10 then
                ' lose seTB1 item 9 and seTB2 item 1.
                seTB.Visible = True
                seTB1.Items(0).Visible = False
                seTB1.Items(1).Visible = True
                seTB1.Items(2).Visible = False
                seTB1.Items(3).Visible = False
                seTB1.Items(4).Visible = False
                seTB1.Items(5).Visible = False
                seTB1.Items(6).Visible = False
                seTB1.Items(7).Visible = False
                seTB1.Items(8).Visible = False
                seTB1.Items(9).Visible = True
                seTB1.Items(10).Visible = False

                seTB2.Items(0).Visible = False
                seTB2.Items(1).Visible = True
                seTB2.Items(3).Visible = False
                seTB2.Items(4).Visible = False
                seTB2.Items(5).Visible = True
                seTB2.Items(6).Visible = False
                seTB2.Items(7).Visible = False
                seTB2.Items(8).Visible = False

                With acase
                    ' Types 1, 5, 6 and 9 keep the layout just set. The empty branch only keeps
                    ' them from reaching the ElseIf.
                    If .CaseType = 1 Or .CaseType = 5 Or .CaseType = 6 Or .CaseType = 9 Then

                    ElseIf .CaseType = 2 Or .CaseType = 3 Or .CaseType = 4 Or .CaseType = 7 Or .CaseType = 8 Or .CaseType = 10 Then
                        seTB1.Items(9).Visible = False
                        seTB2.Items(1).Visible = False
                    End If
                End With
                If Mode = 1 Then 'Process New
                    ' In Mode 1, types 3 and 10 lose seTB1, seTB2 and rows 3 to 6, as in the BIId
                    ' branch.
                    If Trim(acase.CaseType) = "3" Or Trim(acase.CaseType) = "10" Then
                        seTB1.Visible = False
                        seTB2.Visible = False
                        row3.Visible = False
                        row4.Visible = False
                        row5.Visible = False
                        row6.Visible = False
                    End If
                ElseIf Mode = 3 Then
                    ' Item 0 is hidden and then shown again, so Mode 3 ends with item 0 visible
                    ' and captioned "Send For CC", item 1 hidden and item 3 hidden.
                    seTB.Items(0).Visible = False
                    seTB.Items(1).Visible = False
                    seTB.Items(0).Visible = True
                    seTB.Items(0).Text = "Send For CC"
                    seTB.Items(0).ToolTip = "Send For CC"
                    seTB.Items(3).Visible = False

                ElseIf Mode = 12 Then
                    seTB.Items(0).Visible = True
                    seTB2.Items(8).Visible = False
                    seTB.Items(1).Visible = False
                    seTB.Items(2).Visible = False
                    If Trim(acase.CaseType) = "3" Or Trim(acase.CaseType) = "10" Then
                        seTB1.Visible = False
                        seTB2.Visible = False
                    End If
                    ' Stage 2 relabels item 0 and shows item 3. Any other stage hides item 3 and
                    ' leaves item 0's caption as the markup or earlier code set it.
                    If stage = 2 Then
                        seTB.Items(0).Text = "Send for Digital Signatures"
                        seTB.Items(0).ToolTip = "Send for Digital Signatures"
                        seTB.Items(3).Visible = True
                    Else
                        seTB.Items(3).Visible = False
                    End If
                End If
                ' Applies to all three modes of this group after the Mode split, so types 5, 6, 7
                ' and 9 never keep seTB2 item 4.
                If Trim(acase.CaseType) = "5" Or Trim(acase.CaseType) = "6" Or Trim(acase.CaseType) = "7" Or Trim(acase.CaseType) = "9" Then
                    seTB2.Items(4).Visible = False
                End If
            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID") Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("LicenseEngineer") Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("StructuralEngineer") Then

                ' The ArchitectID, LicenseEngineer and StructuralEngineer designations in Modes 1,
                ' 3 and 12 get seTB items 0 and 2 and seTB1 items 5 and 8. This branch touches
                ' seTBArchitect only for type 3 in Mode 1.
                seTB.Items(0).Visible = True
                seTB.Items(1).Visible = False
                seTB.Items(2).Visible = True
                seTB.Items(4).Visible = False
                seTB1.Items(0).Visible = False
                seTB1.Items(9).Visible = False
                seTB1.Items(10).Visible = False
                seTB1.Items(3).Visible = False
                seTB1.Items(4).Visible = False
                seTB1.Items(6).Visible = False
                seTB1.Items(7).Visible = False
                seTB1.Items(2).Visible = False
                seTB1.Items(5).Visible = True
                seTB1.Items(8).Visible = True

                seTB2.Items(1).Visible = False
                seTB2.Items(6).Visible = False
                seTB2.Items(4).Visible = False
                seTB2.Items(8).Visible = False

                If Mode = 1 Then
                    ' Hides seTBArchitect items 4 and 5 for case type 3, the same result Page_Load
                    ' gives that type, so the outcome holds whichever of the two runs later.
                    If Trim(acase.CaseType) = "3" Then
                        seTBArchitect.Items(4).Visible = False
                        seTBArchitect.Items(5).Visible = False
                    End If
                End If
            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("DE") Then
                ' The DE designation gets seTB1 items 1 and 9 and seTB2 items 1, 3 and 4, with
                ' every other listed item hidden. Mode 12 additionally hides seTB items 1, 2 and
                ' 3.
                seTB1.Items(0).Visible = False
                seTB1.Items(1).Visible = True
                seTB1.Items(2).Visible = False
                seTB1.Items(3).Visible = False
                seTB1.Items(4).Visible = False
                seTB1.Items(5).Visible = False
                seTB1.Items(6).Visible = False
                seTB1.Items(7).Visible = False
                seTB1.Items(8).Visible = False
                seTB1.Items(9).Visible = True
                seTB1.Items(10).Visible = False

                seTB2.Items(0).Visible = False
                seTB2.Items(1).Visible = True
                seTB2.Items(3).Visible = True
                seTB2.Items(4).Visible = True
                seTB2.Items(5).Visible = False
                seTB2.Items(6).Visible = False
                seTB2.Items(7).Visible = False
                seTB2.Items(8).Visible = False

                If Mode = 12 Then
                    seTB.Items(1).Visible = False
                    seTB.Items(2).Visible = False
                    seTB.Items(3).Visible = False
                End If
            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("surveyorID") Then 'To handle the tool bar for surveyor
                ' The surveyor designation swaps the three general toolbars for tbsurveyor,
                ' undoing the reset that hid it.
                tbsurveyor.Visible = True
                seTB.Visible = False
                seTB1.Visible = False
                seTB2.Visible = False
                If Mode = 11 Then
                    tbsurveyor.Items(0).Visible = False
                End If
            End If
            ' Runs after every designation branch: Modes 1 and 3 show seTB item 2, overriding
            ' hides made inside the branches, while Mode 12 keeps whatever the branch set. Where
            ' seTB itself is hidden, as for the surveyor, the item stays unseen.
            If Mode = 3 Then
                seTB.Items(2).Visible = True
            ElseIf Mode = 1 Then
                seTB.Items(2).Visible = True
            End If

        ElseIf Mode = 2 Then
            ' In Mode 2 the architect group keeps only seTBArchitect item 5, plus item 6 as
            ' Page_Load left it. Other users lose rows 1 to 4, toolbar1, toolbar2, seTB1 and
            ' seTB2, and seTB keeps only item 4, since item 3 was hidden by the reset.
            If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID") Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("LicenseEngineer") Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("StructuralEngineer") Then
                seTBArchitect.Items(0).Visible = False
                seTBArchitect.Items(1).Visible = False
                seTBArchitect.Items(2).Visible = False
                seTBArchitect.Items(3).Visible = False
                seTBArchitect.Items(4).Visible = False
                seTBArchitect.Items(5).Visible = True
            Else
                row1.Visible = False
                row2.Visible = False
                row3.Visible = False
                row4.Visible = False
                toolbar1.Visible = False
                toolbar2.Visible = False

                seTB.Items(0).Visible = False
                seTB.Items(1).Visible = False
                seTB.Items(2).Visible = False
                seTB.Items(4).Visible = True
                seTB1.Visible = False
                seTB2.Visible = False

            End If
        ElseIf Mode = 6 Then
            ' Mode 6 hides seTBArchitect, seTB and seTB1 wholesale. The seTB1 item writes have no
            ' visible effect while seTB1 is hidden. seTB2 keeps its container state and loses item
            ' 1.
            seTBArchitect.Visible = False
            seTB.Visible = False
            seTB1.Visible = False
            seTB1.Items(8).Visible = False
            seTB2.Items(1).Visible = False
            seTB1.Items(1).Visible = False

        ElseIf Mode = 9 Then
            ' Mode 9 leaves seTB with item 4 and hides seTB1. seTB2 keeps items 1 and 10, while
            ' items 2, 9 and 11 stay hidden from the reset.
            seTB.Items(0).Visible = False
            seTB.Items(1).Visible = False
            seTB.Items(2).Visible = False
            seTB.Items(4).Visible = True
            seTB1.Visible = False

            seTB2.Items(0).Visible = False
            seTB2.Items(1).Visible = True
            seTB2.Items(3).Visible = False
            seTB2.Items(4).Visible = False
            seTB2.Items(5).Visible = False
            seTB2.Items(6).Visible = False
            seTB2.Items(7).Visible = False
            seTB2.Items(8).Visible = False
            seTB2.Items(10).Visible = True
        End If
        ' The status override runs for every Mode, after the branches above. Status 2 reproduces
        ' the Mode 9 layout exactly, whatever the designation.
        If status = 2 Then
            seTB.Items(0).Visible = False
            seTB.Items(1).Visible = False
            seTB.Items(2).Visible = False
            seTB.Items(4).Visible = True
            seTB1.Visible = False

            seTB2.Items(0).Visible = False
            seTB2.Items(1).Visible = True
            seTB2.Items(3).Visible = False
            seTB2.Items(4).Visible = False
            seTB2.Items(5).Visible = False
            seTB2.Items(6).Visible = False
            seTB2.Items(7).Visible = False
            seTB2.Items(8).Visible = False
            seTB2.Items(10).Visible = True
        ElseIf status = 3 Then
            ' Status 3 shows seTB item 4, seTB1 items 1 and 9 and seTB2 items 1 and 5 on top of
            ' the Mode result, and hides seTB item 2. It does not make seTB1 visible if a Mode
            ' branch hid it.
            seTB.Items(4).Visible = True
            seTB.Items(2).Visible = False
            seTB1.Items(1).Visible = True
            seTB1.Items(9).Visible = True
            seTB2.Items(1).Visible = True
            seTB2.Items(5).Visible = True

            ' For the "AEID" designation, status 3 also shows seTB item 0 captioned "Send For CC"
            ' and hides item 3.
            If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("AEID") Then
                seTB.Items(0).Visible = True
                seTB.Items(0).ToolTip = "Send For CC"
                seTB.Items(0).Text = "Send For CC"
                seTB.Items(3).Visible = False
            End If
            ' For the "BIID" designation, status 3 reuses seTB item 3 with the caption "View
            ' Signed Drawing". For types 3 and 10 it then hides the Appendix-A items that status 3
            ' had just shown.
            If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("BIID") Then
                seTB.Items(3).Visible = True
                seTB.Items(3).Text = "View Signed Drawing"
                seTB.Items(3).ToolTip = "View Signed Drawing"
                '---To handle disabling option on Appendix-A
                With acase
                    If Trim(.CaseType) = "3" Or Trim(.CaseType) = "10" Then
                        seTB1.Items(1).Visible = False
                        seTB1.Items(9).Visible = False
                        seTB2.Items(1).Visible = False
                        seTB2.Items(3).Visible = False
                        seTB2.Items(4).Visible = False
                        seTB2.Items(5).Visible = False
                    End If
                End With

            End If
        ElseIf status = 5 Then

            ' Status 5 removes seTB items 1 and 2 and leaves everything else as the Mode branches
            ' set it.
            seTB.Items(1).Visible = False
            seTB.Items(2).Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Follows the same reset, Mode-then-designation and status structure as
    ''' SetToolbarOptionsAccToDesig, but tests the designation keys fasttrack, FasttrackBIID or
    ''' BIID, FasttrackAEID, DPDYCE or DPCE, DE and surveyorID. Its reset hides seTB2 item 3 where
    ''' the other method hides item 11. In Mode 3 its post-dispatch step hides seTB item 2 rather
    ''' than showing it.
    ''' </summary>
    Public Sub SetToolbarOptionsForFasttrack()
        Dim acase As New RALNETEC.BPAMS.ProposalAppendixA
        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("surveyorID") Then
            acase.getCALRERAProposalAppendixA(1, ProposalID)
        Else
            acase.getCALRERAProposalAppendixA(2, MessageId)
        End If
        Dim caseTrack = Trim(acase.CaseTrack)
        Dim plotarea = acase.PlotArea
        Dim status = Trim(acase.ProposalStatus)
        Dim stage = acase.CurrentStage
        ' Reset: seTB item 3 and seTB2 items 2, 3, 9 and 10 start hidden and tbsurveyor is hidden.
        ' The FasttrackBIID, surveyor and status branches below re-show some of these.
        seTB.Items(3).Visible = False
        seTB2.Items(2).Visible = False
        seTB2.Items(3).Visible = False
        seTB2.Items(9).Visible = False
        seTB2.Items(10).Visible = False
        tbsurveyor.Visible = False
        If Mode = 1 Or Mode = 3 Or Mode = 12 Then
            ' The fasttrack designation gets seTB plus seTB1 items 3, 4, 9 and 10. Types 2, 3, 4
            ' and 10 then lose item 9. Types 1, 5, 6 and 9 gain seTB1 item 8 and seTB2 item 1, and
            ' the remaining listed types lose both.
            If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("fasttrack") Then
                seTB.Visible = True
                seTB1.Items(0).Visible = False
                seTB1.Items(9).Visible = True
                seTB1.Items(10).Visible = True
                seTB1.Items(3).Visible = True
                seTB1.Items(4).Visible = True
                seTB1.Items(6).Visible = False
                seTB1.Items(7).Visible = False
                seTB1.Items(2).Visible = False
                seTB1.Items(5).Visible = False
                seTB2.Items(0).Visible = False
                seTB2.Items(4).Visible = False
                seTB2.Items(6).Visible = False
                seTB2.Items(7).Visible = False
                seTB2.Items(8).Visible = False
                With acase
                    ' Example, case type 7: seTB1 item 6 is shown, item 9 stays shown from above,
                    ' and the second block hides seTB1 item 8 and seTB2 item 1.
                    If .CaseType = 1 Or .CaseType = 5 Or .CaseType = 6 Or .CaseType = 7 Or .CaseType = 8 Or .CaseType = 9 Then
                        seTB1.Items(6).Visible = True
                    ElseIf .CaseType = 2 Or .CaseType = 3 Or .CaseType = 10 Or .CaseType = 4 Then
                        seTB1.Items(9).Visible = False
                    End If
                    If .CaseType = 1 Or .CaseType = 5 Or .CaseType = 6 Or .CaseType = 9 Then
                        seTB1.Items(8).Visible = True
                        seTB2.Items(1).Visible = True
                    ElseIf .CaseType = 2 Or .CaseType = 3 Or .CaseType = 4 Or .CaseType = 6 Or .CaseType = 7 Or .CaseType = 8 Or .CaseType = 10 Then
                        seTB1.Items(8).Visible = False
                        seTB2.Items(1).Visible = False
                    End If
                End With
            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("FasttrackBIID") Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("BIID") Then
                ' Both FasttrackBIID and BIID reach this branch. It keeps seTB1 item 9 and seTB2
                ' item 4 before the Mode split.
                seTB1.Items(0).Visible = False
                seTB1.Items(9).Visible = True
                seTB1.Items(4).Visible = False
                seTB1.Items(6).Visible = False
                seTB2.Items(4).Visible = True
                seTB2.Items(8).Visible = False
                With acase
                    If Mode = 1 Then
                        seTB.Items(3).Visible = False
                        seTB1.Items(10).Visible = False
                        seTB1.Items(3).Visible = False
                        seTB1.Items(7).Visible = False
                        seTB1.Items(2).Visible = False
                        seTB1.Items(5).Visible = True
                        seTB2.Items(6).Visible = False
                        seTB2.Items(8).Visible = False
                        ' Example, case type 2: seTB1 items 5, 8 and 9 and seTB2 items 1 and 4 are
                        ' hidden, seTB2 item 6 is shown, and the Appendix-A block below shows
                        ' seTB2 item 0. Type 9 matches the first branch and keeps items 5 and 8,
                        ' but since it is not 1, 2, 4 or 8 it loses seTB2 item 0.
                        If .CaseType = 1 Or .CaseType = 5 Or .CaseType = 6 Or .CaseType = 9 Then
                            seTB1.Items(5).Visible = True
                            seTB2.Items(4).Visible = True
                            seTB2.Items(6).Visible = False
                            seTB1.Items(8).Visible = True
                            seTB2.Items(1).Visible = True
                        ElseIf .CaseType = 3 Or .CaseType = 7 Or .CaseType = 8 Or .CaseType = 4 Then
                            seTB1.Items(8).Visible = False
                            seTB1.Items(5).Visible = False
                            seTB1.Items(9).Visible = False
                            seTB2.Items(1).Visible = True
                            seTB2.Items(4).Visible = True
                            seTB2.Items(6).Visible = True
                            seTB2.Items(8).Visible = False
                        ElseIf .CaseType = 2 Or .CaseType = 10 Then
                            seTB1.Items(5).Visible = False
                            seTB1.Items(8).Visible = False
                            seTB1.Items(9).Visible = False
                            seTB2.Items(1).Visible = False
                            seTB2.Items(4).Visible = False
                            seTB2.Items(6).Visible = True
                        End If
                        '---For Preparation/View Appendix-A
                        If .CaseType = 1 Or .CaseType = 2 Or .CaseType = 4 Or .CaseType = 8 Then
                            seTB2.Items(0).Visible = True
                        Else
                            seTB2.Items(0).Visible = False
                        End If
                    ElseIf Mode = 3 Or Mode = 12 Then
                        ' seTB item 3 ends shown only in Mode 12. Type 1 keeps seTB1 item 2 and
                        ' adds item 8. Every other type swaps item 2 for item 5 and also shows
                        ' seTB2 item 3, which the reset had hidden.
                        seTB.Items(3).Visible = False
                        If Mode = 12 Then
                            seTB.Items(3).Visible = True
                        End If
                        seTB.Items(0).Visible = True
                        seTB.Items(1).Visible = False
                        seTB.Items(2).Visible = False
                        seTB1.Items(10).Visible = True
                        seTB1.Items(3).Visible = True
                        seTB1.Items(4).Visible = True
                        seTB1.Items(7).Visible = False
                        seTB1.Items(2).Visible = True
                        seTB1.Items(5).Visible = False
                        seTB1.Items(8).Visible = False
                        seTB2.Items(0).Visible = False
                        seTB2.Items(1).Visible = True
                        seTB2.Items(4).Visible = True
                        seTB2.Items(6).Visible = False
                        seTB2.Items(7).Visible = False
                        seTB2.Items(8).Visible = True
                        If .CaseType = 1 Then
                            seTB1.Items(8).Visible = True
                            seTB2.Items(1).Visible = True
                        Else
                            seTB1.Items(2).Visible = False
                            seTB1.Items(3).Visible = True
                            seTB1.Items(4).Visible = True
                            seTB1.Items(5).Visible = True
                            seTB1.Items(8).Visible = False
                            seTB1.Items(9).Visible = False
                            seTB1.Items(10).Visible = False
                            seTB2.Items(1).Visible = True
                            seTB2.Items(3).Visible = True
                        End If
                    End If
                End With

            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("FasttrackAEID") Then
                ' FasttrackAEID gets seTB shown. Types 1, 5, 6 and 9 keep seTB1 items 1 and 9 and
                ' seTB2 item 1, and leave seTB1 item 10 untouched. The second type group keeps
                ' only seTB1 item 1 and seTB2 item 5. Types in neither list change no items here.
                seTB.Visible = True
                With acase
                    If .CaseType = 1 Or .CaseType = 5 Or .CaseType = 6 Or .CaseType = 9 Then
                        seTB1.Items(0).Visible = False
                        seTB1.Items(1).Visible = True
                        seTB1.Items(2).Visible = False
                        seTB1.Items(3).Visible = False
                        seTB1.Items(4).Visible = False
                        seTB1.Items(5).Visible = False
                        seTB1.Items(6).Visible = False
                        seTB1.Items(7).Visible = False
                        seTB1.Items(8).Visible = False
                        seTB1.Items(9).Visible = True
                        seTB2.Items(0).Visible = False
                        seTB2.Items(1).Visible = True
                        seTB2.Items(3).Visible = False
                        seTB2.Items(4).Visible = False
                        seTB2.Items(5).Visible = False
                        seTB2.Items(6).Visible = False
                        seTB2.Items(7).Visible = False
                        seTB2.Items(8).Visible = False
                    ElseIf .CaseType = 2 Or .CaseType = 3 Or .CaseType = 4 Or .CaseType = 7 Or .CaseType = 8 Or .CaseType = 10 Then
                        seTB1.Items(1).Visible = True
                        seTB1.Items(0).Visible = False
                        seTB1.Items(2).Visible = False
                        seTB1.Items(3).Visible = False
                        seTB1.Items(4).Visible = False
                        seTB1.Items(5).Visible = False
                        seTB1.Items(6).Visible = False
                        seTB1.Items(7).Visible = False
                        seTB1.Items(8).Visible = False
                        seTB1.Items(9).Visible = False
                        seTB1.Items(10).Visible = False
                        seTB2.Items(0).Visible = False
                        seTB2.Items(1).Visible = False
                        seTB2.Items(3).Visible = False
                        seTB2.Items(4).Visible = False
                        seTB2.Items(5).Visible = True
                        seTB2.Items(6).Visible = False
                        seTB2.Items(7).Visible = False
                        seTB2.Items(8).Visible = False
                    End If
                End With
                If Mode = 1 Then
                    seTB.Items(3).Visible = False
                ElseIf Mode = 3 Then
                    ' Mode 3 shows seTB items 0 and 1. Only stage 2 relabels item 0 "Send For CC";
                    ' other stages keep its current caption.
                    seTB.Items(0).Visible = True
                    seTB.Items(1).Visible = True
                    If stage = 2 Then
                        seTB.Items(0).Visible = True
                        seTB.Items(0).Text = "Send For CC"
                        seTB.Items(0).ToolTip = "Send For CC"
                    End If
                ElseIf Mode = 12 Then
                    ' Mode 12 mirrors the AEId Mode 12 logic of SetToolbarOptionsAccToDesig: stage
                    ' 2 gives the digital-signature caption and item 3, and other stages hide item
                    ' 3.
                    seTB.Items(0).Visible = True
                    seTB2.Items(8).Visible = False
                    seTB.Items(1).Visible = False
                    seTB.Items(2).Visible = False
                    If stage = 2 Then
                        seTB.Items(0).Text = "Send for Digital Signatures"
                        seTB.Items(0).ToolTip = "Send for Digital Signatures"
                        seTB.Items(3).Visible = True
                    Else
                        seTB.Items(3).Visible = False
                    End If
                End If
            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("DPDYCE") _
                        Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("DPCE") Then
                ' DPDYCE and DPCE get the same item layout as the AEId group in
                ' SetToolbarOptionsAccToDesig, including the type-based removal of seTB1 item 9
                ' and seTB2 item 1. Modes 1 and 12 then show seTB item 3.
                seTB.Visible = True
                seTB1.Items(0).Visible = False
                seTB1.Items(1).Visible = True
                seTB1.Items(2).Visible = False
                seTB1.Items(3).Visible = False
                seTB1.Items(4).Visible = False
                seTB1.Items(5).Visible = False
                seTB1.Items(6).Visible = False
                seTB1.Items(7).Visible = False
                seTB1.Items(8).Visible = False
                seTB1.Items(9).Visible = True
                seTB1.Items(10).Visible = False
                seTB2.Items(0).Visible = False
                seTB2.Items(1).Visible = True
                seTB2.Items(3).Visible = False
                seTB2.Items(4).Visible = False
                seTB2.Items(5).Visible = True
                seTB2.Items(6).Visible = False
                seTB2.Items(7).Visible = False
                seTB2.Items(8).Visible = False

                With acase
                    If .CaseType = 1 Or .CaseType = 5 Or .CaseType = 6 Or .CaseType = 9 Then

                    ElseIf .CaseType = 2 Or .CaseType = 3 Or .CaseType = 4 Or .CaseType = 7 Or .CaseType = 8 Or .CaseType = 10 Then
                        seTB1.Items(9).Visible = False
                        seTB2.Items(1).Visible = False
                    End If
                End With
                If Mode = 1 Or Mode = 12 Then
                    seTB.Items(3).Visible = True
                End If
            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("DE") Then
                seTB1.Items(0).Visible = False
                seTB1.Items(1).Visible = True
                seTB1.Items(2).Visible = False
                seTB1.Items(3).Visible = False
                seTB1.Items(4).Visible = False
                seTB1.Items(5).Visible = False
                seTB1.Items(6).Visible = False
                seTB1.Items(7).Visible = False
                seTB1.Items(8).Visible = False
                seTB1.Items(9).Visible = True
                seTB1.Items(10).Visible = False
                seTB2.Items(0).Visible = False
                seTB2.Items(1).Visible = True
                seTB2.Items(3).Visible = True
                seTB2.Items(4).Visible = True
                seTB2.Items(5).Visible = False
                seTB2.Items(6).Visible = False
                seTB2.Items(7).Visible = False
                seTB2.Items(8).Visible = False
                ' Mode is an Integer, so the string "3" is converted to a number here and the test
                ' behaves like Mode = 3.
                If Mode = "3" Then
                    seTB.Items(2).Visible = False
                ElseIf Mode = 1 Or Mode = 12 Then
                    seTB.Items(3).Visible = True
                End If
            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("surveyorID") Then
                ' In Mode 1 the surveyor keeps tbsurveyor plus seTB item 4 and seTB2 items 1 and
                ' 9, with item 9 re-shown after the reset and seTB1 hidden. In Modes 3 and 12 all
                ' three general toolbars are hidden.
                tbsurveyor.Visible = True
                If Mode = 1 Then
                    seTB.Items(0).Visible = False
                    seTB.Items(1).Visible = False
                    seTB.Items(2).Visible = False
                    seTB.Items(3).Visible = False
                    seTB.Items(4).Visible = True
                    seTB1.Visible = False

                    seTB2.Items(0).Visible = False
                    seTB2.Items(1).Visible = True
                    seTB2.Items(3).Visible = False
                    seTB2.Items(4).Visible = False
                    seTB2.Items(5).Visible = False
                    seTB2.Items(6).Visible = False
                    seTB2.Items(7).Visible = False
                    seTB2.Items(8).Visible = False
                    seTB2.Items(9).Visible = True
                Else
                    seTB.Visible = False
                    seTB1.Visible = False
                    seTB2.Visible = False
                End If
            End If
            ' Post-dispatch step: Mode 3 hides seTB item 2 and Mode 1 shows it, which for Mode 3
            ' is the opposite of SetToolbarOptionsAccToDesig.
            If Mode = 3 Then
                seTB.Items(2).Visible = False
            ElseIf Mode = 1 Then
                seTB.Items(2).Visible = True
            End If
        ElseIf Mode = 2 Then
            ' Mode 2 applies the non-architect Mode 2 layout of SetToolbarOptionsAccToDesig to
            ' every designation, since this method has no architect branch.
            row1.Visible = False
            row2.Visible = False
            row3.Visible = False
            row4.Visible = False
            toolbar1.Visible = False
            toolbar2.Visible = False

            seTB.Items(0).Visible = False
            seTB.Items(1).Visible = False
            seTB.Items(2).Visible = False
            seTB.Items(4).Visible = True
            seTB1.Visible = False
            seTB2.Visible = False
        ElseIf Mode = 9 Then
            seTB.Items(0).Visible = False
            seTB.Items(1).Visible = False
            seTB.Items(2).Visible = False
            seTB.Items(4).Visible = True
            seTB1.Visible = False

            seTB2.Items(0).Visible = False
            seTB2.Items(1).Visible = True
            seTB2.Items(3).Visible = False
            seTB2.Items(4).Visible = False
            seTB2.Items(5).Visible = False
            seTB2.Items(6).Visible = False
            seTB2.Items(7).Visible = False
            seTB2.Items(8).Visible = False
            seTB2.Items(10).Visible = True
        End If
        ' Status 2 matches the Mode 9 layout above except that seTB2 item 10 is left as it was.
        ' Status 3 only hides seTB item 2.
        If status = 2 Then
            seTB.Items(0).Visible = False
            seTB.Items(1).Visible = False
            seTB.Items(2).Visible = False
            seTB.Items(4).Visible = True
            seTB1.Visible = False

            seTB2.Items(0).Visible = False
            seTB2.Items(1).Visible = True
            seTB2.Items(3).Visible = False
            seTB2.Items(4).Visible = False
            seTB2.Items(5).Visible = False
            seTB2.Items(6).Visible = False
            seTB2.Items(7).Visible = False
            seTB2.Items(8).Visible = False
        ElseIf status = 3 Then
            seTB.Items(2).Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Handles Modes 1, 2 and 3 only and has no status override. It addresses seTB1 up to index 13,
    ''' beyond the 0–10 range used by the other methods.
    ''' </summary>
    Public Sub SetToolbarOptionsForDP()
        Dim acase As New RALNETEC.BPAMS.ProposalAppendixA
        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("surveyorID") Then
            acase.getCALRERAProposalAppendixA(1, ProposalID)
        Else
            acase.getCALRERAProposalAppendixA(2, MessageId)
        End If
        Dim caseTrack = Trim(acase.CaseTrack)

        ' seTB2 item 2 starts hidden and is shown here only for BIId in Mode 1; And evaluates both
        ' operands. The designation branches below may show it again.
        seTB2.Items(2).Visible = False
        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("BIId") And Mode = 1 Then
            seTB2.Items(2).Visible = True
        End If
        If Mode = 1 Or Mode = 3 Then
            If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("fasttrack") Then
                seTB.Visible = True
                seTB1.Items(0).Visible = False
                seTB1.Items(1).Visible = True
                seTB1.Items(2).Visible = True
                seTB1.Items(3).Visible = True
                seTB1.Items(5).Visible = False
                seTB1.Items(6).Visible = False
                seTB1.Items(7).Visible = False
                seTB1.Items(8).Visible = False
                seTB1.Items(9).Visible = False
                seTB1.Items(10).Visible = False
                seTB1.Items(11).Visible = False
                seTB1.Items(12).Visible = False
                seTB1.Items(13).Visible = False
                With acase
                    ' Case type 10 is in neither list of either block. For it, seTB1 item 4 and
                    ' seTB2 items 0 to 2 keep their earlier values, including item 2 from the
                    ' reset above.
                    If .CaseType = 1 Or .CaseType = 5 Or .CaseType = 6 Or .CaseType = 7 Or .CaseType = 8 Then
                        seTB1.Items(4).Visible = True
                    ElseIf .CaseType = 2 Or .CaseType = 3 Or .CaseType = 9 Or .CaseType = 4 Then
                        seTB1.Items(4).Visible = False
                    End If
                    If .CaseType = 1 Or .CaseType = 5 Or .CaseType = 6 Then
                        seTB2.Items(0).Visible = True
                        seTB2.Items(1).Visible = True
                        seTB2.Items(2).Visible = True
                    ElseIf .CaseType = 2 Or .CaseType = 3 Or .CaseType = 4 Or .CaseType = 6 Or .CaseType = 7 Or .CaseType = 8 Or .CaseType = 9 Then
                        seTB2.Items(0).Visible = False
                        seTB2.Items(1).Visible = False
                        seTB2.Items(2).Visible = True
                    End If
                End With
            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("FasttrackBIID") Then
                ' FasttrackBIID starts with seTB1 items 10 and 11 shown and items 0, 1, 4, 5 and
                ' 13 hidden. The Mode 1 case-type blocks may hide items 10 and 11 again.
                seTB1.Items(0).Visible = False
                seTB1.Items(1).Visible = False
                seTB1.Items(4).Visible = False
                seTB1.Items(5).Visible = False
                seTB1.Items(10).Visible = True
                seTB1.Items(11).Visible = True
                seTB1.Items(13).Visible = False
                With acase
                    If Mode = 1 Then
                        seTB1.Items(2).Visible = False
                        seTB1.Items(3).Visible = False
                        seTB1.Items(6).Visible = False
                        seTB1.Items(7).Visible = False
                        seTB1.Items(8).Visible = True
                        seTB1.Items(9).Visible = False
                        seTB1.Items(12).Visible = True
                        seTB1.Items(13).Visible = False
                        ' Example, case type 9: seTB1 items 8, 10 and 11 are hidden and item 12 is
                        ' shown. The next block then hides seTB2 items 0 and 1 and shows item 2.
                        If .CaseType = 1 Or .CaseType = 5 Or .CaseType = 6 Then
                            seTB1.Items(8).Visible = True
                            seTB1.Items(10).Visible = True
                            seTB1.Items(11).Visible = True
                            seTB1.Items(12).Visible = True
                        ElseIf .CaseType = 3 Or .CaseType = 7 Or .CaseType = 8 Or .CaseType = 4 Then
                            seTB1.Items(8).Visible = False
                            seTB1.Items(10).Visible = True
                            seTB1.Items(11).Visible = True
                            seTB1.Items(12).Visible = True
                        ElseIf .CaseType = 2 Or .CaseType = 9 Then
                            seTB1.Items(8).Visible = False
                            seTB1.Items(10).Visible = False
                            seTB1.Items(11).Visible = False
                            seTB1.Items(12).Visible = True
                        End If
                        If .CaseType = 1 Or .CaseType = 5 Or .CaseType = 6 Then
                            seTB2.Items(0).Visible = True
                            seTB2.Items(1).Visible = True
                            seTB2.Items(2).Visible = True
                        ElseIf .CaseType = 2 Or .CaseType = 9 Then
                            seTB2.Items(0).Visible = False
                            seTB2.Items(1).Visible = False
                            seTB2.Items(2).Visible = True
                        ElseIf .CaseType = 3 Or .CaseType = 7 Or .CaseType = 4 Or .CaseType = 8 Then
                            seTB2.Items(0).Visible = False
                            seTB2.Items(1).Visible = True
                            seTB2.Items(2).Visible = True
                        End If
                    ElseIf Mode = 3 Then
                        ' Mode 3 shows seTB, seTB2 and seTB1 items 2, 3 and 7 to 13, hiding items
                        ' 0, 1 and 4 to 6, with no case-type split.
                        seTB.Visible = True
                        seTB1.Items(0).Visible = False
                        seTB1.Items(1).Visible = False
                        seTB1.Items(2).Visible = True
                        seTB1.Items(3).Visible = True
                        seTB1.Items(4).Visible = False
                        seTB1.Items(5).Visible = False
                        seTB1.Items(6).Visible = False
                        seTB1.Items(7).Visible = True
                        seTB1.Items(8).Visible = True
                        seTB1.Items(9).Visible = True
                        seTB1.Items(10).Visible = True
                        seTB1.Items(11).Visible = True
                        seTB1.Items(12).Visible = True
                        seTB1.Items(13).Visible = True
                        seTB2.Visible = True
                    End If
                End With
            ElseIf seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("FasttrackAEID") Then
                ' FasttrackAEID hides seTB1 entirely and shows seTB. Only seTB2 items 0 to 2 vary
                ' by case type, with item 2 shown for every listed type.
                seTB.Visible = True
                seTB1.Visible = False
                With acase
                    If .CaseType = 1 Or .CaseType = 5 Or .CaseType = 6 Then
                        seTB2.Items(0).Visible = True
                        seTB2.Items(1).Visible = True
                        seTB2.Items(2).Visible = True
                    ElseIf .CaseType = 2 Or .CaseType = 3 Or .CaseType = 4 Or .CaseType = 7 Or .CaseType = 8 Or .CaseType = 9 Then
                        seTB2.Items(0).Visible = False
                        seTB2.Items(1).Visible = False
                        seTB2.Items(2).Visible = True
                    End If
                End With
            End If
        ElseIf Mode = 2 Then
            ' Mode 2 hides rows 1 to 4, toolbar1, toolbar2, seTB and seTB1, and leaves only seTB2
            ' item 2 of its first three items.
            row1.Visible = False
            row2.Visible = False
            row3.Visible = False
            row4.Visible = False
            toolbar1.Visible = False
            toolbar2.Visible = False
            seTB.Visible = False
            seTB1.Visible = False

            seTB2.Items(0).Visible = False
            seTB2.Items(1).Visible = False
            seTB2.Items(2).Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Relabels seTB item 2 as "Sign and Approve CC", with the compose.gif icon and the client-side
    ''' clkSignandApproveCC() call, when the session designation is the one this method pairs with
    ''' the record. It sets no Visible flag, so the item appears only if other code has made it
    ''' visible.
    ''' </summary>
    Private Sub signAndApprove()
        Dim acase As New RALNETEC.BPAMS.ProposalAppendixA
        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("surveyorID") Then
            acase.getCALRERAProposalAppendixA(1, ProposalID)
        Else
            acase.getCALRERAProposalAppendixA(2, MessageId)
        End If
        Dim plotarea = acase.PlotArea
        If Not acase Is Nothing Then
            ' Case track "FT" pairs with CE whatever the case type or plot area. Every other track
            ' goes through the case-type rules below.
            If Trim(acase.CaseTrack) = "FT" Then
                If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("CE") Then
                    seTB.Items(2).Text = "Sign and Approve CC"
                    seTB.Items(2).ToolTip = "Sign and Approve CC"
                    seTB.Items(2).Icons = "compose.gif"
                    seTB.Items(2).OnClickCall = "javascript:clkSignandApproveCC();"
                End If
            Else
                ' Case type 1 chooses by plot area: up to 2000 goes to AEID when CaseDept is "BP"
                ' and to DYCE otherwise, above 2000 up to 4000 goes to DE, and above 4000 goes to
                ' CE. Example: area 3500 with the session at DE relabels the item, while the same
                ' area with the session at CE leaves it unchanged.
                If acase.CaseType = 1 Then
                    If plotarea <= 2000 Then
                        If acase.CaseDept = "BP" Then
                            If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("AEID") Then
                                seTB.Items(2).Text = "Sign and Approve CC"
                                seTB.Items(2).ToolTip = "Sign and Approve CC"
                                seTB.Items(2).Icons = "compose.gif"
                                seTB.Items(2).OnClickCall = "javascript:clkSignandApproveCC();"
                            End If
                        Else
                            If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("DYCE") Then
                                seTB.Items(2).Text = "Sign and Approve CC"
                                seTB.Items(2).ToolTip = "Sign and Approve CC"
                                seTB.Items(2).Icons = "compose.gif"
                                seTB.Items(2).OnClickCall = "javascript:clkSignandApproveCC();"
                            End If
                        End If
                    ElseIf (plotarea > 2000) And (plotarea <= 4000) Then
                        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("DE") Then
                            seTB.Items(2).Text = "Sign and Approve CC"
                            seTB.Items(2).ToolTip = "Sign and Approve CC"
                            seTB.Items(2).Icons = "compose.gif"
                            seTB.Items(2).OnClickCall = "javascript:clkSignandApproveCC();"
                        End If
                    ElseIf plotarea > 4000 Then
                        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("CE") Then
                            seTB.Items(2).Text = "Sign and Approve CC"
                            seTB.Items(2).ToolTip = "Sign and Approve CC"
                            seTB.Items(2).Icons = "compose.gif"
                            seTB.Items(2).OnClickCall = "javascript:clkSignandApproveCC();"
                        End If
                    End If
                ElseIf acase.CaseType = 2 Then
                    ' Case type 2 uses wider bands: up to 2000 goes to AEID, above 2000 up to
                    ' 10000 to DE, and above 10000 to CE. So area 5000 pairs with DE here but with
                    ' CE for type 1.
                    If plotarea <= 2000 Then
                        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("AEID") Then
                            seTB.Items(2).Text = "Sign and Approve CC"
                            seTB.Items(2).ToolTip = "Sign and Approve CC"
                            seTB.Items(2).Icons = "compose.gif"
                            seTB.Items(2).OnClickCall = "javascript:clkSignandApproveCC();"
                        End If
                    ElseIf (plotarea > 2000) And (plotarea <= 10000) Then
                        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("DE") Then
                            seTB.Items(2).Text = "Sign and Approve CC"
                            seTB.Items(2).ToolTip = "Sign and Approve CC"
                            seTB.Items(2).Icons = "compose.gif"
                            seTB.Items(2).OnClickCall = "javascript:clkSignandApproveCC();"
                        End If
                    ElseIf plotarea > 10000 Then
                        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("CE") Then
                            seTB.Items(2).Text = "Sign and Approve CC"
                            seTB.Items(2).ToolTip = "Sign and Approve CC"
                            seTB.Items(2).Icons = "compose.gif"
                            seTB.Items(2).OnClickCall = "javascript:clkSignandApproveCC();"
                        End If
                    End If
                Else
                    ' Every other case type pairs with AEID whatever the plot area or department.
                    If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DesigId) = seConfigBPAMS.Config_Session.GetConfigValue("AEID") Then
                        seTB.Items(2).Text = "Sign and Approve CC"
                        seTB.Items(2).ToolTip = "Sign and Approve CC"
                        seTB.Items(2).Icons = "compose.gif"
                        seTB.Items(2).OnClickCall = "javascript:clkSignandApproveCC();"
                    End If
                End If
            End If
        End If
    End Sub
End Class
