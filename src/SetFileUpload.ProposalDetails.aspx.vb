' Loads one proposal, chosen by hidProposalId, into a file-upload page and decides whether editing
' may go ahead. The proposal comes from one of two data models, depending on hidDataBaseUsed.
' fillProposalDetails reads the proposal and its status record and stops with an alert for states
' that block editing. Otherwise it passes the status to SetStatusNewDatabase or
' SetStatusOldDatabase, which both use setDWGStatus for the drawing label. It then fills the file
' number, owner, case type, applicant and date labels and sets hidPath, the proposal folder under
' the uploaded-files root. In that folder it looks for Data.xml, the drawing attachment and a
' development certificate, storing each result as a "1" or "0" hidden value.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Transactions
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI.RadWindow
Imports Telerik.Web.UI.RadAjaxManager

Imports BPAMS.CommonWorkFlow

Imports BPAMS.WS.COA
Imports ralnetecCrypt.clsDataEncrypt

Imports BPAMS.Workflow
Imports HRMS
Imports RALNETEC.BPAMS.Module.Commons
Imports RALNETEC.Verification.AWS

Partial Class SetFileUpload
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Every early Return comes before the Data.xml, drawing and certificate flags are recomputed
    ''' and before the upload rows are shown. After a blocked proposal those controls keep whatever
    ''' values they already had, except hidProposalState, which is cleared at the start.
    ''' </summary>
    Private Sub fillProposalDetails()

        Dim strCellValues() As String
        Dim strFolder As String = ""
        Dim strfile As String = ""
        Dim strCertificateFolder As String = ""
        Dim strCertificatefile As String = ""
        Dim objEptconfig As RALNETEC.BPAMS.clsOrgEnumConfig
        Dim strcasetypesname As String
        Dim strrevtext As String = ""
        ' Cleared first so that only the rejected path, which stores 2, leaves a value here; every
        ' other outcome, blocked or not, leaves it empty.
        hidProposalState.Value = ""
        objEptconfig = New RALNETEC.BPAMS.clsOrgEnumConfig

        ' Any value other than "new" (trimmed, any case) takes the ProposalAppendixA branch below.
        ' Both branches apply the same blocking rules but read the proposal state from different
        ' members.
        If Trim(hidDataBaseUsed.Value).ToLower = "new" Then
            '--- New Proposal change
            Dim objProposal As RALNETEC.BPAMS.B_ProjectDetails = New RALNETEC.BPAMS.B_ProjectDetails
            ' With no proposal id, neither the labels nor the upload rows are touched, but the
            ' file checks after the branch still run with whatever hidPath already holds.
            If Trim(hidProposalId.Value) <> "" Then
                objProposal.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.GetByProposalId, hidProposalId.Value, "TCDataSource")
                If Not objProposal Is Nothing Then
                    Dim objProposalStatus As RALNETEC.BPAMS.BP_Proposal_Status = New RALNETEC.BPAMS.BP_Proposal_Status
                    ' The status record is keyed by the ProposalId of the loaded project details,
                    ' not by the raw hidden value.
                    objProposalStatus.GetByProcessID(objProposal.ProposalId, "TCDataSource")

                    hidDrawingState.Value = objProposalStatus.DwgSubStatus

                    ' Any error while reading the AnnexureA2 record is swallowed, so a failure
                    ' there never blocks editing. Only a record with ProposalID above zero,
                    ' CheckList1 equal to 1 and drawing sub-status 4 blocks it, and 4 is the
                    ' sub-status setDWGStatus shows as "Scrutiny Done".
                    Try
                        Dim objSubmitStatus As New RALNETEC.BPAMS.B_Project_AnnexureA2
                        objSubmitStatus.GetByProposalID(hidProposalId.Value)
                        If Not objSubmitStatus Is Nothing Then
                            If objSubmitStatus.ProposalID > 0 Then
                                If Val(objSubmitStatus.CheckList1) = 1 Then
                                    If objProposalStatus.DwgSubStatus = 4 Then
                                        RadAjaxManager1.Alert("You cannot Edit, proposal has been run proporly.")
                                        Return
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                    ' Permanent rejection is checked before the message state, so it blocks
                    ' editing even when the state itself would allow it.
                    If objProposalStatus.IsPermanentReject = 1 Then
                        RadAjaxManager1.Alert("You cannot Edit, proposal is Permanent Rejected.")
                        Return
                    End If
                    ' Val turns the returned state into a number, so " 2" and "2" both match.
                    ' States 100, 0 and 2 stop here, and any other value, for example 25, 50, 1 or
                    ' 3, continues to the status labels.
                    If Val(objProposal.GetMessageState(objProposal.DocId)) = 100 Then
                        RadAjaxManager1.Alert("You cannot Edit, proposal is not created.")
                        Return
                    ElseIf Val(objProposal.GetMessageState(objProposal.DocId)) = 0 Then
                        RadAjaxManager1.Alert("You cannot Edit, proposal is not submitted.")
                        Return
                    ElseIf Val(objProposal.GetMessageState(objProposal.DocId)) = 2 Then
                        ' Of the blocked cases, only this one records a value in hidProposalState
                        ' before returning.
                        hidProposalState.Value = 2
                        RadAjaxManager1.Alert("You cannot Edit, proposal is Rejected.")
                        Return
                    Else
                    End If
                    ' Status labels are set before the detail labels; SetStatusNewDatabase reads
                    ' the message state again as a trimmed string instead of reusing the numeric
                    ' checks above.
                    SetStatusNewDatabase(objProposal, objProposalStatus)


                    hidMessageID.Value = objProposal.DocId
                    hidCaseType.Value = objProposal.CaseType
                    If Trim(objProposal.OwnerName) <> "" Then
                        lblOwnerName.Text = Trim(objProposal.OwnerName)
                    Else
                        lblOwnerName.Text = "-"
                    End If
                    Dim strrevno As String = Convert.ToString(objProposal.RevisionNo)
                    If Trim(objProposal.CaseType) = "" Then
                        lblCaseTypes.Text = " - "
                    Else
                        ' Looks up both the description and the short name of the case type; the
                        ' short name feeds the revision suffix of the file number below. When
                        ' CaseType is blank, strcasetypesname is never assigned.
                        objEptconfig.GetMyDetail(1, GetType(RALNETEC.BPAMS.clsEnums.enCaseType), Trim(objProposal.CaseType), "TCDataSource")
                        lblCaseTypes.Text = Server.HtmlEncode(objEptconfig.Description)
                        ' A positive CaseTrack marks the case as reopened, so a description "X"
                        ' with CaseTrack 1 is shown as "X (Reopened)".
                        If Val(objProposal.CaseTrack) > 0 Then
                            lblCaseTypes.Text = lblCaseTypes.Text + " (Reopened)"
                        End If
                        strcasetypesname = objEptconfig.ShortDesc
                    End If
                    ' The permanent FileNo is preferred over TempNo. When the revision is above
                    ' zero and the short name is not NEW in any case, the label, text box and
                    ' hidden value all get a suffix: FileNo "F1", short name "R" and RevisionNo 2
                    ' give "F1 (R 2)". Revision 0 or a NEW case keeps the bare number, and hidPath
                    ' takes FolderPath in all four paths.
                    If objProposal.FileNo <> "" Then
                        If Val(strrevno) > 0 And UCase(strcasetypesname) <> "NEW" Then
                            lblFile.Text = Trim(objProposal.FileNo) + " (" + strcasetypesname + " " + strrevno + ")"
                            txtFileno.Text = Trim(objProposal.FileNo) + " (" + strcasetypesname + " " + strrevno + ")"
                            hidFileNo.Value = Trim(objProposal.FileNo) + " (" + strcasetypesname + " " + strrevno + ")"
                            hidPath.Value = objProposal.FolderPath
                        Else
                            txtFileno.Text = objProposal.FileNo
                            hidFileNo.Value = Trim(objProposal.FileNo)
                            lblFile.Text = hidFileNo.Value
                            hidPath.Value = objProposal.FolderPath
                        End If
                    Else
                        If Val(strrevno) > 0 And UCase(strcasetypesname) <> "NEW" Then
                            lblFile.Text = Trim(objProposal.TempNo) + " (" + strcasetypesname + " " + strrevno + ")"
                            txtFileno.Text = Trim(objProposal.TempNo) + " (" + strcasetypesname + " " + strrevno + ")"
                            hidFileNo.Value = Trim(objProposal.TempNo) + " (" + strcasetypesname + " " + strrevno + ")"
                            hidPath.Value = objProposal.FolderPath
                        Else
                            txtFileno.Text = objProposal.TempNo
                            hidFileNo.Value = Trim(objProposal.TempNo)
                            lblFile.Text = hidFileNo.Value
                            hidPath.Value = objProposal.FolderPath
                        End If
                    End If

                    ' A proposal without a permanent file number is blocked even though its labels
                    ' were filled. fillBlank runs, bntGo is re-enabled, and the method returns
                    ' before the edit-button, upload-row and file checks.
                    If objProposal.FileNo = "" Then
                        fillBlank()
                        bntGo.Disabled = False
                        RadAjaxManager1.Alert("You can not change for this proposal!")
                        Return
                    End If

                    ' An ApplicantId of 0 means no applicant lookup is made, and the applicant
                    ' label and ApplicantId hidden value keep their previous contents.
                    If objProposal.ApplicantId <> 0 Then
                        Dim objPerson As New HRMS.Expert
                        objPerson.GetByID(Server.HtmlEncode(objProposal.ApplicantId))
                        ApplicantId.Value = Trim(objProposal.ApplicantId.ToString)
                        If Not objPerson Is Nothing Then
                            If objPerson.DesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID")) Then
                                lblArchitectName.Text = "Architect"

                            ElseIf objPerson.DesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("LicenseEngineer")) Then
                                lblArchitectName.Text = "License Engineer"

                            ElseIf objPerson.DesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("StructuralEngineerID")) Then

                                lblArchitectName.Text = "Structural Engineer"
                            ElseIf objPerson.DesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("SupervisorID")) Then
                                lblArchitectName.Text = "Supervisor A"

                            ElseIf objPerson.DesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("SupervisorIID")) Then
                                lblArchitectName.Text = "Supervisor B"

                            End If
                            ' The label ends up holding the encoded name with each "$" replaced by
                            ' a space, then the registration number in parentheses; "A$B" with
                            ' "R1" gives "A B(R1)".
                            lblArchitectName.Text = Replace(Server.HtmlEncode(objPerson.Name), "$", " ") & "(" & Server.HtmlEncode(objPerson.RegistrationNo) & ")"

                        End If

                    End If
                    lblProposalDate.Text = Server.HtmlEncode(Server.HtmlEncode(fnCommon.convertdate(objProposal.ProposalDate)))

                    objProposal = Nothing
                    ' Only an exact "1" in the SetEditButton setting, after trimming, shows the
                    ' edit button; any other value, including a missing one, hides it.
                    If Trim(seConfigBPAMS.Config_Session.GetConfigValue("SetEditButton")) = "1" Then
                        bntGo.Visible = True
                    Else
                        bntGo.Visible = False
                    End If
                End If
                ' In this branch the upload rows are shown whenever a proposal id was given and no
                ' blocking check returned.
                trUploadXml.Visible = True
                trUploadXml1.Visible = True
                trUploadXml2.Visible = True
                trUploadXml3.Visible = True
                truploadDrawing1.Visible = True
                truploadDrawing2.Visible = True
            End If
            objProposal = Nothing

        Else
            ' The older data model is read through getCALRERAProposalAppendixA with selector 1 and
            ' keeps its state in ProposalStatus rather than behind GetMessageState.
            Dim objProposal As New RALNETEC.BPAMS.ProposalAppendixA

            If Trim(hidProposalId.Value) <> "" Then
                objProposal.getCALRERAProposalAppendixA(1, hidProposalId.Value)

                If Not objProposal Is Nothing Then
                    Dim objProposalStatus As RALNETEC.BPAMS.BP_Proposal_Status = New RALNETEC.BPAMS.BP_Proposal_Status
                    objProposalStatus.GetByProcessID(objProposal.ProposalID, "TCDataSource")

                    hidDrawingState.Value = objProposalStatus.DwgSubStatus

                    Try
                        Dim objSubmitStatus As New RALNETEC.BPAMS.B_Project_AnnexureA2
                        objSubmitStatus.GetByProposalID(hidProposalId.Value)
                        If Not objSubmitStatus Is Nothing Then
                            If objSubmitStatus.ProposalID > 0 Then
                                If Val(objSubmitStatus.CheckList1) = 1 Then
                                    If objProposalStatus.DwgSubStatus = 4 Then
                                        RadAjaxManager1.Alert("You cannot Edit, proposal has been run proporly.")
                                        Return
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                    If objProposalStatus.IsPermanentReject = 1 Then
                        RadAjaxManager1.Alert("You cannot Edit, proposal is Permanent Rejected.")
                        Return
                    End If
                    ' Same blocking states as the new branch (100, 0 and 2), here taken from the
                    ' ProposalStatus field through Val.
                    If Val(objProposal.ProposalStatus) = 100 Then
                        RadAjaxManager1.Alert("You cannot Edit, proposal is not created.")
                        Return
                    ElseIf Val(objProposal.ProposalStatus) = 0 Then
                        RadAjaxManager1.Alert("You cannot Edit, proposal is not submitted.")
                        Return
                    ElseIf Val(objProposal.ProposalStatus) = 2 Then
                        hidProposalState.Value = 2
                        RadAjaxManager1.Alert("You cannot Edit, proposal is Rejected.")
                        Return
                    Else
                    End If
                    SetStatusOldDatabase(objProposal, objProposalStatus)

                    hidMessageID.Value = objProposal.DocID
                    hidCaseType.Value = objProposal.CaseType
                    With objProposal
                        ' Unlike the new branch, the file number is filled only when the text box
                        ' is empty, so an existing txtFileno value is kept and hidFileNo and
                        ' lblFile are not refreshed. VPNo is preferred over TempNo, and neither a
                        ' revision suffix nor the missing-file-number block applies here.
                        If Trim(txtFileno.Text) = "" Then
                            If .VPNo <> "" Then
                                txtFileno.Text = .VPNo
                                hidFileNo.Value = Trim(.VPNo)
                                lblFile.Text = hidFileNo.Value
                            Else
                                txtFileno.Text = .TempNo
                                hidFileNo.Value = Trim(.TempNo)
                                lblFile.Text = hidFileNo.Value
                            End If
                        End If

                        ' Here hidPath is built from folder name, run key, case short name and
                        ' revision instead of being read from a stored path. A RevNo of "0" adds
                        ' nothing, so revision 0 with short name "R" gives the last segment "R".
                        Dim strSubmisiionDate As String = objProposal.AutoDCRRunKey
                        Dim strcasetypes As String = Trim(objProposal.CaseType)
                        Dim strrevno As String = objProposal.RevNo
                        If strrevno = "0" Then
                            strrevno = ""
                        End If

                        Dim strcasetypeshortname As String = XMLRead.xmlreadShortName("CaseType", objProposal.CaseType)
                        Dim strfoldername As String = objProposal.FolderName
                        ' Slashes in the run key are replaced because they would otherwise split
                        ' the path. Example: FolderName "F", key "a/b", short name "R", RevNo "2"
                        ' gives "F\a_b\R2".
                        hidPath.Value = strfoldername & "\" & Replace(strSubmisiionDate, "/", "_") & "\" & strcasetypeshortname & strrevno

                        If Trim(.OwnerFName) <> "" Then
                            ' Each "$" in the stored owner first name is shown as a space.
                            lblOwnerName.Text = Replace(Trim(.OwnerFName), "$", " ")
                        Else
                            lblOwnerName.Text = "-"
                        End If

                        If Trim(.CaseType) <> "" Then
                            ' CInt normalises the stored case type before the XML lookup, so "04"
                            ' is looked up as "4"; a non-numeric CaseType raises an exception
                            ' here.
                            lblCaseTypes.Text = XMLRead.xmlread("CaseType", CStr(CInt(.CaseType))).ToString
                        Else
                            lblCaseTypes.Text = "-"
                        End If
                        '--- New Proposal change
                        If .ArchitectID <> 0 Then
                            Dim objPerson As New HRMS.Expert
                            objPerson.GetByID((Server.HtmlEncode(.ArchitectID)))
                            ApplicantId.Value = Trim(.ArchitectID.ToString)

                            If Not objPerson Is Nothing Then
                                If objPerson.DesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID")) Then
                                    lblArchitectName.Text = "Architect"

                                ElseIf objPerson.DesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("LicenseEngineer")) Then
                                    lblArchitectName.Text = "License Engineer"

                                ElseIf objPerson.DesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("StructuralEngineerID")) Then
                                    lblArchitectName.Text = "Structural Engineer"

                                ElseIf objPerson.DesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("SupervisorID")) Then
                                    lblArchitectName.Text = "Supervisor A"

                                ElseIf objPerson.DesignationID = Val(seConfigBPAMS.Config_Session.GetConfigValue("SupervisorIID")) Then
                                    lblArchitectName.Text = "Supervisor B"

                                End If
                                lblArchitectName.Text = Replace(Server.HtmlEncode(objPerson.Name), "$", " ") & "(" & Server.HtmlEncode(objPerson.RegistrationNo) & ")"
                            End If

                        End If
                        '--- New Proposal change till here
                        lblProposalDate.Text = Server.HtmlEncode(Server.HtmlEncode(fnCommon.convertdate(objProposal.ProposalDate)))

                    End With
                    '--- New Proposal change
                    objProposal = Nothing
                    ' Same SetEditButton rule as in the new branch: only a trimmed "1" shows the
                    ' button.
                    If Trim(seConfigBPAMS.Config_Session.GetConfigValue("SetEditButton")) = "1" Then
                        bntGo.Visible = True
                    Else
                        bntGo.Visible = False
                    End If
                    ' In this branch the upload rows are shown only inside the Nothing check,
                    ' after all blocking checks have passed.
                    trUploadXml.Visible = True
                    trUploadXml1.Visible = True
                    trUploadXml2.Visible = True
                    trUploadXml3.Visible = True
                    truploadDrawing1.Visible = True
                    truploadDrawing2.Visible = True
                End If
            End If
        End If


        ' The data file is expected at UploadedFilePhysicalPath\Proposal\<hidPath>\Data.xml. The
        ' flag is set to "1" when the file exists and to "0" otherwise.
        strfile = "Proposal\" & hidPath.Value + "\" + "Data.xml"
        strFolder = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath() + "\" & strfile
        If File.Exists(strFolder) Then
            hidXMLFileExits.Value = "1"
        Else
            hidXMLFileExits.Value = "0"
        End If

        'Added for checking for drawing file is present or not
        strrevtext = getRecordAttachment()
        strCellValues = Split(strrevtext, "\")
        If strCellValues.Length > 1 Then
            strCertificatefile = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath() + "\Proposal\" & hidPath.Value & "\" & strCellValues(strCellValues.Length - 1)
        End If

        ' strCertificatefile holds the drawing path at this point; it is only reused for the
        ' certificate path afterwards.
        If File.Exists(strCertificatefile) Then
            hidDrawingFileExits.Value = "1"
        Else
            hidDrawingFileExits.Value = "0"
        End If


        ' When certificates are required, the certificate rows are shown only for message state
        ' "3", which SetStatusNewDatabase labels "File Approved.". Any other state hides them,
        ' forces the certificate flag to "0" and leaves the method. The state is read through
        ' B_ProjectDetails even when the old data model was used above. When the setting is not
        ' "1", row visibility is left as it was and the certificate check below still runs.
        If Trim(seConfigBPAMS.Config_Session.GetConfigValue("IsCertificateRequired")) = "1" Then
            Dim objDev As New RALNETEC.BPAMS.B_ProjectDetails
            objDev.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.GetByProposalId, hidProposalId.Value, "TCDataSource")

            ' The comparison yields a Boolean that is turned into the text "True" or "False" and
            ' back into a condition, so the rows show exactly when the state equals "3".
            If (Trim((objDev.GetMessageState(objDev.DocId) = "3"))) Then

                trdevelopmentcerti.Visible = True
                tr2.Visible = True
            Else
                trdevelopmentcerti.Visible = False
                tr2.Visible = False
                hidCertificateFileExits.Value = "0"
                Exit Sub
            End If
        End If

        ' The certificate has a fixed file name in a DevelopmentCertificate subfolder of the same
        ' proposal folder used for Data.xml.
        strCertificatefile = "Proposal\" & hidPath.Value + "\DevelopmentCertificate\DevelopmentCertificate.Pdf"
        strCertificateFolder = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath() + "\" & strCertificatefile


        If File.Exists(strCertificateFolder) Then
            hidCertificateFileExits.Value = "1"
        Else
            hidCertificateFileExits.Value = "0"
        End If

    End Sub

    ''' <summary>
    ''' Maps the trimmed message state to the proposal status text and colour, and decides the
    ''' drawing label. Case type 4 shows "NA" in blue, and other case types use setDWGStatus. The
    ''' comparison is on exact strings, so "025" or any state not listed matches no branch and
    ''' leaves both labels unchanged.
    ''' </summary>
    Private Sub SetStatusNewDatabase(ByVal objProposal As RALNETEC.BPAMS.B_ProjectDetails, ByVal objProposalStatus As RALNETEC.BPAMS.BP_Proposal_Status)
        Dim strInstanceMsgState As String = Trim(objProposal.GetMessageState(objProposal.DocId))


        If strInstanceMsgState = "25" Then
            lblProposalStatus.Text = "Under Review - Documents Verification Pending"
            ' Under state 25, a document sub-status of 2 or a tax status of alldocumentrejected
            ' replaces the pending text with "Documents Rejected" and sets the drawing label to
            ' "NA", whatever the case type.
            If (objProposalStatus.DocSubStatus = 2) Or (objProposalStatus.TaxStatus = RALNETEC.BPAMS.BP_Proposal_Status.enPropertyTax.alldocumentrejected) Then
                lblProposalStatus.Text = "Documents Rejected"
                lblProposalStatus.ForeColor = Drawing.Color.Red
                lblDrawingStatus.Text = "NA"
                lblDrawingStatus.ForeColor = Drawing.Color.Blue
            Else
                '--- New Drawing Status Process change
                lblProposalStatus.ForeColor = Drawing.Color.Green
                If objProposal.CaseType <> 4 Then
                    setDWGStatus(objProposalStatus)
                Else
                    lblDrawingStatus.Text = "NA"
                    lblDrawingStatus.ForeColor = Drawing.Color.Blue
                End If
                '--- New Drawing Status Process change till here
            End If
        ElseIf strInstanceMsgState = "50" Then
            lblProposalStatus.Text = "Lying with Technical Assistant for Drawing Scrutiny"
            lblProposalStatus.ForeColor = Drawing.Color.Green

            If objProposal.CaseType <> 4 Then
                setDWGStatus(objProposalStatus)
            Else
                lblDrawingStatus.Text = "NA"
                lblDrawingStatus.ForeColor = Drawing.Color.Blue
            End If
        ElseIf strInstanceMsgState = "1" Then
            lblProposalStatus.Text = "Lying with Officer."
            lblProposalStatus.ForeColor = Drawing.Color.Green

            If objProposal.CaseType <> 4 Then
                setDWGStatus(objProposalStatus)
            Else
                lblDrawingStatus.Text = "NA"
                lblDrawingStatus.ForeColor = Drawing.Color.Blue
            End If

        ElseIf strInstanceMsgState = "2" Then
            lblProposalStatus.Text = "Rejected By Officer"
            lblProposalStatus.ForeColor = Drawing.Color.Red

            If objProposal.CaseType <> 4 Then
                setDWGStatus(objProposalStatus)
            Else
                lblDrawingStatus.Text = "NA"
                lblDrawingStatus.ForeColor = Drawing.Color.Blue
            End If

        ElseIf strInstanceMsgState = "3" Then
            lblProposalStatus.Text = "File Approved."
            lblProposalStatus.ForeColor = Drawing.Color.Blue

            If objProposal.CaseType <> 4 Then
                setDWGStatus(objProposalStatus)
            Else
                lblDrawingStatus.Text = "NA"
                lblDrawingStatus.ForeColor = Drawing.Color.Blue
            End If


        ElseIf strInstanceMsgState = "0" Then
            ' States 0 and 100 show "-" for the drawing without calling setDWGStatus, and leave
            ' the drawing label's colour as it was.
            lblProposalStatus.Text = "File has not yet submitted by Developer."
            lblProposalStatus.ForeColor = Drawing.Color.Red
            lblDrawingStatus.Text = "-"
        ElseIf strInstanceMsgState = "100" Then
            ' State 100 only turns the status label red; its text stays whatever it was before.
            lblProposalStatus.ForeColor = Drawing.Color.Red
            lblDrawingStatus.Text = "-"
        End If
    End Sub

    ''' <summary>
    ''' Uses the same state-to-label mapping as SetStatusNewDatabase, but reads the state from the
    ''' ProposalStatus field of the older model; wording or state changes need to be made in both
    ''' methods.
    ''' </summary>
    Private Sub SetStatusOldDatabase(ByVal objProposal As RALNETEC.BPAMS.ProposalAppendixA, ByVal objProposalStatus As RALNETEC.BPAMS.BP_Proposal_Status)
        Dim strInstanceMsgState As String = Trim(objProposal.ProposalStatus)

        If strInstanceMsgState = "25" Then

            lblProposalStatus.Text = "Under Review - Documents Verification Pending"
            ' Same override as in the new model: rejected documents or an all-documents-rejected
            ' tax status turn state 25 into "Documents Rejected" with a drawing label of "NA".
            If (objProposalStatus.DocSubStatus = 2) Or (objProposalStatus.TaxStatus = RALNETEC.BPAMS.BP_Proposal_Status.enPropertyTax.alldocumentrejected) Then
                lblProposalStatus.Text = "Documents Rejected"
                lblProposalStatus.ForeColor = Drawing.Color.Red
                lblDrawingStatus.Text = "NA"
                lblDrawingStatus.ForeColor = Drawing.Color.Blue
            Else
                '--- New Drawing Status Process change
                lblProposalStatus.ForeColor = Drawing.Color.Green
                If objProposal.CaseType <> 4 Then
                    setDWGStatus(objProposalStatus)
                Else
                    lblDrawingStatus.Text = "NA"
                    lblDrawingStatus.ForeColor = Drawing.Color.Blue
                End If
                '--- New Drawing Status Process change till here
            End If
        ElseIf strInstanceMsgState = "50" Then
            lblProposalStatus.Text = "Lying with Technical Assistant for Drawing Scrutiny"
            lblProposalStatus.ForeColor = Drawing.Color.Green


            If objProposal.CaseType <> 4 Then
                setDWGStatus(objProposalStatus)
            Else
                lblDrawingStatus.Text = "NA"
                lblDrawingStatus.ForeColor = Drawing.Color.Blue
            End If
        ElseIf strInstanceMsgState = "1" Then
            lblProposalStatus.Text = "Lying with Officer."
            lblProposalStatus.ForeColor = Drawing.Color.Green


            If objProposal.CaseType <> 4 Then
                setDWGStatus(objProposalStatus)
            Else
                lblDrawingStatus.Text = "NA"
                lblDrawingStatus.ForeColor = Drawing.Color.Blue
            End If

        ElseIf strInstanceMsgState = "2" Then
            lblProposalStatus.Text = "Rejected By Officer"
            lblProposalStatus.ForeColor = Drawing.Color.Red


            If objProposal.CaseType <> 4 Then
                setDWGStatus(objProposalStatus)
            Else
                lblDrawingStatus.Text = "NA"
                lblDrawingStatus.ForeColor = Drawing.Color.Blue
            End If

        ElseIf strInstanceMsgState = "3" Then
            lblProposalStatus.Text = "File Approved."
            lblProposalStatus.ForeColor = Drawing.Color.Blue

            If objProposal.CaseType <> 4 Then
                setDWGStatus(objProposalStatus)
            Else
                lblDrawingStatus.Text = "NA"
                lblDrawingStatus.ForeColor = Drawing.Color.Blue
            End If


        ElseIf strInstanceMsgState = "0" Then
            lblProposalStatus.Text = "File has not yet submitted by Developer."
            lblProposalStatus.ForeColor = Drawing.Color.Red
            lblDrawingStatus.Text = "-"
        ElseIf strInstanceMsgState = "100" Then
            ' As in the new model, state 100 recolours the status label without setting its text.
            lblProposalStatus.ForeColor = Drawing.Color.Red
            lblDrawingStatus.Text = "-"

        End If
    End Sub

    ''' <summary>
    ''' Turns the drawing sub-status into the drawing label: 5, 7, 8 and 14 pass (blue); 3, 9, 10
    ''' and 12 are rejected (red); 4 means scrutiny is done (green). Every other value, including 0,
    ''' shows "Scrutiny Pending" in green. Only the label changes; setting objval to Nothing clears
    ''' just the local reference, not the caller's object.
    ''' </summary>
    Private Sub setDWGStatus(ByVal objProposalStatus As RALNETEC.BPAMS.BP_Proposal_Status)
        Dim objval As RALNETEC.BPAMS.BP_Proposal_Status = objProposalStatus
        '--- New Drawing Status Process change
        If objval.DwgSubStatus = 5 Or objval.DwgSubStatus = 7 Or objval.DwgSubStatus = 8 Or objval.DwgSubStatus = 14 Then
            lblDrawingStatus.Text = "Drawing Pass in Rules"
            lblDrawingStatus.ForeColor = Drawing.Color.Blue
        ElseIf objval.DwgSubStatus = 9 Or objval.DwgSubStatus = 12 Or objval.DwgSubStatus = 3 Or objval.DwgSubStatus = 10 Then
            lblDrawingStatus.Text = "Drawing Rejected"
            lblDrawingStatus.ForeColor = System.Drawing.Color.Red
        ElseIf objval.DwgSubStatus = 4 Then
            lblDrawingStatus.Text = "Scrutiny Done"
            lblDrawingStatus.ForeColor = System.Drawing.Color.Green
        Else
            lblDrawingStatus.Text = "Scrutiny Pending"
            lblDrawingStatus.ForeColor = System.Drawing.Color.Green
        End If
        '--- New Drawing Status Process change till here
        objval = Nothing
    End Sub

End Class
