Imports seConfigBPAMS
Imports System.Data.OleDb
Imports System.Transactions
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports RALNETEC.BPAMS
Imports CSWorkFlow
Imports seConfigBPAMS.Config_Session
Imports System.Web.HttpUtility

Partial Public Class NewAttachFile
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Copies files listed in a posted XML grid into the server's document folder and records each
    ''' one as an attachment of the record named in the query string. On first load, Page_Load
    ''' copies the query-string IDs into hidden fields. On save, lnkBtnSave_Click walks the XML and,
    ''' for each entry, calls GetUniqueFileName, SaveFileOnServer and then InsertRecord. The last
    ''' two both read the shared sUniqueFileName field, so it must be set before they run.
    ''' </summary>
    Private sFolderPath As String = "Doc\DocDepo\"
    Private sUniqueFileName As String

    Public ReadOnly Property iMessageID As Long
        Get
            ' The query-string text is converted implicitly to Long, so a non-numeric value throws
            ' here.
            Return Request.QueryString("iMessageID")
        End Get
    End Property

    Public ReadOnly Property iNotesheetRemarkID As Long
        Get
            Return Request.QueryString("iNotesheetRemarkID")
        End Get
    End Property

    Public ReadOnly Property iRecordType As Long
        Get
            Return Request.QueryString("iRecordType")
        End Get
    End Property

    Public ReadOnly Property iRecordSubType As Long
        Get
            Return Request.QueryString("iRecordSubType")
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The IDs are copied into the hidden fields only on the first request, not on
            ' postbacks.
            If IsPostBack = False Then
                hidMessageID.Value = iMessageID

                hidNotesheetRemarkID.Value = iNotesheetRemarkID

                hidRecordType.Value = iRecordType

                hidRecordSubType.Value = iRecordSubType

            End If
        Catch ex As Exception

        End Try
    End Sub

    Protected Sub lnkBtnSave_Click(sender As Object, e As EventArgs) Handles lnkBtnSave.Click
        Dim xmlDoc As New XmlDocument
        Try
            Dim OneXmlElement As XmlElement
            ' The grid XML arrives HTML-encoded in a hidden field and must be decoded before
            ' parsing.
            xmlDoc.LoadXml(HtmlDecode(hidTreeGridXML.Value))

            Dim BXMLNodes As XmlNodeList = xmlDoc.GetElementsByTagName("B")
            ' Only the first "B" element's children are processed. If there is no "B" element,
            ' BXMLNodes(0) is Nothing and the loop throws, which the empty Catch swallows.
            For Each OneXmlElement In BXMLNodes(0)
                sUniqueFileName = GetUniqueFileName(OneXmlElement.GetAttribute("F"))
                SaveFileOnServer(OneXmlElement)
                InsertRecord(OneXmlElement)
            Next

        Catch ex As Exception

        End Try

    End Sub

    Private Sub SaveFileOnServer(objXmlElement As XmlElement)

        Dim objFI As FileInfo

        ' The source path is built from attribute P (folder) and F (file name), joined with a
        ' backslash.
        Dim strSourcePath As String = objXmlElement.GetAttribute("P") & "\" & objXmlElement.GetAttribute("F")

        Dim strDestiPath As String

        Dim bIsFileExist As Boolean = File.Exists(strSourcePath)

        ' A missing source file is skipped silently, but InsertRecord still runs afterwards.
        If bIsFileExist = True Then
            strDestiPath = Config_Session.UploadedFilePhysicalPath & sFolderPath & sUniqueFileName

            Try
                My.Computer.FileSystem.CopyFile(strSourcePath, strDestiPath)

            Catch ex As ArgumentException

            Catch ex As FileNotFoundException

            Catch ex As IOException

            Catch ex As OperationCanceledException

            Catch ex As UnauthorizedAccessException

            Catch ex As System.Security.SecurityException

            End Try


        End If

    End Sub

    ''' <summary>
    ''' Produces "&lt;random&gt;-dd-MM-yyyy hh-mm-ss$_$name". For example, F "C:\x\report.pdf" keeps
    ''' only "report.pdf" after "$_$". The "hh" field is the 12-hour clock.
    ''' </summary>
    Private Function GetUniqueFileName(sFileName As String) As String
        Dim number1 As Integer
        Dim generator As Random = New Random()
        number1 = generator.Next()
        Return number1 & "-" _
                     & Format(Now(), "dd-MM-yyyy hh-mm-ss") _
                     & "$_$" _
                     & Path.GetFileName(sFileName)
    End Function

    Private Sub InsertRecord(objXmlElement As XmlElement)
        Dim objRecord_Attachments As Record_Attachments = New Record_Attachments()
        objRecord_Attachments.ReferenceId = iMessageID

        objRecord_Attachments.RecordType = iRecordType

        objRecord_Attachments.RecordSubType = iRecordSubType

        objRecord_Attachments.FlowId = iNotesheetRemarkID

        objRecord_Attachments.AttachedFileName = objXmlElement.GetAttribute("F")

        objRecord_Attachments.AttachedOn = Now.Date

        ' Only the folder-relative path is stored, without the physical root used in
        ' SaveFileOnServer.
        objRecord_Attachments.Attachment = sFolderPath & sUniqueFileName

        objRecord_Attachments.AttachedBy = SessionValue(enConfigKeys.UserID)
        objRecord_Attachments.Save()
    End Sub

End Class
