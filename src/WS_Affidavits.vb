Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports RALNETEC.BPAMS
Imports System.Xml
Imports seConfigBPAMS
Imports seConfigBPAMS.Config_Session

<System.Web.Services.WebService(Namespace:="TreeGrid")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
Public Class WS_Affidavits
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Returns the affidavit list grid as an XML string. The SessionId argument is always replaced
    ''' from the session before use: UserId for professional logins, iDesignationID otherwise.
    ''' Professional sessions get Submitted lists for sStatus 1, Validated with NotValidated for 4,
    ''' and Resubmitted for any other value. Other sessions handle 1, 4 and 2, plus 3, which reads
    ''' the blocked list instead of affidavits. Any other combination leaves the table empty and
    ''' yields a grid with no rows.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
    Public Function GetListAffidavits(ByVal SessionId As Integer, ByVal sStatus As Integer) As Object
        'sStatus =1 for Pendingrequest
        'sStatus =2 for Architect Detail list
        Dim dtNewProposalList As New DataTable
        Try
            Dim pMsgText As String, pMsgStep As String, pMsgGetPrevious As String, pMsgGoBack As String
            Dim pVmsg As CSMsgFLow.VMsgDocument
            Dim proposalList As DataTable
            Dim xmlRoot As System.Xml.XmlElement
            Dim xmlB As System.Xml.XmlElement
            Dim xmlBody As System.Xml.XmlElement
            Dim xmlDoc As System.Xml.XmlDocument
            Dim distCode As String
            Dim DBConn As seConfigBPAMS.BPAMS_DBase
            Dim proposaltPermitList As DataTable
            Dim architectType As Integer
            Dim proposalAffidavits As New RALNETEC.BPAMS.B_ProjectAffidavits
            Dim QuarterArchitectHistory As DataTable
            Dim theExpert As HRMS.Expert
            Dim dtArchitectBlockedList As New DataTable
            Dim pVmsgNonArchitect As New CSMsgFLow.VMsgDocument
            Dim dtDMRCProposalList As New DataTable
            Dim sMonth As String, sYear As String, sLicenceEngg As String, sStructuralEngg As String, sArchitect As String
            Dim dtArchitectRegisteredList As DataTable

            Dim dtBlockedList As DataTable
            Dim dtEmpBlockedList As DataTable
            Dim BlockedArchList As RALNETEC.BPAMS.BP_ArchitectHistory
            ' Derives the calendar quarter held in sMonth: months 1–3 give 1, 4–6 give 2, 7–9 give
            ' 3 and 10–12 give 4. So a call in May (month 5) queries quarter 2 of the current
            ' year. The Integer month is matched against string case labels, which VB converts for
            ' the comparison. The same mapping is repeated in FillAttachAffidavitList, and the
            ' pending list and the per-row status only line up while both copies agree.
            sYear = Today.Year
            Select Case Today.Month
                Case "1", "2", "3"
                    sMonth = 1
                Case "4", "5", "6"
                    sMonth = 2
                Case "7", "8", "9"
                    sMonth = 3
                Case "10", "11", "12"
                    sMonth = 4
            End Select
            dtBlockedList = New DataTable
            architectType = Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType)
            theExpert = New HRMS.Expert

            ' A session counts as a professional login when its SessionType equals any of the
            ' three configured ids ArchitectID, StructuralEngineer or LicenseEngineer. The same
            ' three-way comparison is repeated in FillAttachAffidavitList, FillAffidavitList and
            ' FillLeasePaymentTabber. Changing who counts as a professional therefore means
            ' changing every copy, or the list, the row statuses and the tabs will disagree.
            If Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("ArchitectID") OrElse Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("StructuralEngineer") OrElse Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("LicenseEngineer") Then
                ' Professional queries pass the user id in the person slot and an empty string in
                ' the designation slot. The non-professional branch below does the reverse,
                ' passing an empty person and the designation id further along.
                SessionId = Config_Session.SessionValue(Config_Session.enConfigKeys.UserId)
                If sStatus = 1 Then
                    dtNewProposalList = proposalAffidavits.GetAffidavitPendingList(3, 0, 3, "RT", sYear, sMonth, RALNETEC.BPAMS.B_ProjectAffidavits.enAffidavitStatus.Submitted, SessionId, 0, "1,4,5", "1,4,5", "1,4,5", "", "")

                ElseIf sStatus = 4 Then
                    dtNewProposalList = proposalAffidavits.GetAffidavitPendingList(3, 0, 3, "RT", sYear, sMonth, RALNETEC.BPAMS.B_ProjectAffidavits.enAffidavitStatus.Validated, SessionId, 0, "1", "1", "1", "", RALNETEC.BPAMS.B_ProjectAffidavits.enAffidavitStatus.NotValidated)
                Else

                    ' Every sStatus other than 1 and 4 lands here for professionals, including 2
                    ' and 3. A professional asking for 3 therefore gets no blocked list:
                    ' dtEmpBlockedList stays Nothing and the output step writes no rows.
                    dtNewProposalList = proposalAffidavits.GetAffidavitPendingList(3, 0, 3, "RT", sYear, sMonth, RALNETEC.BPAMS.B_ProjectAffidavits.enAffidavitStatus.Resubmitted, SessionId, 0, "1,4,5", "1,4,5", "1,4,5", "", 1)

                End If

            Else
                ' Non-professional users are identified by their designation rather than their
                ' user id, so SessionId now holds a designation value.
                SessionId = Config_Session.SessionValue(Config_Session.enConfigKeys.iDesignationID)
                If sStatus = 1 Then
                    dtNewProposalList = proposalAffidavits.GetAffidavitPendingList(3, 0, 3, "RT", sYear, sMonth, RALNETEC.BPAMS.B_ProjectAffidavits.enAffidavitStatus.Resubmitted, "", 0, "1,4,5", "1,4,5", "1,4,5", SessionId, "1,6")
                ElseIf sStatus = 4 Then
                    dtNewProposalList = proposalAffidavits.GetAffidavitPendingList(3, 0, 3, "RT", sYear, sMonth, RALNETEC.BPAMS.B_ProjectAffidavits.enAffidavitStatus.Validated, "", 0, "1", "1", "1", SessionId, RALNETEC.BPAMS.B_ProjectAffidavits.enAffidavitStatus.NotValidated)

                ElseIf sStatus = 2 Then
                    dtNewProposalList = proposalAffidavits.GetAffidavitPendingList(3, 0, 3, "RT", sYear, sMonth, RALNETEC.BPAMS.B_ProjectAffidavits.enAffidavitStatus.NotValidated, "", 0, "1", "1", "1", SessionId, RALNETEC.BPAMS.B_ProjectAffidavits.enAffidavitStatus.Validated)
                ElseIf sStatus = 3 Then
                    ' sStatus 3 fills only dtEmpBlockedList. dtNewProposalList stays as the empty
                    ' table created at the top, which is why the output step branches on sStatus
                    ' rather than on which table has rows.
                    BlockedArchList = New RALNETEC.BPAMS.BP_ArchitectHistory
                    dtEmpBlockedList = BlockedArchList.GetBlockedArchitectList(0, 0, 1, 4, "0")
                End If

            End If
            xmlDoc = New System.Xml.XmlDocument
            xmlRoot = xmlDoc.CreateElement("Grid")
            xmlDoc.AppendChild(xmlRoot)
            xmlRoot.AppendChild(ServiceCommonFunctions.GetTGKey(xmlDoc))
            xmlBody = xmlDoc.CreateElement("Body")
            xmlRoot.AppendChild(xmlBody)
            xmlB = xmlDoc.CreateElement("B")
            xmlBody.AppendChild(xmlB)

            'For proposal list
            If sStatus = 3 Then
                If sStatus = 3 Then
                    ' The Nothing check covers both a blocked-list lookup that returned nothing
                    ' and the professional path, where the blocked list is never loaded.
                    If Not dtEmpBlockedList Is Nothing Then
                        fillEmpData(dtEmpBlockedList, xmlDoc, xmlB)
                    End If
                End If
            Else
                ' The row-count guard skips the filler for an empty result, which still leaves a
                ' well-formed grid with an empty B element.
                If dtNewProposalList.Rows.Count > 0 Then
                    FillAttachAffidavitList(dtNewProposalList, xmlDoc, xmlB, sStatus)
                End If
            End If

            ' InnerXml serialises the whole document to a string. The declared Object return type
            ' carries that string back to the client.
            Return xmlDoc.InnerXml
        Catch ex As Exception
            ' Any exception raised by the queries or the fillers is swallowed here, including
            ' casts on unexpected column values. The caller then receives the blank grid from
            ' GetTGBlank instead of an error.
            Return ServiceCommonFunctions.GetTGBlank()
        End Try

    End Function
    ''' <summary>
    ''' Turns each blocked-list row into a grid row and enriches it from the proposal's Appendix A
    ''' record, which is loaded once per row by ProposalID. BCPNO shows VPNo when that is non-blank
    ''' and TempNo otherwise. ARC shows Name with every "$" replaced by a space, or "-" when Name is
    ''' null. subclassID shows PersonSubClsID, or "-" when that is null.
    ''' </summary>
    Private Sub fillEmpData(ByVal dtProposal As DataTable, ByRef resourceXml As XmlDocument, ByRef B As XmlElement)
        Dim aI As XmlElement
        Dim iPID As Integer
        Dim ID As String
        Dim RevNo As String
        Dim pParams As String
        If dtProposal.Rows.Count > 0 Then
            For i As Integer = 0 To dtProposal.Rows.Count - 1
                aI = resourceXml.CreateElement("I")
                iPID = dtProposal.Rows(i)("ProposalID")
                aI.SetAttribute("PROPID", iPID)
                Dim ObjproposalAppA As New RALNETEC.BPAMS.ProposalAppendixA
                ObjproposalAppA.getCALRERAProposalAppendixA(1, iPID)
                aI.SetAttribute("Applicant", ObjproposalAppA.ApplicantName)
                ' VPNo is trimmed only for the blank test; the untrimmed value is what gets
                ' displayed.
                If Trim(ObjproposalAppA.VPNo) <> "" Then
                    ID = ObjproposalAppA.VPNo
                Else
                    ID = ObjproposalAppA.TempNo
                End If
                aI.SetAttribute("BCPNO", ID)
                aI.SetAttribute("BCPNOCursor", "Pointer")
                aI.SetAttribute("BCPNOClass", "TGridColumn")
                If Not IsDBNull(dtProposal.Rows(i)("Name")) Then
                    aI.SetAttribute("ARC", Replace(dtProposal.Rows(i)("Name"), "$", " "))
                Else
                    aI.SetAttribute("ARC", "-")
                End If
                If Not IsDBNull(dtProposal.Rows(i)("PersonSubClsID")) Then
                    aI.SetAttribute("subclassID", dtProposal.Rows(i)("PersonSubClsID"))
                Else
                    aI.SetAttribute("subclassID", "-")
                End If

                ' The revision number comes from Appendix A here, not from the row, and a revision
                ' of 0 is blanked. For example, CaseType 2 with RevNo 3 gives "Revised  3" with
                ' two spaces. CaseType 2 with RevNo 0 gives "Revised" followed by the two trailing
                ' spaces.
                RevNo = ObjproposalAppA.RevNo
                If RevNo = 0 Then
                    RevNo = ""
                End If
                Dim caseType As String
                If Not IsDBNull(dtProposal.Rows(i)("CaseType")) Then
                    caseType = getCaseType(dtProposal.Rows(i)("CaseType"), 1) & "  " & RevNo
                    aI.SetAttribute("CaseType", caseType)
                End If
                ' Builds the property address by appending each non-blank land identifier in a
                ' fixed order, each one followed by ", " except FinalPlotNo. For example, TikaNo
                ' "12" and PlotNo "7" alone give " Survey No: 12, Plot No: 7, ", with a leading
                ' space and a trailing comma. When every identifier is blank the result is an
                ' empty string.
                Dim sLocality As String
                sLocality = ""
                With ObjproposalAppA
                    If (Len(Trim(.TikaNo)) <> 0) Then sLocality = sLocality & " Survey No: " & .TikaNo & ", "
                    If (Len(Trim(.HissaNo)) <> 0) Then sLocality = sLocality & "Hissa No: " & .HissaNo & ", "
                    If (Len(Trim(.CTSNo)) <> 0) Then sLocality = sLocality & "CTS No: " & .CTSNo & ", "
                    If (Len(Trim(.PlotNo)) <> 0) Then sLocality = sLocality & "Plot No: " & .PlotNo & ", "
                    If (Len(Trim(.FinalPlotNo)) <> 0) Then sLocality = sLocality & "Final Plot No: " & .FinalPlotNo
                End With
                aI.SetAttribute("propertyaddress", sLocality)

                ' A null inward date, or one whose year is 1900 or earlier, produces no SDATE
                ' attribute, so those rows show no date. Only a year after 1900 is formatted
                ' through fnCommon.convertdate.
                If Not IsDBNull(dtProposal.Rows(i)("InwardDate")) Then
                    Dim InwardDate As DateTime
                    InwardDate = dtProposal.Rows(i)("InwardDate")
                    If InwardDate.Year > 1900 Then
                        aI.SetAttribute("SDATE", fnCommon.convertdate(dtProposal.Rows(i)("InwardDate")))
                    End If
                End If

                ' Rows are appended in table order, so the grid keeps the order in which the query
                ' returned them.
                B.AppendChild(aI)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Builds grid rows only for proposals that pass a plinth-certificate check keyed by the row's
    ''' BCPNO. A row is shown when the check finds no certificates, or when the first certificate's
    ''' proposal has a ProposalStatus other than "3". flag is declared outside the loop, so when the
    ''' lookup returns Nothing the previous row's decision is reused, and the first row then
    ''' defaults to False. Revision, case type and inward date are read from the row itself here,
    ''' not from Appendix A.
    ''' </summary>
    Private Sub FillDRCList(ByVal dtProposal As DataTable, ByRef resourceXml As XmlDocument, ByRef B As XmlElement)
        Dim aI As XmlElement
        Dim iPID As Integer
        Dim ID As String
        Dim RevNo As String
        Dim pParams As String
        Dim flag As Boolean
        If dtProposal.Rows.Count > 0 Then
            For i As Integer = 0 To dtProposal.Rows.Count - 1
                iPID = dtProposal.Rows(i)("ProposalID")
                Dim objCertificate As New RALNETEC.BPAMS.LORRETORPlintCertificate
                Dim dtCertificate As New DataSet
                ' The certificate list is looked up by BCPNO with the PlintCertificate type and
                ' ordered or keyed by PROP.ProposalID, so rows without a BCPNO depend on how
                ' GetListofCertificates treats that value.
                dtCertificate = objCertificate.GetListofCertificates(dtProposal.Rows(i)("BCPNO"), RALNETEC.BPAMS.LORRETORPlintCertificate.CertificateTypeEnum.PlintCertificate, "PROP.ProposalID", False)
                If Not dtCertificate Is Nothing Then
                    If dtCertificate.Tables(0).Rows.Count <> 0 Then
                        Dim ObjproposalAppA As New RALNETEC.BPAMS.ProposalAppendixA
                        ObjproposalAppA.getCALRERAProposalAppendixA(1, dtCertificate.Tables(0).Rows(0)("ProposalID"))
                        ' Only the first certificate row is examined. Its proposal's
                        ' ProposalStatus is trimmed and compared with the string "3"; a match
                        ' hides the row, and any other status shows it.
                        If Trim(ObjproposalAppA.ProposalStatus) = "3" Then
                            flag = False
                        Else
                            flag = True
                        End If
                    ElseIf dtCertificate.Tables(0).Rows.Count = "0" Then
                        flag = True
                    End If
                End If

                If flag = True Then
                    aI = resourceXml.CreateElement("I")
                    aI.SetAttribute("PROPID", iPID)
                    ' When BCPNO is blank, TempNO is shown instead. When BCPNO is null, neither
                    ' assignment runs and ID keeps whatever value it held from the previous row.
                    If Not IsDBNull(dtProposal.Rows(i)("BCPNO")) Then
                        If Not Trim(dtProposal.Rows(i)("BCPNO")) = "" Then
                            ID = dtProposal.Rows(i)("BCPNO")
                        Else
                            ID = dtProposal.Rows(i)("TempNO")
                        End If
                    End If
                    aI.SetAttribute("BCPNO", ID)
                    aI.SetAttribute("BCPNOCursor", "Pointer")
                    aI.SetAttribute("BCPNOClass", "TGridColumn")

                    If Not IsDBNull(dtProposal.Rows(i)("Name")) Then
                        aI.SetAttribute("ARC", Replace(dtProposal.Rows(i)("Name"), "$", " "))
                    Else
                        aI.SetAttribute("ARC", "-")
                    End If

                    Dim ObjproposalAppA As New RALNETEC.BPAMS.ProposalAppendixA
                    ObjproposalAppA.getCALRERAProposalAppendixA(1, iPID)
                    aI.SetAttribute("Applicant", ObjproposalAppA.ApplicantName)

                    If Not IsDBNull(dtProposal.Rows(i)("RevNo")) Then
                        RevNo = dtProposal.Rows(i)("RevNo")
                        If RevNo = 0 Then
                            RevNo = ""
                        End If
                    End If

                    Dim caseType As String
                    If Not IsDBNull(dtProposal.Rows(i)("CaseType")) Then
                        caseType = getCaseType(dtProposal.Rows(i)("CaseType"), 1) & "  " & RevNo
                        aI.SetAttribute("CaseType", caseType)
                    End If

                    ' This filler reads ProposalInwardDate where the other fillers read
                    ' InwardDate, so its source table must supply that column name or the row
                    ' access throws.
                    If Not IsDBNull(dtProposal.Rows(i)("ProposalInwardDate")) Then
                        Dim InwardDate As DateTime
                        InwardDate = dtProposal.Rows(i)("ProposalInwardDate")
                        If InwardDate.Year > 1900 Then
                            aI.SetAttribute("SDATE", fnCommon.convertdate(dtProposal.Rows(i)("ProposalInwardDate")))
                        End If
                    End If
                    B.AppendChild(aI)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Maps a numeric case type to its display name, but only when sNameType is 1. UCase turns the
    ''' integer into the string "1", which VB then compares back to 1. Codes 1 to 11 map as listed;
    ''' any other code, or any other sNameType, leaves sCaseTypeName unset and returns Nothing.
    ''' Callers join the result with &amp;, where Nothing becomes an empty string, so an unknown
    ''' code 12 with revision 2 renders as "  2" in fillEmpData.
    ''' </summary>
    Public Function getCaseType(ByVal iCaseType As Integer, ByVal sNameType As Integer)
        Dim sCaseTypeName As String
        Dim sType As String
        sType = UCase(sNameType)
        If sType = 1 Then
            Select Case iCaseType
                Case 1
                    sCaseTypeName = "New"
                Case 2
                    sCaseTypeName = "Revised"
                Case 3
                    sCaseTypeName = "Revalidation"
                Case 4
                    sCaseTypeName = "Record Plan"
                Case 5
                    sCaseTypeName = "Repairs"
                Case 6
                    sCaseTypeName = "Change of Use"
                Case 7
                    sCaseTypeName = "Temporary"
                Case 8
                    sCaseTypeName = "Extension"
                Case 9
                    sCaseTypeName = "Compound Wall"
                Case 10
                    sCaseTypeName = "Renewal"
                Case 11
                    sCaseTypeName = "Addition/Alteration"
            End Select
        End If
        ' With no As clause the function returns Object, so callers receive either a String or
        ' Nothing.
        Return sCaseTypeName
    End Function
    Private Sub fillProposalData(ByVal dtProposal As DataTable)
        Dim flag As Boolean
        Dim caseName, ID, QueryType As String
        Dim iTotal As Integer
        Dim fnCommon As fnCommon
        fnCommon = New fnCommon

        Dim pParam As String

        If dtProposal.Rows.Count > 0 Then

            For i As Integer = 0 To dtProposal.Rows.Count - 1
                Dim intProposalID As Integer = dtProposal.Rows(i)("ProposalID")
                Dim objCertificate As New RALNETEC.BPAMS.LORRETORPlintCertificate
                Dim dtCertificate As New DataSet
                dtCertificate = objCertificate.GetListofCertificates(dtProposal.Rows(i)("BCPNO"), RALNETEC.BPAMS.LORRETORPlintCertificate.CertificateTypeEnum.PlintCertificate, "PROP.ProposalID", False)
                If Not dtCertificate Is Nothing Then
                    If dtCertificate.Tables(0).Rows.Count <> 0 Then
                        Dim ObjproposalAppA As New RALNETEC.BPAMS.ProposalAppendixA
                        ObjproposalAppA.getCALRERAProposalAppendixA(1, dtCertificate.Tables(0).Rows(0)("ProposalID"))
                        If Trim(ObjproposalAppA.ProposalStatus) = "3" Then
                            flag = False
                        Else
                            flag = True
                        End If
                    ElseIf dtCertificate.Tables(0).Rows.Count = "0" Then
                        flag = True
                    End If

                    If flag = True Then

                        If IsDBNull(dtProposal.Rows(i)("State")) = 4 Then
                            'added on 24-Feb-2012 for Revoke Proposal
                            If Not IsDBNull(dtProposal.Rows(i)("BCPNO")) Then
                                If Not Trim(dtProposal.Rows(i)("BCPNO")) = "" Then
                                ElseIf Not Trim(dtProposal.Rows(i)("TempNO")) = "" Then
                                ElseIf Not Trim(dtProposal.Rows(i)("AutoDCRRunkey")) = "" Then

                                End If
                            End If

                        Else


                            If Not IsDBNull(dtProposal.Rows(i)("BCPNO")) Then
                                If Not Trim(dtProposal.Rows(i)("BCPNO")) = "" Then
                                ElseIf Not Trim(dtProposal.Rows(i)("TempNO")) = "" Then
                                ElseIf Not Trim(dtProposal.Rows(i)("AutoDCRRunkey")) = "" Then

                                End If
                            End If

                        End If
                        If Not IsDBNull(dtProposal.Rows(i)("Name")) Then

                        End If


                        Dim proposalAppA As New RALNETEC.BPAMS.ProposalAppendixA
                        proposalAppA.getCALRERAProposalAppendixA(1, intProposalID)

                        Dim RevNo As String
                        If Not IsDBNull(dtProposal.Rows(i)("RevNo")) Then
                            RevNo = dtProposal.Rows(i)("RevNo")
                            If RevNo = 0 Then
                                RevNo = ""
                            End If
                        End If
                        Dim caseType As String
                        If Not IsDBNull(dtProposal.Rows(i)("CaseType")) Then
                            caseType = fnCommon.getCaseType(dtProposal.Rows(i)("CaseType"), fnCommon.enCaseNameType.FullName)

                        End If
                        If Not IsDBNull(dtProposal.Rows(i)("ProposalInwardDate")) Then
                            Dim InwardDate As DateTime
                            InwardDate = dtProposal.Rows(i)("ProposalInwardDate")
                            If InwardDate.Year > 1900 Then

                            End If
                        End If

                        iTotal += 1

                    End If
                End If
            Next
        Else

        End If
    End Sub
    ''' <summary>
    ''' Builds the affidavit rows for GetListAffidavits. Under sStatus 1, professional sessions see
    ''' every row. Other sessions skip each proposal for which CheckAffidavit reports true for the
    ''' current year, the current quarter and the value 4. Every other sStatus shows every row. Each
    ''' shown row also gets an AttachmentStatus read from the current quarter's affidavit record,
    ''' worded differently for professionals.
    ''' </summary>
    Private Sub FillAttachAffidavitList(ByVal dtProposal As DataTable, ByRef resourceXml As XmlDocument, ByRef B As XmlElement, ByVal sStatus As Integer)
        Dim aI As XmlElement
        Dim iPID As Integer
        Dim ID As String
        Dim RevNo As String
        Dim pParams As String
        Dim flag As Boolean
        If dtProposal.Rows.Count > 0 Then

            For i As Integer = 0 To dtProposal.Rows.Count - 1
                ' The row's ProposalId drives both the Appendix A load and the two affidavit
                ' lookups below.
                iPID = dtProposal.Rows(i)("ProposalId")
                ' sStatus 1 is the only status that can drop rows here; for every other status
                ' flag is simply set to True.
                If sStatus = 1 Then
                    'condtion added as lorretor login to see architect affidavits
                    If Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("ArchitectID") OrElse Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("StructuralEngineer") OrElse Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("LicenseEngineer") Then
                        flag = True

                    Else
                        Dim sMonth As String, sYear As String
                        sYear = Today.Year
                        Select Case Today.Month
                            Case "1", "2", "3"
                                sMonth = 1
                            Case "4", "5", "6"
                                sMonth = 2
                            Case "7", "8", "9"
                                sMonth = 3
                            Case "10", "11", "12"
                                sMonth = 4
                        End Select
                        Dim objProposalAffidavits As New RALNETEC.BPAMS.B_ProjectAffidavits
                        ' The year and quarter passed to CheckAffidavit are recomputed from
                        ' today's date, using the same month-to-quarter mapping as
                        ' GetListAffidavits. A true result removes the proposal from the pending
                        ' view.
                        If objProposalAffidavits.CheckAffidavit(iPID, sYear, sMonth, 4) Then
                            flag = False
                        Else
                            flag = True
                        End If
                    End If
                Else
                    flag = True
                End If

                ' flag is reassigned on every pass before this test, so no decision carries over
                ' between rows in this filler.
                If flag = True Then
                    aI = resourceXml.CreateElement("I")

                    aI.SetAttribute("PROPID", iPID)

                    ' ID defaults to "-", so null and blank BCPNO values both render as a dash.
                    ' This differs from the other fillers, which fall back to TempNo.
                    ID = "-"
                    If Not IsDBNull(dtProposal.Rows(i)("BCPNO")) Then

                        If Not Trim(dtProposal.Rows(i)("BCPNO")) = "" Then

                            ID = dtProposal.Rows(i)("BCPNO")

                        Else

                            ID = "-"

                        End If

                    End If
                    aI.SetAttribute("BCPNO", ID)
                    aI.SetAttribute("BCPNOCursor", "Pointer")
                    aI.SetAttribute("BCPNOClass", "TGridColumn")
                    ' ARC here shows ArchitectTypeName as is, with no "$" replacement, unlike the
                    ' Name-based fillers.
                    If Not IsDBNull(dtProposal.Rows(i)("ArchitectTypeName")) Then

                        aI.SetAttribute("ARC", dtProposal.Rows(i)("ArchitectTypeName"))
                    Else
                        aI.SetAttribute("ARC", "-")
                    End If

                    Dim ObjproposalAppA As New RALNETEC.BPAMS.ProposalAppendixA
                    ObjproposalAppA.getCALRERAProposalAppendixA(1, iPID)

                    ' When DeveloperName is set, it is passed to GetFirmDetailById as the firm key
                    ' together with the TCDataSource connection name, and the firm's FirmName
                    ' replaces the applicant. A blank DeveloperName shows ApplicantName instead.
                    If Trim(ObjproposalAppA.DeveloperName) = "" Then
                        aI.SetAttribute("Applicant", ObjproposalAppA.ApplicantName)
                    Else
                        Dim ObjFirmDetails As New RALNETEC.BPAMS.B_FirmDetails
                        ObjFirmDetails.GetFirmDetailById(ObjproposalAppA.DeveloperName, "TCDataSource")
                        aI.SetAttribute("Applicant", ObjFirmDetails.FirmName)
                    End If
                    Dim sLocality As String
                    sLocality = ""
                    With ObjproposalAppA
                        If (Len(Trim(.TikaNo)) <> 0) Then sLocality = sLocality & " Survey No: " & .TikaNo & ", "
                        If (Len(Trim(.HissaNo)) <> 0) Then sLocality = sLocality & "Hissa No: " & .HissaNo & ", "
                        If (Len(Trim(.CTSNo)) <> 0) Then sLocality = sLocality & "CTS No: " & .CTSNo & ", "
                        If (Len(Trim(.PlotNo)) <> 0) Then sLocality = sLocality & "Plot No: " & .PlotNo & ", "
                        If (Len(Trim(.FinalPlotNo)) <> 0) Then sLocality = sLocality & "Final Plot No: " & .FinalPlotNo
                    End With
                    aI.SetAttribute("propertyaddress", sLocality)
                    ' Revision suffix: RevNo 0 gives no suffix, otherwise a dash followed by the
                    ' number. So CaseType 1 with RevNo 2 shows "New-2". fillEmpData and
                    ' FillDRCList format revisions differently, using two spaces and a bare
                    ' number.
                    Dim strRev As String
                    If dtProposal.Rows(i)("RevNo") = 0 Then
                        strRev = ""
                    Else
                        strRev = "-" & dtProposal.Rows(i)("RevNo")
                    End If
                    If Not IsDBNull(dtProposal.Rows(i)("CaseType")) Then
                        Dim caseType As String
                        caseType = getCaseType(dtProposal.Rows(i)("CaseType"), 1) & strRev
                        aI.SetAttribute("CaseType", caseType)
                    End If



                    ' Dates are shown only when non-null and later than 1900, following the same
                    ' rule as the other fillers.
                    If Not IsDBNull(dtProposal.Rows(i)("InwardDate")) Then
                        Dim InwardDate As DateTime
                        InwardDate = dtProposal.Rows(i)("InwardDate")
                        If InwardDate.Year > 1900 Then
                            aI.SetAttribute("SDATE", fnCommon.convertdate(dtProposal.Rows(i)("InwardDate")))
                        End If
                    End If
                    Dim sMonth As String, sYear As String
                    sYear = Today.Year
                    Select Case Today.Month
                        Case "1", "2", "3"
                            sMonth = 1
                        Case "4", "5", "6"
                            sMonth = 2
                        Case "7", "8", "9"
                            sMonth = 3
                        Case "10", "11", "12"
                            sMonth = 4
                    End Select
                    ' Reads the affidavit record for this proposal in today's year and quarter,
                    ' and uses only its first returned row. The status shown therefore always
                    ' reflects the current quarter, and each displayed row costs one more
                    ' GetAffidavitByStatus call.
                    Dim dtTable As DataTable
                    Dim proposalAffidavits As New RALNETEC.BPAMS.B_ProjectAffidavits
                    dtTable = proposalAffidavits.GetAffidavitByStatus(iPID, sYear, sMonth, "").Tables(0)


                    ' No returned record, or a null FinalStatus, gives "Not Attached". Otherwise
                    ' FinalStatus is tested in order against PartlyValidated, Submitted, Validated
                    ' and NotValidated. Any value that matches none of these falls through to
                    ' "Validated".
                    If dtTable.Rows.Count > 0 Then
                        If Not IsDBNull(dtTable.Rows(0)("FinalStatus")) Then

                            ' PartlyValidated reads "Partly Attached" for professionals and
                            ' "Partly Validated" for everyone else. Submitted, below, reads "
                            ' Attached" with a leading space for professionals and "Not Validated"
                            ' for everyone else.
                            If dtTable.Rows(0)("FinalStatus") = RALNETEC.BPAMS.B_ProjectAffidavits.enAffidavitStatus.PartlyValidated Then
                                If Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("ArchitectID") OrElse Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("StructuralEngineer") OrElse Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("LicenseEngineer") Then
                                    aI.SetAttribute("AttachmentStatus", "Partly Attached")
                                Else
                                    aI.SetAttribute("AttachmentStatus", "Partly Validated")
                                End If


                            ElseIf dtTable.Rows(0)("FinalStatus") = RALNETEC.BPAMS.B_ProjectAffidavits.enAffidavitStatus.Submitted Then

                                If Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("ArchitectID") OrElse Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("StructuralEngineer") OrElse Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("LicenseEngineer") Then
                                    aI.SetAttribute("AttachmentStatus", " Attached")
                                Else
                                    aI.SetAttribute("AttachmentStatus", "Not Validated")
                                End If

                            ElseIf dtTable.Rows(0)("FinalStatus") = RALNETEC.BPAMS.B_ProjectAffidavits.enAffidavitStatus.Validated Then
                                aI.SetAttribute("AttachmentStatus", "Validated")
                            ElseIf dtTable.Rows(0)("FinalStatus") = RALNETEC.BPAMS.B_ProjectAffidavits.enAffidavitStatus.NotValidated Then

                                aI.SetAttribute("AttachmentStatus", "Failed")
                            Else
                                ' Any FinalStatus outside the four enum members tested above is
                                ' displayed as "Validated".
                                aI.SetAttribute("AttachmentStatus", "Validated")
                            End If
                        Else
                            ' A record that exists but has no FinalStatus is treated the same as
                            ' no record at all.
                            aI.SetAttribute("AttachmentStatus", "Not Attached")
                        End If
                    Else
                        aI.SetAttribute("AttachmentStatus", "Not Attached")
                    End If
                    B.AppendChild(aI)
                End If

            Next


        Else

        End If
    End Sub
    ''' <summary>
    ''' Returns the per-proposal affidavit grid: a Solid section holding a year Tabber, and a B
    ''' section holding one row per quarter record. Both fillers run whether or not GetAffedavitList
    ''' returned rows, because each has its own empty-table path. So a proposal with no history
    ''' still gets a tab for the current year and four current-year quarter rows.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
    Public Function GetAffidavit(ByVal proposalid As Integer) As Object
        Try


            Dim xmlRoot As System.Xml.XmlElement
            Dim xmlB As System.Xml.XmlElement
            Dim xmlBody As System.Xml.XmlElement
            Dim xmlDoc As System.Xml.XmlDocument
            Dim proposalAffidavits As New RALNETEC.BPAMS.B_ProjectAffidavits
            Dim dtProposal As New DataTable
            Dim xmlSolid As System.Xml.XmlElement
            Dim sYear As String
            sYear = Today.Year
            ' The quarter records come from GetAffedavitList, called with an empty second
            ' argument; FillAffidavitList reads Years, QuarterType, the three Is* codes and id
            ' from each row.
            dtProposal = proposalAffidavits.GetAffedavitList(proposalid, "")
            xmlDoc = New System.Xml.XmlDocument
            xmlRoot = xmlDoc.CreateElement("Grid")
            xmlDoc.AppendChild(xmlRoot)
            xmlRoot.AppendChild(ServiceCommonFunctions.GetTGKey(xmlDoc))
            xmlSolid = xmlDoc.CreateElement("Solid")
            xmlRoot.AppendChild(xmlSolid)
            xmlBody = xmlDoc.CreateElement("Body")
            xmlRoot.AppendChild(xmlBody)
            xmlB = xmlDoc.CreateElement("B")
            xmlBody.AppendChild(xmlB)

            If dtProposal.Rows.Count > 0 Then
                ' The Tabber is filled before the rows. Both calls receive dtProposal, but the tab
                ' years come from FillLeasePaymentTabber's own GetTotalNoOfYears query, while the
                ' rows come from this table. The tabs and rows only match while those two sources
                ' list the same years.
                FillLeasePaymentTabber(dtProposal, proposalid, xmlSolid, xmlDoc)

                FillAffidavitList(dtProposal, proposalid, xmlDoc, xmlB)


            Else
                FillLeasePaymentTabber(dtProposal, proposalid, xmlSolid, xmlDoc)

                FillAffidavitList(dtProposal, proposalid, xmlDoc, xmlB)

            End If


            Return xmlDoc.InnerXml
        Catch ex As Exception
            Return ServiceCommonFunctions.GetTGBlank()
        End Try

    End Function
    ''' <summary>
    ''' Renders one row per affidavit quarter record, then may add placeholder rows for the current
    ''' year. Each record carries three status codes, IsArchitect, IsDeveloper and IsSitePhoto, each
    ''' mapped to a link label and an icon. 1 gives " View | Download " with the file icon, 0 gives
    ''' " Attach | Remove " with the attach icon, and 2 gives " - ". 4 and 5 give " View | Download
    ''' " with the two validation icons. 3 gives the attach pair only when the record's QuarterType
    ''' is today's quarter. A null code gives "-".
    ''' </summary>
    Private Sub FillAffidavitList(ByVal dtProposal As DataTable, ByVal iProposalID As Integer, ByRef resourceXml As XmlDocument, ByRef B As XmlElement)
        Dim aI As XmlElement
        ' Here sMonth is the current month number from 1 to 12, not a quarter, and sYear is the
        ' current year as an Integer. iYear later holds the Years value of the last record
        ' processed.
        Dim iYear As Integer, iMonth As Integer, sCaseName As String, sMonth As Integer, sYear As Integer
        sMonth = Today.Month
        sYear = Today.Year
        If dtProposal.Rows.Count > 0 Then

            For i As Integer = 0 To dtProposal.Rows.Count - 1
                aI = resourceXml.CreateElement("I")
                aI.SetAttribute("PROPID", iProposalID)
                ' QuarterType is written raw to the row, while Quarters is the display label built
                ' from Years and QuarterType, e.g. "<Years> | Quarter - 3". A null QuarterType
                ' makes the label " - ".
                aI.SetAttribute("QuarterType", dtProposal.Rows(i)("QuarterType").ToString())

                If Not IsDBNull(dtProposal.Rows(i)("QuarterType")) Then
                    sCaseName = dtProposal.Rows(i)("Years") & " | Quarter - " & dtProposal.Rows(i)("QuarterType")
                Else
                    sCaseName = " - "

                End If
                aI.SetAttribute("Quarters", sCaseName)

                ' Architect code 2 shows " - " without setting any background attribute, unlike
                ' the developer and site columns below.
                If Not IsDBNull(dtProposal.Rows(i)("IsArchitect")) Then
                    If dtProposal.Rows(i)("IsArchitect") = 1 Then
                        sCaseName = " View | Download "
                        aI.SetAttribute("ArchImg", "|/BPAMS.Common/images/icons/File-icon.png|12|16|0|0|||")
                    ElseIf dtProposal.Rows(i)("IsArchitect") = 0 Then
                        sCaseName = " Attach | Remove "
                        aI.SetAttribute("ArchImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                    ElseIf dtProposal.Rows(i)("IsArchitect") = 4 Then
                        sCaseName = " View | Download "
                        aI.SetAttribute("ArchImg", "|/BPAMS.Common/images/icons/ValidateandFound.png|20|20|0|0|||")
                    ElseIf dtProposal.Rows(i)("IsArchitect") = 5 Then
                        sCaseName = " View | Download "
                        aI.SetAttribute("ArchImg", "|/BPAMS.Common/images/icons/notValidateandFound.png|20|20|0|0|||")
                    ElseIf dtProposal.Rows(i)("IsArchitect") = 2 Then
                        sCaseName = " - "
                    ElseIf dtProposal.Rows(i)("IsArchitect") = 3 Then
                        ' Code 3 allows attachment only within the record's own quarter. For
                        ' example, QuarterType 2 shows the attach pair and icon only when today's
                        ' month is 4, 5 or 6, and " - " with no icon otherwise.
                        Select Case dtProposal.Rows(i)("QuarterType")
                            Case 1
                                Select Case sMonth
                                    Case "1", "2", "3"
                                        sCaseName = " Attach | Remove "
                                        aI.SetAttribute("ArchImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                    Case Else
                                        sCaseName = " - "
                                End Select
                            Case 2
                                Select Case sMonth
                                    Case "4", "5", "6"
                                        sCaseName = " Attach | Remove "
                                        aI.SetAttribute("ArchImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                    Case Else
                                        sCaseName = " - "
                                End Select
                            Case 3
                                Select Case sMonth
                                    Case "7", "8", "9"
                                        sCaseName = " Attach | Remove "
                                        aI.SetAttribute("ArchImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                    Case Else
                                        sCaseName = " - "
                                End Select
                            Case 4
                                Select Case sMonth
                                    Case "10", "11", "12"
                                        sCaseName = " Attach | Remove "
                                        aI.SetAttribute("ArchImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                    Case Else
                                        sCaseName = " - "
                                End Select
                        End Select
                    End If

                Else
                    sCaseName = "-"

                End If
                ' The label chosen above and pointer cursors for both the text and the icon cell
                ' are written together. Every code path must therefore leave sCaseName assigned
                ' before this point.
                aI.SetAttribute("Architect", sCaseName)
                aI.SetAttribute("ArchitectCursor", "Pointer")
                aI.SetAttribute("ArchImgCursor", "Pointer")


                ' The developer column uses the same code mapping as the architect column, and
                ' code 2 additionally sets DeveloperBackground.
                If Not IsDBNull(dtProposal.Rows(i)("IsDeveloper")) Then

                    If dtProposal.Rows(i)("IsDeveloper") = 1 Then
                        sCaseName = " View | Download "
                        aI.SetAttribute("DevImg", "|/BPAMS.Common/images/icons/File-icon.png|12|16|0|0|||")
                    ElseIf dtProposal.Rows(i)("IsDeveloper") = 0 Then
                        sCaseName = " Attach | Remove "
                        aI.SetAttribute("DevImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                    ElseIf dtProposal.Rows(i)("IsDeveloper") = 2 Then
                        sCaseName = " - "
                        aI.SetAttribute("DeveloperBackground", "#f2dbdb")


                    ElseIf dtProposal.Rows(i)("IsDeveloper") = 4 Then
                        sCaseName = " View | Download "
                        aI.SetAttribute("DevImg", "|/BPAMS.Common/images/icons/ValidateandFound.png|20|20|0|0|||")
                    ElseIf dtProposal.Rows(i)("IsDeveloper") = 5 Then
                        sCaseName = " View | Download "
                        aI.SetAttribute("DevImg", "|/BPAMS.Common/images/icons/notValidateandFound.png|20|20|0|0|||")
                    ElseIf dtProposal.Rows(i)("IsDeveloper") = 3 Then
                        Select Case dtProposal.Rows(i)("QuarterType")
                            Case 1
                                Select Case sMonth
                                    Case "1", "2", "3"
                                        sCaseName = " Attach | Remove "
                                        aI.SetAttribute("DevImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                    Case Else
                                        sCaseName = " - "
                                End Select
                            Case 2
                                Select Case sMonth
                                    Case "4", "5", "6"
                                        sCaseName = " Attach | Remove "
                                        aI.SetAttribute("DevImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                    Case Else
                                        sCaseName = " - "
                                End Select
                            Case 3
                                Select Case sMonth
                                    Case "7", "8", "9"
                                        sCaseName = " Attach | Remove "
                                        aI.SetAttribute("DevImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                    Case Else
                                        sCaseName = " - "
                                End Select
                            Case 4
                                Select Case sMonth
                                    Case "10", "11", "12"
                                        sCaseName = " Attach | Remove "
                                        aI.SetAttribute("DevImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                    Case Else
                                        sCaseName = " - "
                                End Select
                        End Select

                    End If
                Else
                    sCaseName = "-"

                End If
                aI.SetAttribute("Developer", sCaseName)
                aI.SetAttribute("DeveloperCursor", "Pointer")
                aI.SetAttribute("DevImgCursor", "Pointer")


                ' The site-photo column repeats the same mapping again, and code 2 additionally
                ' sets siteBackground.
                If Not IsDBNull(dtProposal.Rows(i)("IsSitePhoto")) Then

                    If dtProposal.Rows(i)("IsSitePhoto") = 1 Then
                        sCaseName = " View | Download "
                        aI.SetAttribute("SiteImg", "|/BPAMS.Common/images/icons/File-icon.png|12|16|0|0|||")
                    ElseIf dtProposal.Rows(i)("IsSitePhoto") = 0 Then
                        sCaseName = " Attach | Remove "
                        aI.SetAttribute("SiteImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                    ElseIf dtProposal.Rows(i)("IsSitePhoto") = 2 Then
                        sCaseName = " - "
                        aI.SetAttribute("siteBackground", "#f2dbdb")


                    ElseIf dtProposal.Rows(i)("IsSitePhoto") = 4 Then
                        sCaseName = " View | Download "
                        aI.SetAttribute("SiteImg", "|/BPAMS.Common/images/icons/ValidateandFound.png|20|20|0|0|||")
                    ElseIf dtProposal.Rows(i)("IsSitePhoto") = 5 Then
                        sCaseName = " View | Download "
                        aI.SetAttribute("SiteImg", "|/BPAMS.Common/images/icons/notValidateandFound.png|20|20|0|0|||")
                    ElseIf dtProposal.Rows(i)("IsSitePhoto") = 3 Then
                        Select Case dtProposal.Rows(i)("QuarterType")
                            Case 1
                                Select Case sMonth
                                    Case "1", "2", "3"
                                        sCaseName = " Attach | Remove "
                                        aI.SetAttribute("SiteImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                    Case Else
                                        sCaseName = " - "
                                End Select
                            Case 2
                                Select Case sMonth
                                    Case "4", "5", "6"
                                        sCaseName = " Attach | Remove "
                                        aI.SetAttribute("SiteImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                    Case Else
                                        sCaseName = " - "
                                End Select
                            Case 3
                                Select Case sMonth
                                    Case "7", "8", "9"
                                        sCaseName = " Attach | Remove "
                                        aI.SetAttribute("SiteImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                    Case Else
                                        sCaseName = " - "
                                End Select
                            Case 4
                                Select Case sMonth
                                    Case "10", "11", "12"
                                        sCaseName = " Attach | Remove "
                                        aI.SetAttribute("SiteImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                    Case Else
                                        sCaseName = " - "
                                End Select
                        End Select

                    End If
                Else
                    sCaseName = "-"

                End If
                aI.SetAttribute("site", sCaseName)
                aI.SetAttribute("siteCursor", "Pointer")
                aI.SetAttribute("SiteImgCursor", "Pointer")
                ' AffYear is the column the Tabber buttons filter on through Grid.FilterTextRange,
                ' so tab filtering depends on it holding the same year values as the tabs. The raw
                ' Is* codes and the record id go out as iAffidavit and the three Is* attributes.
                aI.SetAttribute("AffYear", dtProposal.Rows(i)("Years"))
                aI.SetAttribute("IsArchitect", dtProposal.Rows(i)("IsArchitect"))
                aI.SetAttribute("IsDeveloper", dtProposal.Rows(i)("IsDeveloper"))
                aI.SetAttribute("IsSitePhoto", dtProposal.Rows(i)("IsSitePhoto"))
                aI.SetAttribute("iAffidavit", dtProposal.Rows(i)("id"))
                ' After the loop, iYear holds the Years of the last record only. The placeholder
                ' test below follows whichever record the query returned last, so it relies on the
                ' records being ordered by year.
                iYear = dtProposal.Rows(i)("Years")

                B.AppendChild(aI)
            Next
            ' Professional sessions whose last record is from an earlier year get four placeholder
            ' rows for the current year, each with iAffidavit 0. Only today's quarter is
            ' attachable, with all three codes 0 and attach icons; the other three show " - " with
            ' codes 2. For example, in month 8, quarter 3 is open while quarters 1, 2 and 4 show "
            ' - ". FillLeasePaymentTabber adds a matching current-year tab under the same role and
            ' year test.
            If Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("ArchitectID") OrElse Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("StructuralEngineer") OrElse Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("LicenseEngineer") Then
                If iYear < sYear Then

                    For k As Integer = 1 To 4
                        aI = resourceXml.CreateElement("I")

                        aI.SetAttribute("PROPID", iProposalID)
                        aI.SetAttribute("AffYear", Today.Year)
                        aI.SetAttribute("iAffidavit", 0)
                        ' Each Case k tests whether today's month falls in quarter k, and
                        ' QuarterType ends up equal to k in both branches.
                        Select Case k
                            Case 1
                                Select Case sMonth
                                    Case "1", "2", "3"
                                        aI.SetAttribute("QuarterType", 1)
                                        aI.SetAttribute("Quarters", Today.Year & " | Quarter - " & k)

                                        sCaseName = " Attach | Remove "
                                        aI.SetAttribute("Architect", sCaseName)
                                        aI.SetAttribute("Developer", sCaseName)

                                        aI.SetAttribute("site", sCaseName)
                                        aI.SetAttribute("ArchImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                        aI.SetAttribute("DevImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                        aI.SetAttribute("SiteImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                        aI.SetAttribute("IsArchitect", 0)
                                        aI.SetAttribute("IsDeveloper", 0)
                                        aI.SetAttribute("IsSitePhoto", 0)
                                    Case Else

                                        aI.SetAttribute("QuarterType", k)
                                        aI.SetAttribute("Quarters", Today.Year & " | Quarter - " & k)

                                        sCaseName = " - "
                                        aI.SetAttribute("Architect", sCaseName)
                                        aI.SetAttribute("Developer", sCaseName)

                                        aI.SetAttribute("site", sCaseName)
                                        aI.SetAttribute("IsArchitect", 2)
                                        aI.SetAttribute("IsDeveloper", 2)
                                        aI.SetAttribute("IsSitePhoto", 2)
                                End Select

                            Case 2
                                Select Case sMonth
                                    Case "4", "5", "6"
                                        aI.SetAttribute("QuarterType", 2)
                                        aI.SetAttribute("Quarters", Today.Year & " | Quarter - " & k)

                                        sCaseName = " Attach | Remove "
                                        aI.SetAttribute("Architect", sCaseName)
                                        aI.SetAttribute("Developer", sCaseName)

                                        aI.SetAttribute("site", sCaseName)
                                        aI.SetAttribute("ArchImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                        aI.SetAttribute("DevImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                        aI.SetAttribute("SiteImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                        aI.SetAttribute("IsArchitect", 0)
                                        aI.SetAttribute("IsDeveloper", 0)
                                        aI.SetAttribute("IsSitePhoto", 0)
                                    Case Else
                                        aI.SetAttribute("QuarterType", k)
                                        aI.SetAttribute("Quarters", Today.Year & " | Quarter - " & k)

                                        sCaseName = " - "
                                        aI.SetAttribute("Architect", sCaseName)
                                        aI.SetAttribute("Developer", sCaseName)

                                        aI.SetAttribute("site", sCaseName)
                                        aI.SetAttribute("IsArchitect", 2)
                                        aI.SetAttribute("IsDeveloper", 2)
                                        aI.SetAttribute("IsSitePhoto", 2)
                                End Select

                            Case 3
                                Select Case sMonth
                                    Case "7", "8", "9"
                                        aI.SetAttribute("QuarterType", 3)
                                        aI.SetAttribute("Quarters", Today.Year & " | Quarter - " & k)

                                        sCaseName = " Attach | Remove "
                                        aI.SetAttribute("Architect", sCaseName)
                                        aI.SetAttribute("Developer", sCaseName)

                                        aI.SetAttribute("site", sCaseName)
                                        aI.SetAttribute("ArchImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                        aI.SetAttribute("DevImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                        aI.SetAttribute("SiteImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                        aI.SetAttribute("IsArchitect", 0)
                                        aI.SetAttribute("IsDeveloper", 0)
                                        aI.SetAttribute("IsSitePhoto", 0)
                                    Case Else
                                        aI.SetAttribute("QuarterType", k)
                                        aI.SetAttribute("Quarters", Today.Year & " | Quarter - " & k)

                                        sCaseName = " - "
                                        aI.SetAttribute("Architect", sCaseName)
                                        aI.SetAttribute("Developer", sCaseName)

                                        aI.SetAttribute("site", sCaseName)
                                        aI.SetAttribute("IsArchitect", 2)
                                        aI.SetAttribute("IsDeveloper", 2)
                                        aI.SetAttribute("IsSitePhoto", 2)
                                End Select
                            Case 4
                                Select Case sMonth
                                    Case "10", "11", "12"
                                        aI.SetAttribute("QuarterType", 4)
                                        aI.SetAttribute("Quarters", Today.Year & " | Quarter - " & k)

                                        sCaseName = " Attach | Remove "
                                        aI.SetAttribute("Architect", sCaseName)
                                        aI.SetAttribute("Developer", sCaseName)

                                        aI.SetAttribute("site", sCaseName)
                                        aI.SetAttribute("ArchImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                        aI.SetAttribute("DevImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                        aI.SetAttribute("SiteImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                        aI.SetAttribute("IsArchitect", 0)
                                        aI.SetAttribute("IsDeveloper", 0)
                                        aI.SetAttribute("IsSitePhoto", 0)
                                    Case Else
                                        aI.SetAttribute("QuarterType", k)
                                        aI.SetAttribute("Quarters", Today.Year & " | Quarter - " & k)

                                        sCaseName = " - "
                                        aI.SetAttribute("Architect", sCaseName)
                                        aI.SetAttribute("Developer", sCaseName)

                                        aI.SetAttribute("site", sCaseName)
                                        aI.SetAttribute("IsArchitect", 2)
                                        aI.SetAttribute("IsDeveloper", 2)
                                        aI.SetAttribute("IsSitePhoto", 2)
                                End Select
                        End Select
                        B.AppendChild(aI)
                    Next
                End If

            End If
        Else
            ' With no records at all, the four current-year placeholder rows are added for every
            ' session type, not only professionals. They follow the same rule of opening only
            ' today's quarter.
            For k As Integer = 1 To 4
                aI = resourceXml.CreateElement("I")

                aI.SetAttribute("PROPID", iProposalID)
                aI.SetAttribute("AffYear", Today.Year)
                aI.SetAttribute("iAffidavit", 0)
                Select Case k
                    Case 1
                        Select Case sMonth
                            Case "1", "2", "3"
                                aI.SetAttribute("QuarterType", 1)
                                aI.SetAttribute("Quarters", Today.Year & " | Quarter - " & k)

                                sCaseName = " Attach | Remove "
                                aI.SetAttribute("Architect", sCaseName)
                                aI.SetAttribute("Developer", sCaseName)

                                aI.SetAttribute("site", sCaseName)
                                aI.SetAttribute("ArchImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                aI.SetAttribute("DevImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                aI.SetAttribute("SiteImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                aI.SetAttribute("IsArchitect", 0)
                                aI.SetAttribute("IsDeveloper", 0)
                                aI.SetAttribute("IsSitePhoto", 0)
                            Case Else

                                aI.SetAttribute("QuarterType", k)
                                aI.SetAttribute("Quarters", Today.Year & " | Quarter - " & k)

                                sCaseName = " - "
                                aI.SetAttribute("Architect", sCaseName)
                                aI.SetAttribute("Developer", sCaseName)

                                aI.SetAttribute("site", sCaseName)
                                aI.SetAttribute("IsArchitect", 2)
                                aI.SetAttribute("IsDeveloper", 2)
                                aI.SetAttribute("IsSitePhoto", 2)
                        End Select

                    Case 2
                        Select Case sMonth
                            Case "4", "5", "6"
                                aI.SetAttribute("QuarterType", 2)
                                aI.SetAttribute("Quarters", Today.Year & " | Quarter - " & k)

                                sCaseName = " Attach | Remove "
                                aI.SetAttribute("Architect", sCaseName)
                                aI.SetAttribute("Developer", sCaseName)

                                aI.SetAttribute("site", sCaseName)
                                aI.SetAttribute("ArchImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                aI.SetAttribute("DevImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                aI.SetAttribute("SiteImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                aI.SetAttribute("IsArchitect", 0)
                                aI.SetAttribute("IsDeveloper", 0)
                                aI.SetAttribute("IsSitePhoto", 0)
                            Case Else
                                aI.SetAttribute("QuarterType", k)
                                aI.SetAttribute("Quarters", Today.Year & " | Quarter - " & k)

                                sCaseName = " - "
                                aI.SetAttribute("Architect", sCaseName)
                                aI.SetAttribute("Developer", sCaseName)

                                aI.SetAttribute("site", sCaseName)
                                aI.SetAttribute("IsArchitect", 2)
                                aI.SetAttribute("IsDeveloper", 2)
                                aI.SetAttribute("IsSitePhoto", 2)
                        End Select

                    Case 3
                        Select Case sMonth
                            Case "7", "8", "9"
                                aI.SetAttribute("QuarterType", 3)
                                aI.SetAttribute("Quarters", Today.Year & " | Quarter - " & k)

                                sCaseName = " Attach | Remove "
                                aI.SetAttribute("Architect", sCaseName)
                                aI.SetAttribute("Developer", sCaseName)

                                aI.SetAttribute("site", sCaseName)
                                aI.SetAttribute("ArchImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                aI.SetAttribute("DevImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                aI.SetAttribute("SiteImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                aI.SetAttribute("IsArchitect", 0)
                                aI.SetAttribute("IsDeveloper", 0)
                                aI.SetAttribute("IsSitePhoto", 0)
                            Case Else
                                aI.SetAttribute("QuarterType", k)
                                aI.SetAttribute("Quarters", Today.Year & " | Quarter - " & k)

                                sCaseName = " - "
                                aI.SetAttribute("Architect", sCaseName)
                                aI.SetAttribute("Developer", sCaseName)

                                aI.SetAttribute("site", sCaseName)
                                aI.SetAttribute("IsArchitect", 2)
                                aI.SetAttribute("IsDeveloper", 2)
                                aI.SetAttribute("IsSitePhoto", 2)
                        End Select
                    Case 4
                        Select Case sMonth
                            Case "10", "11", "12"
                                aI.SetAttribute("QuarterType", 4)
                                aI.SetAttribute("Quarters", Today.Year & " | Quarter - " & k)

                                sCaseName = " Attach | Remove "
                                aI.SetAttribute("Architect", sCaseName)
                                aI.SetAttribute("Developer", sCaseName)

                                aI.SetAttribute("site", sCaseName)
                                aI.SetAttribute("ArchImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                aI.SetAttribute("DevImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                aI.SetAttribute("SiteImg", "|/BPAMS.Common/images/icons/Attach1.png|15|15|0|0|||")
                                aI.SetAttribute("IsArchitect", 0)
                                aI.SetAttribute("IsDeveloper", 0)
                                aI.SetAttribute("IsSitePhoto", 0)
                            Case Else
                                aI.SetAttribute("QuarterType", k)
                                aI.SetAttribute("Quarters", Today.Year & " | Quarter - " & k)

                                sCaseName = " - "
                                aI.SetAttribute("Architect", sCaseName)
                                aI.SetAttribute("Developer", sCaseName)

                                aI.SetAttribute("site", sCaseName)
                                aI.SetAttribute("IsArchitect", 2)
                                aI.SetAttribute("IsDeveloper", 2)
                                aI.SetAttribute("IsSitePhoto", 2)
                        End Select
                End Select
                B.AppendChild(aI)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Builds the year Tabber inside the element passed in as I, which is the Solid section. It
    ''' makes one button per year plus an "All" button, and each button calls Grid.FilterTextRange
    ''' on AffYear with its year. Cells lists the button names in order, with "All" first. The local
    ''' sMonth holds the current year, not a month.
    ''' </summary>
    Private Sub FillLeasePaymentTabber(ByVal dtProposal As DataTable, ByVal ProposalId As Integer, ByRef I As XmlElement, ByRef resourceXml As XmlDocument)
        Dim strCell As String = String.Empty
        Dim iCount, iCounter, iYear, iLastMonth, iTotalCount, iTotalYear, sMonth As Integer
        Dim dateDBStart, dateDBEnd, dateCurrent As New DateTime
        Dim proposalAffidavits As New RALNETEC.BPAMS.B_ProjectAffidavits
        Dim dtLease As New DataTable
        Dim Tabber As XmlElement = resourceXml.CreateElement("Tabber")
        Dim iValue As Integer
        ' Every "current year" comparison in this method reads sMonth, which is set once here, so
        ' the whole call uses a single reading of today's year.
        sMonth = Today.Year
        I.AppendChild(Tabber)
        Tabber.SetAttribute("id", "Tabber")
        Tabber.SetAttribute("width", "38")
        Tabber.SetAttribute("Height", "20")
        Tabber.SetAttribute("Valign", "Center")
        Tabber.SetAttribute("CanFocus", "0")
        ' Only the GetTotalNoOfYears table drives the buttons; iTotalYear and iTotalCount are
        ' filled from GetTotalNoOfYearCount but no button depends on them.
        iTotalYear = proposalAffidavits.GetTotalNoOfYearCount(ProposalId)
        dtLease = proposalAffidavits.GetTotalNoOfYears(ProposalId)
        iTotalCount = iTotalYear
        strCell = "All"
        ' With no year rows, the loop runs once and creates a single button Y1 for the current
        ' year, marked with Y1="1". This gives Cells "All,Y1".
        If dtLease.Rows.Count = 0 Then
            For iCounter = 1 To 1
                strCell = strCell & ",Y" & Convert.ToString(iCounter)
                Tabber.SetAttribute("Y" & Convert.ToString(iCounter), "1")
                iValue = Today.Year
                Tabber.SetAttribute("Y" & Convert.ToString(iCounter) & "ButtonText", "  " & iValue & "  ")
                Tabber.SetAttribute("Y" & Convert.ToString(iCounter) & "Background", "#084677")
                Tabber.SetAttribute("Y" & Convert.ToString(iCounter) & "Width", "75")
                Tabber.SetAttribute("Y" & Convert.ToString(iCounter) & "Filter", "1")
                Tabber.SetAttribute("Y" & Convert.ToString(iCounter) & "OnClick", "Grid.FilterTextRange('AffYear','" & iValue & "','','2');")

            Next

        Else
            ' With year rows, buttons are indexed from Y0, so two years give Cells "All,Y0,Y1".
            ' Only the button whose year equals the current year gets the bare Yn="1" attribute.
            ' iYear ends holding the last row's year.
            For iCounter = 0 To dtLease.Rows.Count - 1
                strCell = strCell & ",Y" & Convert.ToString(iCounter)
                iValue = dtLease.Rows(iCounter)("Years")
                If sMonth = iValue Then
                    Tabber.SetAttribute("Y" & Convert.ToString(iCounter), "1")
                End If
                Tabber.SetAttribute("Y" & Convert.ToString(iCounter) & "ButtonText", "  " & iValue & "  ")
                Tabber.SetAttribute("Y" & Convert.ToString(iCounter) & "Background", "#084677")
                Tabber.SetAttribute("Y" & Convert.ToString(iCounter) & "Width", "75")
                Tabber.SetAttribute("Y" & Convert.ToString(iCounter) & "Filter", "1")
                Tabber.SetAttribute("Y" & Convert.ToString(iCounter) & "OnClick", "Grid.FilterTextRange('AffYear','" & iValue & "','','2');")
                iYear = iValue
            Next
            ' For professional sessions whose last listed year is before the current year, one
            ' more button for the current year is appended at index Rows.Count and marked with
            ' "1". For example, rows for two earlier years produce Y0, Y1 and a current-year Y2.
            ' This matches the placeholder rows FillAffidavitList adds under the same role and
            ' year test.
            If Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("ArchitectID") OrElse Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("StructuralEngineer") OrElse Config_Session.SessionValue(Config_Session.enConfigKeys.SessionType) = Config_Session.GetConfigValue("LicenseEngineer") Then
                If iYear < sMonth Then
                    ' The loop bounds are equal, so this body runs exactly once.
                    For iCounter = dtLease.Rows.Count To dtLease.Rows.Count
                        strCell = strCell & ",Y" & Convert.ToString(iCounter)
                        Tabber.SetAttribute("Y" & Convert.ToString(iCounter), "1")
                        iValue = Today.Year
                        Tabber.SetAttribute("Y" & Convert.ToString(iCounter) & "ButtonText", "  " & iValue & "  ")
                        Tabber.SetAttribute("Y" & Convert.ToString(iCounter) & "Background", "#084677")
                        Tabber.SetAttribute("Y" & Convert.ToString(iCounter) & "Width", "75")
                        Tabber.SetAttribute("Y" & Convert.ToString(iCounter) & "OnClick", "Grid.FilterTextRange('AffYear','" & iValue & "','','2');")

                    Next
                End If
            End If
        End If

        ' Cells is written last because it must list every Yn button added above. The All button
        ' passes an empty AffYear value to FilterTextRange.
        Tabber.SetAttribute("Cells", strCell)
        Tabber.SetAttribute("AllButtonText", "All")
        Tabber.SetAttribute("AllWidth", "50")
        Tabber.SetAttribute("AllBackground", "#084677")
        Tabber.SetAttribute("AllOnClick", "Grid.FilterTextRange('AffYear','','','2');")
    End Sub

    ''' <summary>
    ''' Returns block or warning history for a proposal and an architect as a grid. ival 2 reads
    ''' ArchitectHistory notifications for that architect and proposal through the TCDataSource
    ''' connection. Every other ival reads BP_ArchitectHistory.GetList. The same ival test then
    ''' picks the filler, so each filler's expected columns must match the source chosen here.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
    Public Function GetBlockUserHistoryList(ByVal proposalid As Integer, ByVal ArchitectID As Integer, ByVal ival As Integer, ByVal iCategory As Integer) As Object
        Try


            Dim xmlRoot As System.Xml.XmlElement
            Dim xmlB As System.Xml.XmlElement
            Dim xmlBody As System.Xml.XmlElement
            Dim xmlDoc As System.Xml.XmlDocument

            Dim dtProposal As New DataTable
            Dim xmlSolid As System.Xml.XmlElement
            Dim sYear As String
            sYear = Today.Year
            ' The notification query returns a DataSet, and only its first table is used.
            If ival = 2 Then
                Dim ObjNotification As New RALNETEC.Notification.clsNotification
                dtProposal = ObjNotification.GetAllNotification(RALNETEC.Notification.clsNotification.enModeType.ArchitectHistory, ArchitectID, True, "", -1, proposalid, "TCDataSource").Tables(0)
            Else
                Dim objArchitectHistory As New RALNETEC.BPAMS.BP_ArchitectHistory
                dtProposal = objArchitectHistory.GetList(proposalid, ArchitectID, 1, "")
            End If
            xmlDoc = New System.Xml.XmlDocument
            xmlRoot = xmlDoc.CreateElement("Grid")
            xmlDoc.AppendChild(xmlRoot)
            xmlRoot.AppendChild(ServiceCommonFunctions.GetTGKey(xmlDoc))
            xmlSolid = xmlDoc.CreateElement("Solid")
            xmlRoot.AppendChild(xmlSolid)
            xmlBody = xmlDoc.CreateElement("Body")
            xmlRoot.AppendChild(xmlBody)
            xmlB = xmlDoc.CreateElement("B")
            xmlBody.AppendChild(xmlB)

            ' An empty result skips both fillers and returns a grid with an empty B element, not
            ' the blank grid.
            If dtProposal.Rows.Count > 0 Then
                If ival = 2 Then
                    FillWarningHistoryList(dtProposal, proposalid, xmlDoc, xmlB)
                Else
                    FillArchitectHistoryList(dtProposal, proposalid, xmlDoc, xmlB)
                End If
            End If


            Return xmlDoc.InnerXml
        Catch ex As Exception
            Return ServiceCommonFunctions.GetTGBlank()
        End Try

    End Function

    ''' <summary>
    ''' Maps notification rows to warning history, with Body becoming Remarks. Status 1 shows "Issue
    ''' Warning" dated by CreatedOn, and Status 2 shows "Withdraw Warning " dated by ModifiedOn.
    ''' Rows with any other or null status keep only Remarks. A date is shown only when its year is
    ''' after 1900.
    ''' </summary>
    Private Sub FillWarningHistoryList(ByVal dtProposal As DataTable, ByVal iProposalID As Integer, ByRef resourceXml As XmlDocument, ByRef B As XmlElement)
        Dim aI As XmlElement
        Dim iPeriod As Integer
        Dim sPeriod As String
        Dim pParams As String
        If dtProposal.Rows.Count > 0 Then
            For i As Integer = 0 To dtProposal.Rows.Count - 1
                ' iProposalID is overwritten with each row's own ProposalID, so the Appendix A
                ' load uses the row's proposal, not the argument.
                iProposalID = dtProposal.Rows(i)("ProposalID")
                aI = resourceXml.CreateElement("I")
                Dim ObjproposalAppA As New RALNETEC.BPAMS.ProposalAppendixA
                ObjproposalAppA.getCALRERAProposalAppendixA(1, iProposalID)
                If Not IsDBNull(dtProposal.Rows(i)("Body")) Then
                    aI.SetAttribute("Remarks", dtProposal.Rows(i)("Body"))
                End If
                ' The date column depends on the status: issuing uses the creation time and
                ' withdrawing uses the modification time.
                If Not IsDBNull(dtProposal.Rows(i)("Status")) Then
                    If dtProposal.Rows(i)("Status") = 1 Then
                        aI.SetAttribute("Status", "Issue Warning")
                        If Not IsDBNull(dtProposal.Rows(i)("CreatedOn")) Then
                            Dim InwardDate As DateTime
                            InwardDate = dtProposal.Rows(i)("CreatedOn")
                            If InwardDate.Year > 1900 Then
                                aI.SetAttribute("Date", fnCommon.convertdate(dtProposal.Rows(i)("CreatedOn")))
                            End If
                        End If

                    ElseIf dtProposal.Rows(i)("Status") = 2 Then
                        aI.SetAttribute("Status", "Withdraw Warning ")
                        If Not IsDBNull(dtProposal.Rows(i)("ModifiedOn")) Then
                            Dim InwardDate As DateTime
                            InwardDate = dtProposal.Rows(i)("ModifiedOn")
                            If InwardDate.Year > 1900 Then
                                aI.SetAttribute("Date", fnCommon.convertdate(dtProposal.Rows(i)("ModifiedOn")))
                            End If
                        End If

                    End If
                End If


                B.AppendChild(aI)
            Next

        End If

    End Sub
    ''' <summary>
    ''' Maps BP_ArchitectHistory rows to grid rows. Status 0 shows "Blocked " and 1 shows "Revoked
    ''' ", both with a trailing space, while any other value leaves Status unset. FromDate supplies
    ''' Date when its year is after 1900, and Remarks is copied when not null.
    ''' </summary>
    Private Sub FillArchitectHistoryList(ByVal dtProposal As DataTable, ByVal iProposalID As Integer, ByRef resourceXml As XmlDocument, ByRef B As XmlElement)
        Dim aI As XmlElement
        Dim iPeriod As Integer
        Dim sPeriod As String
        Dim pParams As String
        If dtProposal.Rows.Count > 0 Then
            For i As Integer = 0 To dtProposal.Rows.Count - 1

                aI = resourceXml.CreateElement("I")
                If Not IsDBNull(dtProposal.Rows(i)("Remarks")) Then
                    aI.SetAttribute("Remarks", dtProposal.Rows(i)("Remarks"))
                End If
                ' Status is compared as a number, so the source column must hold values
                ' convertible to an integer.
                If Not IsDBNull(dtProposal.Rows(i)("Status")) Then
                    If dtProposal.Rows(i)("Status") = 0 Then
                        aI.SetAttribute("Status", "Blocked ")
                    ElseIf dtProposal.Rows(i)("Status") = 1 Then
                        aI.SetAttribute("Status", "Revoked ")
                    End If
                End If
                If Not IsDBNull(dtProposal.Rows(i)("FromDate")) Then
                    Dim InwardDate As DateTime
                    InwardDate = dtProposal.Rows(i)("FromDate")
                    If InwardDate.Year > 1900 Then
                        aI.SetAttribute("Date", fnCommon.convertdate(dtProposal.Rows(i)("FromDate")))
                    End If
                End If

                B.AppendChild(aI)
            Next
        End If

    End Sub
    ''' <summary>
    ''' This method has no WebMethod attribute, so ASP.NET does not expose it as a service
    ''' operation; it only returns a fixed string.
    ''' </summary>
    Public Function HelloWorld() As String
        Return "Hello World"
    End Function

End Class
