Imports BPAMS.Common.fnCommon
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Web
<ToolboxItem(False)> _
<System.Web.Services.WebService(Namespace:="TreeGrid")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
Public Class AttachFile
    Inherits System.Web.Services.WebService

#Region "Web Methods"
    ''' <summary>
    ''' Picks the source by sDwgType. Exact lowercase "structural" loads record attachments, and
    ''' "notesheet" or "DWGPDF" in any case loads record attachments with iCondID passed along.
    ''' Anything else loads approved drawings, unless iResubmit is 1. For example, "Structural"
    ''' fails the case-sensitive first test and ends in the approved-drawing branch. When no branch
    ''' loads data, the table stays the empty one created here, so the reply is a grid with an empty
    ''' B element, not the blank grid.
    ''' </summary>
    <WebMethod(True)> _
    Public Function GetFileName(ByVal MessageID As String, ByVal Extension As String, ByVal iResubmit As Integer, ByVal sDwgType As String, ByVal sRecordType As String, ByVal sRecordSubType As String, ByVal iCondID As String) As String
        Dim objExpert As New HRMS.Expert, dtDrawingDet As New System.Data.DataTable
        Dim IFileType As String = Extension
        Try
            ' MessageID is a string compared numerically; text that cannot convert raises an
            ' exception, which the Catch turns into the blank grid.
            If MessageID > 0 Then
                If sDwgType = "structural" Then    '---- When it is called from structural part
                    Dim ObjRecAttachments As New CSWorkFlow.Record_Attachments

                    ' Passes 0 as the ninth argument and leaves the optional ones in between at
                    ' their defaults; only the first table of the returned DataSet is used.
                    dtDrawingDet = ObjRecAttachments.GetRecordAttachment(MessageID, sRecordType, sRecordSubType, , , , , , 0).Tables(0)
                ElseIf LCase(sDwgType) = "notesheet" Or UCase(sDwgType) = "DWGPDF" Then    '---- When it is called from fees structure tab
                    Dim ObjRecAttachments As New CSWorkFlow.Record_Attachments
                    dtDrawingDet = ObjRecAttachments.GetRecordAttachment(MessageID, sRecordType, sRecordSubType, iCondID).Tables(0)
                Else
                    If iResubmit <> 1 Then
                        ' Passes the requested extension to the approved-drawing lookup when one
                        ' is given; Nothing or an empty string sends an empty string instead.
                        If Not IFileType Is Nothing And IFileType <> "" Then
                            dtDrawingDet = CSMsgFLow.VMsgDocument.GetApprovedDrawing(MessageID, , , , , IFileType).Tables(0)
                        Else
                            dtDrawingDet = CSMsgFLow.VMsgDocument.GetApprovedDrawing(MessageID, , , , , "").Tables(0)
                        End If
                    End If
                End If
            End If
            Dim dr As DataRow
            Dim objDom As System.Xml.XmlDocument = New System.Xml.XmlDocument
            Dim objRoot, objHead, oTD, objBody As XmlElement
            objRoot = objDom.CreateElement("Grid")
            objDom.AppendChild(objRoot)
            ' The key element is appended before Body, so it is the first child of Grid.
            objRoot.AppendChild(ServiceCommonFunctions.GetTGKey(objDom))
            objBody = objDom.CreateElement("Body")
            objRoot.AppendChild(objBody)
            objHead = objDom.CreateElement("B")
            objBody.AppendChild(objHead)
            Dim docCount As Integer = dtDrawingDet.Rows.Count

            ' Zero rows leave B empty, which still yields a complete grid document.
            If docCount > 0 Then
                For Each dr In dtDrawingDet.Rows
                    oTD = objDom.CreateElement("I")
                    oTD.SetAttribute("AttachID", dr("AttachID").ToString)
                    oTD.SetAttribute("AttachedFileName", dr("AttachedFileName").ToString)
                    ' AON holds the AttachedOn value as returned by convertdate.
                    oTD.SetAttribute("AON", convertdate(dr("AttachedOn")).ToString)
                    ' Path comes from the Attachment column here, while GetNTFile reads
                    ' AttachmentPath; each name must match the columns returned by the lookup that
                    ' method calls.
                    oTD.SetAttribute("Path", dr("Attachment").ToString)
                    oTD.SetAttribute("Download", "Download")
                    oTD.SetAttribute("DownloadClass", "TGridColumn")
                    oTD.SetAttribute("Remove", "Remove")
                    oTD.SetAttribute("RemoveClass", "TGridColumn")
                    ' MD is set to 0 on every row.
                    oTD.SetAttribute("MD", "0")
                    objHead.AppendChild(oTD)
                Next
            End If
            Return objDom.InnerXml

        Catch ex As Exception
            ' Any failure, including a row missing one of the columns read above, returns the
            ' blank grid and discards the exception.
            Return ServiceCommonFunctions.GetTGBlank()
        End Try
    End Function
    ''' <summary>
    ''' Has no declared return type, so it returns Object, holding one of the XML strings built
    ''' below. A StopRemoveOnResubmitDoc setting of 1 adds a trailing 0 argument to the attachment
    ''' lookup; Val turns a non-numeric setting into 0, which takes the shorter call.
    ''' </summary>
    <WebMethod(True)> _
    Public Function GetNTFile(ByVal ProposalID As Integer, ByVal DocumentId As Integer, ByVal DocumentType As Integer)
        Try
            If ProposalID > 0 Then


                Dim iStopRemoveOnResubmitDoc As Integer = Val(seConfigBPAMS.Config_Session.GetConfigValue("StopRemoveOnResubmitDoc"))


                Dim objDocAttachment As New RALNETEC.BPAMS.NT_DocumentAttachment, dtDrawingDet As New System.Data.DataTable


                If iStopRemoveOnResubmitDoc = 1 Then
                    dtDrawingDet = objDocAttachment.GetAttachmentDetails(ProposalID, DocumentId, DocumentType, 0).Tables(0)
                Else
                    dtDrawingDet = objDocAttachment.GetAttachmentDetails(ProposalID, DocumentId, DocumentType).Tables(0)
                End If

                Dim dr As DataRow

                Dim objDom As System.Xml.XmlDocument = New System.Xml.XmlDocument
                Dim objRoot, objHead, oTD, objBody As XmlElement
                objRoot = objDom.CreateElement("Grid")
                objDom.AppendChild(objRoot)
                objRoot.AppendChild(ServiceCommonFunctions.GetTGKey(objDom))
                objBody = objDom.CreateElement("Body")
                objRoot.AppendChild(objBody)
                objHead = objDom.CreateElement("B")
                objBody.AppendChild(objHead)

                If dtDrawingDet.Rows.Count > 0 Then
                    For Each dr In dtDrawingDet.Rows
                        oTD = objDom.CreateElement("I")
                        oTD.SetAttribute("AttachID", dr("AttachID").ToString)
                        oTD.SetAttribute("AttachedFileName", dr("AttachedFileName").ToString)
                        oTD.SetAttribute("Path", dr("AttachmentPath").ToString)
                        oTD.SetAttribute("Download", "Download")
                        oTD.SetAttribute("DownloadClass", "TGridColumn")
                        oTD.SetAttribute("Remove", "Remove")
                        oTD.SetAttribute("RemoveClass", "TGridColumn")
                        ' SC is the numeric value of the Status column; Val reads its leading
                        ' digits, so "3" becomes 3.
                        oTD.SetAttribute("SC", Val(dr("Status")))
                        oTD.SetAttribute("AON", convertdate(dr("AttachedOn")).ToString)
                        objHead.AppendChild(oTD)
                    Next
                End If
                Return objDom.InnerXml

            End If
            ' A ProposalID of zero or less skips the lookup and returns the blank grid.
            Return ServiceCommonFunctions.GetTGBlank()

        Catch ex As Exception
            Return ServiceCommonFunctions.GetTGBlank()
        End Try

    End Function
    ''' <summary>
    ''' Unlike the other two methods, this one is declared without session support. ProposalID must
    ''' be positive even though it is not passed to the lookup when lsForBRAVELIN is "1"; any other
    ''' value passes it as the fifth argument.
    ''' </summary>
    <WebMethod()> _
    Public Function GetRecordAttachment(ByVal ProposalID As Integer, ByVal DocumentId As Integer, ByVal iRecordType As Integer, ByVal iRecordSubType As Integer, ByVal lsForBRAVELIN As String)
        Try
            If ProposalID > 0 Then


                Dim ObjRecAttachments As New CSWorkFlow.Record_Attachments, dtDrawingDet As New System.Data.DataTable

                If lsForBRAVELIN = "1" Then

                    dtDrawingDet = ObjRecAttachments.GetRecordAttachment(DocumentId, iRecordType, iRecordSubType).Tables(0)
                Else
                    dtDrawingDet = ObjRecAttachments.GetRecordAttachment(DocumentId, iRecordType, iRecordSubType, , ProposalID).Tables(0)

                End If

                Dim dr As DataRow

                Dim objDom As System.Xml.XmlDocument = New System.Xml.XmlDocument
                Dim objRoot, objHead, oTD, objBody As XmlElement
                objRoot = objDom.CreateElement("Grid")
                objDom.AppendChild(objRoot)
                objRoot.AppendChild(ServiceCommonFunctions.GetTGKey(objDom))
                objBody = objDom.CreateElement("Body")
                objRoot.AppendChild(objBody)
                objHead = objDom.CreateElement("B")
                objBody.AppendChild(objHead)

                If dtDrawingDet.Rows.Count > 0 Then
                    For Each dr In dtDrawingDet.Rows
                        oTD = objDom.CreateElement("I")
                        oTD.SetAttribute("AttachID", dr("AttachID").ToString)
                        oTD.SetAttribute("AttachedFileName", dr("AttachedFileName").ToString)
                        oTD.SetAttribute("Path", dr("Attachment").ToString)
                        oTD.SetAttribute("Download", "Download")
                        oTD.SetAttribute("DownloadClass", "TGridColumn")
                        oTD.SetAttribute("Remove", "Remove")
                        oTD.SetAttribute("RemoveClass", "TGridColumn")
                        oTD.SetAttribute("MD", "0")
                        objHead.AppendChild(oTD)
                    Next
                End If
                Return objDom.InnerXml

            End If
            Return ServiceCommonFunctions.GetTGBlank()

        Catch ex As Exception
            Return ServiceCommonFunctions.GetTGBlank()
        End Try

    End Function

#End Region

End Class
