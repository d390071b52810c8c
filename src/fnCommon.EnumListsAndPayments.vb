' Shared helpers for the proposal pages: they map case-type and location codes to display text,
' fill drop-down lists from organisation enum settings and misc lookup tables, format numbers and
' dates, and handle document verification, sanction number assignment, minimum fees and challan
' payment checks. Most helpers read the current organisation or user type from the session
' configuration, so they need a live request with that session already set. VerifyDocuments uses
' getCaseType to turn the appendix's stored case-type name back into an enum value. Two helpers
' finish by registering a startup script on the page passed in, so they must be called before that
' page renders.
Imports System.Data.SqlClient.SqlConnection
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.IO
Imports System.Web
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports System.Windows.Forms
Imports RALNETEC
Imports RALNETEC.BPAMS
Imports RALNETEC.Verification
Imports seConfigBPAMS
Imports RALNETEC.Domain.HRMS
Imports RALNETEC.Domain.Admin
Imports System.Collections.Generic
Imports RALNETEC.DataAccess
Imports System.Data.SqlClient
Imports seEngine
Imports RALNETEC.Notification
Imports System.Xml
Partial Public Class fnCommon
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Returns the display text for a case type: the full name when sNameType is fullname, or a
    ''' three-letter upper-case code when it is shortname. A case type outside the ten listed, or
    ''' any other name type, leaves the result as Nothing. VerifyDocuments matches stored names back
    ''' to enum values using these full names, so changing one changes what that lookup recognises.
    ''' </summary>
    Public Function getCaseType(ByVal iCaseType As Integer, ByVal sNameType As enCaseNameType) As Object
        Select Case UCase(sNameType)
            Case enCaseNameType.fullname
                Select Case iCaseType
                    Case enCaseType.NewProposal
                        getCaseType = "New"
                    Case enCaseType.Revised
                        getCaseType = "Revised"
                    Case enCaseType.Revalidation
                        getCaseType = "Revalidation"
                    Case enCaseType.RecordPlan
                        getCaseType = "Record Plan"
                    Case enCaseType.Repairs
                        getCaseType = "Repairs"
                    Case enCaseType.ChangeOfUse
                        getCaseType = "Change of Use"
                    Case enCaseType.Temporary
                        getCaseType = "Temporary"
                    Case enCaseType.Extension
                        ' This spelling is the text VerifyDocuments compares against (ignoring
                        ' case), so a stored case type must use it to be recognised as Extension.
                        getCaseType = "Extention"
                    Case enCaseType.CompoundWall
                        getCaseType = "Compound Wall"
                    Case enCaseType.Renewal
                        getCaseType = "Renewal"
                End Select
            Case enCaseNameType.shortname
                Select Case iCaseType
                    Case enCaseType.NewProposal
                        getCaseType = "NEW"
                    Case enCaseType.Revised
                        getCaseType = "REV"
                    Case enCaseType.Revalidation
                        getCaseType = "RVA"
                    Case enCaseType.RecordPlan
                        getCaseType = "RCP"
                    Case enCaseType.Repairs
                        getCaseType = "REP"
                    Case enCaseType.ChangeOfUse
                        getCaseType = "CHG"
                    Case enCaseType.Temporary
                        getCaseType = "TMP"
                    Case enCaseType.Extension
                        getCaseType = "EXT"
                    Case enCaseType.CompoundWall
                        getCaseType = "CMW"
                    Case enCaseType.Renewal
                        getCaseType = "REN"
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Emits a script that reloads the window that opened this page and then closes the current
    ''' one. It is registered under the key "End", the same key VerifyDocuments uses, and the page
    ''' keeps only the first script registered under a given key.
    ''' </summary>
    Public Sub CloseWindowWithParentRelaod(ByVal pobjPage As System.Web.UI.Page)
        Dim sBuilder As String

        sBuilder = "<script language=javascript>"
        sBuilder = sBuilder & vbCrLf & "window.opener.location.reload();" & vbCrLf
        sBuilder = sBuilder & vbCrLf & "window.close();" & vbCrLf & "</script>"

        pobjPage.RegisterStartupScript("End", sBuilder)
    End Sub
    ''' <summary>
    ''' Checks one document of a proposal for objections and, if there are none, marks it checked.
    ''' Returns the success message; when objections exist it opens the objection list in a popup
    ''' instead and returns Nothing.
    ''' </summary>
    Public Function VerifyDocuments(ByVal pobjPage As System.Web.UI.Page, ByVal piProposalID As Integer, ByVal piDocID As Integer) As String
        Dim blnresult As Boolean
        Dim iDocStatus As Integer, iNewStatus As Integer, iVerify As Integer
        Dim oDoc As New RALNETEC.BPAMS.NT_DocumentMaster
        Dim objObjection As NT_Objections
        Dim Appx As New RALNETEC.BPAMS.ProposalAppendixA
        Dim sCase As String, sCaseType As String, sValidateMsg As String, sBuilder As String
        ' Loads the proposal's appendix, which supplies the case-type name used below and the
        ' architect ID passed to the objection check.
        Appx.getCALRERAProposalAppendixA(enCaseNameType.fullname, piProposalID)
        sCase = Trim(Appx.CaseType)
        ' Reverse lookup: the stored name is compared, ignoring case, with each enum member's full
        ' name, and on a match sCase becomes that member's number as text. For example, a stored
        ' "revised" becomes the number string of enCaseType.Revised, which the Select Case below
        ' then compares numerically.
        For Each eType As enCaseType In [Enum].GetValues(GetType(enCaseType))
            If String.Equals(sCase, Convert.ToString(getCaseType(eType, enCaseNameType.fullname)), StringComparison.OrdinalIgnoreCase) Then
                sCase = CInt(eType).ToString
                Exit For
            End If
        Next
        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.mnUserType) = "CALRERA" Then
            ' sCase holds the appendix's case type, its full name turned into the enum value above.
            ' A case type not listed here leaves sCaseType as Nothing, and that is passed on to the
            ' objection check and the save.
            Select Case sCase
                Case enCaseType.NewProposal
                    sCaseType = enCaseType.NewProposal
                Case enCaseType.Revised
                    sCaseType = enCaseType.Revised
            End Select
        Else
            ' For other users, Temporary is treated as NewProposal and ChangeOfUse as Revised,
            ' while Repairs maps to the literal 3. Any other case type leaves sCaseType as
            ' Nothing.
            Select Case sCase
                Case enCaseType.NewProposal, enCaseType.Temporary
                    sCaseType = enCaseType.NewProposal
                Case enCaseType.Repairs
                    sCaseType = 3
                Case enCaseType.ChangeOfUse
                    sCaseType = enCaseType.Revised
            End Select
        End If

        ' Users whose type matches the configured ArchitectID, LicenseEngineer or
        ' StructuralEngineer values, or one of the ConsultantsIDs, get new status 0 and the
        ' "validated" message. Everyone else gets new status 1 and "verified". Document status and
        ' the verify flag are 1 either way.
        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserType) = seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID") _
            Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserType) = seConfigBPAMS.Config_Session.GetConfigValue("LicenseEngineer") _
            Or seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserType) = seConfigBPAMS.Config_Session.GetConfigValue("StructuralEngineer") _
            Or BPAMSCommon.checkIDAvailable(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserType), seConfigBPAMS.Config_Session.GetConfigValue("ConsultantsIDs")) Then
            iDocStatus = 1
            iVerify = 1
            iNewStatus = 0
            sValidateMsg = "No Objections Found.Document is validated!"
        Else
            iDocStatus = 1
            iVerify = 1
            iNewStatus = 1
            sValidateMsg = "No Objections Found.Document is verified!"
        End If
        'Check that any objection raised for this document or not
        objObjection = New NT_Objections
        ' The objection check runs with a fixed date and False, scoped to this document ID. A True
        ' result is read as "objections exist".
        blnresult = objObjection.GenerateObjections(piProposalID, Appx.ArchitectID, sCaseType, #1/1/1900#, False, piDocID)
        If blnresult = True Then
            'Redirect to verification check list page if there is objections
            sBuilder = "<script language=javascript>"
            ' The proposal and document IDs go into the popup's query string so
            ' ViewDocObjections.aspx can show the objections for this one document.
            sBuilder = sBuilder & vbCrLf & "var sPath = 'ViewDocObjections.aspx?ProposalId=" & piProposalID & "&DocId=" & piDocID & "'"
            sBuilder = sBuilder & vbCrLf & "var sFeature = 'resizable=yes,scrollbars=yes,top=50,left=150,height=600,width=800'"
            sBuilder = sBuilder & vbCrLf & "window.open(sPath,'',sFeature).focus()" & vbCrLf & "</script>"

            pobjPage.RegisterStartupScript("End", sBuilder)
        Else
            'If no objections then verify that document
            oDoc.SaveDocmentCheckList(piProposalID, piDocID, iDocStatus, iNewStatus, , sCaseType, iVerify)
            ' Documents 12, 13 and 14 are verified as a group: verifying any one of them saves the
            ' checklist for all three, so the one passed in is saved twice. Verifying document 4
            ' also saves documents 37 and 38 with the same statuses.
            If piDocID = 12 Or _
                piDocID = 13 Or _
                piDocID = 14 Then
                oDoc.SaveDocmentCheckList(piProposalID, "12", iDocStatus, iNewStatus, , sCaseType, iVerify)
                oDoc.SaveDocmentCheckList(piProposalID, "13", iDocStatus, iNewStatus, , sCaseType, iVerify)
                oDoc.SaveDocmentCheckList(piProposalID, "14", iDocStatus, iNewStatus, , sCaseType, iVerify)
            ElseIf piDocID = 4 Then
                oDoc.SaveDocmentCheckList(piProposalID, 37, iDocStatus, iNewStatus, , sCaseType, iVerify)
                oDoc.SaveDocmentCheckList(piProposalID, 38, iDocStatus, iNewStatus, , sCaseType, iVerify)
            End If

            VerifyDocuments = sValidateMsg
        End If
    End Function
    ''' <summary>
    ''' Streams the report currently loaded in the web viewer to the browser as a single-sheet Excel
    ''' 97 download.
    ''' </summary>
    Public Shared Sub ExportToExcel(ByVal pARViewer As DataDynamics.ActiveReports.Web.WebViewer, Optional ByVal psFileName As String = "myReport")
        'Export the Report to MemoryStream 
        Dim ms As MemoryStream = New MemoryStream
        Dim xls As DataDynamics.ActiveReports.Export.Xls.XlsExport
        If xls Is Nothing Then xls = New DataDynamics.ActiveReports.Export.Xls.XlsExport

        xls.MultiSheet = False
        xls.FileFormat = DataDynamics.ActiveReports.Export.Xls.FileFormat.Xls97
        xls.MinColumnWidth = 0.2
        xls.MinRowHeight = 0.1
        xls.UseCellMerging = True
        xls.AutoRowHeight = True
        xls.Export(pARViewer.Report.Document, ms)

        'Your code should set the position of the MemoryStream object to zero.

        ms.Position = 0

        ' Write the bytes to the outputstream 
        'Set content-disposition to "attachment" to cause the browser to prompt to download  
        HttpContext.Current.Response.ContentType = "application/xls"
        ' psFileName is used exactly as given, so any extension must be part of it. The default
        ' produces a file named myReport with no extension.
        HttpContext.Current.Response.AddHeader("content-disposition", "attachment; filename=" & psFileName)
        ' BinaryWrite sends the whole buffer. Response.End then ends the request, so no code after
        ' this call runs, either here or in the caller.
        HttpContext.Current.Response.BinaryWrite(ms.ToArray())
        'Clean up the response. 
        HttpContext.Current.Response.End()
        xls = Nothing
    End Sub
    ''' <summary>
    ''' Maps a location code to its description. The string argument is converted to a number for
    ''' each Case comparison, so "1" matches 1. Code 0 returns an empty string, while codes 3, 4 and
    ''' any unlisted value return Nothing.
    ''' </summary>
    Public Function getLocation(ByVal psLocation As String) As String
        Select Case psLocation
            Case 0
                getLocation = ""
            Case 1
                getLocation = "Corporation Area"
            Case 2
                getLocation = "Approved Scheme for EWS"
            Case 5
                getLocation = "Detailed Town Planning Scheme/Area Development Plan (Approved)"
            Case 6
                getLocation = "Detailed Town Planning Scheme/Area Development Plan (Published)"
            Case 7
                getLocation = "Coastal Regulation Zone"
            Case 8
                getLocation = "Land Acquisition for Government Purpose"
        End Select
    End Function


    ''' <summary>
    ''' Fills a server drop-down with the organisation's configured members of an enum type, each
    ''' shown by Description with MemberValue as its value. A "Select" item with value -1 is then
    ''' put first and selected, so callers can test for -1 to detect that nothing was chosen. An org
    ''' ID of 0 means the session's organisation.
    ''' </summary>
    Public Shared Sub FillOrgEnumtoCbo(ByVal pcbo As DropDownList, ByVal pEnumtype As System.Type, Optional ByVal pOrgid As Integer = 0)
        Dim objOrgEnumConfigs As New RALNETEC.BPAMS.clsOrgEnumConfigs
        Dim objOrgEnumConfig As RALNETEC.BPAMS.clsOrgEnumConfig

        pcbo.Items.Clear()
        If pOrgid = 0 Then
            pOrgid = seConfigBPAMS.Config_Session.SessionValue( _
                seConfigBPAMS.Config_Session.enConfigKeys.mnOrgId)
        End If
        objOrgEnumConfigs.GetOrgEnums(pOrgid, pEnumtype)
        For Each objOrgEnumConfig In objOrgEnumConfigs
            pcbo.Items.Add(objOrgEnumConfig.Description)
            pcbo.Items(pcbo.Items.Count - 1).Value = objOrgEnumConfig.MemberValue
        Next
        pcbo.Items.Insert(0, "Select")
        pcbo.Items.Item(0).Value = -1
        pcbo.SelectedIndex = 0

        objOrgEnumConfigs = Nothing
    End Sub

    ''' <summary>
    ''' Same steps as the DropDownList overload, for an HTML select control; keep the two in step.
    ''' </summary>
    Public Shared Sub FillOrgEnumtoCbo(ByVal pcbo As HtmlControls.HtmlSelect, ByVal pEnumtype As System.Type, Optional ByVal pOrgid As Integer = 0)
        Dim objOrgEnumConfigs As New RALNETEC.BPAMS.clsOrgEnumConfigs
        Dim objOrgEnumConfig As RALNETEC.BPAMS.clsOrgEnumConfig

        pcbo.Items.Clear()
        If pOrgid = 0 Then
            pOrgid = seConfigBPAMS.Config_Session.SessionValue( _
                seConfigBPAMS.Config_Session.enConfigKeys.mnOrgId)
        End If
        objOrgEnumConfigs.GetOrgEnums(pOrgid, pEnumtype)
        For Each objOrgEnumConfig In objOrgEnumConfigs
            pcbo.Items.Add(objOrgEnumConfig.Description)
            pcbo.Items(pcbo.Items.Count - 1).Value = objOrgEnumConfig.MemberValue
        Next
        pcbo.Items.Insert(0, "Select")
        pcbo.Items.Item(0).Value = -1
        pcbo.SelectedIndex = 0

        objOrgEnumConfigs = Nothing
    End Sub

    ''' <summary>
    ''' Looks up the description of one enum member. It always uses the session's organisation,
    ''' since unlike FillOrgEnumtoCbo it takes no org parameter.
    ''' </summary>
    Public Shared Function GetOrgEnumValue(ByVal pEnumtype As System.Type, ByVal eNUMValue As Integer) As String
        Dim objOrgEnumConfig As New RALNETEC.BPAMS.clsOrgEnumConfig

        objOrgEnumConfig.GetMyDetail(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.mnOrgId), _
                                    pEnumtype, eNUMValue)
        GetOrgEnumValue = objOrgEnumConfig.Description

        objOrgEnumConfig = Nothing
    End Function

    ''' <summary>
    ''' Fills an HTML select from the misc lookup table, using the rows for piEnumtype or, when
    ''' piParentEnumtype is above 0, the children of that parent. Items show Description with ID as
    ''' their value. Unlike FillBpMiscCboByCode, no "Select" placeholder is added.
    ''' </summary>
    Public Shared Sub FillBpMiscCbo(ByVal pcbo As HtmlControls.HtmlSelect, ByVal piEnumtype As Integer, Optional ByVal piParentEnumtype As Integer = 0, Optional ByVal piOrgId As Integer = -1)
        Dim objBPMisc As New RALNETEC.BPAMS.BP_Misc
        Dim ds As DataSet
        Dim i As Integer

        ds = objBPMisc.GetLandUse(piEnumtype, , piOrgId)
        ' The first query still runs, but its result is discarded when a parent is given; only the
        ' parent query fills the list.
        If piParentEnumtype > 0 Then ds = objBPMisc.GetMyDetailByParentId(piParentEnumtype, , piOrgId)
        With pcbo
            .Items.Clear()
            For i = 0 To ds.Tables(0).Rows.Count - 1
                .Items.Add(ds.Tables(0).Rows(i).Item("Description"))
                .Items(pcbo.Items.Count - 1).Value = ds.Tables(0).Rows(i).Item("ID")
            Next
        End With
        objBPMisc = Nothing
        ds = Nothing
    End Sub

    ''' <summary>
    ''' DropDownList version of the method above, with the same two queries and ID values.
    ''' </summary>
    Public Shared Sub FillBpMiscCbo(ByVal pcbo As DropDownList, ByVal piEnumtype As Integer, Optional ByVal piParentEnumtype As Integer = 0, Optional ByVal piOrgId As Integer = -1)
        Dim objBPMisc As New RALNETEC.BPAMS.BP_Misc
        Dim ds As DataSet
        Dim i As Integer

        ds = objBPMisc.GetLandUse(piEnumtype, , piOrgId)
        If piParentEnumtype > 0 Then ds = objBPMisc.GetMyDetailByParentId(piParentEnumtype, , piOrgId)
        With pcbo
            .Items.Clear()
            For i = 0 To ds.Tables(0).Rows.Count - 1
                .Items.Add(ds.Tables(0).Rows(i).Item("Description"))
                .Items(pcbo.Items.Count - 1).Value = ds.Tables(0).Rows(i).Item("ID")
            Next
        End With
        objBPMisc = Nothing
        ds = Nothing
    End Sub

    ''' <summary>
    ''' Like FillBpMiscCbo, but item values come from the Code column. A "Select" item with value -1
    ''' is inserted first and selected, so a caller reading the value gets either a code or -1.
    ''' </summary>
    Public Shared Sub FillBpMiscCboByCode(ByVal pcbo As DropDownList, ByVal piEnumtype As Integer, Optional ByVal piParentEnumtype As Integer = 0, Optional ByVal piOrgId As Integer = -1)
        Dim objBPMisc As New RALNETEC.BPAMS.BP_Misc
        Dim ds As DataSet
        Dim i As Integer

        ds = objBPMisc.GetLandUse(piEnumtype, , piOrgId)
        If piParentEnumtype > 0 Then ds = objBPMisc.GetMyDetailByParentId(piParentEnumtype, , piOrgId)
        With pcbo
            .Items.Clear()
            For i = 0 To ds.Tables(0).Rows.Count - 1
                .Items.Add(ds.Tables(0).Rows(i).Item("Description"))
                .Items(pcbo.Items.Count - 1).Value = ds.Tables(0).Rows(i).Item("Code")
            Next
            .Items.Insert(0, "Select")
            .Items.Item(0).Value = -1
            .SelectedIndex = 0
        End With


        objBPMisc = Nothing
        ds = Nothing
    End Sub
    ''' <summary>
    ''' Formats with the hi-IN culture, whose digit groups are three then two, so 1234567.5 gives
    ''' "12,34,567.50". Two decimals are always shown.
    ''' </summary>
    Public Shared Function FormatNumberINR(ByVal dNum As Decimal) As String
        Return dNum.ToString("0,0.00", System.Globalization.CultureInfo.CreateSpecificCulture("hi-IN"))
    End Function

    ''' <summary>
    ''' Blank or whitespace input returns an empty string. Otherwise the text is parsed by CDate
    ''' under the current culture and written as two-digit day, full English month name, a comma and
    ''' a four-digit year. Text that CDate cannot parse throws.
    ''' </summary>
    Public Shared Function FormatDateDDMMMMYYYY(ByVal sdate As String) As String
        If Trim(sdate) = "" Then
            Return ""
        Else
            Return CDate(sdate).ToString("dd MMMM, yyyy", System.Globalization.CultureInfo.CreateSpecificCulture("en-US"))
        End If
    End Function

    ''' <summary>
    ''' Returns how many number formats are configured for the document type, as text; "0" means
    ''' none.
    ''' </summary>
    Public Shared Function IsConfiguredNumber(ByVal enDocNumber As clsDocNumber.enDocumentList) As String
        Dim objNumberList As New clsDocNumberList

        objNumberList.GetDocNumberList(enDocNumber)
        Return objNumberList.Count.ToString
    End Function

    ''' <summary>
    ''' Makes sure the proposal's sanction record has a certificate number and date, creating the
    ''' record if needed. A year of 1900 is read as "no date set", and an empty or null CCNO as "no
    ''' number". Returns True on success, and also when ProposalID is not positive (nothing is done
    ''' then); returns False if anything throws.
    ''' </summary>
    Public Function SetSanctionDetails(ByVal objProposal As ProposalAppendixA) As Boolean
        Dim sNumber As String
        Dim blnRes As Boolean = False
        Dim objCC As CALRERASanctionDetails

        Try
            If objProposal.ProposalID > 0 Then
                objCC = New CALRERASanctionDetails
                Call objCC.GetSanctionDetailsRecord(objProposal.ProposalID)
                ' A non-zero ProposalID after the fetch means a record exists; the value is used
                ' as a Boolean here.
                If objCC.ProposalID Then
                    ' Only the missing parts are filled in: both, only the number, or only the
                    ' date. If both are already set nothing is written, so an existing number is
                    ' never regenerated.
                    If objCC.CCDate.Year = 1900 And Convert.ToString(objCC.CCNO).Trim.Length = 0 Then
                        sNumber = BPAMSCommon.GenerateNumber(clsDocNumber.enDocumentList.SanctionCommencementCertificate)
                        objCC.CCNO = sNumber
                        objCC.CCDate = Now
                        objCC.ProposalID = objProposal.ProposalID
                        Call objCC.UpdateSanctionDetails()
                    ElseIf Convert.ToString(objCC.CCNO).Trim.Length = 0 Then
                        sNumber = BPAMSCommon.GenerateNumber(clsDocNumber.enDocumentList.SanctionCommencementCertificate)
                        objCC.CCNO = sNumber
                        objCC.ProposalID = objProposal.ProposalID
                        Call objCC.UpdateSanctionDetails()
                    ElseIf objCC.CCDate.Year = 1900 Then
                        objCC.CCDate = Now
                        objCC.ProposalID = objProposal.ProposalID
                        Call objCC.UpdateSanctionDetails()
                    End If
                Else
                    ' With no record yet, a new one is created holding a freshly generated number
                    ' and the current time.
                    objCC.ProposalID = objProposal.ProposalID
                    sNumber = BPAMSCommon.GenerateNumber(clsDocNumber.enDocumentList.SanctionCommencementCertificate)
                    objCC.CCNO = sNumber
                    objCC.CCDate = Now
                    Call objCC.CreateSanctionDetails()
                End If
            End If
            blnRes = True
        Catch ex As Exception
            blnRes = False
        End Try
        Return blnRes
    End Function
    ''' <summary>
    ''' Reads MinimumAmount.xml from the session user type's folder under the organisation config
    ''' path. It returns the MinAmount of the Amount/PayMinFor node whose range holds dArea, with
    ''' exclusive bounds, and the last matching node wins. For example, with a node of FromArea 100,
    ''' ToArea 200 and MinAmount 500, an area of 150 returns 500, but an area of exactly 100 or 200
    ''' does not match. No match, a missing file or any error gives 0.
    ''' </summary>
    Public Shared Function getMinPayableAmount(ByVal dArea As Double) As Double
        Try
            Dim CALRERAMinCharge As String = seConfigBPAMS.Config_Session.ORGConfigPhysicalPath & "\" & seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.mnUserType) & "\MinimumAmount.xml"
            Dim docnav As XPath.XPathDocument = New XPath.XPathDocument(CALRERAMinCharge)
            Dim navigator As XPath.XPathNavigator = docnav.CreateNavigator
            Dim nsmgr As XmlNamespaceManager = New XmlNamespaceManager(navigator.NameTable)

            Dim expr As XPath.XPathExpression
            Dim iterator As XPath.XPathNodeIterator
            Dim Min As Double
            expr = navigator.Compile("Amount/PayMinFor")
            iterator = navigator.Select(expr)

            Do While iterator.MoveNext
                ' Val reads a missing or non-numeric attribute as 0.
                If dArea > Val(iterator.Current.GetAttribute("FromArea", nsmgr.DefaultNamespace)) And dArea < Val(iterator.Current.GetAttribute("ToArea", nsmgr.DefaultNamespace)) Then
                    Min = Val(iterator.Current.GetAttribute("MinAmount", nsmgr.DefaultNamespace))
                End If
            Loop
            getMinPayableAmount = Min
        Catch ex As Exception
            getMinPayableAmount = 0

        End Try
    End Function

    ''' <summary>
    ''' Returns True only when every challan row for the proposal has ChallanStatus "1" after
    ''' trimming. The first other value stops the loop with False. A proposal with no challan rows
    ''' counts as fully paid.
    ''' </summary>
    Public Function IsAllPaymentDone(ByVal iProposalID As Integer) As Boolean
        Dim ds As DataTable
        Dim i As Integer
        Dim objChallan As RALNETEC.BPAMS.CALRERAChallan
        Dim blnresult As Boolean = True

        objChallan = New RALNETEC.BPAMS.CALRERAChallan
        ds = New DataTable
        ds = objChallan.GetChallanRecord(iProposalID).Tables(0)
        If ds Is Nothing = False Then
            For i = 0 To ds.Rows.Count - 1
                If Trim(ds.Rows(i).Item("ChallanStatus")) <> "1" Then
                    blnresult = False
                    Exit For
                End If
            Next
        End If
        ds = Nothing
        objChallan = Nothing
        Return blnresult
    End Function

End Class
