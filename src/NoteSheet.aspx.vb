Option Strict Off
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class NoteSheet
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
    Public ReadOnly Property isMultiLang() As Integer
        Get
            Return CInt(Request.QueryString("isMultiLang"))
        End Get
    End Property

#End Region

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Call seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
        seTB.AccessRight = seConfigBPAMS.Config_Session.AccessRights

        '' set this for mapping the tool bar image paths
        seTB.ImagePath = seConfigBPAMS.Config_Session.ImagePath & "icons"

        If Not IsPostBack Then
            hidisMultiLang.Value = isMultiLang
            If ival = 1 Then
                getRemarks()
            End If
        End If
    End Sub

    Private Sub AddFonts()
        radEdNoteSheet.FontNames.Add("Verdana")
        radEdNoteSheet.FontNames.Add("Kruti Dev 010")
    End Sub

    Private Sub getRemarks()
        hidFlowID.Value = iNoteID
        Dim objSR As New RALNETEC.BPAMS.B_ScrutinyRemarks
        objSR.GetMyDetail(iNoteID)

        radEdNoteSheet.FontNames.Clear()
        If isMultiLang = 1 Then
            If objSR.LanguageId = 0 Then
                RdoLangaugeCheck.SelectedValue = "1"
                txtRemarks.CssClass = "smallfont"
            Else
                RdoLangaugeCheck.SelectedValue = "2"

                txtRemarks.CssClass = "textLangshreeDev"

            End If
            txtRemarks.Text = objSR.Description
        Else
            radEdNoteSheet.Html = objSR.Description

        End If


    End Sub


    Protected Sub SavePrint_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim _ObjAttachFiles As New CSMsgFLow.VMsgDocument
        Dim arFlowDetailIDs As New ArrayList
        Dim objAttach As New CSMsgFLow.Attachment
        Dim iAttachType As Integer = 4

        Dim objScrutRemarks As New RALNETEC.BPAMS.B_ScrutinyRemarks
        ' The multi-language sheet takes its remark in txtRemarks, the other in the editor.
        If Trim(If(isMultiLang = 1, txtRemarks.Text, radEdNoteSheet.Text)) = "" Then
            RadAjaxManager1.Alert("Please Input Remark.")
            Exit Sub
        End If
        ' Emptiness is judged on the editor's Text but length on its Html, so markup counts toward
        ' the 3990 limit in editor mode; in multi-language mode both checks use the same text box
        ' string.
        If If(isMultiLang = 1, txtRemarks.Text, radEdNoteSheet.Html).Length > 3990 Then
            RadAjaxManager1.Alert("You are not allowed to enter more than 3990 Characters.")
            Exit Sub
        End If

        If ival = 1 Then
            ' Editing loads the record first, so fields not set here keep their stored values.
            ' iLangid stays -1 in editor mode and becomes 0 or 1 from the radio in multi-language
            ' mode, with the same mapping getRemarks uses.
            objScrutRemarks.GetMyDetail(iNoteID)

            Dim iLangid As Integer = -1
            If isMultiLang = 1 Then
                objScrutRemarks.Remarks = txtRemarks.Text
                objScrutRemarks.Description = txtRemarks.Text

                If RdoLangaugeCheck.SelectedValue = "1" Then
                    iLangid = 0


                Else
                    iLangid = 1

                End If
            Else
                ' Remarks gets the editor's plain Text and Description its Html, and getRemarks
                ' later loads that Html back into the editor.
                objScrutRemarks.Remarks = radEdNoteSheet.Text
                objScrutRemarks.Description = radEdNoteSheet.Html

            End If
            objScrutRemarks.UpdateById(iNoteID, iLangid)
        Else
            ' A new remark is attached to the proposal given by iID, dated now, and tied to the
            ' department id held in session.
            objScrutRemarks.ProposalId = MessageId




            If isMultiLang = 1 Then
                objScrutRemarks.Remarks = txtRemarks.Text
                objScrutRemarks.Description = txtRemarks.Text
            Else
                objScrutRemarks.Remarks = radEdNoteSheet.Text
                objScrutRemarks.Description = radEdNoteSheet.Html

            End If


            objScrutRemarks.RemarksDate = Now
            objScrutRemarks.NoType = RALNETEC.BPAMS.clsEnums.enRemarksType.Scrutiny
            objScrutRemarks.AuthorityId = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.enDepartmentID)
            ' The language comes from the radio in both modes: only "1" gives 0, and any other
            ' value, including no selection, gives 1.
            If RdoLangaugeCheck.SelectedValue = "1" Then
                objScrutRemarks.LanguageId = 0


            Else
                objScrutRemarks.LanguageId = 1

            End If
            objScrutRemarks.Save()
        End If
        ' The reload-and-close script is reached only after a save, because the validation exits
        ' above return before it.
        CloseWindowWithParentRelaod(Page)
    End Sub
    ''' <summary>
    ''' Emits a startup script that reloads the opener window and then closes this one. The key
    ''' "End" means the page registers it only once.
    ''' </summary>
    Private Sub CloseWindowWithParentRelaod(ByVal pobjPage As Page)
        Dim strMessage As String = "<script language=javascript>"
        strMessage += vbNewLine & "window.opener.location.reload();" & vbNewLine
        strMessage += vbNewLine & "window.close();" & vbNewLine & "</script>"
        strMessage += vbNewLine & "</script>"
        pobjPage.RegisterStartupScript("End", strMessage)
    End Sub

    ''' <summary>
    ''' Only the text box style changes, using the same value-to-class mapping as getRemarks; the
    ''' typed text is left as it is.
    ''' </summary>
    Protected Sub RdoLangaugeCheck_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RdoLangaugeCheck.SelectedIndexChanged
        If RdoLangaugeCheck.SelectedValue = "1" Then
            txtRemarks.CssClass = "smallfont"
        Else
            txtRemarks.CssClass = "textLangshreeDev"
        End If
    End Sub
End Class
