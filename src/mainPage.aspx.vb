' Clears challan-related session keys on every request. On first load only, it looks up a document
' id for the proposal named in the query string. It then points the src of IfBasic at the challan
' page with that id, may hide trNote by config, and sets hidChallanPath. A failed lookup is
' rethrown through Page_Load, so neither the frame nor the hidden path is set in that case.
Imports BPAMS.Common.BPAMSCommon
Imports System.Collections.Generic
Imports System.Web
Imports RALNETEC.Utilities
Imports System.Drawing
Imports RALNETEC.BPAMS
Imports RALNETEC.web
Imports RALNETEC.Utilities.File
Imports seConfigBPAMS
Imports seConfigBPAMS.Web

Public Class mainPage
    Inherits System.Web.UI.Page

#Region "Properties"
    ''' <summary>
    ''' Each integer property runs CInt on every read, so query text that cannot be read as a number
    ''' throws.
    ''' </summary>
    Public ReadOnly Property MessageId() As Integer
        Get
            Return CInt(Request.QueryString("iMsgID"))
        End Get
    End Property

    Public ReadOnly Property ProposalID() As Integer
        Get
            Return CInt(Request.QueryString("iID"))
        End Get
    End Property
    Public ReadOnly Property ChallanID() As Integer
        Get
            Return CInt(Request.QueryString("iChallanID"))
        End Get
    End Property
    Public ReadOnly Property iVal() As Integer
        Get
            Return CInt(Request.QueryString("iVal"))
        End Get
    End Property
#End Region

#Region "PageLoad"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Any exception ends the load and is passed on, and every step after the failing one is skipped.
        Try

            Config.IniPage(Page, "")
            ' Runs before the IsPostBack check, so the session keys are also cleared on each
            ' postback.
            clearSessionValue()

            If Not IsPostBack Then
                FillProposalData()

                Dim strChallanPath As String = Trim(getClientPath("mainPage.aspx", FileTypeID.MST_Challan, eDirection.Up))
                ' An empty path, or no in any letter case, falls back to Challan.aspx.
                If (strChallanPath <> String.Empty) And (LCase(strChallanPath) <> "no") Then
                    hidChallanPath.Value = strChallanPath
                Else
                    hidChallanPath.Value = "Challan.aspx"
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "FillProposalData"
    Private Sub FillProposalData()
        Dim iProposalAppAId As Integer
        Try
            ' A blank setting takes the same appendix lookup as any value other than NEW. The NEW
            ' test trims and upper-cases, so ' new ' also matches.
            If Config_Session.GetConfigValue("DataBaseUsed") <> "" Then
                If (Trim(UCase(Config_Session.GetConfigValue("DataBaseUsed"))) = "NEW") Then
                    Dim objProP As New B_ProjectDetails
                    objProP.GetDetailById(B_ProjectDetails.enGetByID.CalreraProposal_APPROVED, ProposalID, "TCDataSource")
                    If Not objProP Is Nothing Then
                        iProposalAppAId = objProP.DocId
                    End If
                Else
                    Dim objProPAA As New ProposalAppendixA
                    objProPAA.getCALRERAProposalAppendixA(ProposalAppendixA.enumGetProposalAppendixA.GetProposalAppendixA_BYPROPOSALID, ProposalID)
                    If Not objProPAA Is Nothing Then
                        iProposalAppAId = CInt(objProPAA.DocID)
                    End If
                End If
            Else
                Dim objProPAA As New ProposalAppendixA
                objProPAA.getCALRERAProposalAppendixA(ProposalAppendixA.enumGetProposalAppendixA.GetProposalAppendixA_BYPROPOSALID, ProposalID)
                If Not objProPAA Is Nothing Then
                    iProposalAppAId = CInt(objProPAA.DocID)
                End If
            End If
        Catch ex As Exception
            ' Lookup failures are passed on here, so the src attribute and the remaining
            ' first-load steps are skipped.
            Throw
        End Try


        Try
            ' Any src from markup is removed first. An error in this step is ignored.
            IfBasic.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        Dim strchallanundrtakingUrl As String
        ' The document id stays 0 when the lookup finds nothing, and the frame URL is
        ' still built. For example, document 57 and proposal 12 give the path followed by
        ' ?MessageId=57&iProposalID=12&sParam=ChallanInfo.
        strchallanundrtakingUrl = getClientPath("mainPage.aspx", FileTypeID.MST_Challan, eDirection.Down) & "?MessageId=" & iProposalAppAId & "&iProposalID=" & ProposalID & "&sParam=ChallanInfo"

        IfBasic.Attributes.Add("src", strchallanundrtakingUrl)
        ' trNote is hidden only when the setting is exactly True, with that case and no extra
        ' spaces. Any other value leaves it as in markup.
        If Not Config_Session.GetConfigValue("RemoveSanctionLblChallan") Is Nothing Then
            If Config_Session.GetConfigValue("RemoveSanctionLblChallan") = "True" Then
                trNote.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the challanid, plotid and objchallanNo entries from session. Removing a key that is
    ''' not present does nothing.
    ''' </summary>
    Private Sub clearSessionValue()

        Session.Remove("challanid")
        Session.Remove("plotid")
        Session.Remove("objchallanNo")

    End Sub
#End Region
End Class
