Imports System.Data.SqlClient
Partial Public Class AutoDCRFiles
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Converts query value "iID" to Integer on each read: a missing value gives 0 and a
    ''' non-numeric one throws an invalid cast error; ProposalID and isPageHeader behave the same
    ''' way.
    ''' </summary>
    Public ReadOnly Property MessageId() As Integer
        Get
            Return Request.QueryString("iID")
        End Get
    End Property

    Public ReadOnly Property ProposalID() As Integer
        Get
            Return Request.QueryString("iPID")
        End Get
    End Property
    Public ReadOnly Property isPageHeader() As Integer
        Get
            Return Request.QueryString("isPageHeader")
        End Get
    End Property
    Public ReadOnly Property noChkExtention() As Integer
        Get
            Return Request.QueryString("noChkExtention")
        End Get
    End Property
    ''' <summary>
    ''' On first load only, copies the query values and the proposal's drawing sub-status into
    ''' hidden fields so that later postbacks can read them back.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Page, "")
        If Not IsPostBack Then
            Dim objBPProposalStatus As New RALNETEC.BPAMS.BP_Proposal_Status
            objBPProposalStatus.GetByProcessID(ProposalID, "TCDataSource")

            hidProposalID.Value = ProposalID
            hidMsgID.Value = MessageId
            hidchkExtention.Value = noChkExtention
            hidDwgSubStatus1.Value = objBPProposalStatus.DwgSubStatus
            ' isPageHeader is an Integer compared with a string, so a missing parameter (0) also
            ' matches "0" and sets hidPageHeader to 0.
            If isPageHeader = "0" Then
                hidPageHeader.Value = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds the file behind the selected approved drawing by trying several folders in turn, then
    ''' streams it as a download or shows an error label.
    ''' </summary>
    Protected Sub Attached_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Attached.Click

        Dim objMsgDocument As New CSMsgFLow.VMsgDocument
        Dim objAppendix As New RALNETEC.BPAMS.ProposalAppendixA()
        With objAppendix
            .getCALRERAProposalAppendixA(1, hidProposalID.Value)
        End With

        Dim autodcrrunkey As String
        Dim sqlcasetype As String
        Dim Actulcasetype As String
        Dim revno As String
        Dim shortname As String
        Dim folder As String
        Dim DirName As String
        Dim ProjectID As String
        Dim path As String
        Dim sourcepath As String
        Dim destpath As String
        Dim ProposalAttached As String
        Dim TMCwithoutFolderPath As String
        Dim sourceFilePART As String
        Dim CALRERA_Download_FilePath As String
        Dim dcr As String
        Dim dwgDownFile As System.IO.FileInfo

        Dim DtAutoDCR As New DataTable
        If Not objAppendix Is Nothing Then
            With objAppendix
                autodcrrunkey = .AutoDCRRunKey
                Actulcasetype = Trim(.CaseType)
                revno = .RevNo
                ' A revision of "0" is stored as empty.
                If revno = "0" Then revno = ""
                ' CInt throws if CaseType is not numeric; the number is mapped to a short name
                ' through an XML lookup.
                sqlcasetype = BPAMS.Common.XMLRead.xmlreadShortName("CaseType", CType((CInt(.CaseType)), String))
                folder = .FolderName
            End With
        End If
        ' Slashes in the run key become underscores so the key forms one folder, e.g. folder "F1",
        ' key "A/12", short name "X" gives "Proposal\F1\A_12\X".
        DirName = "Proposal\" & folder & "\" & Replace(autodcrrunkey, "/", "_") & "\" & sqlcasetype
        objAppendix = Nothing
        DtAutoDCR = CSMsgFLow.VMsgDocument.GetApprovedDrawing(MessageId, -1, 0, "AttachedOn", False, ".DWG").Tables(0)

        ' FindIndex returns -1 when no row matches hidFilePath; Math.Max turns that into 0, so the
        ' first row is used instead.
        Dim i As Integer = Math.Max(0, DtAutoDCR.Rows.Cast(Of DataRow)().ToList().FindIndex(Function(r) CStr(r("Attachment")) = hidFilePath.Value))
        ' With no rows, sourcepath stays Nothing; Split then yields one element and the "does not
        ' exist" branch runs.
        If DtAutoDCR.Rows.Count > 0 Then
            sourcepath = DtAutoDCR.Rows(i).Item("Attachment")
        End If
        ProposalAttached = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath()
        If Trim(seConfigBPAMS.Config_Session.GetConfigAPPValue("RALNETECAttachFilePath")) <> "" Then
            CALRERA_Download_FilePath = seConfigBPAMS.Config_Session.GetConfigAPPValue("RALNETECAttachFilePath").ToString + "\\" + sourcepath
        End If

        ' Only paths containing "\Doc\DocDepo\" and no dot-only segment continue; the part after
        ' the first marker is kept, e.g. "S\Doc\DocDepo\a\b.dwg" gives "a\b.dwg".
        Dim str() As String = Split(sourcepath, "\Doc\DocDepo\")
        If str.Length > 1 AndAlso Not HasParentSegment(sourcepath) Then
            sourceFilePART = str(1)
            TMCwithoutFolderPath = DirName & "\" & sourceFilePART

            dcr = ProposalAttached + DirName & "\Drawings\" & sourceFilePART

            destpath = ProposalAttached & TMCwithoutFolderPath

            If System.IO.File.Exists(CALRERA_Download_FilePath) = True Then
                dwgDownFile = New System.IO.FileInfo(CALRERA_Download_FilePath)
            Else
                Dim SubdestFile As String = destpath
                If System.IO.File.Exists((ProposalAttached & DtAutoDCR.Rows(i).Item("VirtualPath") & sourceFilePART)) = True Then
                    SubdestFile = ProposalAttached & DtAutoDCR.Rows(i).Item("VirtualPath") & sourceFilePART
                Else
                    If System.IO.File.Exists((ProposalAttached & DirName & "\" & DtAutoDCR.Rows(i).Item("AttachedFileName"))) = True Then
                        SubdestFile = ProposalAttached & DirName & "\" & DtAutoDCR.Rows(i).Item("AttachedFileName")
                    Else
                        If System.IO.File.Exists(destpath) = True Then
                            SubdestFile = destpath
                        Else
                            If System.IO.File.Exists(dcr) = True Then
                                SubdestFile = ProposalAttached & DirName & "\Drawings\" & sourceFilePART
                            Else
                                SubdestFile = ProposalAttached & DtAutoDCR.Rows(i).Item("Attachment")
                            End If
                        End If
                    End If
                End If

                dwgDownFile = New System.IO.FileInfo(SubdestFile)
            End If

            ' The download name comes from the hidden field, not from the resolved file.
            Dim filename = hidFileName.Value

            If dwgDownFile.Exists Then

                ' Clear discards the buffered page output so only the file is sent, and End stops
                ' the rest of the page lifecycle.
                Response.Clear()
                Response.AddHeader("Content-Disposition", "attachment; filename=" + filename)
                Response.AddHeader("Content-Length", dwgDownFile.Length.ToString())
                Response.ContentType = "application/octet-stream"
                Response.WriteFile(dwgDownFile.FullName)
                Response.Flush()
                Response.End()
            Else
                ' The script is returned through the AJAX manager so that the label is shown on
                ' the client side.
                RadAjaxManager1.ResponseScripts.Add("JavaScript:ShowLabel();")
                lblerror.Text = "File Does not Exist!"
            End If
        Else
            RadAjaxManager1.ResponseScripts.Add("JavaScript:ShowLabel();")
            lblerror.Text = "File Does not Exist!"
        End If
        objMsgDocument = Nothing
        objAppendix = Nothing
    End Sub

    ''' <summary>
    ''' Returns True when any segment split on "\" or "/" consists, once spaces are removed, of two
    ''' or more dots only, such as "..", ". ." or "..."; a single "." and empty input return False.
    ''' </summary>
    Private Shared Function HasParentSegment(ByVal value As String) As Boolean
        If String.IsNullOrEmpty(value) Then Return False
        For Each part As String In value.Split("\"c, "/"c)
            Dim t As String = part.Replace(" ", "")
            If t.Length > 1 AndAlso t.Trim("."c).Length = 0 Then Return True
        Next
        Return False
    End Function

End Class
