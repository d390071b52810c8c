Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Web
Imports System.Runtime.InteropServices
<ToolboxItem(False)> _
<System.Web.Services.WebService(Namespace:="TreeGrid")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
Public Class AutoDCR
    Inherits System.Web.Services.WebService

#Region "Common Methods"

    <WebMethod(True)> _
Public Function GetAutoDCRDetails(ByVal MessageID As String, ByVal iProposalID As String, ByVal DwgSubStatus As Integer, ByVal noChkExtention As Integer) As String
        Dim objCSM As New CSMsgFLow.VMsgDocument

        Dim objExpert As New HRMS.Expert, dtAutoDcrDetails As New System.Data.DataTable
        Dim iCount As Integer = 0
        ' A positive noChkExtention passes no extension filter; zero or less restricts the lookup
        ' to ".DWG".
        If Val(noChkExtention) > 0 Then
            dtAutoDcrDetails = CSMsgFLow.VMsgDocument.GetApprovedDrawing(MessageID, , 0, "AttachedOn", False).Tables(0)
        Else
            dtAutoDcrDetails = CSMsgFLow.VMsgDocument.GetApprovedDrawing(MessageID, , 0, "AttachedOn", False, ".DWG").Tables(0)
        End If
        Dim rowno As Integer
        Dim objDom As System.Xml.XmlDocument = New System.Xml.XmlDocument
        Dim objRoot, objBody, objHead, oTD As XmlElement
        objRoot = objDom.CreateElement("Grid")
        objDom.AppendChild(objRoot)
        objRoot.AppendChild(ServiceCommonFunctions.GetTGKey(objDom))
        objBody = objDom.CreateElement("Body")
        objRoot.AppendChild(objBody)
        objHead = objDom.CreateElement("B")
        objBody.AppendChild(objHead)

        Dim i As Integer
        If dtAutoDcrDetails.Rows.Count > 0 Then
            rowno = dtAutoDcrDetails.Rows.Count
            For i = 0 To rowno - 1
                Dim intOrderNo As Long
                intOrderNo = i

                oTD = objDom.CreateElement("I")

                ' Every row starts with the text icon; the block below can replace it with the
                ' check icon.
                oTD.SetAttribute("Image1", "|/BPAMS.Common/images/icons/txt.gif|15|15|0|0|||")
                oTD.SetAttribute("AttachFileName", CType(dtAutoDcrDetails.Rows(i).Item("AttachedFileName"), String))
                oTD.SetAttribute("AttachFileNameClass", "TGridColumn")
                oTD.SetAttribute("AddedBy", "Added By")
                oTD.SetAttribute("C", ":")
                ' AttachedBy must convert to Integer. Each row costs one GetExpertByID call, whose
                ' result replaces objExpert.
                Dim uploadBy As Integer = CType(dtAutoDcrDetails.Rows(i).Item("AttachedBy"), Integer)
                objExpert = objExpert.GetExpertByID(uploadBy)
                ' Dollar signs in the stored name are shown as spaces.
                oTD.SetAttribute("EngineerName", Replace(objExpert.Name, "$", " "))
                oTD.SetAttribute("GetDate", "Date")
                oTD.SetAttribute("C1", ":")
                oTD.SetAttribute("AttachedON", ServiceCommonFunctions.FormatDateDDMMMMYYYY(CType(dtAutoDcrDetails.Rows(i).Item("AttachedOn"), String)))
                oTD.SetAttribute("AttachedmentPath", CType(dtAutoDcrDetails.Rows(i).Item("Attachment"), String))
                oTD.SetAttribute("AttachID", CType(dtAutoDcrDetails.Rows(i).Item("AttachID"), String))
                ' FolderNameCursor is always written, empty by default, and becomes Pointer only
                ' together with the folder attributes when FolderName is not blank.
                oTD.SetAttribute("FolderNameCursor", "")
                If Not dtAutoDcrDetails.Rows(i).Item("FolderName").ToString.Trim = "" Then

                    oTD.SetAttribute("folderName", "Reports")
                    oTD.SetAttribute("folderName1", dtAutoDcrDetails.Rows(i).Item("FolderName").ToString)
                    oTD.SetAttribute("folderNameClass", "TGridColumn")
                    oTD.SetAttribute("FolderNameCursor", "Pointer")
                End If

                ' iCount is set once the check icon is used, so at most one row gets it. Since
                ' DwgSubStatus is fixed for the call, that row is the first: status 7 with three
                ' rows marks row 0 only, while status 6 marks none.
                If iCount = 0 Then
                    If DwgSubStatus = 5 Or DwgSubStatus = 7 Or DwgSubStatus = 8 Or DwgSubStatus = 14 Then
                        iCount = 1
                        oTD.SetAttribute("Image1", "|/BPAMS.Common/images/icons/check.gif|13|10|0|0|||")
                    End If
                End If
                objHead.AppendChild(oTD)

            Next

        End If
        Return objDom.InnerXml

    End Function
#End Region

End Class
