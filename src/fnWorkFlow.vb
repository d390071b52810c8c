' Works out where a proposal message goes next, or back to, in an organisation's approval flow.
' Both designation functions load the message document by ID and read its CurrentSequence. They
' then pick a designation ID from a configuration section, usually the "level" key one above or
' below that sequence, with per-organisation branches on module, plot area, flow target or session
' group. getNextPersonInFlow turns the next designation into a list of experts, and
' getPreviousPersonInFlow turns the previous designation into one person ID. Nothing is kept
' between calls: the document, flow step, configuration and session are read fresh each time.
Imports Microsoft.VisualBasic
Imports System.Configuration
Imports seConfigBPAMS
Public Class fnWorkFlow

    ''' <summary>
    ''' Resolves the next designation and then lists the experts who hold it, ordered by P.Name. The
    ''' case category is always passed empty here, so SYNEVEL reads the plain "ProposalFlow"
    ''' section.
    ''' </summary>
    Public Shared Function getNextPersonInFlow(ByVal pOrgShortName As String, ByVal pMessageID As Integer, ByVal pFlowID As Integer, Optional ByVal pArea As Double = 0, Optional ByVal psModule As String = "") As DataTable
        Dim oExpert As New HRMS.Expert
        Dim dtEmpList As New DataTable
        Dim nDesignationID As Integer
        nDesignationID = fnWorkFlow.getNextDesignationId(pOrgShortName, pMessageID, pFlowID, pArea, psModule, "")
        ' The designation is converted to a string and passed as one of GetExperts' filter
        ' arguments, and the first argument comes from the session's DYCEID value. If
        ' getNextDesignationId returns 0, the filter passed is "0".
        dtEmpList = oExpert.GetExperts(Config_Session.SessionValue(Config_Session.enConfigKeys.DYCEID), "", "", "", "", "", CType(nDesignationID, String), "", "", "", "P.Name")
        Return dtEmpList

    End Function

    ''' <summary>
    ''' Returns the designation one step beyond the document's CurrentSequence. Keys are built as
    ''' "level" &amp; n + 1, and because &amp; binds looser than + in VB, sequence 3 reads "level4",
    ''' not "level31". Configuration values are converted to Integer on assignment. An organisation
    ''' short name not listed in the Select, or a branch that assigns nothing, leaves the default 0
    ''' as the result.
    ''' </summary>
    Public Shared Function getNextDesignationId(ByVal pOrgShortName As String, ByVal pMessageID As Integer, ByVal pFlowID As Integer, Optional ByVal pArea As Double = 0, Optional ByVal psModule As String = "", Optional ByVal pCaseCategory As String = "") As Integer
        Dim oMsgFlow As New CSWorkFlow.VMsgFlow(pFlowID)

        ' The target designation of this flow step decides whether a large CALRERA plot has
        ' already been seen by ADTPID.
        Dim nTargetDesignationId As Integer = oMsgFlow.TargetDesignationID

        Dim nCurrentDesignationId As Integer
        Dim nNextDesignationID As Integer

        Dim ooMsgDocument As New CSMsgFLow.VMsgDocument
        ' The CurrentSequence of the document loaded here drives every branch below.
        ooMsgDocument = ooMsgDocument.GetDocumentById(pMessageID, 0)

        Select Case pOrgShortName
            Case "CALRERA"
                ' A non-blank module selects a module-specific section. This check trims, but the
                ' comparisons below do not, so " TDR" passes here yet falls to the plain
                ' ProposalFlow branch.
                If Trim(psModule) <> "" Then
                    If psModule = "TDR" Then
                        nCurrentDesignationId = ooMsgDocument.CurrentSequence
                        Dim configKey As String = "ProposalFlow" & psModule
                        ' For TDR the section read is "ProposalFlowTDR".
                        nNextDesignationID = ConfigurationSettings.GetConfig(configKey)("level" & nCurrentDesignationId + 1)
                    ElseIf psModule = "StageIV" Then
                        nCurrentDesignationId = ooMsgDocument.CurrentSequence
                        ' StageIV maps to ProposalFlow4 rather than to a section named after the
                        ' module.
                        Dim configKey As String = "ProposalFlow4"

                        nNextDesignationID = ConfigurationSettings.GetConfig(configKey)("level" & ooMsgDocument.CurrentSequence + 1)
                    Else
                        nCurrentDesignationId = ooMsgDocument.CurrentSequence
                        Dim configKey As String = "ProposalFlow"
                        nNextDesignationID = ConfigurationSettings.GetConfig(configKey)("level" & nCurrentDesignationId + 1)
                    End If
                Else
                    ' Without a module, every sequence except 5 steps to the next configured
                    ' level, and sequence 5 branches on plot area.
                    If ooMsgDocument.CurrentSequence <> 5 Then
                        nNextDesignationID = ConfigurationSettings.GetConfig("ProposalFlow")("level" & ooMsgDocument.CurrentSequence + 1)
                    ElseIf ooMsgDocument.CurrentSequence = 5 Then
                        ' The bands include their upper bound: 4000 goes to DYCEID, 4001 to
                        ' ADTPID, 10000 still to ADTPID, and 10001 to the large-plot rule.
                        If pArea <= 4000 Then

                            nNextDesignationID = ConfigurationSettings.GetConfig("CALRERA")("DYCEID")
                        ElseIf 4000 < pArea And pArea <= 10000 Then
                            nNextDesignationID = ConfigurationSettings.GetConfig("CALRERA")("ADTPID")
                        ElseIf pArea > 10000 Then
                            ' A plot over 10000 goes to ADTPID first, and moves on to COMID only
                            ' when this flow step was already addressed to ADTPID. So a 12000 area
                            ' plot passes ADTPID and then COMID.
                            If nTargetDesignationId = ConfigurationSettings.GetConfig("CALRERA")("ADTPID") Then
                                nNextDesignationID = ConfigurationSettings.GetConfig("CALRERA")("COMID")
                            Else
                                nNextDesignationID = ConfigurationSettings.GetConfig("CALRERA")("ADTPID")
                            End If
                        End If

                    End If

                End If
            Case "LORRETOR"

                ' Below sequence 5, LORRETOR steps to the next configured level.
                If ooMsgDocument.CurrentSequence < 5 Then
                    nNextDesignationID = ConfigurationSettings.GetConfig("ProposalFlow")("level" & ooMsgDocument.CurrentSequence + 1)
                ElseIf 2000 < pArea And pArea <= 4000 Then

                ElseIf pArea > 4000 Then

                End If
            Case "RENVOFEN"
                If ooMsgDocument.CurrentSequence <> 5 Then
                    nNextDesignationID = ConfigurationSettings.GetConfig("ProposalFlow")("level" & ooMsgDocument.CurrentSequence + 1)
                ElseIf ooMsgDocument.CurrentSequence = 5 Then
                    ' At sequence 5, a plot over 300 whose current session group equals the ADTPID
                    ' value skips level6 and goes to the COMID value. Every other case, including
                    ' an area of exactly 300, takes level6. These two values come through
                    ' Config_Session, not an organisation section.
                    If pArea > 300 And Config_Session.SessionValue(Config_Session.enConfigKeys.GroupID) = Config_Session.GetConfigValue("ADTPID") Then
                        nNextDesignationID = Config_Session.GetConfigValue("COMID")
                    Else
                        nNextDesignationID = ConfigurationSettings.GetConfig("ProposalFlow")("level" & ooMsgDocument.CurrentSequence + 1)
                    End If
                End If
            Case "SOLRATRO"
                If ooMsgDocument.CurrentSequence <> 3 Then
                    nNextDesignationID = ConfigurationSettings.GetConfig("ProposalFlow")("level" & ooMsgDocument.CurrentSequence + 1)
                ElseIf ooMsgDocument.CurrentSequence = 3 Then
                    ' SOLRATRO branches at sequence 3: an area of 1200 or less goes to its ADTPID,
                    ' and above 1200 to its DDTPID.
                    If pArea <= 1200 Then
                        nNextDesignationID = ConfigurationSettings.GetConfig("SOLRATRO")("ADTPID")
                    ElseIf pArea > 1200 Then
                        nNextDesignationID = ConfigurationSettings.GetConfig("SOLRATRO")("DDTPID")
                    End If
                End If
            Case "DALBENOR"
                nNextDesignationID = ConfigurationSettings.GetConfig("ProposalFlow")("level" & ooMsgDocument.CurrentSequence + 1)

            Case "SYNEVEL"
                ' pCaseCategory is appended to pick the section, so category "X" reads
                ' "ProposalFlowX".
                Dim cKey As String = "ProposalFlow" & pCaseCategory
                nNextDesignationID = ConfigurationSettings.GetConfig(cKey)("level" & ooMsgDocument.CurrentSequence + 1)

            Case "PRIRIVIA"
                Dim cKey As String = "ProposalFlow"
                nNextDesignationID = ConfigurationSettings.GetConfig(cKey)("level" & ooMsgDocument.CurrentSequence + 1)
            Case "TORDAVEX"
                ' The module is trimmed before comparing. BP proposals of 200 or less use
                ' ProposalFlow1 and above 200 use ProposalFlow2, while any other module, including
                ' empty, uses ProposalFlow3.
                If Trim(psModule) = "BP" Then
                    If pArea <= 200 Then
                        Dim cKey As String = "ProposalFlow1"
                        nNextDesignationID = ConfigurationSettings.GetConfig(cKey)("level" & ooMsgDocument.CurrentSequence + 1)
                    ElseIf pArea > 200 Then
                        Dim cKey As String = "ProposalFlow2"
                        nNextDesignationID = ConfigurationSettings.GetConfig(cKey)("level" & ooMsgDocument.CurrentSequence + 1)
                    End If
                Else
                    Dim cKey As String = "ProposalFlow3"
                    nNextDesignationID = ConfigurationSettings.GetConfig(cKey)("level" & ooMsgDocument.CurrentSequence + 1)
                End If
        End Select

        Return nNextDesignationID
    End Function

    ''' <summary>
    ''' Returns a person ID, not a designation. The previous designation is matched against four
    ''' configured IDs: ArchitectID takes the first row of the message's flow-target table,
    ''' singlewin the second row, and DEID or EEID come from the message's appendix record. Any
    ''' other designation returns 0.
    ''' </summary>
    Public Shared Function getPreviousPersonInFlow(ByVal pOrgShortName As String, ByVal pMessageID As Integer, ByVal pFlowID As Integer, Optional ByVal pArea As Double = 0) As Integer
        Dim oCommon As New fnCommon
        Dim oMsgFlow As New CSWorkFlow.VMsgFlow(pFlowID)
        Dim dtEmpList As New DataTable
        Dim nNextEmp As Integer
        Dim nTargetDesignationId As Integer = oMsgFlow.TargetDesignationID
        Dim nNextDesignationID As Integer
        Dim omsgFlow2 As New CSWorkFlow.VMsgFlow
        Dim oProposalAppendixA As New RALNETEC.BPAMS.ProposalAppendixA
        ' The module is passed empty, so CALRERA uses the area rules.
        nNextDesignationID = fnWorkFlow.getPreviousDesignationId(pOrgShortName, pMessageID, pFlowID, pArea, "")
        ' The appendix record is loaded through the CALRERA accessor with 2 for every
        ' organisation.
        oProposalAppendixA = oProposalAppendixA.getCALRERAProposalAppendixA(2, pMessageID)
        ' The row order of this table decides which target counts as the architect and which as
        ' singlewin.
        dtEmpList = omsgFlow2.GetFlowOfMessageTarget(pMessageID)
        If nNextDesignationID = Config_Session.GetConfigValue("ArchitectID") Then
            nNextEmp = dtEmpList.Rows(0)("TargetId")
        ElseIf nNextDesignationID = Config_Session.GetConfigValue("singlewin") Then
            nNextEmp = dtEmpList.Rows(1)("TargetId")
        ElseIf nNextDesignationID = Config_Session.GetConfigValue("DEID") Then
            nNextEmp = oProposalAppendixA.DEID
        ElseIf nNextDesignationID = Config_Session.GetConfigValue("EEID") Then
            nNextEmp = oProposalAppendixA.EEID
        End If
        Return nNextEmp
    End Function

    ''' <summary>
    ''' Mirrors getNextDesignationId but reads the "level" key one below CurrentSequence, so
    ''' sequence 3 reads "level2". Organisations not listed here, such as SOLRATRO, SYNEVEL and
    ''' PRIRIVIA, return 0.
    ''' </summary>
    Public Shared Function getPreviousDesignationId(ByVal pOrgShortName As String, ByVal pMessageID As Integer, ByVal pFlowID As Integer, Optional ByVal pArea As Double = 0, Optional ByVal psModule As String = "") As Integer
        Dim oMsgFlow As New CSWorkFlow.VMsgFlow(pFlowID)
        Dim nTargetDesignationId As Integer = oMsgFlow.TargetDesignationID
        Dim nNextDesignationID As Integer
        Dim ooMsgDocument As New CSMsgFLow.VMsgDocument
        ooMsgDocument = ooMsgDocument.GetDocumentById(pMessageID, 0)

        Select Case pOrgShortName
            Case "CALRERA"

                ' With a module, the section is ProposalFlow joined with the untrimmed module, so
                ' TDR reads ProposalFlowTDR.
                If Trim(psModule) <> "" Then
                    Dim configKey As String = "ProposalFlow" & psModule
                    nNextDesignationID = ConfigurationSettings.GetConfig(configKey)("level" & ooMsgDocument.CurrentSequence - 1)
                Else
                    ' These cases step back through the sequence-5 area branches of the forward
                    ' path. At sequence 5, with this step aimed at ADTPID, the key uses the
                    ' current sequence itself rather than one below, giving level5.
                    If ooMsgDocument.CurrentSequence = 5 And nTargetDesignationId = ConfigurationSettings.GetConfig("CALRERA")("ADTPID") Then
                        nNextDesignationID = ConfigurationSettings.GetConfig("ProposalFlow")("level" & ooMsgDocument.CurrentSequence)
                    ElseIf ooMsgDocument.CurrentSequence = 6 And nTargetDesignationId = ConfigurationSettings.GetConfig("CALRERA")("COMID") Then
                        nNextDesignationID = ConfigurationSettings.GetConfig("CALRERA")("ADTPID")
                    ElseIf ooMsgDocument.CurrentSequence = 7 Then
                        If pArea <= 4000 Then
                            nNextDesignationID = ConfigurationSettings.GetConfig("CALRERA")("DYCEID")
                        ElseIf 4000 < pArea And pArea <= 10000 Then
                            nNextDesignationID = ConfigurationSettings.GetConfig("CALRERA")("ADTPID")
                        ElseIf pArea > 10000 Then
                            If nTargetDesignationId = ConfigurationSettings.GetConfig("CALRERA")("COMID") Then
                                nNextDesignationID = ConfigurationSettings.GetConfig("CALRERA")("ADTPID")
                            Else
                                nNextDesignationID = ConfigurationSettings.GetConfig("CALRERA")("COMID")
                            End If
                        End If
                    Else
                        nNextDesignationID = ConfigurationSettings.GetConfig("ProposalFlow")("level" & ooMsgDocument.CurrentSequence - 1)
                    End If

                End If
            Case "LORRETOR"
                ' The branch depends on the session's ADTPID value matching the configured DP or
                ' BP value, and DP reads ProposalFlowDP. If neither matches, 0 is returned.
                If Config_Session.SessionValue(Config_Session.enConfigKeys.ADTPID) = Config_Session.GetConfigValue("DP") Then
                    nNextDesignationID = ConfigurationSettings.GetConfig("ProposalFlowDP")("level" & ooMsgDocument.CurrentSequence - 1)
                ElseIf Config_Session.SessionValue(Config_Session.enConfigKeys.ADTPID) = Config_Session.GetConfigValue("BP") Then
                    nNextDesignationID = ConfigurationSettings.GetConfig("ProposalFlow")("level" & ooMsgDocument.CurrentSequence - 1)
                End If
            Case "DALBENOR"
                nNextDesignationID = ConfigurationSettings.GetConfig("ProposalFlow")("level" & ooMsgDocument.CurrentSequence - 1)
            Case "RENVOFEN"
                ' At sequence 2, RENVOFEN goes straight back to the configured ArchitectID instead
                ' of reading level1.
                If ooMsgDocument.CurrentSequence = 2 Then

                    nNextDesignationID = Config_Session.GetConfigValue("ArchitectID")
                ElseIf ooMsgDocument.CurrentSequence = 5 Then
                    ' Reverses the RENVOFEN step-5 rule, but here the session group must be COMID.
                    If pArea > 300 And Config_Session.SessionValue(Config_Session.enConfigKeys.GroupID) = Config_Session.GetConfigValue("COMID") Then
                        nNextDesignationID = Config_Session.GetConfigValue("ADTPID")
                    Else
                        nNextDesignationID = ConfigurationSettings.GetConfig("ProposalFlow")("level" & ooMsgDocument.CurrentSequence - 1)
                    End If
                Else
                    nNextDesignationID = ConfigurationSettings.GetConfig("ProposalFlow")("level" & ooMsgDocument.CurrentSequence - 1)
                End If
            Case "TORDAVEX"
                If Trim(psModule) = "BP" Then
                    If pArea <= 200 Then
                        Dim cKey As String = "ProposalFlow1"
                        nNextDesignationID = ConfigurationSettings.GetConfig(cKey)("level" & ooMsgDocument.CurrentSequence - 1)
                    ElseIf pArea > 200 Then
                        Dim cKey As String = "ProposalFlow2"
                        nNextDesignationID = ConfigurationSettings.GetConfig(cKey)("level" & ooMsgDocument.CurrentSequence - 1)
                    End If
                Else
                    Dim cKey As String = "ProposalFlow3"
                    nNextDesignationID = ConfigurationSettings.GetConfig(cKey)("level" & ooMsgDocument.CurrentSequence - 1)
                End If
        End Select
        Return nNextDesignationID
    End Function

End Class
