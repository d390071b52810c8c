' Shows a proposal's challan page inside the IfBasic control and sets hidden fields for the
' client. The page takes its ids from the query string. On first load only, FillProposalData looks
' up a document id for ProposalID and builds the src URL from it. After that, Page_Load stores a
' config flag, usePage and a challan path. Postbacks repeat none of this work.
Imports BPAMS.Common.BPAMSCommon
Imports System.Collections.Generic
Imports System.Web
Imports RALNETEC.Utilities
Imports RALNETEC.BPAMS
Imports RALNETEC.Utilities.File
Imports seConfigBPAMS
Imports seConfigBPAMS.Web

Partial Public Class Model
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
    ''' <summary>
    ''' Gives an empty string rather than Nothing when the key is absent, so callers can Trim and
    ''' compare it directly.
    ''' </summary>
    Public ReadOnly Property usePage() As String
        Get
            If Request.QueryString("usePage") Is Nothing Then
                Return ""
            Else
                Return Request.QueryString("usePage")
            End If
        End Get
    End Property
    ''' <summary>
    ''' Unlike usePage, this returns Nothing when sType is absent.
    ''' </summary>
    Public ReadOnly Property Type() As String
        Get
            Return Request.QueryString("sType")
        End Get
    End Property
#End Region

#Region "PageLoad"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Any exception ends the load and is passed on to the caller, so the page does not
        ' render with hidden fields left at their markup values.
        Try
            Config.IniPage(Page, "")

            If Not IsPostBack Then
                FillProposalData()


                hidALLARELOrgCheck.Value = Trim(Config_Session.GetConfigValue("ALLARELOrgCheck"))
                ' hidUsePage keeps its markup value when usePage is blank or only spaces.
                If Trim(usePage) <> String.Empty Then
                    hidUsePage.Value = LCase(Trim(usePage))
                End If
                Dim strChallanPath As String = Trim(getClientPath("mainPage.aspx", FileTypeID.MST_Challan, eDirection.Up))
                ' An empty path, or no in any letter case, falls back to Ch_Tg.aspx.
                If (strChallanPath <> String.Empty) And (LCase(strChallanPath) <> "no") Then
                    hidChallanPath.Value = strChallanPath
                Else
                    hidChallanPath.Value = "Ch_Tg.aspx"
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

        End Try
        ' Any exception in the lookup is discarded and the id stays 0. The URL below is still
        ' built, so the frame opens with MessageId=0.
        Try
            ' Any src from markup is removed first, so only the URL built here is rendered. A
            ' failure here is ignored too.
            IfBasic.Attributes.Remove("src")
        Catch ex As Exception

        End Try
        Dim strchallanundrtakingUrl As String
        ' With document id 8 and proposal 30, the URL ends
        ' ?MessageId=8&iProposalID=30&sParam=ChallanInfo.
        strchallanundrtakingUrl = getClientPath("mainPage.aspx", FileTypeID.MST_Challan, eDirection.Down) & "?MessageId=" & iProposalAppAId & "&iProposalID=" & ProposalID & "&sParam=ChallanInfo"

        IfBasic.Attributes.Add("src", strchallanundrtakingUrl)
    End Sub

#End Region

End Class
