Imports CSWorkFlow
Imports CsMsgFlow
Imports seConfigBPAMS
Imports System.Transactions
Imports System.IO

''' <summary>
''' Page that lists the session user's notifications as an HTML table and streams their attached
''' files for download.
''' </summary>
Public Class Messages
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' IniPage runs on every request, postbacks included, while the list is built only on first
        ' load.
        seConfigBPAMS.Web.Config.IniPage(Page, "")
        If Not IsPostBack Then
            fillNotification()
        End If
    End Sub

    Private Sub fillNotification()
        ' Five CSS class names, cycled by Index, for rows that have no Target colour.
        Dim strcls() As String = "headingMain#headingFSI#headingArea#headingCoverage#headingOther".Split("#"c)
        Dim sTable As String = ""
        sTable = "<table>"

        Dim objNotification As New RALNETEC.Notification.clsNotification
        Dim dtrNotification As DataRow
        Dim dst As DataSet

        Dim Index As Integer = 0
        Dim dt As New DataTable
        Dim obj_att As New Record_Attachments

        Dim strValue As String = ""

        ' Fetches notifications in bytRaisedTo mode for the session user ID and user category;
        ' only Tables(0) is read.
        dst = objNotification.GetAllNotification(RALNETEC.Notification.clsNotification.enModeType.bytRaisedTo, _
                                                  Config_Session.SessionValue(Config_Session.enConfigKeys.seUserID), True, "", _
                                                  Config_Session.SessionValue(Config_Session.enConfigKeys.seUserCategoryID), "", "TCDataSource")


        If dst.Tables(0).Rows.Count > 0 Then
            For Each dtrNotification In dst.Tables(0).Rows
                If Not IsDBNull(dtrNotification("Subject")) Then
                    ' DBNull.ToString gives an empty string, so the non-short-circuit And does not
                    ' fail on a null Target.
                    If Not IsDBNull(dtrNotification("Target")) And Not dtrNotification("Target").ToString().Trim() = "" Then
                        ' TargetClsID "2" selects 14pt text in another font; the other branch uses
                        ' 8pt Verdana and is the only one that lists attachments.
                        If dtrNotification("TargetClsID").ToString().Trim() = "2" Then
                            strValue = strValue & "<tr" & " style='font-size:14pt;font-family:SHREE-DEV-0708;color:" & Server.HtmlEncode(dtrNotification("Target").ToString()) & "'><td>" & Server.HtmlEncode(dtrNotification("Subject").ToString()) & " : " & Server.HtmlEncode(dtrNotification("Body").ToString()) & "</td></tr>"
                        Else
                            strValue = strValue & "<tr" & " style='font-size:8pt;font-family:Verdana;color:" & Server.HtmlEncode(dtrNotification("Target").ToString()) & "'><td>" & Server.HtmlEncode(dtrNotification("Subject").ToString()) & " : " & Server.HtmlEncode(dtrNotification("Body").ToString())

                            ' Fetches the Inboxfiles attachments for this notification ID; each
                            ' one adds a download link.
                            dt = obj_att.GetRecordAttachment(dtrNotification("ID"), Types.Inboxfiles, "1", "", 0, -1, "", "", Record_Attachments.SortOrd.Ascending).Tables(0)
                            If dt.Rows.Count > 0 Then
                                For i As Integer = 0 To dt.Rows.Count - 1
                                    ' Backslashes in both paths become "##" to fit in the onclick
                                    ' string, and Attached12_Click reverses this, e.g. "a\b.pdf"
                                    ' becomes "a##b.pdf".
                                    strValue = strValue & "<a class='smallfont' style='color:Blue;' href='#' onclick='clkDownload(""" & dt.Rows(i)("Attachment").ToString().Replace("\", "##") & """,""" & dt.Rows(i)("VirtualPath").ToString().Replace("\", "##") & """)'><u>click here <br/></u></a>"

                                Next
                            End If
                            ' The cell closes only after every link is appended, so the links sit
                            ' beside the message text.
                            strValue = strValue & "</td></tr>"
                        End If
                    Else
                        If dtrNotification("TargetClsID").ToString().Trim() = "2" Then
                            strValue = strValue & "<tr style='font-size:14pt;font-family:SHREE-DEV-0708;' class=" & strcls(Index).ToString() & "><td>" & Server.HtmlEncode(dtrNotification("Subject").ToString()) & " : " & Server.HtmlEncode(dtrNotification("Body").ToString()) & "</td></tr>"
                        Else
                            strValue = strValue & "<tr style='font-size:8pt;font-family:Verdana;' class=" & strcls(Index).ToString() & "><td>" & Server.HtmlEncode(dtrNotification("Subject").ToString()) & " : " & Server.HtmlEncode(dtrNotification("Body").ToString()) & "</td></tr>"
                        End If
                    End If
                Else
                    ' A null Subject adds the placeholder only while nothing has been written yet;
                    ' otherwise the row is skipped.
                    If strValue = "" Then strValue = "<tr class=headingMain><td>You have no new message.</td></tr>"
                End If
                ' Index advances for every row, skipped ones included, and wraps after 4, so the
                ' sixth row reuses headingMain.
                Index = Index + 1
                If Index > 4 Then
                    Index = 0
                End If
            Next
        Else
            strValue = "<tr class=headingMain><td>You have no new message.</td></tr>"
        End If

        ' A blank 20 px row always closes the table.
        litHTML.Text = sTable & strValue & "<tr height='20'><td></td></tr>" & "</table>"

    End Sub

    ''' <summary>
    ''' Streams the file named by the hidden fields hisAttachment and hidVirtualPath, which the
    ''' client fills from the clicked link.
    ''' </summary>
    Public Sub Attached12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Attached12.Click

        Dim sVirtualPath As String = Config_Session.UploadedFilePhysicalPath() & "\" & hisAttachment.Value.Replace("##", "\")

        Dim sOldSavedPhysicalPath As String = Config_Session.UploadedFilePhysicalPath() & "\" & hidVirtualPath.Value.Replace("##", "\")
        ' The hidVirtualPath path wins when it lies inside the upload folder and exists; otherwise
        ' the hisAttachment path is used.
        If BPAMSCommon.IsInsideUploadFolder(sOldSavedPhysicalPath) AndAlso File.Exists(sOldSavedPhysicalPath) Then
            sVirtualPath = sOldSavedPhysicalPath
        End If

        ' If this check fails, the handler returns without sending anything.
        If BPAMSCommon.IsInsideUploadFolder(sVirtualPath) AndAlso File.Exists(sVirtualPath) Then
            Dim objFile As New FileInfo(sVirtualPath)
            If objFile.Exists Then

                Response.Clear()

                ' The download name is the text between the first and second "$_$", so
                ' "12$_$plan.pdf" gives "plan.pdf"; a name without "$_$" throws
                ' IndexOutOfRangeException.
                Response.AddHeader("Content-Disposition", "attachment; filename=" & Split(Path.GetFileName(sVirtualPath), "$_$")(1).ToString())

                Response.AddHeader("Content-Length", objFile.Length.ToString())
                Response.ContentType = "application/octet-stream"

                Response.WriteFile(objFile.FullName)
                ' Response.End stops the page so no page markup follows the file bytes.
                Response.End()

            Else

            End If

        Else

        End If

    End Sub

End Class
