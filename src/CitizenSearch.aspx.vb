Imports BPAMS.Common.BPAMSCommon
Imports RALNETEC.BPAMS
Imports CSWorkFlow
Imports System.IO
Imports seConfigBPAMS

Public Class CitizenSearch
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Organisation name taken as is from the sOrgName query-string parameter; Nothing when the
    ''' parameter is absent.
    ''' </summary>
    Public ReadOnly Property OrgName() As String
        Get
            Return Request.QueryString("sOrgName")
        End Get
    End Property

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Cleared on every request so a message from an earlier postback does not linger.
        lblErr.Text = ""
        ' Both session values are written on every load, postbacks included, before IniPage runs.
        Config_Session.SessionValue(Config_Session.enConfigKeys.PortalToMonitoring) = True
        Config_Session.SessionValue(Config_Session.enConfigKeys.PortalOrgName) = OrgName
        Web.Config.IniPage(Me.Page)
        ' Logo, background and the drawing-download flag are set only on the first request; the
        ' hidden fields carry their values back on later postbacks.
        If Not IsPostBack Then
            imgLogo.Src = getClientPath("CitizenSearch", enFormPaths.Logo)
            hidBgColor.Value = getClientPath("CitizenSearch", enFormPaths.BGPath)
            hidShowDrawingDownload.Value = Trim(Config_Session.GetConfigValue("ShowDownloadDrawingOnPage"))
        End If
    End Sub

    ''' <summary>
    ''' iType chooses the document: 1 is the certificate PDF, 2 the PlotArea.html report in the
    ''' proposal's Report folder, and any other number does nothing. CDbl throws on non-numeric text
    ''' such as an empty hidType.
    ''' </summary>
    Private Sub getPDFLink(ByVal iProposalID As String, ByVal iType As String)
        Dim objProp As New ProposalAppendixA
        objProp.getTMCProposalAppendixA(1, iProposalID)
        If Not objProp Is Nothing Then
            With objProp
                If CDbl(iType) = 1 Then 'For Certificate
                    DownloadPDF(.FolderName, .VPNo, .TempNo, iProposalID)
                ElseIf CDbl(iType) = 2 Then 'For Demarcation
                    Dim sDocPath As String = "Proposal\" & .FolderName & "\Report\PlotArea.html"
                    ' A successful check also sets hidFilePath, which the script below then passes
                    ' to clkDownload.
                    If ValidateFilPath(sDocPath) Then
                        RadAjaxManager1.ResponseScripts.Add("javascript:clkDownload(" & hidType.Value & _
                            ",'" & hidFilePath.Value & "');")
                    Else
                        lblErr.Text = "File Does not Exist!"
                    End If
                End If
            End With
        End If
        objProp = Nothing
    End Sub
    ''' <summary>
    ''' Picks a file name from config and proposal data, builds a path relative to the
    ''' uploaded-files root and confirms it exists. Slashes become underscores, so a VPNo of 12/2020
    ''' is looked up as 12_2020.PDF.
    ''' </summary>
    Private Sub DownloadPDF(ByVal sFolderName As String, ByVal sVPNo As String, ByVal sTempNo As String, ByVal ProposalID As Integer)
        Dim prtFile As String, sPdfName As String
        Dim bValidatePath As Boolean = False
        Dim bShowMultiplePDF As Boolean
        Dim objProp As New ProposalAppendixA
        objProp.getTMCProposalAppendixA(1, ProposalID)
        ' Multiple-PDF mode needs DownloadMultiplePDFfor to start with a non-zero number (Val
        ' reads only the leading digits) and to contain the proposal's ProposedProject text; for
        ' example "1,Residential" matches a Residential proposal.
        If Val(Config_Session.GetConfigValue("DownloadMultiplePDFfor")) <> 0 Then
            If Trim(Config_Session.GetConfigValue("DownloadMultiplePDFfor").Contains(Trim(objProp.ProposedProject))) Then
                bShowMultiplePDF = True
            Else
                bShowMultiplePDF = False
            End If
        Else
            bShowMultiplePDF = False
        End If
        If bShowMultiplePDF = False Then
            Dim bDownloadFileName As String = Config_Session.GetConfigValue("ChkPDFNameFor")
            Dim sSysGenPDF As String = Config_Session.GetConfigValue("SystemGeneratedPDF")
            ' With SystemGeneratedPDF set to YES, four locations are tried in order: VPNo in the
            ' proposal folder, VPNo under Certificates, then TempNo in both; the first that exists
            ' wins.
            If sSysGenPDF <> "" Then
                If Trim(UCase(sSysGenPDF)) = "YES" Then
                    Dim sSysGenPDFPath As String = getFilePath(ProposalID)
                    If objProp.VPNo.Trim <> "" Then
                        sPdfName = objProp.VPNo
                        sPdfName = Replace(sPdfName, "/", "_")
                        prtFile = sSysGenPDFPath & "\" & sPdfName & ".PDF"
                        bValidatePath = ValidateFilPath(prtFile)
                        If bValidatePath = False Then
                            prtFile = sSysGenPDFPath & "\Certificates\\" & sPdfName & ".PDF"
                            bValidatePath = ValidateFilPath(prtFile)
                        End If
                    End If
                    ' Reached when VPNo is blank or neither VPNo location exists.
                    If bValidatePath = False Then
                        sPdfName = objProp.TempNo
                        sPdfName = Replace(sPdfName, "/", "_")
                        prtFile = sSysGenPDFPath & "\" & sPdfName & ".PDF"
                        bValidatePath = ValidateFilPath(prtFile)
                        If bValidatePath = False Then
                            prtFile = sSysGenPDFPath & "\Certificates\\" & sPdfName & ".PDF"
                            bValidatePath = ValidateFilPath(prtFile)
                        End If
                    End If
                Else
                    ' ChkPDFNameFor selects the name: FILE uses VPNo, BOTH uses VPNo unless it is
                    ' blank, and any other value uses TempNo.
                    If bDownloadFileName <> "" Then
                        If Trim(UCase(bDownloadFileName)) = "FILE" Then
                            sPdfName = objProp.VPNo
                        Else
                            sPdfName = objProp.TempNo
                        End If
                        If Trim(UCase(bDownloadFileName)) = "BOTH" Then
                            If Trim(objProp.VPNo) <> String.Empty Then
                                sPdfName = objProp.VPNo
                            Else
                                sPdfName = objProp.TempNo
                            End If
                        End If
                    Else
                        sPdfName = objProp.TempNo
                    End If
                    sPdfName = Replace(sPdfName, "/", "_")
                    prtFile = getFilePath(ProposalID) & "\Certificates\\" & sPdfName & ".PDF"
                End If
            Else
                ' Without SystemGeneratedPDF only FILE is honoured; BOTH falls through to TempNo
                ' here.
                If bDownloadFileName <> "" Then
                    If Trim(UCase(bDownloadFileName)) = "FILE" Then
                        sPdfName = objProp.VPNo
                    Else
                        sPdfName = objProp.TempNo
                    End If
                Else
                    sPdfName = objProp.TempNo
                End If
                sPdfName = Replace(sPdfName, "/", "_")
                prtFile = getFilePath(ProposalID) & "\Certificates\\" & sPdfName & ".PDF"
            End If
        Else
            Dim objApp As New CSMsgFLow.VMsgDocument
            Dim dtDrawingPath As New DataTable
            ' Takes the first approved .pdf attachment of the proposal's document, and its stored
            ' name is used with no .PDF appended. With no rows, sPdfName stays Nothing and the
            ' path ends at the Certificates folder, so the check below reports a missing file.
            dtDrawingPath = CSMsgFLow.VMsgDocument.GetApprovedDrawing(objProp.DocID, 1, 0, "AttachedOn", False, ".pdf").Tables(0)
            If dtDrawingPath.Rows.Count > 0 Then
                sPdfName = dtDrawingPath.Rows(0)("AttachedFileName")
            End If
            prtFile = getFilePath(ProposalID) & "\Certificates\\" & sPdfName
        End If
        ' Rechecked even when a probe above already succeeded; this repeat sets hidFilePath for
        ' the chosen file in every branch, including those that never probed.
        bValidatePath = ValidateFilPath(prtFile)
        If bValidatePath = True Then
            RadAjaxManager1.ResponseScripts.Add("javascript:clkDownload(" & hidType.Value & _
                ",'" & hidFilePath.Value & "');")
        Else
            lblErr.Text = "File Does not Exist!"
        End If
    End Sub
    Public Function ValidateFilPath(ByVal sPath) As Boolean
        Dim objFS As Object, sPortal As String, FileSysPath As Object
        Dim cls_FileName As String

        objFS = CreateObject("Scripting.FileSystemObject")
        cls_FileName = Replace(sPath, "\", "/")
        ' Only the base URL is HTML-encoded; the relative part is appended unencoded.
        sPortal = Server.HtmlEncode("http://" & Request.ServerVariables("Server_Name") & ":" & Request.ServerVariables("Server_Port") & "/UploadedFiles/")
        FileSysPath = Config_Session.UploadedFilePhysicalPath & sPath

        If objFS.FileExists(FileSysPath) Then
            hidFilePath.Value = sPortal & Replace(sPath, "\", "/")
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub Attached_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Attached.Click
        getPDFLink(hidProposalID.Value, hidType.Value)
    End Sub

    ''' <summary>
    ''' Same existence test as ValidateFilPath but through System.IO and with no effect on hidden
    ''' fields; the drawing path builds its URL itself.
    ''' </summary>
    Public Function CheckFilPath(ByVal sPath As String) As Boolean
        Dim FileSysPath As String = Config_Session.UploadedFilePhysicalPath & sPath
        If System.IO.File.Exists(FileSysPath) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same four-step probe as DownloadPDF, keyed on FileNo then TempNo under Proposal\FolderPath.
    ''' A Nothing proposal throws when FileNo is read and lands in the Catch, which shows the
    ''' generic drawing message.
    ''' </summary>
    Private Sub DownloadDrawingPDF(ByVal objProposal As RALNETEC.BPAMS.B_ProjectDetails)
        Try
            Dim sProjectBaseDir As String
            If Not objProposal Is Nothing Then
                With objProposal
                    sProjectBaseDir = "Proposal\" & .FolderPath
                End With
            End If

            Dim sPortal As String = Server.HtmlEncode("http://" & Request.ServerVariables("Server_Name") & ":" & Request.ServerVariables("Server_Port") & "/UploadedFiles/")
            Dim bFilePath As Boolean = False
            Dim PdfFileName As String
            Dim sFileSysPath As String
            Dim sFileName As String
            Dim sDocPath As String = sProjectBaseDir
            If objProposal.FileNo.Trim <> "" Then
                sFileName = objProposal.FileNo
                sFileName = Replace(sFileName, "/", "_")
                PdfFileName = sDocPath & "\" & sFileName & ".PDF"
                bFilePath = CheckFilPath(PdfFileName)
                If bFilePath = False Then
                    PdfFileName = sDocPath & "\Certificates\\" & sFileName & ".PDF"
                    bFilePath = CheckFilPath(PdfFileName)
                End If
            End If
            ' Also reached when FileNo is blank; PdfFileName then ends as the last TempNo
            ' candidate even if none exists.
            If bFilePath = False Then
                sFileName = objProposal.TempNo
                sFileName = Replace(sFileName, "/", "_")
                PdfFileName = sDocPath & "\" & sFileName & ".PDF"
                bFilePath = CheckFilPath(PdfFileName)
                If bFilePath = False Then
                    PdfFileName = sDocPath & "\Certificates\\" & sFileName & ".PDF"
                    bFilePath = CheckFilPath(PdfFileName)
                End If
            End If
            ' The final candidate is checked again so that a miss in all four probes reports a
            ' missing file.
            sFileSysPath = Config_Session.UploadedFilePhysicalPath & PdfFileName
            If System.IO.File.Exists(sFileSysPath) Then
                Dim sDrawingURL As String = sPortal & Replace(PdfFileName, "\", "/")
                ' Type is fixed at 1, and the URL is encrypted with fnCommon.EnryptString before
                ' reaching the client, unlike the certificate path, which sends hidFilePath
                ' unencrypted.
                RadAjaxManager1.ResponseScripts.Add("javascript:clkDownload(" & 1 & _
                    ",'" & fnCommon.EnryptString(sDrawingURL) & "');")
            Else
                lblErr.Text = "File Does not Exist!"
            End If
            objProposal = Nothing
        Catch ex As Exception
            lblErr.Text = "Unable to download the drawing."
        End Try
    End Sub

    ''' <summary>
    ''' Only the DownloadDrawing argument is handled; any other argument does nothing.
    ''' </summary>
    Protected Sub RadAjaxManager1_AjaxRequest(sender As Object, e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Try
            Select Case e.Argument
                Case "DownloadDrawing"
                    Dim objProposal As New RALNETEC.BPAMS.B_ProjectDetails
                    ' Val turns a non-numeric hidProposalID into 0 instead of throwing, and
                    ' details are read from TCDataSource by that ID.
                    objProposal.GetDetailById(objProposal.enGetByID.ID, CInt(Val(hidProposalID.Value)), "TCDataSource")
                    DownloadDrawingPDF(objProposal)
            End Select
        Catch ex As Exception
            lblErr.Text = "Unable to download the drawing."
        End Try
    End Sub
End Class
