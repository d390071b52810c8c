Imports System.Web.UI.Page
Imports RALNETEC.BPAMS
Imports System.IO
Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Drawing
Imports FarPoint.Web.Spread
Imports FarPoint.Web.Spread.Model
Imports FarPoint.Web.Spread.Design
Imports FarPoint.Web.Spread.Charting
Imports System.Data.OleDb
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.HttpRequest
Imports Telerik.WebControls
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.VisualBasic
Imports HRMS.Security
Imports HRMS.Common
Imports HRMS.Common.DateManager
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.ScriptControl

Partial Public Class SetFileUpload
    Inherits System.Web.UI.Page

#Region "--Events Of Page--"
    ''' <summary>
    ''' Runs on every request. The page setup, the proposal id copy and the designation and
    ''' certificate checks at the end run on postbacks too. The IsPostBack block only seeds hidden
    ''' fields and row visibility on the first request, so values stored in hidden fields are what
    ''' later Ajax callbacks read.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Me.Page, "")

        ' VB's And evaluates both sides. PropId is overwritten only when iProposalid is non-zero,
        ' so a zero id leaves PropId as it was.
        If iProposalid.ToString() <> "" And iProposalid <> 0 Then
            PropId = iProposalid
        End If

        ' On the first request both action buttons start disabled and the DCR rows start hidden;
        ' the steps below and the client script enable or reveal them.
        If IsPostBack = False Then
            trRunDCR.Visible = False
            trFileLable.Visible = False
            btnSave.Disabled = True
            bntGo.Disabled = True
            hidMessageID.Value = 0
            hidDrawingState.Value = 0
            ' The hidden fields carry session and config values across postbacks. hidDataBaseUsed
            ' chooses between the "new" project-details path and the appendix path in both
            ' RadAjaxManager1_AjaxRequest and getProposalInformation.
            hidDataBaseUsed.Value = Trim(seConfigBPAMS.Config_Session.GetConfigValue("DataBaseUsed"))
            hidDesignationID.Value = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.Designation)
            hidPersonId.Value = Trim(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.PersonID).ToString())
            seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.OrgShortName) = seConfigBPAMS.Config_Session.GetConfigAPPValue("OrgShortName")


            txtFileno.Text = ""
            ' The Go button is shown only when SetEditButton is exactly "1" after trimming. Any
            ' other value, including an empty one, hides it.
            If Trim(seConfigBPAMS.Config_Session.GetConfigValue("SetEditButton")) = "1" Then
                bntGo.Visible = True
            Else
                bntGo.Visible = False
            End If
            hidDCRFileP.Value = "C:\BPAMS.bat"
            Dim sXlmFileName As String = seConfigBPAMS.Config_Session.GetConfigValue("UploadXml")
            Dim sBrochureFileName As String = seConfigBPAMS.Config_Session.GetConfigValue("UploadXml")
            ' When iExecuteCheckDone is "1" after trimming, the proposal id is stored in
            ' hidProposalId, which every Ajax branch and getProposalInformation read, and
            ' searching is locked.
            If Trim(iExecuteCheckDone) = "1" Then
                hidProposalId.Value = iProposalid
                fillProposalDetails()
                btnSearch.Disabled = True
                bntGo.Disabled = True
                ' hidFileExits and hidChecklist are read right after fillProposalDetails, so that
                ' call is what sets them for this choice. When the file flag is not "1", the
                ' file-number row is swapped for the DCR rows.
                If hidFileExits.Value <> "1" Then
                    trRunDCR.Visible = True
                    trFileLable.Visible = True
                    trFileNo.Visible = False
                Else
                    If hidChecklist.Value = "1" Then
                        trRunDCR.Visible = True
                        trFileLable.Visible = True
                        trRunDCR.Visible = True
                    End If
                End If
                ' The message is appended to whatever sError already holds.
                lblError.Text = sError & "Please Click on SrutinyDone button to complete procedure."

            End If
            ' PropId is compared as a string here. When it is not empty, the file details are
            ' filled and then hidden.
            If PropId <> "" Then
                FillFileDetails()
                HideDetails()
            End If
        End If

        ' This runs on every request. For users whose designation equals the architect, licensed
        ' engineer or structural engineer config id, the DCR row is hidden and isApplicant is set
        ' to "1", overriding any visibility set above.
        If hidDesignationID.Value = seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID") Or hidDesignationID.Value = seConfigBPAMS.Config_Session.GetConfigValue("LicenseEngineer") Or hidDesignationID.Value = seConfigBPAMS.Config_Session.GetConfigValue("StructuralEngineerID") Then
            isApplicant.Value = "1"
            trRunDCR.Visible = False
        End If

        ' The option with value "2" is removed unless IsCertificateRequired is "1". Because this
        ' runs on every request, the list is trimmed again after each postback.
        If Trim(seConfigBPAMS.Config_Session.GetConfigValue("IsCertificateRequired")) <> "1" Then
            RadioButtonList1.Items.Remove(RadioButtonList1.Items.FindByValue("2"))
        End If

    End Sub
    ''' <summary>
    ''' Dispatches on the Ajax argument string. "AutoDCR" refreshes the proposal paths and then asks
    ''' the client to run the check. "SrutinyDone" refreshes the paths and then finalises.
    ''' "Sanction" stores plot and floor data. Any other argument does nothing. Every branch relies
    ''' on hidProposalId already being set.
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        If e.Argument = "AutoDCR" Then
            getProposalInformation()
            RadAjaxManager1.ResponseScripts.Add("clkRunCheckedAutoDCR('');")
        End If
        If e.Argument = "SrutinyDone" Then
            getProposalInformation()
            SrutinyDone()
        End If

        If e.Argument = "Sanction" Then
            ' Only "new" database mode stores data here. In the other mode the branch only stops
            ' with an alert when the appendix status is "3" and otherwise does nothing.
            If Trim(hidDataBaseUsed.Value).ToLower = "new" Then
                Dim objBp_Project_Detail As New B_ProjectDetails

                objBp_Project_Detail.GetDetailById(B_ProjectDetails.enGetByID.DocumentId, hidProposalId.Value, "TCDataSource")
                ' The = comparison runs first, so Trim receives "True" or "False", which CBool
                ' turns back into a Boolean. State "3" stops the sanction before any data is
                ' touched.
                If CBool(Trim(objBp_Project_Detail.GetMessageState(objBp_Project_Detail.DocId) = "3")) = True Then
                    RadAjaxManager1.Alert("File is Already Approved")
                    Return

                End If

                ' hidPath is posted back by the client and is set only by getProposalInformation.
                ' The built path is tested against the proposal root before any delete or read,
                ' and the method returns silently when it falls outside.
                Dim sDataFile As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath + "Proposal\" & hidPath.Value & "\Data.xml"
                If Not IsInsideProposalFolder(sDataFile) Then
                    Return
                End If

                Dim objB_SanctionPlots As New B_SanctionPlots
                ' Existing plot rows for the proposal are deleted before Data.xml is read again,
                ' so repeating the sanction replaces the stored rows rather than adding to them.
                objB_SanctionPlots.DeleteplotData(hidProposalId.Value, -1)

                Dim Data As New StoreDataXML
                Data.GetAllDataXML(CInt(hidProposalId.Value), sDataFile, True, True, 1)
                Data = Nothing

                ' The floor-wise building details are read from the same Data.xml after the plot
                ' data import completes.
                Dim objBldg As New SaveFloorWiseBldgDetails
                objBldg.GetData(hidProposalId.Value, sDataFile, True, True)
                objBldg = Nothing

                ' DwgSubStatus 4 is written only after both imports finish. An exception in either
                ' import leaves the status row unchanged, because nothing here catches it.
                Dim objBP_Proposal_Status As New BP_Proposal_Status
                objBP_Proposal_Status.GetByProcessID(hidProposalId.Value, "TCDataSource")
                objBP_Proposal_Status.DwgSubStatus = 4
                objBP_Proposal_Status.Update()
            Else

                Dim ObjProAppA As New ProposalAppendixA
                ObjProAppA.getCALRERAProposalAppendixA(1, hidProposalId.Value)
                If Trim(ObjProAppA.ProposalStatus) = "3" Then
                    RadAjaxManager1.Alert("File is Already Approved")
                    Return
                Else
                End If
            End If
        Else

        End If
    End Sub
