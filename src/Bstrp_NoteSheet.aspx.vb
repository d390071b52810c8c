Option Strict Off
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Text.RegularExpressions

Public Class Bstrp_NoteSheet
    Inherits System.Web.UI.Page

#Region "Member Variables"

    Public ReadOnly Property ival() As Integer
        Get
            Return CInt(Request.QueryString("ival"))
        End Get
    End Property
    Public ReadOnly Property iNoteID() As Integer
        Get
            Return CInt(Request.QueryString("iAttachID"))
        End Get
    End Property
    Public ReadOnly Property iCheck() As Integer
        Get
            Return CInt(Request.QueryString("iCheck"))
        End Get
    End Property
    Public ReadOnly Property MessageId() As Integer
        Get
            Return CInt(Request.QueryString("iID"))
        End Get
    End Property

#End Region

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not IsPostBack Then

            If ival = 1 Then
                getRemarks()
            End If
        End If
    End Sub


    Private Sub getRemarks()
        Dim objSR As New RALNETEC.BPAMS.B_ScrutinyRemarks

        objSR.GetMyDetail(iNoteID)

        txtEdNoteSheet.Text = objSR.Description


    End Sub


    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) _
        Handles RadAjaxManager1.AjaxRequest
        Try


            Select Case e.Argument
                Case "Save"
                    Dim _ObjAttachFiles As New CSMsgFLow.VMsgDocument
                    Dim arFlowDetailIDs As New ArrayList
                    Dim objAttach As New CSMsgFLow.Attachment
                    Dim iAttachType As Integer = 4
                    Dim objScrutRemarks As New RALNETEC.BPAMS.B_ScrutinyRemarks
                    Dim strRemarks As String
                    If txtEdNoteSheet.Text.Length > 3990 Then
                        RadAjaxManager1.Alert("You are not allowed to enter more than 3990 Characters.")
                        Exit Select
                    End If
                    If Trim(txtEdNoteSheet.Text).Length = 0 Then
                        RadAjaxManager1.Alert("Please add your Remark.")
                        Exit Select
                    End If

                    If ival = 1 Then

                        objScrutRemarks.GetMyDetail(iNoteID)
                        strRemarks = StripTags(txtEdNoteSheet.Text)
                        objScrutRemarks.Remarks = strRemarks
                        objScrutRemarks.Description = txtEdNoteSheet.Text

                        objScrutRemarks.UpdateById(iNoteID, -1)
                    Else
                        objScrutRemarks.ProposalId = MessageId
                        strRemarks = StripTags(txtEdNoteSheet.Text)
                        objScrutRemarks.Remarks = strRemarks
                        objScrutRemarks.Description = txtEdNoteSheet.Text

                        objScrutRemarks.RemarksDate = Now
                        objScrutRemarks.NoType = RALNETEC.BPAMS.clsEnums.enRemarksType.Scrutiny
                        objScrutRemarks.AuthorityId = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.enDepartmentID)
                        If iCheck > 0 Then
                            objScrutRemarks.LanguageId = 1
                        Else
                            objScrutRemarks.LanguageId = 0
                        End If
                        objScrutRemarks.Save()

                    End If

                    RadAjaxManager1.ResponseScripts.Add("clkWindowclose()")

                Case Else


            End Select


        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    Private Sub CloseWindowWithParentRelaod(ByVal pobjPage As Page)
        Dim strMessage As String = "<script language=javascript>"

        strMessage += vbNewLine & "parent.window.location.reload();" & vbNewLine
        strMessage += vbNewLine & "window.close();" & vbNewLine & "</script>"
        strMessage += vbNewLine & "</script>"
        pobjPage.RegisterStartupScript("End", strMessage)
    End Sub


    Public Function StripTags(ByVal html As String) As String
        Return Regex.Replace(html, "<.*?>", " ")
    End Function
End Class
