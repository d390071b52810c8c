Imports seConfigBPAMS
Partial Public Class AddAffidavits
    Inherits System.Web.UI.Page

    Public ReadOnly Property ProposalID() As Integer
        Get
            ' Each read re-parses the query string: a missing iProposalID converts to 0, while a
            ' non-numeric value makes CInt throw.
            Return CInt(Request.QueryString("iProposalID"))
        End Get
    End Property

    Public ReadOnly Property iStatus() As Integer
        Get
            Return CInt(Request.QueryString("iStatus"))
        End Get
    End Property

    ''' <summary>
    ''' Runs on every request, postbacks included. IniPage runs first, then the sanction list and
    ''' the proposal fields are filled, and only after that are the hidden fields and the affidavit
    ''' row visibility set.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Page, "")
        getCCdetails()
        getProposalDetails()
        ' Copies the query-string values into hidden fields so that they are posted back with the
        ' form.
        hidStatus.Value = iStatus
        hidProposalid.Value = ProposalID

        ' The session's BP_Type is checked against three configured values; because Or does not
        ' short-circuit, all three lookups always run. A match on any one of them shows the
        ' affidavit row.
        If Config_Session.SessionValue(Config_Session.enConfigKeys.BP_Type) = Config_Session.GetConfigValue("ArchitectID") Or Config_Session.SessionValue(Config_Session.enConfigKeys.BP_Type) = Config_Session.GetConfigValue("StructuralEngineer") Or Config_Session.SessionValue(Config_Session.enConfigKeys.BP_Type) = Config_Session.GetConfigValue("LicenseEngineer") Then
            trAffidavits.Visible = True
        Else
            ' For every other BP_Type the row is hidden and the five labels are blanked.
            trAffidavits.Visible = False
            Label5.Text = ""
            Label4.Text = ""
            Label3.Text = ""
            Label2.Text = ""
            Label1.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Loads the sanction records for the proposal and renders them through fillProposalData. A
    ''' null dataset, one with no tables, or an empty first table returns early, which leaves the
    ''' literal and lblerror unchanged.
    ''' </summary>
    Private Sub getCCdetails()

        Dim oCALRERASanct As New RALNETEC.BPAMS.CALRERASanctionDetails
        Dim oAppendixA As New RALNETEC.BPAMS.ProposalAppendixA
        Dim ods As New DataSet
        Dim ofncom As New fnCommon

        oAppendixA.getCALRERAProposalAppendixA(1, Me.ProposalID)

        ods = oCALRERASanct.GetListOfSanctionRecords(ProposalID, -1, False, "-1", "CCDate")

        If Not ods Is Nothing Then
            If ods.Tables.Count > 0 Then

                If ods.Tables(0).Rows.Count = 0 Then

                    Exit Sub
                End If

                ' Only the first table of the dataset is rendered.
                fillProposalData(ods.Tables(0))

                ' Cleared here only on success. getProposalDetails runs afterwards, so an error
                ' message it sets is not overwritten.
                lblerror.Text = ""
            Else
            End If
        Else
        End If

    End Sub

    ''' <summary>
    ''' Builds one HTML string for all rows and assigns it to ltrSiteVisitHistory in a single step.
    ''' Each row becomes its own small table followed by a spacer table, so two rows produce data,
    ''' spacer, data, spacer.
    ''' </summary>
    Private Sub fillProposalData(ByVal dtProposal As DataTable)
        Dim ccno As String
        Dim ofncom As New fnCommon
        Dim sResult As String
        Dim OstrGrayTable As String = ""
        Dim istrGrayTable As String
        sResult = ""

        Dim i As Integer = 0

        If dtProposal.Rows.Count > 0 Then


            ' A 5-pixel-high empty table that is appended after every record to space the rows
            ' apart.
            OstrGrayTable = "<table  cellpadding='0' cellspacing='0' width='100%' border='0'>" & _
                                   "<tr>" & _
                                           "<td width='100%' height='5'></td>" & _
                                   "</tr>" & _
                                   "</table>"

            For i = 0 To dtProposal.Rows.Count - 1
                ' The flag picks the label: 0 gives Commencement, 1 gives Permission and 2 gives
                ' both. Any other value keeps the label from the previous row, and on the first
                ' row it adds nothing, because ccno is declared outside the loop.
                If dtProposal.Rows(i)("CC_Pemit_Flag") = 0 Then
                    ccno = "Commencement No."

                ElseIf dtProposal.Rows(i)("CC_Pemit_Flag") = 1 Then
                    ccno = "Permission No."
                ElseIf dtProposal.Rows(i)("CC_Pemit_Flag") = 2 Then
                    ccno = "Permission/Commencement No."
                End If

                ' The first, empty row fixes 13 column widths that add up to 100%
                ' (2+19+2+14+2+14+2+14+2+16+2+9+2). The second row places the label, the number
                ' and the formatted date into those same 13 cells.
                sResult = sResult & "" & _
                                           "<table cellpadding='0' cellspacing='0' width='100%' border='0'>" & _
                                                   "<tr>" & _
                                                           "<td width='2%'></td>" & _
                                                           "<td width='19%'></td>" & _
                                                           "<td width='2%'></td>" & _
                                                           "<td width='14%'></td>" & _
                                                           "<td width='2%'></td>" & _
                                                           "<td width='14%'></td>" & _
                                                           "<td width='2%'></td> " & _
                                                           "<td width='14%'></td> " & _
                                                           "<td width='2%'></td>" & _
                                                           "<td width='16%'></td> " & _
                                                           "<td width='2%'> </td>" & _
                                                           "<td width='9%'></td>" & _
                                                           "<td width='2%'></td>" & _
                                                   "</tr>" & _
                                                   "<tr class='smallfont'>" & _
                                                           "<td></td>" & _
                                                           "<td>" & ccno & "</td>" & _
                                                           "<td>:</td>" & _
                                                           "<td>" & dtProposal.Rows(i)("ccno") & "</td>" & _
                                                           "<td>" & "|" & "</td>" & _
                                                           "<td>" & "Date " & "</td>" & _
                                                           "<td>" & ":" & "</td>" & _
                                                           "<td>" & ofncom.convertdate(dtProposal.Rows(i)("ccdate")) & "</td>" & _
                                                           "<td></td>" & _
                                                           "<td></td>" & _
                                                           "<td></td>" & _
                                                           "<td></td>" & _
                                                           "<td></td>" & _
                                                   "</tr>" & _
                                           "</table>"

                sResult = sResult & OstrGrayTable

            Next
        End If

        ' getCCdetails calls this only when there is at least one row, so through that path the
        ' literal is never set to an empty string.
        ltrSiteVisitHistory.Text = sResult

        ofncom = Nothing

    End Sub

    ''' <summary>
    ''' Loads the proposal's Appendix A record and copies its fields into the display controls. Any
    ''' exception is caught and its message is shown in lblerror. Controls filled before the failure
    ''' keep their values, and the remaining ones stay unset.
    ''' </summary>
    Private Sub getProposalDetails()

        Dim oAppendixA As New RALNETEC.BPAMS.ProposalAppendixA
        Dim ofncom As New fnCommon
        Dim puse As Integer
        Dim lProposalID As Integer
        Dim ohis As New RALNETEC.BPAMS.BP_Proposal_Status

        Try
            oAppendixA.getCALRERAProposalAppendixA(1, Me.ProposalID)

            lProposalID = CInt(oAppendixA.ProposalID)
            puse = oAppendixA.CaseType
            If Not oAppendixA Is Nothing Then
                Dim ozone As New CoServer.VRecordLocation
                With oAppendixA

                    ' The VP number is shown when it is present; otherwise the temporary number is
                    ' shown.
                    If Trim(.VPNo) <> "" Then
                        txtVPNo.Text = .VPNo
                    Else
                        txtVPNo.Text = .TempNo
                    End If


                    Dim strcase = Trim(.CaseTrack)
                    Dim rev As String
                    ' RevNo is compared as a number. For example, revision 2 makes the case-type
                    ' text "<full name>  2", while revision 0 appends nothing.
                    If Trim(.RevNo) = 0 Then
                        rev = ""
                    Else
                        rev = .RevNo
                    End If

                    txtCaseType.Text = ofncom.getCaseType(.CaseType, fnCommon.enCaseNameType.FullName) & "  " & rev
                    txtProposalDate.Text = fnCommon.convertdate(.ProposalDate)
                    ' The applicant name and address are HTML-encoded before they are placed in
                    ' the controls.
                    txtFullNameofApplicant.Text = Server.HtmlEncode(.ApplicantName)
                    txtAddressofApplicant.Text = Server.HtmlEncode(.ApplicantAddress)


                    ozone = New CoServer.VRecordLocation

                    ' The area code is resolved to a location name through the DataSource
                    ' connection, and that name is shown as the sector.
                    Call ozone.GetLocationById(.AreaCode, "DataSource")
                    Dim szone As String

                    With ozone

                        szone = .LocationName
                    End With

                    cboSector.Text = szone
                    cboProposlType.Text = .ProposalType
                    Dim proposedprj As String
                    ' Maps the stored project code to its display text. A code not in this list
                    ' leaves proposedprj unassigned.
                    If .ProposedProject = "0" Then
                        proposedprj = " "
                    ElseIf .ProposedProject = "AMLG" Then
                        proposedprj = " Amalgamation"
                    ElseIf .ProposedProject = "SD" Then
                        proposedprj = "Land Division"
                    ElseIf .ProposedProject = "SD + AMLG" Then
                        proposedprj = " Land Division + Amalgamation"
                    ElseIf .ProposedProject = "AMLG + SD" Then
                        proposedprj = "Amalgamation + Land Division"
                    ElseIf .ProposedProject = "Development" Then
                        proposedprj = "Proposed Building"
                    ElseIf .ProposedProject = "AMLG + Development" Then
                        proposedprj = "Amalgamation + Proposed Building"
                    ElseIf .ProposedProject = "SD + Development" Then
                        proposedprj = "Land Division + Proposed Building"
                    ElseIf .ProposedProject = "AMLG + SD + Dev" Then
                        proposedprj = "Amalgamation + Land Division + Proposed Building"
                    ElseIf .ProposedProject = "SD + AMLG + Dev" Then
                        proposedprj = "Land Division + Amalgamation + Proposed Building"
                    ElseIf .ProposedProject = "Lay + Build" Then
                        proposedprj = "Layout of Building"
                    ElseIf .ProposedProject = "Lay + Build + Development" Then
                        proposedprj = "Layout of Building + Proposed Building"
                    End If

                    cboProposedProject.Text = proposedprj

                    Dim prstatus As String = Trim(.ProposalStatus)
                    Dim strProposeStatus As String
                    ' Status "1" normally means Under review. When a status-history record exists
                    ' for the proposal (ProposalID > 0) and its OtherSubStatus is 0, the text
                    ' becomes "Proposal Not Submitted". Statuses 2, 3 and 5 map to fixed texts,
                    ' and any other value leaves the text unassigned.
                    If prstatus = CStr(1) Then
                        strProposeStatus = "Under review"
                        ohis.GetByProcessID(.ProposalID, "TCDataSource")
                        If ohis.ProposalID > 0 Then
                            If ohis.OtherSubStatus = 0 Then
                                strProposeStatus = "Proposal Not Submitted"
                            End If
                        End If


                    ElseIf prstatus = CStr(2) Then
                        strProposeStatus = "Rejected"
                    ElseIf prstatus = CStr(3) Then
                        strProposeStatus = "Approved"
                    ElseIf prstatus = CStr(5) Then
                        strProposeStatus = "Plan Approved"
                    End If

                    lblProposalStatus.Text = strProposeStatus
                    txtArchName.Text = .ArchitectTypeName
                    ' DeveloperName holds the key used to look up the firm, and it is the firm's
                    ' name that is displayed. A blank key shows "-".
                    If Trim(.DeveloperName) = "" Then
                        lblDeveloperName.Text = "-"
                    Else
                        Dim ofirm As New RALNETEC.BPAMS.B_FirmDetails
                        ofirm.GetFirmDetailById(.DeveloperName, "TCDataSource")
                        lblDeveloperName.Text = ofirm.FirmName
                    End If

                    Dim strArticle As String
                    ' Len is used as a condition, so any non-blank part counts as true. Each
                    ' present part is appended with its caption and a trailing ", ", except Final
                    ' Plot No, which comes last and has no separator. For example, TikaNo "12" and
                    ' PlotNo "7" give " Survey No: 12, Plot No: 7, ".
                    If Len(Trim(.TikaNo)) Then
                        strArticle = strArticle & " Survey No: " & .TikaNo & ", "
                    End If
                    If Len(Trim(.HissaNo)) Then
                        strArticle = strArticle & "Hissa No: " & .HissaNo & ", "
                    End If
                    If Len(Trim(.CTSNo)) Then
                        strArticle = strArticle & "CTS No: " & .CTSNo & ", "
                    End If
                    If Len(Trim(.PlotNo)) Then
                        strArticle = strArticle & "Plot No: " & .PlotNo & ", "
                    End If
                    If Len(Trim(.FinalPlotNo)) Then
                        strArticle = strArticle & "Final Plot No: " & .FinalPlotNo
                    End If
                    lblPropertyAddress.Text = strArticle

                End With
            End If


        Catch ex As Exception
            ' Only the message is shown, and it lands in the same label that getCCdetails clears.
            lblerror.Text = ex.Message
        End Try
    End Sub


End Class