#End Region

#Region "--Private functions--"
    ''' <summary>
    ''' Both paths go through GetFullPath so ".." segments collapse before the prefix test. For
    ''' example, root C:\Up\Proposal\ and input C:\Up\Proposal\..\x.xml resolve to C:\Up\x.xml,
    ''' which fails StartsWith. The comparison ignores case, and any exception from resolving an
    ''' invalid path returns False.
    ''' </summary>
    Private Function IsInsideProposalFolder(ByVal sFilePath As String) As Boolean
        Try
            Dim sBase As String = System.IO.Path.GetFullPath(seConfigBPAMS.Config_Session.UploadedFilePhysicalPath + "Proposal\")
            Dim sFull As String = System.IO.Path.GetFullPath(sFilePath)
            Return sFull.StartsWith(sBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds hidPath, hidFileNo, hidCaseType and hidMessageID for the proposal in hidProposalId.
    ''' It then raises existence flags for the drawing, Data.xml, the AutoDCR reports and the
    ''' development certificate. Both Ajax branches call it first, so SrutinyDone works from the
    ''' folder set here.
    ''' </summary>
    Private Sub getProposalInformation()
        Dim strData As String = ""
        Dim strPath As String = ""
        Dim strArray() As String

        Dim strRecordPath As String = ""
        Dim strshortpath As String = ""
        Dim bExitsAutoDCR As Boolean = False

        ' Only the XML flag is reset. The drawing and certificate flags are only ever set to "1"
        ' here, so once raised they stay raised for later callbacks on the page.
        hidXMLFileExits.Value = "0"

        If Trim(hidDataBaseUsed.Value).ToLower = "new" Then
            Dim objBp_Project_Detail As New B_ProjectDetails
            objBp_Project_Detail.GetDetailById(B_ProjectDetails.enGetByID.DocumentId, hidProposalId.Value, "TCDataSource")
            If Not objBp_Project_Detail Is Nothing Then

                With objBp_Project_Detail
                    hidFileNo.Value = Trim(.FileNo)
                    lblFile.Text = hidFileNo.Value
                    hidCaseType.Value = Trim(.CaseType)
                    hidMessageID.Value = .DocId
                    hidPath.Value = .FolderPath

                End With

            End If
        Else
            Dim objAppA As New ProposalAppendixA
            objAppA.getCALRERAProposalAppendixA(1, hidProposalId.Value)
            If Not objAppA Is Nothing Then
                ' The VP number is preferred. The temporary number is shown until a VP number
                ' exists.
                If Trim(objAppA.VPNo) = "" Then
                    hidFileNo.Value = Trim(objAppA.TempNo)
                Else
                    hidFileNo.Value = Trim(objAppA.VPNo)
                End If
                lblFile.Text = hidFileNo.Value

                hidCaseType.Value = Trim(objAppA.CaseType)
                hidMessageID.Value = objAppA.DocID
                Dim sProNO As String = objAppA.AutoDCRRunKey
                Dim sCaseT As String = Trim(objAppA.CaseType)
                Dim sRevNo As String = objAppA.RevNo

                ' Revision "0" adds no suffix, so the first submission folder is the bare case
                ' short name. For example, short name "NB" with revision "0" gives ...\NB, while
                ' revision "2" gives ...\NB2.
                If sRevNo = "0" Then
                    sRevNo = ""
                End If

                Dim sCaseS As String = XMLRead.xmlreadShortName("CaseType", objAppA.CaseType)
                Dim sFolderNo As String = objAppA.FolderName
                ' The layout is FolderName\run key\case short name plus revision. Slashes in the
                ' run key become underscores, so "A/15" becomes "A_15", keeping it to one folder
                ' level.
                hidPath.Value = sFolderNo & "\" & Replace(sProNO, "/", "_") & "\" & sCaseS & sRevNo
            End If
        End If

        ' These paths put a "\" after UploadedFilePhysicalPath, while the Sanction branch and
        ' CheckAutoDCRReports concatenate directly.
        strData = "Proposal\" & hidPath.Value & "\Data.xml"
        strRecordPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & "\" & strData
        ' Only the last segment of the attachment path is kept and re-rooted under the proposal
        ' folder. If the returned path has no backslash, strPath stays empty, File.Exists returns
        ' False and the drawing flag is left as it was.
        strshortpath = getRecordAttachment()
        strArray = Split(strshortpath, "\")
        If strArray.Length > 1 Then
            strPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & "\Proposal\" & hidPath.Value & "\" & strArray(strArray.Length - 1)

        End If
        If IO.File.Exists(strPath) = True Then
            hidDrawingFileExits.Value = "1"
        End If

        If IO.File.Exists(strRecordPath) = True Then
            hidXMLFileExits.Value = "1"
        End If

        ' hidAutoDCRRun is reset to 0 on each call and set to 1 only when CheckAutoDCRReports
        ' succeeds.
        bExitsAutoDCR = CheckAutoDCRReports(hidPath.Value)

        hidAutoDCRRun.Value = 0
        If bExitsAutoDCR = True Then
            hidAutoDCRRun.Value = 1
        End If


        Dim CerExits As String
        CerExits = "Proposal\" & hidPath.Value & "\DevelopmentCertificate\DevelopmentCertificate.Pdf"
        strRecordPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & "\" & CerExits

        If IO.File.Exists(strRecordPath) = True Then
            hidCertificateFileExits.Value = "1"
        End If
    End Sub
    ''' <summary>
    ''' Finalises scrutiny. It refuses with an alert unless the AutoDCR checklist and failed list
    ''' exist. It then sets DwgSubStatus 4, stores Data.xml, clears the form and hides the DCR row
    ''' on both server and client. The status is written before the import, so a failing import
    ''' leaves the status already at 4.
    ''' </summary>
    Private Sub SrutinyDone()
        Dim bExitsAutoDCR As Boolean = False
        bExitsAutoDCR = CheckAutoDCRReports(hidPath.Value)
        If bExitsAutoDCR = False Then
            RadAjaxManager1.Alert("Please Run AutoDCR.")
            Exit Sub
        End If
        Dim objBP_Proposal_Status As New BP_Proposal_Status
        objBP_Proposal_Status.GetByProcessID(hidProposalId.Value, "TCDataSource")
        objBP_Proposal_Status.DwgSubStatus = 4
        objBP_Proposal_Status.Update()

        Dim Data As New StoreDataXML
        Data.GetAllDataXML(CInt(hidProposalId.Value), seConfigBPAMS.Config_Session.UploadedFilePhysicalPath + "Proposal\" & hidPath.Value & "\Data.xml", True, True, 1)
        Data = Nothing
        fillBlank()
        trRunDCR.Visible = False
        RadAjaxManager1.ResponseScripts.Add("Javascript:hidAutoDCR();")

    End Sub
    ''' <summary>
    ''' The result depends only on checklist.html and failedlist.html both existing under Report.
    ''' For example, a checklist with no failed list returns False. No separator is added between
    ''' UploadedFilePhysicalPath and "Proposal", so that setting must end with one.
    ''' </summary>
    Function CheckAutoDCRReports(ByVal sShortNm As String) As Boolean
        '_AutoDCR\Report\plotarea.html'
        Dim sRptPath, spath, sckpath, sdcpath, sldpath As String
        Dim nckflg, ndcrpt, nckcnt, nldflg As Boolean
        spath = "Proposal\" & sShortNm
        sRptPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & spath & "\Report\plotarea.html"
        sckpath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & spath & "\Report\checklist.html"
        sdcpath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & spath & "\Report\failedlist.html"
        sldpath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & spath & "\Report\LD_AMG.html"
        If (File.Exists(sRptPath) = True) Then
            ndcrpt = True
        Else
            ndcrpt = False
        End If
        If (File.Exists(sldpath) = True) Then
            nldflg = True
        Else
            nldflg = False
        End If
        If (File.Exists(sckpath) = True) Then
            nckflg = True
        Else
            nckflg = False
        End If
        If (File.Exists(sdcpath) = True) Then
            nckcnt = True
        Else
            nckcnt = False
        End If
        If (nckflg = True) And (nckcnt = True) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Backs up the report named in hidReportFileName, compared after trimming and lowercasing,
    ''' into BackupFiles with a timestamp suffix, and returns a short key. For example,
    ''' "LD_AMG.html" is copied to LD_AMG_ plus the time and returns "ldawg". The key is returned
    ''' whether or not the report exists, and an unknown name returns "".
    ''' </summary>
    Function CheckAutoDCRReportsString(ByVal sShortNm As String) As String
        '_AutoDCR\Report\plotarea.html'
        Try
            Dim sRptPath, sCopyPath, spath, sckpath As String
            Dim sExportPath As String

            spath = "Proposal\" & sShortNm
            sExportPath = ""
            sRptPath = Trim(hidReportFileName.Value)
            sCopyPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & spath & "\BackupFiles"
            ' BackupFiles is created before the name is matched, so it appears even when nothing
            ' is copied.
            If Not Directory.Exists(sCopyPath) Then
                Directory.CreateDirectory(sCopyPath)
            End If

            Select Case Trim(sRptPath).ToLower
                Case "failedlist.html"
                    sExportPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & spath & "\Report\failedlist.html"
                    If File.Exists(sExportPath) = True Then
                        ' File.Copy is called without overwrite. A second backup of the same
                        ' report within the same second throws, the error is logged, and the
                        ' function ends returning Nothing.
                        File.Copy(sExportPath, sCopyPath & "\failedlist_" & Format(Now(), "dd-MM-yyyy HH-mm-ss") & ".html")
                        Return "failedlist"
                    Else
                        Return "failedlist"
                    End If
                Case "plotarea.html"
                    sExportPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & spath & "\Report\plotarea.html"
                    If File.Exists(sExportPath) = True Then
                        File.Copy(sExportPath, sCopyPath & "\plotarea_" & Format(Now(), "dd-MM-yyyy HH-mm-ss") & ".html")
                        Return "plotarea"
                    Else
                        Return "plotarea"
                    End If

                Case "checklist.html"
                    sExportPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & spath & "\Report\checklist.html"
                    If File.Exists(sExportPath) = True Then
                        File.Copy(sExportPath, sCopyPath & "\checklist_" & Format(Now(), "dd-MM-yyyy HH-mm-ss") & ".html")
                        Return "checklist"
                    Else
                        Return "checklist"
                    End If
                Case "ld_amg.html"
                    sExportPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & spath & "\Report\LD_AMG.html"
                    If File.Exists(sExportPath) = True Then
                        File.Copy(sExportPath, sCopyPath & "\LD_AMG_" & Format(Now(), "dd-MM-yyyy HH-mm-ss") & ".html")
                        Return "ldawg"
                    Else
                        Return "ldawg"
                    End If
                Case "pdcrreport.html"
                    sExportPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & spath & "\Report\PDCRReport.html"
                    If File.Exists(sExportPath) = True Then
                        File.Copy(sExportPath, sCopyPath & "\PDCRReport_" & Format(Now(), "dd-MM-yyyy HH-mm-ss") & ".html")
                        Return "pdcrreport"
                    Else
                        Return "pdcrreport"
                    End If
                Case "predcr.html"
                    sExportPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & spath & "\Report\PreDCR.html"
                    If File.Exists(sExportPath) = True Then
                        File.Copy(sExportPath, sCopyPath & "\PreDCR_" & Format(Now(), "dd-MM-yyyy HH-mm-ss") & ".html")
                        Return "predcr"
                    Else
                        Return "predcr"
                    End If
                Case "ld_predcr.html"
                    sExportPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & spath & "\Report\LD_PreDCR.html"
                    If File.Exists(sExportPath) = True Then
                        File.Copy(sExportPath, sCopyPath & "\LD_PreDCR_" & Format(Now(), "dd-MM-yyyy HH-mm-ss") & ".html")
                        Return "ldpredcr"
                    Else
                        Return "ldpredcr"
                    End If
                Case "firereport.html"
                    sExportPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & spath & "\Report\FireReport.html"
                    If File.Exists(sExportPath) = True Then
                        File.Copy(sExportPath, sCopyPath & "\FireReport_" & Format(Now(), "dd-MM-yyyy HH-mm-ss") & ".html")
                        Return "firereport"
                    Else
                        Return "firereport"
                    End If


                Case Else
                    Return ""
            End Select

        Catch ex As Exception
            ' Errors are logged and not rethrown, so callers receive Nothing rather than a key.
            RALNETEC.DataAccess.clsFunctions.ErrorLog(Now, "BPAMSCommon", "SetUploadPage", "CheckAutoDCRReportsString", ex.Message & " Trace : " & ex.StackTrace)

        End Try
    End Function
    ''' <summary>
    ''' Backs up the proposal's Data.xml into BackupFiles with a timestamp and returns "data". The
    ''' Select has only Case Else, so hidReportFileName does not change the outcome, and "data" is
    ''' returned even when Data.xml is missing.
    ''' </summary>
    Function CheckAutoDCRXMLString(ByVal sShortNm As String) As String
        Try

            Dim sCopyPath, spath, sckpath As String
            Dim sExportPath As String
            Dim sAppPath As String
            spath = "Proposal\" & sShortNm
            sAppPath = Server.HtmlEncode("http://" & Request.ServerVariables("Server_Name") & ":" & Request.ServerVariables("Server_Port") & "/UploadedFiles/")

            sCopyPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & spath & "\BackupFiles"
            If Not Directory.Exists(sCopyPath) Then
                Directory.CreateDirectory(sCopyPath)
            End If

            Select Case hidReportFileName.Value
                Case Else
                    sExportPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & spath & "\Data.xml"
                    If File.Exists(sExportPath) = True Then
                        ' Overwrite is True here, so a second backup within the same second
                        ' replaces the first instead of throwing as the report copies do.
                        File.Copy(sExportPath, sCopyPath & "\Data_" & Format(Now(), "dd-MM-yyyy HH-mm-ss") & ".xml", True)
                        Return "data"
                    Else
                        Return "data"
                    End If

            End Select
        Catch ex As Exception
            ' Any failure, such as being unable to create the folder, is logged and the function
            ' returns Nothing.
            RALNETEC.DataAccess.clsFunctions.ErrorLog(Now, "BPAMSCommon", "SetUploadPage", "CheckAutoDCRXMLString", ex.Message & " Trace : " & ex.StackTrace)

        End Try
    End Function

#End Region

End Class
