Imports RALNETEC.BPAMS
Imports System.Data
Imports System.IO
Imports System
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports seConfigBPAMS.Config_Session
Imports System.Web.HttpResponse
Imports System.Web.HttpServerUtility
Imports System.Object
Imports System.Xml
Imports System.Xml.XPath
Imports CoUtility
Partial Public Class ViewDcrCell
    Inherits System.Web.UI.Page

    Protected Sub DocAttachedA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocAttachedA.Click
        DocAttachmentClick("ALL")
    End Sub


    ''' <summary>
    ''' Dispatches client AJAX calls by their argument string; an unknown argument does nothing. An
    ''' exception from any branch, including the folder check in GetProposalDataPath, is shown as
    ''' text in lblerror.
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Try
            Dim sUrl, sMsg As String
            Dim sDBName As String
            sDBName = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DBNAME)
            Select Case e.Argument
                Case "DownloadXML"
                    DownloadXML()
                Case "DownloadPDF"
                    DownloadPDF()
                ' Does the same as runAutoDCR but with Exe=PREDCR and no priority flag. Data.xml
                ' is replaced from the template, the base URL is the fourth "$#$"-separated piece
                ' of master condition 4 for ViewDcrcell.aspx, and a backup history row with status
                ' 0 is added before redirecting.
                Case "Predcr"
                    setDataXML(True)
                    sMsg = seConfigBPAMS.XMLRead.xmlreadMasterCondition("ViewDcrcell.aspx", 4)
                    Dim SplitMsg As String() = Split(sMsg, "$#$")
                    If SplitMsg.Length > 3 Then
                        Dim sHyperLink As String = SplitMsg(3).ToString
                        sUrl = sHyperLink + "?MessageId=" & Me.MessageId & "&Exe=PREDCR&mode=" & Me.Mode & "&DrawingState=" & Me.DrawingState & "&FlowId=" & Me.FlowId & "&iBack=" & Me.iBack & "&Scrutiny=" & Me.Scrutiny
                    End If
                    Dim cls As New RALNETEC.BPAMS.BP_BackupHistory
                    cls.ProposalId = hidProposalID.Value
                    cls.Status = 0
                    cls.Add()
                    ' Unlike runAutoDCR, this uses the default Redirect overload, which ends the
                    ' response at once.
                    Response.Redirect(sUrl)
                Case "AutoDCRCheck"
                    ' The check-only branches report the outcome to client script: an empty string
                    ' means permission was found, otherwise the message to show.
                    Dim bok As Boolean = checkPerson()
                    If bok = True Then
                        Me.RadAjaxManager1.ResponseScripts.Add("clkRunCheckedAutoDCR('');")
                    Else
                        Me.RadAjaxManager1.ResponseScripts.Add("clkRunCheckedAutoDCR('You can not run AutoDCR without permission, please contact to administrator.');")
                    End If

                Case "AutoDCRCheckPrint"
                    Dim bok As Boolean = checkPerson()
                    If bok = True Then
                        Me.RadAjaxManager1.ResponseScripts.Add("clkRunCheckedPrint('');")
                    Else
                        Me.RadAjaxManager1.ResponseScripts.Add("clkRunCheckedPrint('You can not run AutoDCR without permission, please contact to administrator.');")
                    End If
                Case "AutoDCR"
                    If checkPerson() = True Then
                        runAutoDCR()
                    Else
                        Me.lblerror.Text = "You can not run AutoDCR without permission, please contact to administrator."
                    End If
                Case "CreateText"
                    ' With bText True, checkPerson writes each device entry through CreateText and
                    ' never sets its result, so this branch always yields False and sends nothing
                    ' back.
                    Dim bok As Boolean = checkPerson(True)
                Case "PrintDrawing"
                    runPrintDWG()
                Case "SanctionData"
                    ' The data path is built and checked only when IncludeFolderPath is set;
                    ' otherwise sPath is still Nothing when passed to GetAllDataXML.
                    Dim sPath, sIncludeFolderPath As String
                    sIncludeFolderPath = seConfigBPAMS.Config_Session.GetConfigValue("IncludeFolderPath")
                    If Trim(sIncludeFolderPath) <> "" Then
                        sPath = GetProposalDataPath(hidFolder.Value)
                    End If
                    Dim clsStore As New StoreDataXML
                    clsStore.GetAllDataXML(hidProposalID.Value, sPath, True, True, 1)
                Case Else
            End Select


        Catch ex As Exception
            Me.lblerror.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Builds Proposal\&lt;folder&gt;\Data.xml under the upload root and throws ArgumentException
    ''' if the resolved path leaves Proposal\. For example, folder "..\..\x" resolves above the root
    ''' and is rejected. The trailing separator on the base keeps a sibling such as "Proposal2" from
    ''' matching.
    ''' </summary>
    Private Function GetProposalDataPath(ByVal sFolder As String) As String
        Dim sProposalRoot As String = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath & "Proposal\"
        Dim sDataPath As String = sProposalRoot & sFolder & "\Data.xml"
        Dim sBase As String = Path.GetFullPath(sProposalRoot)
        If Not sBase.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            sBase &= Path.DirectorySeparatorChar
        End If
        If Not Path.GetFullPath(sDataPath).StartsWith(sBase, StringComparison.OrdinalIgnoreCase) Then
            Throw New ArgumentException("Invalid proposal folder.")
        End If
        Return sDataPath
    End Function

    ''' <summary>
    ''' hidPersonSecurity holds "$"-separated entries of the form caption#MAC#description. With
    ''' bText False, it returns True at the first entry whose GetCount for the session's BPAMSID
    ''' device type is positive, and it skips entries without exactly three parts. The split must
    ''' give more than one piece: "Cam#AA-BB#Desk$" is checked, but "Cam#AA-BB#Desk" alone has
    ''' length 1, so the function falls through to the Boolean default, False.
    ''' </summary>
    Private Function checkPerson(Optional ByVal bText As Boolean = False) As Boolean
        Dim sMsg As String = Me.hidPersonSecurity.Value
        Dim SplitMsg As String() = sMsg.Split("$")
        Dim bok As Boolean = False
        Dim iDeviceType As Int32 = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.BPAMSID)
        If SplitMsg.Length > 1 Then
            For i As Int32 = 0 To SplitMsg.Length - 1


                Dim clsA As New Person_Security
                If SplitMsg(i).ToString <> "" Then
                    Dim Spmsg As String() = SplitMsg(i).ToString.Split("#")
                    If Spmsg.Length = 3 Then

                        If bText = True Then
                            Dim c As New BPAMSCommon
                            c.CreateText("Caption: " & Spmsg(0) & "  , MACAddress: " & Spmsg(1) & "  ,Description:  " & Spmsg(2) & " ")
                        Else
                            Dim ic As Int32
                            ic = clsA.GetCount(iDeviceType, Spmsg(2).ToString, Spmsg(0).ToString, Spmsg(1).ToString)
                            If ic > 0 Then
                                bok = True
                                Return bok
                            End If
                        End If
                    End If
                End If
            Next
            Return bok
        Else
        End If

    End Function
    ''' <summary>
    ''' Resets Data.xml from the template, then builds the AutoDCR URL from the fourth "$#$" piece
    ''' of master condition 4 plus this page's state and sPriorityFlag. It logs a status-0 backup
    ''' history entry before redirecting.
    ''' </summary>
    Private Sub runAutoDCR()

        '************ Backup History Table Entry ********************'
        setDataXML(True)
        Dim sMsg, sUrl As String
        sMsg = seConfigBPAMS.XMLRead.xmlreadMasterCondition("ViewDcrcell.aspx", 4)
        Dim SplitMsg As String() = Split(sMsg, "$#$")
        If SplitMsg.Length > 3 Then
            Dim sHyperLink As String = SplitMsg(3).ToString
            sUrl = sHyperLink + "?MessageId=" & Me.MessageId & "&Exe=AUTODCR&mode=" & Me.Mode & "&DrawingState=" & Me.DrawingState & "&FlowId=" & Me.FlowId & "&iBack=" & Me.iBack & "&Scrutiny=" & Me.Scrutiny & "&iPriorityFlag=" & sPriorityFlag
        End If
        Dim cls As New RALNETEC.BPAMS.BP_BackupHistory
        cls.ProposalId = hidProposalID.Value
        cls.Status = 0
        cls.Add()

        ' Passing False lets the request finish normally instead of ending it through
        ' Response.End.
        Response.Redirect(sUrl, False)

    End Sub
    ''' <summary>
    ''' Keeps an existing Data.xml, logs backup history, then prints. The success text is set only
    ''' if PrintDrawing returns; an exception goes to the AJAX handler's Catch.
    ''' </summary>
    Private Sub runPrintDWG()
        setDataXML(False)
        Dim cls As New RALNETEC.BPAMS.BP_BackupHistory
        cls.ProposalId = hidProposalID.Value
        cls.Status = 0
        cls.Add()
        PrintDrawing()
        Me.lblerror.Text = "Printing Done Sucessfully"
    End Sub
    ''' <summary>
    ''' The proposal's relative folder comes from getFilePath and is joined to the upload root.
    ''' File.Copy does not overwrite, so with bDelete True the existing file is deleted first; with
    ''' bDelete False an existing file is left unchanged. A missing file is always created from the
    ''' Proposal\Data.xml template.
    ''' </summary>
    Private Sub setDataXML(ByVal bDelete As Boolean)
        Dim sFileName As String
        Dim sPath As String

        sPath = BPAMSCommon.getFilePath(hidProposalID.Value)
        sFileName = "Data.xml"

        Dim PhysicalUploadPath As String
        Dim sAllPath As String
        Dim sAllNewPath As String
        PhysicalUploadPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath
        sAllPath = sPath & "\" & sFileName
        If System.IO.File.Exists(PhysicalUploadPath & sAllPath) = True Then
            If bDelete = True Then
                System.IO.File.Delete(PhysicalUploadPath & sAllPath)
                System.IO.File.Copy(PhysicalUploadPath & "\Proposal\" & sFileName, PhysicalUploadPath & sAllPath)
            End If
        Else
            System.IO.File.Copy(PhysicalUploadPath & "\Proposal\" & sFileName, PhysicalUploadPath & sAllPath)
        End If
    End Sub
    ''' <summary>
    ''' Returns True when any challan of the proposal has a budget head for the PrintingCharges
    ''' setting. The page's DataBaseUsed value takes precedence over the config setting: "NEW" in
    ''' any case selects the B_Proposal classes, anything else the CALRERA classes. For example,
    ''' with three challans where only the second has such a head, the loop sets True at the second
    ''' and exits.
    ''' </summary>
    Public Function chkPrintingFees() As Boolean
        Dim bok As Boolean

        Dim bIsDBNew As Boolean
        If Trim(Me.DataBaseUsed) = "" Then
            If seConfigBPAMS.Config_Session.GetConfigValue("DataBaseUsed") <> "" Then
                If UCase(seConfigBPAMS.Config_Session.GetConfigValue("DataBaseUsed")) = "NEW" Then
                    bIsDBNew = True
                Else
                    bIsDBNew = False
                End If

            Else
                bIsDBNew = False
            End If
        Else
            If Trim(UCase(Me.DataBaseUsed)) = "NEW" Then
                bIsDBNew = True
            Else
                bIsDBNew = False
            End If
        End If

        If bIsDBNew = True Then
            Dim dsAllChallan As New DataSet
            Dim dsAllChallanDetails As New DataSet
            Dim clsChallanDetails As New B_ProposalChallanHeads
            Dim clsChallan As New B_ProposalChallans
            ' Any failure returns False and shows the exception text; a proposal with no challans,
            ' or a data set that is Nothing, also returns False.
            Try
                dsAllChallan = clsChallan.GetChallanRecordByProposalId(hidProposalID.Value)
                If dsAllChallan IsNot Nothing Then
                    If dsAllChallan.Tables(0).Rows.Count > 0 Then
                        For iLoop As Integer = 0 To dsAllChallan.Tables(0).Rows.Count - 1
                            dsAllChallanDetails = clsChallanDetails.GetAllChallanBudgetHeads(dsAllChallan.Tables(0).Rows(iLoop)("ChallanID"), , , , seConfigBPAMS.Config_Session.GetConfigValue("PrintingCharges"))
                            If dsAllChallanDetails IsNot Nothing Then
                                If dsAllChallanDetails.Tables(0).Rows.Count > 0 Then
                                    bok = True
                                    Exit For
                                Else
                                    bok = False
                                End If
                            Else
                                bok = False
                            End If
                        Next
                    Else
                        bok = False
                    End If
                Else
                    bok = False
                End If

            Catch ex As Exception
                bok = False
                Me.lblerror.Text = ex.Message
            End Try
            dsAllChallan = Nothing
            dsAllChallanDetails = Nothing
            clsChallanDetails = Nothing
            clsChallan = Nothing
        Else
            Dim dsAllChallan As New DataSet
            Dim dsAllChallanDetails As New DataSet
            Dim clsChallanDetails As New CALRERABudgetChallanDetails
            Dim clsChallan As New CALRERAChallan
            Try
                dsAllChallan = clsChallan.GetChallanRecord(hidProposalID.Value)
                If dsAllChallan IsNot Nothing Then
                    If dsAllChallan.Tables(0).Rows.Count > 0 Then
                        For iLoop As Integer = 0 To dsAllChallan.Tables(0).Rows.Count - 1
                            dsAllChallanDetails = clsChallanDetails.GetBudgetMasterChallan(seConfigBPAMS.Config_Session.GetConfigValue("PrintingCharges"), , , , , , , dsAllChallan.Tables(0).Rows(iLoop)("ChallanID"))
                            If dsAllChallanDetails IsNot Nothing Then
                                If dsAllChallanDetails.Tables(0).Rows.Count > 0 Then
                                    bok = True
                                    Exit For
                                Else
                                    bok = False
                                End If
                            Else
                                bok = False
                            End If
                        Next
                    Else
                        bok = False
                    End If
                Else
                    bok = False
                End If

            Catch ex As Exception
                bok = False
                Me.lblerror.Text = ex.Message
            End Try
            dsAllChallan = Nothing
            dsAllChallanDetails = Nothing
            clsChallanDetails = Nothing
            clsChallan = Nothing

        End If
        Return bok
    End Function
    ''' <summary>
    ''' Applies the same permission gate as the "AutoDCR" AJAX argument.
    ''' </summary>
    Private Sub lnkRunAutoDCR_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnkRunAutoDCR.Click

        If checkPerson() = True Then
            runAutoDCR()
        Else
            Me.lblerror.Text = "You can not run AutoDCR without permission, please contact to administrator."
        End If
    End Sub
End Class
