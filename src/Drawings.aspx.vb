Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports seConfigBPAMS.Config_Session
Imports RALNETEC.BPAMS
Imports CSMsgFLow
Imports System.IO
Imports CSWorkFlow

Partial Public Class Drawings
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Message state, reloaded on every request by Page_Load. When ChkProposalState is positive,
    ''' state 0 is what allows editable frames and a visible save button.
    ''' </summary>
    Private iStateval As Integer
    ''' <summary>
    ''' Designation of the signed-in user, read from session before the Try in Page_Load, so a
    ''' failed cast there is not caught by that handler.
    ''' </summary>
    Private iDesignationID As Integer
    ''' <summary>
    ''' The query string value is converted implicitly, so a missing iMessageID gives 0 while a
    ''' non-numeric one throws. The properties that go through Val give 0 for any unreadable text
    ''' instead.
    ''' </summary>
    Public ReadOnly Property MessageID() As Integer
        Get
            Return Request.QueryString("iMessageID")
        End Get
    End Property
    ''' <summary>
    ''' Compared with 1 in Page_Load; any value above 1 forces the drawing frames read-only for
    ''' designations that could otherwise edit them.
    ''' </summary>
    Public ReadOnly Property mode() As Integer
        Get
            Return Request.QueryString("mode")
        End Get
    End Property
    ''' <summary>
    ''' Only the value 1 matters: it hides dvArcView on every request, postbacks included.
    ''' </summary>
    Public ReadOnly Property hideSave() As Integer
        Get
            Return Val(Request.QueryString("hideSave"))
        End Get
    End Property
    Public ReadOnly Property FlowType() As String
        Get
            Return Request.QueryString("FlowType")
        End Get
    End Property
    ''' <summary>
    ''' The value 3 selects the iVal=3 attachment view and hides the save button in every branch;
    ''' Val reads text like "3abc" as 3.
    ''' </summary>
    Public ReadOnly Property iVal() As Integer
        Get
            Return Val(Request.QueryString("iVal"))
        End Get
    End Property
    ''' <summary>
    ''' Builds the architectural, structural and fire iframe URLs on first load, and decides on
    ''' every request whether the save button shows. Every frame points at TG_Athmt.aspx with the
    ''' same message id, and adding bDisable=true makes a frame read-only. A later Attributes.Add
    ''' for "src" replaces the earlier value, so within the branches below the last assignment wins.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim objMsg As New Message
        iDesignationID = CType(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.iDesignationID), Integer)

        Try
            ' Loads the message so its State can gate editing; a failure here lands in the catch
            ' and shows in lblerr.
            objMsg.GetMessageById(MessageID)
            iStateval = objMsg.State
            If Not IsPostBack Then
                ' The occupancy flow shows only the as-built drawing frame and hides the
                ' structural frame and dvArcView.
                If LCase(FlowType) = "occupancy" Then
                    dvArcView.Visible = False
                    ifrmStrucDrawing.Visible = False
                    ifrmDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&GroupName=As Built Drawing")
                    ' Designations other than ArchitectID, StructuralEngineer and PlumberID get
                    ' the as-built frame read-only. Those three stay editable unless mode is above
                    ' 1.
                    If (seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.iDesignationID) <> seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID")) And (seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.iDesignationID) <> seConfigBPAMS.Config_Session.GetConfigValue("StructuralEngineer")) _
                    And (seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.iDesignationID) <> seConfigBPAMS.Config_Session.GetConfigValue("PlumberID")) Then
                        dvArcView.Visible = False
                        ifrmDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&bDisable=true" & "&GroupName=As Built Drawing")
                    ElseIf mode > 1 Then
                        dvArcView.Visible = False
                        ifrmDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&bDisable=true" & "&GroupName=As Built Drawing")
                    End If
                Else
                    ' This block sets a first set of frame URLs from iVal, ChkProposalState and
                    ' the message state; the designation check after it may overwrite all three.
                    If iVal = 3 Then
                        btnSave.Visible = False
                        ifrmDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=3" & "&GroupName=Architectural Drawing")
                        ifrmStrucDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=3" & "&GroupName=Structural Drawing&sType=structural&sRecordType=6&sRecordSubType=1")
                        ifrmFireDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=3" & "&GroupName=Fire Drawing&sType=structural&sRecordType=6&sRecordSubType=2")
                    Else
                        ' With ChkProposalState positive, frames are editable only while the
                        ' message state is 0; with it off they are editable whatever the state.
                        If Val(seConfigBPAMS.Config_Session.GetConfigValue("ChkProposalState")) > 0 Then
                            If iStateval = 0 Then
                                btnSave.Visible = True
                                ifrmDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&GroupName=Architectural Drawing")
                                ifrmStrucDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&GroupName=Structural Drawing&sType=structural&sRecordType=6&sRecordSubType=1")
                                ifrmFireDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&GroupName=Fire Drawing&sType=structural&sRecordType=6&sRecordSubType=2")
                            Else
                                ifrmDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&bDisable=true&GroupName=Architectural Drawing")
                                ifrmStrucDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&bDisable=true&GroupName=Structural Drawing&DrawingType=structural&sRecordType=6&sRecordSubType=1")
                                ifrmFireDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&GroupName=Fire Drawing&sType=structural&sRecordType=6&sRecordSubType=2" & "&bDisable=true")
                            End If
                        Else
                            btnSave.Visible = True
                            ifrmDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&GroupName=Architectural Drawing")
                            ifrmStrucDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&GroupName=Structural Drawing&sType=structural&sRecordType=6&sRecordSubType=1")
                            ifrmFireDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&GroupName=Fire Drawing&sType=structural&sRecordType=6&sRecordSubType=2")
                        End If

                    End If

                    ' Architect and LicenseEngineer keep the URLs chosen above unless mode exceeds
                    ' 1. Every other designation always ends with bDisable=true frames and
                    ' dvArcView hidden. For example, such a user with iVal 0, ChkProposalState on
                    ' and state 0 first gets editable frames in the block above, then read-only
                    ' ones in the else branch below, while btnSave stays visible.
                    If (iDesignationID = seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID")) Or (iDesignationID = seConfigBPAMS.Config_Session.GetConfigValue("LicenseEngineer")) Then
                        If mode > 1 Then
                            dvArcView.Visible = False
                            ifrmDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&bDisable=true&GroupName=Architectural Drawing")
                            ifrmStrucDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&bDisable=true&GroupName=Structural Drawing&DrawingType=structural&sRecordType=6&sRecordSubType=1")
                            ifrmFireDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&GroupName=Fire Drawing&sType=structural&sRecordType=6&sRecordSubType=2" & "&bDisable=true")
                        End If
                    Else
                        ' Keeps iVal=3 in the read-only URLs so the attachment page gets the same
                        ' view it would otherwise have had.
                        If iVal = 3 Then
                            dvArcView.Visible = False
                            ifrmDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=3" & "&bDisable=true" & "&GroupName=Architectural Drawing")
                            ifrmStrucDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=3" & "&bDisable=true" & "&GroupName=Structural Drawing&sType=structural&sRecordType=6&sRecordSubType=1")
                            ifrmFireDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=3" & "&GroupName=Fire Drawing&sType=structural&sRecordType=6&sRecordSubType=2" & "&bDisable=true")
                        Else
                            dvArcView.Visible = False
                            ifrmDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&bDisable=true&GroupName=Architectural Drawing")
                            ifrmStrucDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&bDisable=true&GroupName=Structural Drawing&sType=structural&sRecordType=6&sRecordSubType=1")
                            ifrmFireDrawing.Attributes.Add("src", "TG_Athmt.aspx?iMessageId=" & MessageID & "&iAttachCount=1&iVal=0" & "&GroupName=Fire Drawing&sType=structural&sRecordType=6&sRecordSubType=2" & "&bDisable=true")
                        End If

                    End If

                End If

                ' The hidden fields are set to "1" only when the config value is positive;
                ' otherwise they keep whatever the markup gives them.
                If Val(seConfigBPAMS.Config_Session.GetConfigValue("ShowStructDwg")) > 0 Then
                    hdnShowStructDwg.Value = "1"
                End If

                If Val(seConfigBPAMS.Config_Session.GetConfigValue("ShowFireDwg")) > 0 Then
                    hdnShowFireDwg.Value = "1"
                End If

            End If
            If hideSave = 1 Then
                dvArcView.Visible = False
            End If

            ' Save button visibility is recomputed on every request after the first-load setup, so
            ' these rules override the btnSave settings made above. FlowType is compared here as
            ' given, while the occupancy test above uses LCase.
            If (FlowType = "plinth") Or (FlowType = "occupancy") Then
                btnSave.Visible = False
            ElseIf iVal = 3 Then
                btnSave.Visible = False
            ElseIf Val(seConfigBPAMS.Config_Session.GetConfigValue("ChkProposalState")) > 0 Then
                If iStateval = 0 Then
                    btnSave.Visible = True
                Else
                    btnSave.Visible = False
                End If
            Else
                btnSave.Visible = True
            End If


        Catch ex As Exception
            ' Any failure during loading or setup is shown as text rather than raised; frames set
            ' before the failure keep their URLs.
            lblerr.InnerText = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Persists newly uploaded drawings for the message from three groups of hidden fields, each
    ''' holding file names, relative paths and attachment ids joined by strdelim. Architectural
    ''' files go onto the message document; structural and fire files are saved as separate record
    ''' attachments. Only entries whose id is "0" are stored, so entries already saved are skipped.
    ''' </summary>
    Protected Sub lnkBtnSave_Click(sender As Object, e As EventArgs) Handles lnkBtnSave.Click
        Try
            Dim objMsg As New VMsgDocument
            Dim arrAttachments As New ArrayList
            Dim arrAtt As CSMsgFLow.Attachment
            objMsg = objMsg.GetDocumentById(MessageID)

            ' The counter continues from the last stored order. For example, with LastAttachOrder
            ' 4 and two new files, the files get 5 and 6, and 6 is written back.
            Dim iOrder As Integer = objMsg.LastAttachOrder

            Dim strFolder As String = getFolderpath(MessageID)
            Dim arrFileNames() As String
            Dim arrFilePaths() As String
            Dim arrAttachId() As String
            ' VB Split on an empty string returns one empty element, so the Length > 0 checks
            ' always pass; empty input is dropped by the Length > 2 test instead.
            arrFileNames = Split(hidAllName.Value, strdelim)
            arrFilePaths = Split(hidAllPath.Value, strdelim)
            arrAttachId = Split(hidAttachId.Value, strdelim)

            If arrFileNames.Length > 0 And arrFilePaths.Length > 0 Then
                ' Names and paths must pair one to one, or the whole group is skipped. arrAttachId
                ' is indexed with the same i, so it needs at least as many entries, or indexing
                ' throws into the catch.
                If arrFileNames.Length = arrFilePaths.Length Then
                    Dim i As Integer
                    For i = 0 To arrFileNames.Length - 1
                        ' Entries whose name or path is two characters or shorter, or whose path
                        ' fails IsRelativeUploadPath, are ignored without any message.
                        If arrFileNames(i).ToString.Length > 2 And arrFilePaths(i).ToString.Length > 2 AndAlso IsRelativeUploadPath(arrFilePaths(i)) Then
                            If (arrAttachId(i).ToString().Trim = "0") Then
                                BPAMSCommon.CreateFolderPath(strFolder, arrFilePaths(i))
                                arrAtt.AttachedFileName = arrFileNames(i)
                                ' The stored path is the project folder plus the upload path with
                                ' "\Doc\DocDepo\" removed. For example, folder "Proposal\P1" and
                                ' path "\Doc\DocDepo\a.pdf" give "\Proposal\P1\a.pdf".
                                arrAtt.Attachment = "\" & strFolder & "\" & arrFilePaths(i).Replace("\Doc\DocDepo\", "")
                                arrAtt.AttachedBy = CType(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserID), Long)
                                arrAtt.AttachedOn = Now
                                ' FileInfo is used only to take the extension from the file name,
                                ' e.g. ".pdf" from "a.pdf".
                                Dim objFinfo As New FileInfo(arrFileNames(i))
                                arrAtt.Extension = objFinfo.Extension

                                arrAtt.AttachOrder = iOrder + 1
                                iOrder = iOrder + 1
                                arrAttachments.Add(arrAtt)
                            End If
                        End If
                    Next
                End If
            End If
            ' The document receives only the attachments collected in this click, along with the
            ' advanced order counter.
            objMsg.Attachments = arrAttachments
            objMsg.LastAttachOrder = iOrder
            objMsg.Update()

            ' One instance is reused for every structural file, and each pass sets all the listed
            ' properties before Save. Record type 6 with subtype 1 matches the structural frame's
            ' sRecordType and sRecordSubType.
            Dim objAttach As New CSWorkFlow.Record_Attachments
            Dim arrSFileNames() As String
            Dim arrSFilePaths() As String
            Dim arrSAttachId() As String
            arrSFileNames = Split(hidSAllName.Value, strdelim)
            arrSFilePaths = Split(hidAllSPath.Value, strdelim)
            arrSAttachId = Split(hidSAttachId.Value, strdelim)

            If arrSFileNames.Length > 0 And arrSFilePaths.Length > 0 Then
                If arrSFileNames.Length = arrSFilePaths.Length Then
                    Dim i As Integer
                    For i = 0 To arrSFileNames.Length - 1
                        If arrSFileNames(i).ToString.Length > 2 And arrSFilePaths(i).ToString.Length > 2 AndAlso IsRelativeUploadPath(arrSFilePaths(i)) Then
                            If (arrSAttachId(i).ToString().Trim = "0") Then

                                BPAMSCommon.CreateFolderPath(strFolder & "\StructuralDrawing", arrSFilePaths(i), False)

                                objAttach.ReferenceId = MessageID
                                objAttach.RecordType = 6
                                objAttach.RecordSubType = 1
                                objAttach.FlowId = 3
                                objAttach.AttachedFileName = arrSFileNames(i)
                                ' Structural and fire attachments record only the date, while the
                                ' architectural ones above keep the full time from Now.
                                objAttach.AttachedOn = Now.Date
                                objAttach.Attachment = "\" & strFolder & "\StructuralDrawing\" & arrSFilePaths(i).Replace("\Doc\DocDepo\", "")
                                objAttach.AttachedBy = CType(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserID), String)
                                objAttach.Save()
                            End If
                        End If
                    Next
                End If
            End If

            ' Same pattern as the structural group, but with subtype 2 and the FireDrawings
            ' subfolder, matching the fire frame's URL.
            Dim objFireAttach As New CSWorkFlow.Record_Attachments
            Dim arrFireFileNames() As String
            Dim arrFireFilePaths() As String
            Dim arrFireAttachId() As String
            arrFireFileNames = Split(hidFireAllName.Value, strdelim)
            arrFireFilePaths = Split(hidAllFirePath.Value, strdelim)
            arrFireAttachId = Split(hidFireAttachId.Value, strdelim)

            If arrFireFileNames.Length > 0 And arrFireFilePaths.Length > 0 Then
                If arrFireFileNames.Length = arrFireFilePaths.Length Then
                    Dim i As Integer
                    For i = 0 To arrFireFileNames.Length - 1
                        If arrFireFileNames(i).ToString.Length > 2 And arrFireFilePaths(i).ToString.Length > 2 AndAlso IsRelativeUploadPath(arrFireFilePaths(i)) Then
                            If (arrFireAttachId(i).ToString().Trim = "0") Then

                                BPAMSCommon.CreateFolderPath(strFolder & "\FireDrawings", arrFireFilePaths(i), False)

                                objFireAttach.ReferenceId = MessageID
                                objFireAttach.RecordType = 6
                                objFireAttach.RecordSubType = 2
                                objFireAttach.FlowId = 3
                                objFireAttach.AttachedFileName = arrFireFileNames(i)
                                objFireAttach.AttachedOn = Now.Date
                                objFireAttach.Attachment = "\" & strFolder & "\FireDrawings\" & arrFireFilePaths(i).Replace("\Doc\DocDepo\", "")
                                objFireAttach.AttachedBy = CType(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserID), String)
                                objFireAttach.Save()
                            End If
                        End If
                    Next
                End If
            End If

            ' Reached only when every group has finished. If a later group throws, the earlier
            ' Update and Save calls have already run and the catch only shows the message.
            lblerr.InnerText = "Drawing(s) uploaded successfully."
        Catch ex As Exception
            lblerr.InnerText = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Accepts a path only if it has no colon, does not start with "\\" or "//", and has no segment
    ''' made only of dots and spaces that contains "..". For example, "\Doc\DocDepo\a.pdf" passes
    ''' (its empty first segment has no ".."), "..\x" fails, and "a..b" passes because trimming
    ''' leaves letters.
    ''' </summary>
    Private Shared Function IsRelativeUploadPath(ByVal sPath As String) As Boolean
        If sPath.IndexOf(":"c) >= 0 OrElse sPath.StartsWith("\\") OrElse sPath.StartsWith("//") Then
            Return False
        End If
        For Each sPart As String In sPath.Split("\"c, "/"c)
            If sPart.Contains("..") AndAlso sPart.Trim(" "c, "."c).Length = 0 Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Looks up the project details by message id through TCDataSource and prefixes the folder path
    ''' with "Proposal". For example, FolderPath "P1" gives "Proposal\P1"; the result is Nothing
    ''' when bProj is Nothing.
    ''' </summary>
    Private Function getFolderpath(ByVal msgid As Integer) As String
        Dim bProj As New B_ProjectDetails
        bProj.GetDetailById(B_ProjectDetails.enGetByID.Id, msgid, "TCDataSource")
        If Not bProj Is Nothing Then
            Return ("Proposal" & "\" & bProj.FolderPath)
        End If
        Return Nothing
    End Function


End Class
