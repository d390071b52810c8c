Imports seConfigBPAMS

''' <summary>
''' A page that shows a note-sheet message's attachments in an iframe and, on save, stores newly
''' added files as attachment records and then closes the browser window. Page_Load builds the
''' iframe address from the query string values and a configuration flag. It passes bDisable=false
''' when AuthorityId equals the session user, and otherwise hides the save controls and passes
''' bDisable=true. save_Click runs saveall, which reads parallel "$$$"-joined lists from three
''' hidden fields, and only then registers the close script.
''' </summary>
Public Class SaveAttachments
    Inherits System.Web.UI.Page
    Public ReadOnly Property MessageId() As String
        Get
            Return Request.QueryString("iMessageId")
        End Get
    End Property
    Public ReadOnly Property iCondID() As String
        Get
            Return Request.QueryString("iCondID")
        End Get
    End Property
    Public ReadOnly Property iSubCategory() As String
        Get
            Return Request.QueryString("iSubCategory")
        End Get
    End Property
    Public ReadOnly Property AuthorityId() As String
        Get
            Return Request.QueryString("AuthorityId")
        End Get
    End Property
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        seConfigBPAMS.Web.Config.IniPage(Page, "")

        If Not IsPostBack Then

            Dim sAttachUrl As String
            Dim sAttachGridUrl As String = Config_Session.GetConfigValue("UseNoteSheetTGrid")
            ' Only a positive AuthorityId selects an address. The next line compares it as text
            ' with the session user id, so "07" would pass CDbl but not match "7".
            If CDbl(AuthorityId) > 0 Then
                If AuthorityId = Config_Session.SessionValue(Config_Session.enConfigKeys.UserId) Then
                    ' A flag of "1" selects the grid page with one attachment slot. Any other
                    ' value selects the common AttachFile page with four slots and different
                    ' parameter names.
                    If sAttachGridUrl = "1" Then
                        sAttachUrl = "AttachFile_Grid.aspx?iVal=6&iMessageId=" & MessageId & _
                        "&iAttachCount=1&sType=NoteSheet&sRecordType=5&sRecordSubType=" & iSubCategory & "&iCondID=" & iCondID & "&bDisable=false"
                    Else
                        sAttachUrl = "../CommonPages/AttachFile.aspx?iMessageId=" & MessageId & _
                        "&iAttachCount=4&iVal=6&sType=NoteSheet&Category=5&iSubCategory=" & iSubCategory & "&iCondID=" & iCondID & "&bDisable=false"
                    End If

                Else
                    btnSave.Visible = False
                    tr1.Visible = False
                    tr2.Visible = False
                    If sAttachGridUrl = "1" Then
                        sAttachUrl = "AttachFile_Grid.aspx?iVal=6&iMessageId=" & MessageId & _
                        "&iAttachCount=1&sType=NoteSheet&sRecordType=5&sRecordSubType=" & iSubCategory & "&iCondID=" & iCondID & "&bDisable=true"
                    Else
                        sAttachUrl = "../CommonPages/AttachFile.aspx?iMessageId=" & MessageId & _
                        "&iAttachCount=4&iVal=6&sType=NoteSheet&Category=5&iSubCategory=" & iSubCategory & "&iCondID=" & iCondID & "&bDisable=true"
                    End If

                End If
            End If
            Try
                ' The old src is cleared so that Add leaves only the new address, and any
                ' exception from the removal is ignored.
                ifrmAttachment.Attributes.Remove("src")
            Catch ex As Exception

            End Try

            '---- Work for Attachment
            ifrmAttachment.Attributes.Add("src", sAttachUrl)
        End If
    End Sub
    Private Sub saveall()
        Try
            Dim objRecAttachments As New CSWorkFlow.Record_Attachments
            Dim Name As String()
            Dim Path As String()
            Dim sAttachId As String()
            ' Entry i of each hidden field describes the same file.
            Name = Split(hidAllName.Text, "$$$")
            Path = Split(hidAllPath.Text, "$$$")
            sAttachId = Split(hidAttachId.Value, "$$$")
            If Name.Length > 0 And Path.Length > 0 Then
                ' If the name and path counts differ, nothing is saved. sAttachId is indexed with
                ' the same i without its own length check.
                If Name.Length = Path.Length Then
                    For i As Integer = 0 To Name.Length - 1
                        ' Entries of two characters or fewer, such as the empty piece after a
                        ' trailing "$$$", are skipped.
                        If Name(i).ToString.Length > 2 And Path(i).ToString.Length > 2 Then

                            '-------- Add New Attachment Record
                            If sAttachId(i).ToString.Trim = "0" Then

                                ' One object is reused for every new file, and its properties are
                                ' overwritten before each Save.
                                objRecAttachments.ReferenceId = MessageId
                                objRecAttachments.RecordType = 5
                                objRecAttachments.RecordSubType = 1

                                objRecAttachments.FlowId = iCondID

                                objRecAttachments.AttachedFileName = Name(i)
                                ' Now.Date keeps the day and drops the time.
                                objRecAttachments.AttachedOn = Now.Date
                                objRecAttachments.Attachment = Path(i)
                                objRecAttachments.AttachedBy = Config_Session.SessionValue(Config_Session.enConfigKeys.UserId)
                                objRecAttachments.Save()
                            End If

                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' Rethrowing ends save_Click before windowclose, so the window stays open when a save
            ' fails.
            Throw
        End Try
    End Sub

    Protected Sub save_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        saveall()
        '-------- Close Windows Used for Attachment
        windowclose(Page)
    End Sub

    Protected Sub windowclose(ByVal pobjPage As Page)
        Dim strScript As String = "<script language=javascript>"
        strScript = strScript & vbCrLf & "window.close();" & vbCrLf & "</script>"
        ' The "End" key registers this script once per page response.
        pobjPage.RegisterStartupScript("End", strScript)
    End Sub
End Class
