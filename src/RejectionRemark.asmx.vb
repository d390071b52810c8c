Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Data
Imports RALNETEC.BPAMS
Imports System.Xml

''' <summary>
''' Web service in the "TreeGrid" namespace that turns a proposal's status history into TreeGrid
''' XML, one row per history entry, for a rejection and resubmission remarks grid.
''' </summary>
<System.Web.Services.WebService(Namespace:="TreeGrid")> _
<ToolboxItem(False)> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
Public Class RejectionRemark
    Inherits System.Web.Services.WebService
    <WebMethod(EnableSession:=True)> _
    Public Function GetRejectionRemarkDetails(ByVal sProposalID As Integer) As String
        Dim dtStatusHistory As New DataTable
        Dim objBP_Proposal_StatusHistory As New BP_Proposal_StatusHistory
        ' Both enum arguments are ALL, so history rows of every event type and process type are
        ' requested. Only the first table of the returned set is read.
        dtStatusHistory = objBP_Proposal_StatusHistory.GetProposalStatusHistory(sProposalID, 0, "", "", "", BP_Proposal_StatusHistory.enEventType.ALL, BP_Proposal_StatusHistory.enProcessType.ALL, "ID", False).Tables(0)

        Dim xmlDOM As New XmlDocument
        Dim elmCell As XmlElement
        Dim elmHead As XmlElement
        Dim elmGrid As XmlElement
        Dim elmr As XmlElement

        ' Nesting is Grid, then Cfg and Body, then B. Row elements must hang under B, so the Cfg
        ' key is added before Body.
        elmGrid = xmlDOM.CreateElement("Grid")
        xmlDOM.AppendChild(elmGrid)
        elmGrid.AppendChild(ServiceCommonFunctions.GetTGKey(xmlDOM))

        elmHead = xmlDOM.CreateElement("Body")
        elmGrid.AppendChild(elmHead)

        elmCell = xmlDOM.CreateElement("B")
        elmHead.AppendChild(elmCell)

      
        Dim iTotalRows As Integer
        iTotalRows = dtStatusHistory.Rows.Count + 1
        Dim iRow As Integer
        ' When the history is empty, B stays empty and the grid is returned with no rows.
        If dtStatusHistory.Rows.Count > 0 Then
            For iRow = 0 To dtStatusHistory.Rows.Count - 1
                elmr = xmlDOM.CreateElement("I")
                ' Every "$" in the name becomes a space, so "A$B" is shown as "A B".
                elmr.SetAttribute("RejectResubmitBy", dtStatusHistory.Rows(iRow)("Name").ToString.Replace("$", " "))
                ' A drawing remark is shown only when its trimmed text is non-blank and the row's
                ' GroupId is non-zero. Otherwise the cell gets "-". For example, DwgRemarks "See
                ' plan" with GroupId 0 still yields "-", because the later assignment overwrites
                ' the first.
                If Trim(CType(dtStatusHistory.Rows(iRow)("DwgRemarks"), String)) <> String.Empty Then
                    elmr.SetAttribute("DrawingRejectionRemarks", CType(dtStatusHistory.Rows(iRow)("DwgRemarks"), String))
                    If Val(dtStatusHistory.Rows(iRow)("GroupId")) = 0 Then
                        elmr.SetAttribute("DrawingRejectionRemarks", "-")
                    End If
                Else
                    elmr.SetAttribute("DrawingRejectionRemarks", "-")
                End If

                ' EventType is compared as a number with the enum's Accepted, Rejection and
                ' Resubmission values. Any other code shows "-".
                If Val(dtStatusHistory.Rows(iRow)("EventType")) = BP_Proposal_StatusHistory.enEventType.Accepted Then
                    elmr.SetAttribute("EventExecuted", "Accepted")
                ElseIf Val(dtStatusHistory.Rows(iRow)("EventType")) = BP_Proposal_StatusHistory.enEventType.Rejection Then
                    elmr.SetAttribute("EventExecuted", "Rejected")
                    ' A non-blank configured label replaces the default "Rejected" text, and it is
                    ' stored trimmed.
                    If Not (Trim(seConfigBPAMS.Config_Session.GetConfigValue("LblNameForRejectionActiveParticiple")) = "") Then
                        elmr.SetAttribute("EventExecuted", Trim(seConfigBPAMS.Config_Session.GetConfigValue("LblNameForRejectionActiveParticiple")))
                    End If
                ElseIf Val(dtStatusHistory.Rows(iRow)("EventType")) = BP_Proposal_StatusHistory.enEventType.Resubmission Then
                    elmr.SetAttribute("EventExecuted", "Resubmitted")
                Else
                    elmr.SetAttribute("EventExecuted", "-")
                End If
                ' The date uses a 12-hour clock with an AM/PM designator, for example "07/03/…
                ' 02:15 PM" style output with day first.
                elmr.SetAttribute("EventDate", Format(dtStatusHistory.Rows(iRow)("RejectionDate"), "dd/MM/yyyy hh:mm tt"))
                ' Document remarks follow the same blank and GroupId rule as drawing remarks. The
                ' attribute name "DocumentRejectionRemarkse" must match the grid column that reads
                ' it.
                If Trim(CType(dtStatusHistory.Rows(iRow)("DocRemarks"), String)) <> String.Empty Then
                    elmr.SetAttribute("DocumentRejectionRemarkse", CType(dtStatusHistory.Rows(iRow)("DocRemarks"), String))
                    If Val(dtStatusHistory.Rows(iRow)("GroupId")) = 0 Then
                        elmr.SetAttribute("DocumentRejectionRemarkse", "-")
                    End If
                Else
                    elmr.SetAttribute("DocumentRejectionRemarkse", "-")
                End If
                ' Site-visit remarks use the same blank and GroupId rule.
                If Trim(CType(dtStatusHistory.Rows(iRow)("SiteVisitRemarks"), String)) <> String.Empty Then
                    elmr.SetAttribute("SiteVisitRejectionRemarks", CType(dtStatusHistory.Rows(iRow)("SiteVisitRemarks"), String))
                    If Val(dtStatusHistory.Rows(iRow)("GroupId")) = 0 Then
                        elmr.SetAttribute("SiteVisitRejectionRemarks", "-")
                    End If
                Else
                    elmr.SetAttribute("SiteVisitRejectionRemarks", "-")
                End If
                ' OtherRemarks is copied as is, with no blank check and no GroupId rule, so an
                ' empty value stays empty instead of "-".
                elmr.SetAttribute("OtherRemarks", CType(dtStatusHistory.Rows(iRow)("OtherRemarks"), String))
                elmCell.AppendChild(elmr)
            Next
        End If
        ' InnerXml gives the markup without an XML declaration.
        Return xmlDOM.InnerXml
    End Function
    ''' <summary>
    ''' Maps a drawing status code to display text. Each case compares the input with an enum member
    ''' converted to String. NotAttached, NotInFormat, ConvertedToPDF, ScrutinyCannotDone,
    ''' FailedInRules and Rejected get labels, and every other value, including unmatched input,
    ''' becomes "-".
    ''' </summary>
    Private Function Drawingstatusvalue(ByVal sDrawingStatus As String) As String
        Select Case sDrawingStatus
            Case CType(BP_Scrutiny.enDrawingStatus.NotAttached, String)
                sDrawingStatus = "Not Attached"

            Case CType(BP_Scrutiny.enDrawingStatus.ConversionCompleted, String)
                sDrawingStatus = "-"

            Case CType(BP_Scrutiny.enDrawingStatus.Accepted, String)
                sDrawingStatus = "-"

            Case CType(BP_Scrutiny.enDrawingStatus.NotInFormat, String)
                sDrawingStatus = "Not In Format"

            Case CType(BP_Scrutiny.enDrawingStatus.PassedInDrawingFormat, String)
                sDrawingStatus = "-"

            Case CType(BP_Scrutiny.enDrawingStatus.PassedInRules, String)
                sDrawingStatus = "-"

            Case CType(BP_Scrutiny.enDrawingStatus.Rejected, String)
                sDrawingStatus = "Rejected"

            Case CType(BP_Scrutiny.enDrawingStatus.Resubmited, String)
                sDrawingStatus = "-"

            Case CType(BP_Scrutiny.enDrawingStatus.Scrutinized, String)
                sDrawingStatus = "-"

            Case CType(BP_Scrutiny.enDrawingStatus.ConvertedToPDF, String)
                sDrawingStatus = "Conversion Cannot Done"

            Case CType(BP_Scrutiny.enDrawingStatus.ScrutinyCannotDone, String)
                sDrawingStatus = "Scrutiny Cannot Done"

            Case CType(BP_Scrutiny.enDrawingStatus.Completed, String)
                sDrawingStatus = "-"

            Case CType(BP_Scrutiny.enDrawingStatus.FailedInRules, String)
                sDrawingStatus = "Failed In Rules"

            Case CType(BP_Scrutiny.enDrawingStatus.CutSigned, String)
                sDrawingStatus = "-"

            Case Else
                sDrawingStatus = "-"

        End Select
        Return sDrawingStatus
    End Function
    ''' <summary>
    ''' Maps a document status to display text. Only DocumentNotReceive and DocumentNotValid produce
    ''' labels, and everything else returns "-".
    ''' </summary>
    Private Function DocStatus(ByVal sDocStatus As String) As String
        Select Case sDocStatus
            Case CType(BP_Scrutiny.enDocumentStatus.DocumentNotReceive, String)
                sDocStatus = "Document Not Receive"

            Case CType(BP_Scrutiny.enDocumentStatus.DocumentReceived, String)
                sDocStatus = "-"

            Case CType(BP_Scrutiny.enDocumentStatus.DocumentNotValid, String)
                sDocStatus = "Document Not Valid"

            Case CType(BP_Scrutiny.enDocumentStatus.DocumentAccepted, String)
                sDocStatus = "-"

            Case Else
                sDocStatus = "-"
        End Select
        Return sDocStatus
    End Function
    ''' <summary>
    ''' Maps a site status to display text. Only SitevisitDone yields "Rejected", and every other
    ''' value returns "-".
    ''' </summary>
    Private Function SiteStatus(ByVal sSiteStatus As String) As String
        Select Case sSiteStatus
            Case CType(BP_Proposal_Workflow.enSiteStatus.SitevisitNotDone, String)
                sSiteStatus = "-"

            Case CType(BP_Proposal_Workflow.enSiteStatus.SitevisitDone, String)
                sSiteStatus = "Rejected"

            Case CType(BP_Proposal_Workflow.enSiteStatus.SiteAccepted, String)
                sSiteStatus = "-"

            Case Else
                sSiteStatus = "-"

        End Select
        Return sSiteStatus
    End Function


End Class
