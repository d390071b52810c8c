' Fills the general-details section of a proposal's XML file. A caller may set any of the string
' properties first. setNodeValues then fills each one that is still "" from a ProposalAppendixA or
' B_ProjectDetails record, the session configuration and several lookups: architect, sanction
' record, commissioner inward entry and, for a ProposalAppendixA, location and village.
' AddGeneralDetailsNode loads the file, runs setNodeValues, writes each value into the first
' element with the matching tag through addGeneralDetails, and saves only after all writes.
' CreateNode, CeateAttribute and PrintDrawing each load, edit and save the file on their own, and
' PrintDrawing places an INVOKEID node under a parent chosen by the DataXML setting.
Imports clsEnums = RALNETEC.BPAMS.clsEnums
Imports System.Xml
Imports CoServer
Imports HRMS
Imports RALNETEC.BPAMS
Imports seConfigBPAMS

Public Class GeneralDetails_XML
    ''' <summary>
    ''' Every field starts as "", which setNodeValues treats as not yet filled. Values stay on the
    ''' instance, so a second AddGeneralDetailsNode call on the same object keeps the values from
    ''' the first record instead of looking them up again.
    ''' </summary>
    Private mlAUTHORITY As String = ""
    Private mlVPNO As String = ""
    Private mlCASETYPE As String = ""
    Private mlAPPLICATIONTYPE As String = ""
    Private mlPROJECTTYPE As String = ""
    Private mlSPECIAL_PROJECTS As String = ""
    Private mlLOCATION As String = ""
    Private mlSUBLOCATION As String = ""
    Private mlDISTRICT As String = ""
    Private mlVILLAGE As String = ""
    Private mlROAD_STREET As String = ""
    Private mlPROPOSALZONE As String = ""
    Private mlPROPOSALWARD As String = ""
    Private mlPROPOSALDEPT As String = ""
    Private mlSRNAME As String = ""
    Private mlJRNAME As String = ""
    Private mlARCHITECT As String = ""
    Private mlARCHITECTLICNO As String = ""
    Private mlOWNERS As String = ""
    Private mlOWNERSADDRESS As String = ""
    Private mlLAYOUTSANCTIONNO As String = ""
    Private mlLAYOUTSANCTIONDATE As String = ""
    Private mlFAILEDENTITY As String = ""
    Private mlSPECIALCASEFSI As String = ""
    Private mlEXISTINGFSI As String = ""
    Private mlINVOKEID As String = ""
    Private mlHAZARD_TYPE As String = ""
    Private mlANALYSISTYPE As String = ""
    Private mlGREENRATING As String = ""
    Private mlNEIGHBORCONSENT As String = ""
    Private mlARCHITECTAdd As String = ""
    Private mlAPPLICANTMOBILENO As String = ""
    Private mlAPPLICANTEMAILID As String = ""
    Private mlAPPLICANTVALIDITYDATE As String = ""
    Private mlAPPLICANTTYPE As String = ""
    Private mlDEVELOPERLICNO As String = ""
    Private mlDEVELOPERNAME As String = ""
    Private msApprovalNo As String = ""
    Private msCommNo As String = ""

    ''' <summary>
    ''' Each property is a plain wrapper over its field. A value set before AddGeneralDetailsNode is
    ''' written as given, because setNodeValues fills only empty properties.
    ''' </summary>
    Public Property AUTHORITY() As String
        Get
            Return mlAUTHORITY
        End Get
        Set(ByVal Value As String)
            mlAUTHORITY = Value
        End Set
    End Property

    Public Property VPNO() As String
        Get
            Return mlVPNO
        End Get
        Set(ByVal Value As String)
            mlVPNO = Value
        End Set
    End Property

    Public Property CASETYPE() As String
        Get
            Return mlCASETYPE
        End Get
        Set(ByVal Value As String)
            mlCASETYPE = Value
        End Set
    End Property

    Public Property APPLICATIONTYPE() As String
        Get
            Return mlAPPLICATIONTYPE
        End Get
        Set(ByVal Value As String)
            mlAPPLICATIONTYPE = Value
        End Set
    End Property

    Public Property PROJECTTYPE() As String
        Get
            Return mlPROJECTTYPE
        End Get
        Set(ByVal Value As String)
            mlPROJECTTYPE = Value
        End Set
    End Property

    Public Property SPECIAL_PROJECTS() As String
        Get
            Return mlSPECIAL_PROJECTS
        End Get
        Set(ByVal Value As String)
            mlSPECIAL_PROJECTS = Value
        End Set
    End Property

    Public Property LOCATION() As String
        Get
            Return mlLOCATION
        End Get
        Set(ByVal Value As String)
            mlLOCATION = Value
        End Set
    End Property

    Public Property SUBLOCATION() As String
        Get
            Return mlSUBLOCATION
        End Get
        Set(ByVal Value As String)
            mlSUBLOCATION = Value
        End Set
    End Property

    Public Property DISTRICT() As String
        Get
            Return mlDISTRICT
        End Get
        Set(ByVal Value As String)
            mlDISTRICT = Value
        End Set
    End Property

    Public Property VILLAGE() As String
        Get
            Return mlVILLAGE
        End Get
        Set(ByVal Value As String)
            mlVILLAGE = Value
        End Set
    End Property

    Public Property ROAD_STREET() As String
        Get
            Return mlROAD_STREET
        End Get
        Set(ByVal Value As String)
            mlROAD_STREET = Value
        End Set
    End Property

    Public Property PROPOSALZONE() As String
        Get
            Return mlPROPOSALZONE
        End Get
        Set(ByVal Value As String)
            mlPROPOSALZONE = Value
        End Set
    End Property

    Public Property PROPOSALWARD() As String
        Get
            Return mlPROPOSALWARD
        End Get
        Set(ByVal Value As String)
            mlPROPOSALWARD = Value
        End Set
    End Property

    Public Property PROPOSALDEPT() As String
        Get
            Return mlPROPOSALDEPT
        End Get
        Set(ByVal Value As String)
            mlPROPOSALDEPT = Value
        End Set
    End Property

    Public Property SRNAME() As String
        Get
            Return mlSRNAME
        End Get
        Set(ByVal Value As String)
            mlSRNAME = Value
        End Set
    End Property

    Public Property JRNAME() As String
        Get
            Return mlJRNAME
        End Get
        Set(ByVal Value As String)
            mlJRNAME = Value
        End Set
    End Property

    Public Property ARCHITECT() As String
        Get
            Return mlARCHITECT
        End Get
        Set(ByVal Value As String)
            mlARCHITECT = Value
        End Set
    End Property

    Public Property ARCHITECTLICNO() As String
        Get
            Return mlARCHITECTLICNO
        End Get
        Set(ByVal Value As String)
            mlARCHITECTLICNO = Value
        End Set
    End Property

    Public Property ARCHITECTAdd() As String
        Get
            Return mlARCHITECTAdd
        End Get
        Set(ByVal Value As String)
            mlARCHITECTAdd = Value
        End Set
    End Property

    Public Property OWNERS() As String
        Get
            Return mlOWNERS
        End Get
        Set(ByVal Value As String)
            mlOWNERS = Value
        End Set
    End Property

    Public Property OWNERSADDRESS() As String
        Get
            Return mlOWNERSADDRESS
        End Get
        Set(ByVal Value As String)
            mlOWNERSADDRESS = Value
        End Set
    End Property

    Public Property LAYOUTSANCTIONNO() As String
        Get
            Return mlLAYOUTSANCTIONNO
        End Get
        Set(ByVal Value As String)
            mlLAYOUTSANCTIONNO = Value
        End Set
    End Property

    Public Property LAYOUTSANCTIONDATE() As String
        Get
            Return mlLAYOUTSANCTIONDATE
        End Get
        Set(ByVal Value As String)
            mlLAYOUTSANCTIONDATE = Value
        End Set
    End Property

    Public Property FAILEDENTITY() As String
        Get
            Return mlFAILEDENTITY
        End Get
        Set(ByVal Value As String)
            mlFAILEDENTITY = Value
        End Set
    End Property

    Public Property SPECIALCASEFSI() As String
        Get
            Return mlSPECIALCASEFSI
        End Get
        Set(ByVal Value As String)
            mlSPECIALCASEFSI = Value
        End Set
    End Property

    Public Property EXISTINGFSI() As String
        Get
            Return mlEXISTINGFSI
        End Get
        Set(ByVal Value As String)
            mlEXISTINGFSI = Value
        End Set
    End Property

    Public Property INVOKEID() As String
        Get
            Return mlINVOKEID
        End Get
        Set(ByVal Value As String)
            mlINVOKEID = Value
        End Set
    End Property

    Public Property HAZARD_TYPE() As String
        Get
            Return mlHAZARD_TYPE
        End Get
        Set(ByVal Value As String)
            mlHAZARD_TYPE = Value
        End Set
    End Property

    Public Property ANALYSISTYPE() As String
        Get
            Return mlANALYSISTYPE
        End Get
        Set(ByVal Value As String)
            mlANALYSISTYPE = Value
        End Set
    End Property

    Public Property GREENRATING() As String
        Get
            Return mlGREENRATING
        End Get
        Set(ByVal Value As String)
            mlGREENRATING = Value
        End Set
    End Property

    Public Property NEIGHBORCONSENT() As String
        Get
            Return mlNEIGHBORCONSENT
        End Get
        Set(ByVal Value As String)
            mlNEIGHBORCONSENT = Value
        End Set
    End Property

    Public Property APPLICANTTYPE() As String
        Get
            Return mlAPPLICANTTYPE
        End Get
        Set(ByVal Value As String)
            mlAPPLICANTTYPE = Value
        End Set
    End Property

    Public Property APPLICANTVALIDITYDATE() As String
        Get
            Return mlAPPLICANTVALIDITYDATE
        End Get
        Set(ByVal Value As String)
            mlAPPLICANTVALIDITYDATE = Value
        End Set
    End Property

    Public Property APPLICANTEMAILID() As String
        Get
            Return mlAPPLICANTEMAILID
        End Get
        Set(ByVal Value As String)
            mlAPPLICANTEMAILID = Value
        End Set
    End Property

    Public Property APPLICANTMOBILENO() As String
        Get
            Return mlAPPLICANTMOBILENO
        End Get
        Set(ByVal Value As String)
            mlAPPLICANTMOBILENO = Value
        End Set
    End Property

    Public Property DEVELOPERLICNO() As String
        Get
            Return mlDEVELOPERLICNO
        End Get
        Set(ByVal Value As String)
            mlDEVELOPERLICNO = Value
        End Set
    End Property

    Public Property DEVELOPERNAME() As String
        Get
            Return mlDEVELOPERNAME
        End Get
        Set(ByVal Value As String)
            mlDEVELOPERNAME = Value
        End Set
    End Property

    Public Property APPROVAL_NO() As String
        Get
            Return msApprovalNo
        End Get
        Set(ByVal Value As String)
            msApprovalNo = Value
        End Set
    End Property

    Public Property Commissioner_No() As String
        Get
            Return msCommNo
        End Get
        Set(ByVal Value As String)
            msCommNo = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills only the properties that are still "", so any value a caller set beforehand is
    ''' kept. The whole body is one Try whose Catch rethrows. A failing lookup therefore reaches
    ''' the caller, and AddGeneralDetailsNode then saves nothing.
    ''' </summary>
    Public Sub setNodeValues(ByVal objProposal As ProposalAppendixA)
        Try
            'AUTHORITY
            If AUTHORITY = "" Then

                ' The authority name comes from the session configuration, not from the proposal
                ' record.
                AUTHORITY = Config_Session.SessionValue(Config_Session.enConfigKeys.TownPlanningSectionName)

            End If

            ' The architect lookup runs only when both name and licence number are empty. A caller
            ' who sets either one keeps the other as given, even if it is blank.
            If ARCHITECT = "" And ARCHITECTLICNO = "" Then

                Dim objArch As New HRMS.Expert()
                objArch.GetExpertByID(objProposal.ArchitectID, "DataSource")
                ' Pairs of "$" in the expert name become a space. The If(..., "") turns a Nothing
                ' result from Replace into "", so the ARCHITECT = "" checks and the escaping in
                ' addGeneralDetails get a real string.
                ARCHITECT = If(Replace(objArch.Name, "$$", " "), "")
                ARCHITECTLICNO = objArch.RegistrationNo
                If objArch.Address <> String.Empty Then

                    ARCHITECTAdd = Replace(objArch.Address, "$", " ")

                End If

            End If

            If VPNO = "" Then

                ' A VPNo of only spaces counts as blank. For example, VPNo "  " makes VPNO take
                ' TempNo instead, but a non-blank VPNo is copied untrimmed.
                If objProposal.VPNo.Trim() <> "" Then
                    VPNO = objProposal.VPNo
                Else

                    VPNO = objProposal.TempNo
                End If

            End If

            If CASETYPE = "" Then
                CASETYPE = objProposal.CaseType

            End If

            If PROJECTTYPE = "" Then

                PROJECTTYPE = objProposal.ProposedProject

            End If

            If SRNAME = "" Then

                SRNAME = objProposal.EEName

            End If

            If JRNAME = "" Then

                JRNAME = objProposal.DEName

            End If

            If OWNERS = "" Then

                OWNERS = objProposal.ApplicantName

            End If

            If OWNERSADDRESS = "" Then

                OWNERSADDRESS = objProposal.ApplicantAddress

            End If

            If EXISTINGFSI = "" Then

                EXISTINGFSI = objProposal.TotalFSI

            End If
            If APPROVAL_NO = "" Then

                ' The sanction lookup is skipped for a ProposalID of 0 or less, which leaves
                ' APPROVAL_NO as "".
                If objProposal.ProposalID > 0 Then

                    Dim objSanctiondetails As New CALRERASanctionDetails()
                    objSanctiondetails.GetSanctionDetailsRecord(objProposal.ProposalID, -1, -1, "", -1)
                    ' CCNO may be Nothing here. AddGeneralDetailsNode turns Nothing into "" before
                    ' writing it.
                    APPROVAL_NO = objSanctiondetails.CCNO

                End If

            End If
            If Commissioner_No = "" Then

                Dim objinward As New BP_InwardOutward()

                objinward.GetInwardOutwardDetail(objProposal.ProposalID, clsEnums.enInwardOutwardType.ApplicationToCommissioner, clsEnums.enInwardOutwardCategory.Inward, -1)

                ' The number is copied only when the inward lookup returns one, so Commissioner_No
                ' otherwise stays "".
                If objinward.InwardOutwardNo IsNot Nothing Then

                    Commissioner_No = objinward.InwardOutwardNo

                End If


            End If

            If LOCATION = "" Then

                Dim objPlotDetail As New CALRERAPlotDetails()
                objPlotDetail.GetPlotDetailsRecord(objProposal.ProposalID, 0, 0, "TCDataSource")
                If objPlotDetail IsNot Nothing Then
                    Dim objOrgEnum As New clsOrgEnumConfig()
                    ' Location text is resolved in two steps. The plot record gives a LocationType
                    ' code, and the organisation's enum configuration for
                    ' enLocationInGeneralDetail maps that code to a Description, keyed by the
                    ' session OrgID.
                    objOrgEnum.GetMyDetail(Config_Session.SessionValue(Config_Session.enConfigKeys.OrgID), GetType(clsEnums.enLocationInGeneralDetail), objPlotDetail.LocationType, "TCDataSource")

                    If objOrgEnum Is Nothing = False Then

                        LOCATION = objOrgEnum.Description

                    End If
                End If

                ' A Nothing description is turned into "" because addGeneralDetails calls Replace
                ' on every value it writes.
                If LOCATION Is Nothing Then

                    LOCATION = ""

                End If

            End If

            If VILLAGE = "" Then

                ' Village is looked up only when AreaCode has non-blank text. Otherwise VILLAGE
                ' stays "".
                If Trim(objProposal.AreaCode) <> "" Then

                    Dim objLocation As New VRecordLocation()

                    objLocation.GetLocationById(objProposal.AreaCode, "DataSource")

                    With objLocation
                        VILLAGE = .LocationName
                    End With

                End If

                If VILLAGE Is Nothing Then

                    VILLAGE = ""

                End If

            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Loads the file and fills the values from the proposal. It then writes each tag and saves.
    ''' Because Save is the last step, an exception from setNodeValues or a missing tag leaves the
    ''' file on disk unchanged. The one exception is the two tags inside the final Try. Unlike the
    ''' B_ProjectDetails overload, this one writes the APPLICANT_ tags, but not ARCHITECTAdd,
    ''' INVOKEID or the developer tags.
    ''' </summary>
    Public Sub AddGeneralDetailsNode(ByVal XMLFilePath As String, ByVal objProposal As ProposalAppendixA)
        Dim objXML As New XmlDocument
        objXML.Load(XMLFilePath)

        ' Must run after Load and before the writes, so the writes see the looked-up values.
        setNodeValues(objProposal)
        'AUTHORITY
        addGeneralDetails(objXML, "AUTHORITY", AUTHORITY)
        'VPNO
        addGeneralDetails(objXML, "VPNO", VPNO)
        'CASETYPE
        addGeneralDetails(objXML, "CASETYPE", CASETYPE)
        'APPLICATIONTYPE
        addGeneralDetails(objXML, "APPLICATIONTYPE", APPLICATIONTYPE)
        'DISTRICT
        addGeneralDetails(objXML, "DISTRICT", DISTRICT)
        'VILLAGE
        addGeneralDetails(objXML, "VILLAGE", VILLAGE)
        'ROAD_STREET
        addGeneralDetails(objXML, "ROAD_STREET", ROAD_STREET)
        'PROPOSALZONE
        addGeneralDetails(objXML, "PROPOSALZONE", PROPOSALZONE)
        'PROPOSALWARD
        addGeneralDetails(objXML, "PROPOSALWARD", PROPOSALWARD)
        'PROPOSALDEPT
        addGeneralDetails(objXML, "PROPOSALDEPT", PROPOSALDEPT)
        'SRNAME
        addGeneralDetails(objXML, "SRNAME", SRNAME)
        'JRNAME
        addGeneralDetails(objXML, "JRNAME", JRNAME)
        'PROJECTTYPE
        addGeneralDetails(objXML, "PROJECTTYPE", PROJECTTYPE)
        'SPECIAL_PROJECTS
        addGeneralDetails(objXML, "SPECIAL_PROJECTS", SPECIAL_PROJECTS)
        'LOCATION
        addGeneralDetails(objXML, "LOCATION", LOCATION)
        'SUBLOCATION
        addGeneralDetails(objXML, "SUBLOCATION", SUBLOCATION)
        'ARCHITECT
        addGeneralDetails(objXML, "ARCHITECT", ARCHITECT)
        'ARCHITECTLICNO
        addGeneralDetails(objXML, "ARCHITECTLICNO", ARCHITECTLICNO)
        ' Tag names here carry an underscore that the property names lack. setNodeValues never
        ' fills these four, so they hold only what a caller set, or "".
        addGeneralDetails(objXML, "APPLICANT_TYPE", APPLICANTTYPE)
        addGeneralDetails(objXML, "APPLICANT_VALIDITYDATE", APPLICANTVALIDITYDATE)
        addGeneralDetails(objXML, "APPLICANT_EMAILID", APPLICANTEMAILID)
        addGeneralDetails(objXML, "APPLICANT_MOBILENO", APPLICANTMOBILENO)

        'OWNERS
        addGeneralDetails(objXML, "OWNERS", OWNERS)
        'OWNERSADDRESS
        addGeneralDetails(objXML, "OWNERSADDRESS", OWNERSADDRESS)
        'LAYOUTNO
        addGeneralDetails(objXML, "LAYOUTSANCTIONNO", LAYOUTSANCTIONNO)
        'LAYOUTSANCTIONDATE
        addGeneralDetails(objXML, "LAYOUTSANCTIONDATE", LAYOUTSANCTIONDATE)
        'FAILEDENTITY
        addGeneralDetails(objXML, "FAILEDENTITY", FAILEDENTITY)
        'SPECIALCASEFSI
        addGeneralDetails(objXML, "SPECIALCASEFSI", SPECIALCASEFSI)
        'EXISTINGFSI
        addGeneralDetails(objXML, "EXISTINGFSI", EXISTINGFSI)
        'HAZARD_TYPE
        addGeneralDetails(objXML, "HAZARD_TYPE", HAZARD_TYPE)
        'ANALYSISTYPE
        addGeneralDetails(objXML, "ANALYSISTYPE", ANALYSISTYPE)
        'GREENRATING
        addGeneralDetails(objXML, "GREENRATING", GREENRATING)
        'NEIGHBORCONSENT
        addGeneralDetails(objXML, "NEIGHBORCONSENT", NEIGHBORCONSENT)

        ' Exceptions in this block are swallowed, so a template without APPROVAL_NO or
        ' Commissioner_No still gets saved. Both values are first turned from Nothing into "",
        ' because addGeneralDetails calls Replace on its value.
        Try
            If APPROVAL_NO Is Nothing Then

                APPROVAL_NO = ""

            End If
            addGeneralDetails(objXML, "APPROVAL_NO", APPROVAL_NO)
            If Commissioner_No Is Nothing Then

                Commissioner_No = ""

            End If
            addGeneralDetails(objXML, "Commissioner_No", Commissioner_No)

        Catch ex As Exception

        End Try

        objXML.Save(XMLFilePath)
    End Sub


    ''' <summary>
    ''' Sets the text of the first element named NodeName anywhere in the document. The tag must
    ''' exist, because a missing one gives Nothing at Item(0), and setting InnerXml on it throws.
    ''' NodeValue must not be Nothing, since Replace is called on it.
    ''' </summary>
    Public Sub addGeneralDetails(ByVal xmldoc As XmlDocument, ByVal NodeName As String, ByVal NodeValue As String)
        Dim objWriteinNode As XmlNode
        objWriteinNode = xmldoc.GetElementsByTagName(NodeName).Item(0)
        ' The ampersand is escaped first; otherwise the "&" of "&lt;" would be escaped again. For
        ' example, "A&B<C" becomes "A&amp;B&lt;C", and InnerXml parses that back into the literal
        ' text "A&B<C" instead of failing on a stray "<".
        NodeValue = NodeValue.Replace("&", "&amp;")
        NodeValue = NodeValue.Replace("<", "&lt;")
        NodeValue = NodeValue.Replace(">", "&gt;")
        NodeValue = NodeValue.Replace("""", "&quot;")
        objWriteinNode.InnerXml = NodeValue

    End Sub
    ''' <summary>
    ''' Same load, fill, write and save order as the ProposalAppendixA overload. This one also
    ''' writes the developer tags, ARCHITECTAdd and INVOKEID, but not the APPLICANT_ tags. Any
    ''' exception before the final Try leaves the file unsaved.
    ''' </summary>
    Public Sub AddGeneralDetailsNode(ByVal XMLFilePath As String, ByVal objProjectDetails As B_ProjectDetails)
        Dim objXML As New XmlDocument
        objXML.Load(XMLFilePath)

        setNodeValues(objProjectDetails)
        'AUTHORITY
        addGeneralDetails(objXML, "AUTHORITY", AUTHORITY)
        'VPNO
        addGeneralDetails(objXML, "VPNO", VPNO)
        'CASETYPE
        addGeneralDetails(objXML, "CASETYPE", CASETYPE)
        'APPLICATIONTYPE
        addGeneralDetails(objXML, "APPLICATIONTYPE", APPLICATIONTYPE)
        'DISTRICT
        addGeneralDetails(objXML, "DISTRICT", DISTRICT)
        'VILLAGE
        addGeneralDetails(objXML, "VILLAGE", VILLAGE)
        'ROAD_STREET
        addGeneralDetails(objXML, "ROAD_STREET", ROAD_STREET)
        'PROPOSALZONE
        addGeneralDetails(objXML, "PROPOSALZONE", PROPOSALZONE)
        'PROPOSALWARD
        addGeneralDetails(objXML, "PROPOSALWARD", PROPOSALWARD)
        'PROPOSALDEPT
        addGeneralDetails(objXML, "PROPOSALDEPT", PROPOSALDEPT)
        'SRNAME
        addGeneralDetails(objXML, "SRNAME", SRNAME)
        'JRNAME
        addGeneralDetails(objXML, "JRNAME", JRNAME)
        'PROJECTTYPE
        addGeneralDetails(objXML, "PROJECTTYPE", PROJECTTYPE)
        'SPECIAL_PROJECTS
        addGeneralDetails(objXML, "SPECIAL_PROJECTS", SPECIAL_PROJECTS)
        'LOCATION
        addGeneralDetails(objXML, "LOCATION", LOCATION)
        'SUBLOCATION
        addGeneralDetails(objXML, "SUBLOCATION", SUBLOCATION)
        'ARCHITECT
        addGeneralDetails(objXML, "ARCHITECT", ARCHITECT)
        'ARCHITECTLICNO
        addGeneralDetails(objXML, "ARCHITECTLICNO", ARCHITECTLICNO)
        'DEVELOPERNAME
        addGeneralDetails(objXML, "DEVELOPERNAME", DEVELOPERNAME)
        addGeneralDetails(objXML, "DEVELOPERLICNO", DEVELOPERLICNO)
        addGeneralDetails(objXML, "OWNERS", OWNERS)
        addGeneralDetails(objXML, "OWNERSADDRESS", OWNERSADDRESS)
        addGeneralDetails(objXML, "LAYOUTSANCTIONNO", LAYOUTSANCTIONNO)
        addGeneralDetails(objXML, "LAYOUTSANCTIONDATE", LAYOUTSANCTIONDATE)
        addGeneralDetails(objXML, "FAILEDENTITY", FAILEDENTITY)
        addGeneralDetails(objXML, "SPECIALCASEFSI", SPECIALCASEFSI)
        addGeneralDetails(objXML, "EXISTINGFSI", EXISTINGFSI)
        addGeneralDetails(objXML, "HAZARD_TYPE", HAZARD_TYPE)
        addGeneralDetails(objXML, "ANALYSISTYPE", ANALYSISTYPE)
        addGeneralDetails(objXML, "GREENRATING", GREENRATING)
        addGeneralDetails(objXML, "NEIGHBORCONSENT", NEIGHBORCONSENT)
        addGeneralDetails(objXML, "ARCHITECTAdd", ARCHITECTAdd)
        addGeneralDetails(objXML, "INVOKEID", INVOKEID)
        Try
            If APPROVAL_NO Is Nothing Then

                APPROVAL_NO = ""

            End If
            addGeneralDetails(objXML, "APPROVAL_NO", APPROVAL_NO)
            If Commissioner_No Is Nothing Then

                Commissioner_No = ""

            End If
            addGeneralDetails(objXML, "Commissioner_No", Commissioner_No)

        Catch ex As Exception

        End Try

        objXML.Save(XMLFilePath)
    End Sub

    ''' <summary>
    ''' Fills only the properties that are still "", using the project details record. Any
    ''' exception is rethrown, so AddGeneralDetailsNode then saves nothing.
    ''' </summary>
    Public Sub setNodeValues(ByVal objProjectDetails As B_ProjectDetails)
        Try
            With objProjectDetails
                'AUTHORITY
                If AUTHORITY = "" Then

                    ' The authority is taken from the session configuration, the same way as in
                    ' the other overload.
                    AUTHORITY = Config_Session.SessionValue(Config_Session.enConfigKeys.TownPlanningSectionName)

                End If
                ' Here only ARCHITECT is checked, and the expert is looked up by ApplicantId. When
                ' the lookup runs, it overwrites ARCHITECTLICNO even if a caller set it.
                If ARCHITECT = "" Then

                    Dim objArch As New HRMS.Expert()
                    objArch.GetExpertByID(objProjectDetails.ApplicantId, "DataSource")
                    ' Each single "$" in the name becomes a space, and If(..., "") turns a Nothing
                    ' result into "".
                    ARCHITECT = If(Replace(objArch.Name, "$", " "), "")
                    ARCHITECTLICNO = objArch.RegistrationNo
                    If objArch.Address <> String.Empty Then
                        ARCHITECTAdd = Replace(objArch.Address, "$", " ")
                    End If

                End If

                If VPNO = "" Then

                    ' A FileNo of only spaces falls back to TempNo; otherwise FileNo is copied
                    ' untrimmed.
                    If objProjectDetails.FileNo.Trim() <> "" Then
                        VPNO = objProjectDetails.FileNo
                    Else

                        VPNO = objProjectDetails.TempNo
                    End If

                End If

                If CASETYPE = "" Then

                    CASETYPE = objProjectDetails.CaseType

                End If

                If APPLICATIONTYPE = "" Then
                    Dim objOrgEnum1 As New clsOrgEnumConfig()
                    ' The application type code is mapped to text through the enum configuration
                    ' with organisation id 1, not the session OrgID used for the location in the
                    ' other overload.
                    objOrgEnum1.GetMyDetail(1, GetType(clsEnums.enApplicationType), .ApplicationType, "TCDataSource")

                    If objOrgEnum1 Is Nothing = False Then

                        APPLICATIONTYPE = objOrgEnum1.Description

                    End If

                    ' A Nothing description is turned into "" so the later write does not fail on
                    ' Replace.
                    If APPLICATIONTYPE Is Nothing Then

                        APPLICATIONTYPE = ""

                    End If
                End If

                If PROJECTTYPE = "" Then

                    PROJECTTYPE = .ProjectType

                End If
                If OWNERS = "" Then

                    OWNERS = .OwnerName

                End If

                If OWNERSADDRESS = "" Then

                    OWNERSADDRESS = .OwnerAddress

                End If
                If INVOKEID = "" Then

                    ' The integer 0 is stored through the String property as the text "0".
                    INVOKEID = 0

                End If
                If APPROVAL_NO = "" Then

                    ' There is no ProposalId > 0 guard here, so the sanction lookup runs for any
                    ' id.
                    Dim objSanctiondetails As New CALRERASanctionDetails()
                    objSanctiondetails.GetSanctionDetailsRecord(objProjectDetails.ProposalId, -1, -1, "", -1)
                    APPROVAL_NO = objSanctiondetails.CCNO
                End If
                If Commissioner_No = "" Then

                    Dim objinward As New BP_InwardOutward()
                    objinward.GetInwardOutwardDetail(objProjectDetails.ProposalId, clsEnums.enInwardOutwardType.ApplicationToCommissioner, clsEnums.enInwardOutwardCategory.Inward, -1)
                    ' A missing inward number leaves Commissioner_No as "".
                    If objinward.InwardOutwardNo IsNot Nothing Then
                        Commissioner_No = objinward.InwardOutwardNo
                    End If
                End If

                If DEVELOPERNAME = "" Then

                    ' Developer name and licence number are copied only when they have non-blank
                    ' text; a blank value leaves the property "".
                    If .DeveloperName.Trim() <> String.Empty Then

                        DEVELOPERNAME = .DeveloperName
                    End If
                End If
                If DEVELOPERLICNO = "" Then

                    If .Developer_LicenceNo.Trim() <> String.Empty Then

                        DEVELOPERLICNO = .Developer_LicenceNo
                    End If
                End If


            End With

        Catch ex As Exception
            Throw
        End Try


    End Sub
    ''' <summary>
    ''' Appends a new NodeName element with NodeValue as its text under the first ParentNode
    ''' element, then saves the file. An existing element is removed only when it sits at the
    ''' fixed path /INWARDINFO/PROPOSAL_DETAILS/GENERALDETALS/NodeName.
    ''' </summary>
    Public Sub CreateNode(ByVal XMLFilePath As String, ByVal ParentNode As String, ByVal NodeName As String, ByVal NodeValue As String)
        ' The file must contain a ParentNode element. Otherwise xdocparent is Nothing and
        ' AppendChild throws, before anything is saved.
        Dim objXML As New XmlDocument
        objXML.Load(XMLFilePath)

        Dim text1 As XmlNode = Nothing
        Dim xdocparent As XmlNode = objXML.GetElementsByTagName(ParentNode).Item(0)

        Try

            ' The element is created before the removal, so it is appended even when the removal
            ' fails.
            text1 = objXML.CreateElement(NodeName)
            ' An existing element is looked up only at this fixed absolute path. Under any other
            ' parent, calling the method again adds a second NodeName element.
            Dim XMLnodeep As XmlNode = objXML.SelectSingleNode("/INWARDINFO/PROPOSAL_DETAILS/GENERALDETALS/" & NodeName)

            ' If the node is not a direct child of ParentNode, the exception is swallowed
            ' and the new element is still appended.
            If XMLnodeep IsNot Nothing Then

                xdocparent.RemoveChild(XMLnodeep)

            End If

        Catch ex As Exception

        End Try

        xdocparent.AppendChild(text1)
        ' InnerText stores the value as text, so markup characters are escaped on Save without the
        ' manual replacing that addGeneralDetails needs.
        text1.InnerText = NodeValue
        objXML.Save(XMLFilePath)

    End Sub

    ''' <summary>
    ''' Sets the attribute on the first element named ParentNode; SetAttribute replaces an attribute
    ''' of the same name if present. A missing element leaves xe as Nothing and the call throws
    ''' before Save.
    ''' </summary>
    Public Sub CeateAttribute(ByVal XMLFilePath As String, ByVal ParentNode As String, ByVal AttributeName As String, ByVal AttributeValue As String)
        Dim objXML As New XmlDocument
        objXML.Load(XMLFilePath)

        Dim rs As XmlNodeList
        rs = objXML.GetElementsByTagName(ParentNode)

        Dim xe As XmlElement
        xe = rs.Item(0)
        xe.SetAttribute(AttributeName, AttributeValue)

        objXML.Save(XMLFilePath)
    End Sub
    ''' <summary>
    ''' Returns False when the file does not exist. Otherwise it makes sure the file holds exactly
    ''' one INVOKEID node with value "1" and returns True. The node's parent depends on the DataXML
    ''' configuration value.
    ''' </summary>
    Public Function PrintDrawing(ByVal XMLFilePath As String)
        Dim objXML As New XmlDocument
        Try
            If System.IO.File.Exists(XMLFilePath) = False Then
                Return False
            End If
        Catch ex As Exception

        End Try
        objXML.Load(XMLFilePath)
        ' Edits go through clsXML, which loads the file itself, and its SaveXML writes them back.
        Dim objclsXML As New clsXML()
        objclsXML.XMLFilePath = XMLFilePath
        objclsXML.LoadXML()
        Dim strConfigvaluecDRXML As String = Config_Session.GetConfigValue("DataXML")
        Dim blnExportscrutinyxml As Boolean = False
        Dim blnExportDCRxml As Boolean = False

        If strConfigvaluecDRXML Is Nothing = False Then

            ' The value is trimmed and lower-cased before comparing. For example, " New " becomes
            ' "new", which selects the AUTODCR_CHECKS parent; any other value, or a missing
            ' setting, selects PROPOSAL_DETAILS.
            If Trim(strConfigvaluecDRXML).ToLower = "new" Then

                blnExportDCRxml = True

            End If

        End If

        If blnExportDCRxml = True Then

            Try
                If objclsXML Is Nothing = False And System.IO.File.Exists(XMLFilePath) = True Then
                    ' Any existing INVOKEID is removed before adding, so repeated calls do not
                    ' pile up nodes. Both branches add the same node, with value "1".
                    If objclsXML.chkNodeExists("INVOKEID") = True Then
                        objclsXML.RemoveNode("INVOKEID")
                        objclsXML.addNode("INVOKEID", "1", "AUTODCR_CHECKS", "NA", False, "NA", "NA", "Name")
                    Else
                        objclsXML.addNode("INVOKEID", "1", "AUTODCR_CHECKS", "NA", False, "NA", "NA", "Name")
                    End If


                End If
            Catch ex As Exception

            End Try


        Else

            Try

                ' Exceptions from either branch are swallowed, so SaveXML still runs and the
                ' function still returns True.
                If objclsXML Is Nothing = False And System.IO.File.Exists(XMLFilePath) = True Then
                    If objclsXML.chkNodeExists("INVOKEID") = True Then
                        objclsXML.RemoveNode("INVOKEID")
                        objclsXML.addNode("INVOKEID", "1", "PROPOSAL_DETAILS", "NA", False, "NA", "NA", "Name")
                    Else
                        objclsXML.addNode("INVOKEID", "1", "PROPOSAL_DETAILS", "NA", False, "NA", "NA", "Name")
                    End If

                End If
            Catch ex As Exception

            End Try
        End If

        ' Saving happens after either branch, whether or not the INVOKEID edit succeeded.
        objclsXML.SaveXML()
        Return True

    End Function
    Public Function GetApproveNoAndCommNo(ByVal psApproveNo As String, ByVal piProposalID As Integer)

    End Function
End Class
