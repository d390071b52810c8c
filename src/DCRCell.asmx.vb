Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web.Script.Services
Imports System.Data
Imports System.Xml

Imports System.Drawing.Imaging
Imports seConfigBPAMS

<WebService(Namespace:="TreeGrid")> _
<WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
Public Class DCRCell
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Chooses between two sources for the rows. If the proposal's DwgRemark holds the "$#$"
    ''' marker, the rows are parsed from that stored string. Otherwise they come from the workflow
    ''' event history of the proposal's MsgID. Either way the client gets the same Grid/Body/B
    ''' layout.
    ''' </summary>
    <WebMethod()> _
    Public Function GetDCRCellDetails(ByVal ProposalID As String) As String
        Try
            Dim BPPS As New RALNETEC.BPAMS.BP_Proposal_Status
            BPPS.GetByProcessID(ProposalID, "TCDataSource")
            ' Only the marker decides the path. A DwgRemark without "$#$" falls through to the
            ' workflow history even if it has text.
            If BPPS.DwgRemark.Contains("$#$") Then
                Dim xmlDoc1 As New XmlDocument
                Dim root1 As XmlElement = xmlDoc1.CreateElement("Grid")
                xmlDoc1.AppendChild(root1)
                ' The key element from GetTGKey is added before Body so it precedes the rows in
                ' the grid document.
                root1.AppendChild(ServiceCommonFunctions.GetTGKey(xmlDoc1))
                Dim bodyElement1 As XmlElement = xmlDoc1.CreateElement("Body")
                root1.AppendChild(bodyElement1)
                Dim BElement1 As XmlElement = xmlDoc1.CreateElement("B")
                bodyElement1.AppendChild(BElement1)
                fillDCRRemarks(BPPS.DwgRemark, xmlDoc1, BElement1)
                Return xmlDoc1.InnerXml
            End If
            Dim xmlDoc As New XmlDocument
            Dim root As XmlElement = xmlDoc.CreateElement("Grid")
            xmlDoc.AppendChild(root)
            root.AppendChild(ServiceCommonFunctions.GetTGKey(xmlDoc))
            Dim bodyElement As XmlElement = xmlDoc.CreateElement("Body")
            root.AppendChild(bodyElement)
            Dim BElement As XmlElement = xmlDoc.CreateElement("B")
            bodyElement.AppendChild(BElement)
            Dim ds As New DataSet
            Dim wfd As New CSWorkFlow.VRecordFlow
            ' The numeric arguments are passed through unchanged; only the first table of the
            ' returned DataSet is read by fillDCRCellRemarks.
            ds = wfd.GetAllEvents(BPPS.MsgID, 0, 4, 0, 4, 5)
            fillDCRCellRemarks(ds, xmlDoc, BElement)
            Return xmlDoc.InnerXml
        Catch ex As Exception
            RALNETEC.DataAccess.clsFunctions.ErrorLog(Now, "BPAMS.Common", "DCRCell", "GetDCRCellDetails", ex.Message)
            Return ServiceCommonFunctions.GetTGBlank()
        End Try
    End Function
    Private Sub fillDCRCellRemarks(ByVal dsRecFlow As DataSet, ByRef resourceXml As XmlDocument, ByRef B As XmlElement)
        Dim alToUserName As New ArrayList
        If dsRecFlow IsNot Nothing Then

            If dsRecFlow.Tables(0).Rows.Count > 0 Then
                Dim sWorkFlow As String, date1 As String
                Dim sWorkFlow1 As String, sRemarks As String
                For Each drFlow As DataRow In dsRecFlow.Tables(0).Rows
                    sWorkFlow = drFlow("Name").ToString()
                    ' ScrutinyStatus may be a comma list; statusvalue keeps only its first entry.
                    sWorkFlow1 = statusvalue(drFlow("ScrutinyStatus").ToString())
                    sRemarks = (drFlow("Remarks").ToString())
                    date1 = fnCommon.convertdate(drFlow("ReceivedDate").ToString())
                    Dim ElementResource As XmlElement = resourceXml.CreateElement("I")
                    ElementResource.SetAttribute("Workflow", sWorkFlow)
                    ElementResource.SetAttribute("Workflow1", sWorkFlow1)
                    ElementResource.SetAttribute("Remark", sRemarks)
                    ElementResource.SetAttribute("WorkedDate", date1)
                    B.AppendChild(ElementResource)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Parses the stored remark string into rows. The string is a sequence of entries ending in
    ''' "&lt;br&gt;", each written as workflow$#$remark$:$date$($status$)$. For example
    ''' "S1$#$ok$:$T$($3$)$&lt;br&gt;" splits into two segments. Only the first is read, giving
    ''' Workflow=S1, Workflow1=ok, Remark=T and WorkedDate=3. The parsed pieces land in attributes
    ''' shifted one place from their own names.
    ''' </summary>
    Private Sub fillDCRRemarks(ByVal sDCRCellRemark As String, ByRef resourceXml As XmlDocument, ByRef B As XmlElement)
        Dim alToUserName As New ArrayList
        If Not Trim(sDCRCellRemark) = "" Then
            Dim aryRemarks() As String
            aryRemarks = Split(sDCRCellRemark, "<br>")
            If aryRemarks.Length > 0 Then
                ' The loop stops at Length - 2, so the segment after the last "<br>" is never
                ' read. A string with no "<br>" yields one segment and produces no rows.
                For iLoop As Integer = 0 To aryRemarks.Length - 2
                    Dim aryelement() As String, aryspltele() As String
                    Dim workflow As String
                    Dim remarks As String
                    Dim date1 As String

                    aryelement = Split(aryRemarks(iLoop).ToString, "$#$")
                    ' A segment missing any one of the "$#$", "$:$" or "$($" separators is skipped
                    ' whole rather than producing a partial row.
                    If aryelement.Length < 2 Then Continue For
                    workflow = aryelement(0).ToString
                    aryspltele = Split(aryelement(1).ToString, "$:$")
                    If aryspltele.Length < 2 Then Continue For
                    remarks = aryspltele(0).ToString
                    aryspltele = Split(aryspltele(1).ToString, "$($")
                    If aryspltele.Length < 2 Then Continue For
                    date1 = aryspltele(0).ToString
                    ' If "$)$" is absent, Split returns the whole remainder, so workflow1 takes
                    ' all text after "$($".
                    aryspltele = Split(aryspltele(1).ToString, "$)$")
                    Dim workflow1 As String = aryspltele(0).ToString

                    Dim ElementResource As XmlElement = resourceXml.CreateElement("I")
                    ElementResource.SetAttribute("Workflow", workflow)
                    ' A and C hold fixed separator text shown between the parsed columns.
                    ElementResource.SetAttribute("A", "->")
                    ElementResource.SetAttribute("Workflow1", remarks)
                    ElementResource.SetAttribute("C", ":")
                    ElementResource.SetAttribute("Remark", date1)
                    ElementResource.SetAttribute("WorkedDate", workflow1)

                    B.AppendChild(ElementResource)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Maps a numeric drawing status to display text using only the first comma-separated entry.
    ''' For example "4,2" gives "Scrutiny done". A blank first entry and any value outside 0 to 14
    ''' give "-".
    ''' </summary>
    Public Function statusvalue(ByVal sDrawingStatus As String)

        Dim astrSt() As String = sDrawingStatus.Split(",")
        sDrawingStatus = astrSt(0)
        If Trim(sDrawingStatus) = "" Then Return "-"
        Select Case sDrawingStatus
            Case 0
                sDrawingStatus = "Drawing not attached "
            Case 1
                sDrawingStatus = "Conversion pending"
            Case 2
                sDrawingStatus = "Scrutiny pending"
            Case 3
                sDrawingStatus = "Drawing not in format"
            Case 4
                sDrawingStatus = "Scrutiny done"
            Case 5
                sDrawingStatus = "Pass in rule"
            Case 6
                sDrawingStatus = "Rejected"
            Case 7
                sDrawingStatus = "Printing pending"
            Case 8
                sDrawingStatus = "Printing done"
            Case 9
                sDrawingStatus = "Conversion cannot be done"
            Case 10
                sDrawingStatus = "Scrutiny cannot be done"
            Case 11
                sDrawingStatus = "Drawing Verify"
            Case 12
                sDrawingStatus = "Fail in rule"
            Case 13
                sDrawingStatus = "Drawing Improper data given"
            Case 14
                sDrawingStatus = "Print Verify"
            Case Else
                sDrawingStatus = "-"
        End Select
        Return sDrawingStatus
    End Function

    ''' <summary>
    ''' Builds one grid row per discretion of the proposal. Each row also carries the status choices
    ''' allowed for the session user, the officer list for the designation, and LOR and Background
    ''' values derived from the row's remark text. It needs session state for the user ID and
    ''' designation.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
    Public Function LoadDiscretions(ByVal iProposalID As Integer, ByVal iDesignationID As Integer) As String
        Dim resourceXml As New XmlDocument
        Dim dis As New RALNETEC.BPAMS.LORRETORDiscretion
        Dim srno As Integer = 0
        Try
            Dim root As XmlElement = resourceXml.CreateElement("Grid")
            resourceXml.AppendChild(root)
            root.AppendChild(BPAMSCommon.GetTGKey(resourceXml))

            Dim bodyElement As XmlElement = resourceXml.CreateElement("Body")
            root.AppendChild(bodyElement)

            Dim B As XmlElement = resourceXml.CreateElement("B")
            bodyElement.AppendChild(B)

            ' The filter arguments are passed as given; only the first table of the result is
            ' used.
            Dim dt As DataTable = dis.getDiscretionAll(iProposalID, -1, 0, -1, -1).Tables(0)
            For Each dr As DataRow In dt.Rows
                Dim ElementResource As XmlElement = resourceXml.CreateElement("I")
                ElementResource.SetAttribute("RMK", dr("Remarks"))
                ElementResource.SetAttribute("DID", dr("DiscretionID"))
                ElementResource.SetAttribute("RN", dr("RemarkName"))
                ElementResource.SetAttribute("AID", dr("AUTODCRID"))
                ElementResource.SetAttribute("FG", dr("Flag"))
                ElementResource.SetAttribute("VER", dr("VERSION"))
                ElementResource.SetAttribute("PID", dr("ParentId"))
                ElementResource.SetAttribute("DS", dr("DeleteStatus"))
                ElementResource.SetAttribute("OS", dr("OtherStatus"))
                ' SR is a running 1-based serial in table order, independent of any ID column.
                srno += 1
                ElementResource.SetAttribute("SR", srno)
                ElementResource.SetAttribute("DN", dr("DiscretionName"))
                ElementResource.SetAttribute("DSP", dr("Description"))
                ElementResource.SetAttribute("REQ", dr("Required"))
                ElementResource.SetAttribute("P", dr("Proposed"))
                ElementResource.SetAttribute("CB", dr("Concessionby"))
                Dim AAEnum As String = String.Empty, AAEnumKeys As String = String.Empty, vSelUsers As String, vSelUserKeys As String
                Dim sOccuredAuth As String = Replace(CStr(Config_Session.SessionValue(Config_Session.enConfigKeys.Designation)), "$", " ")
                ' Users whose ID appears in the AddRemarkAuthorities setting may also choose
                ' Rejected (2) and Approved (3). Everyone else gets only Select (0) and Inprocess
                ' (1). Each enum string starts with "|", so both lists begin with an empty entry.
                If BPAMSCommon.checkIDAvailable(CStr(Config_Session.SessionValue(Config_Session.enConfigKeys.UserID)), Config_Session.GetConfigValue("AddRemarkAuthorities")) = True Then
                    vSelUsers = "|Select|Inprocess|Rejected|Approved"
                    vSelUserKeys = "|0|1|2|3"
                Else
                    vSelUsers = "|Select|Inprocess"
                    vSelUserKeys = "|0|1"
                End If

                ElementResource.SetAttribute("STSEnum", vSelUsers)
                ElementResource.SetAttribute("STSEnumKeys", vSelUserKeys)
                ElementResource.SetAttribute("STS", dr("Status"))


                ' The officer list is fetched again for every row. AAEnum and AAEnumKeys are
                ' re-initialised to empty on each pass, so the appended lists do not accumulate
                ' across rows.
                GetOfficersByDesignationID(iDesignationID, AAEnum, AAEnumKeys)
                ElementResource.SetAttribute("AAEnum", AAEnum)
                ElementResource.SetAttribute("AAEnumKeys", AAEnumKeys)
                ElementResource.SetAttribute("AA", dr("ApprovedBy"))

                ' Remarks are only parsed when they contain "<br>". A single remark without it
                ' leaves LOR and Background unset.
                If Not Trim(ElementResource.GetAttribute("RMK")) = "" Then
                    Dim altoRemark As New List(Of String)
                    Dim alToOccure As New List(Of String)
                    Dim altouser As New List(Of String)
                    Dim sDCRCellRemark As String = ElementResource.GetAttribute("RMK")
                    If sDCRCellRemark <> "" Then
                        If sDCRCellRemark.Contains("<br>") Then
                            Dim arydcr() As String
                            Dim sUserOcu As String
                            arydcr = Split(sDCRCellRemark, "<br>")
                            If arydcr.Length > 0 Then

                                ' Each "<br>" segment reads as text:user,...#answer. The user
                                ' before the first comma after the first ":" is compared with the
                                ' session designation, with "$" replaced by spaces. A match stores
                                ' the text after "#" in LOR, and a mismatch clears LOR. Later
                                ' segments overwrite earlier ones, so the last matching or
                                ' non-matching segment decides LOR. For example
                                ' "Q:Engineer,x#yes<br>" with designation "Engineer" gives
                                ' LOR="yes".
                                For i As Integer = 0 To arydcr.Length - 1
                                    Dim arySplit() As String
                                    arySplit = Split(arydcr(i), "#")
                                    ' Segments with no "#", including the empty one after a
                                    ' trailing "<br>", are skipped and do not reset LOR.
                                    If arySplit.Length > 1 And Not arySplit.Length = 1 Then
                                        altoRemark.Add(arySplit(1))
                                        altoRemark.Add(arySplit(0))
                                        sUserOcu = arySplit(1)

                                        Dim arySplitQues() As String
                                        arySplitQues = Split(arySplit(0), ":")
                                        If arySplitQues.Length > 1 Then
                                            alToOccure.Add(arySplitQues(1))
                                            alToOccure.Add(arySplitQues(0))

                                            Dim arySplitans() As String
                                            arySplitans = Split(arySplitQues(1), ",")
                                            If arySplitans.Length > 0 Then
                                                altouser.Add(arySplitans(0))
                                                Dim sUserName As String = arySplitans(0)
                                                If sUserName <> sOccuredAuth Then
                                                    ElementResource.SetAttribute("LOR", "")
                                                    ' When chkRemarkOccure is positive, a non-empty
                                                    ' answer marks the row with Background in either
                                                    ' branch, so the colour does not depend on whose
                                                    ' remark it is.
                                                    If Val(Config_Session.GetConfigValue("chkRemarkOccure")) > 0 Then
                                                        If sUserOcu <> "" Then
                                                            ElementResource.SetAttribute("Background", "#ADD6FF")
                                                        End If
                                                    Else
                                                    End If
                                                    sUserOcu = ""
                                                Else
                                                    sUserOcu = arySplit(1)
                                                    ElementResource.SetAttribute("LOR", sUserOcu)
                                                    If Val(Config_Session.GetConfigValue("chkRemarkOccure")) > 0 Then
                                                        If sUserOcu <> "" Then
                                                            ElementResource.SetAttribute("Background", "#ADD6FF")
                                                        End If
                                                    Else
                                                    End If
                                                End If

                                            End If
                                        End If
                                    Else

                                    End If
                                Next
                            End If
                        End If
                    End If

                End If
                ' Every discretion row is appended whether or not its remark parsed, so the row
                ' count equals the table's row count.
                B.AppendChild(ElementResource)
            Next

            Return resourceXml.InnerXml
        Catch ex As Exception
            RALNETEC.DataAccess.clsFunctions.ErrorLog(Now, "BPAMS.Common", "DCRCell", "LoadDiscretions", ex.Message)
            Return BPAMSCommon.GetTGBlank
        End Try

    End Function
    ''' <summary>
    ''' Appends "|PostName" and "|ID" pairs to the ByRef strings for the posts under the session's
    ''' ddo value. It adds to whatever the caller passed in, so callers must start from empty
    ''' strings. Val reads only the leading number of AddRemarkAuthorities, so any setting starting
    ''' with a positive number makes the lookup use designation 8 instead of the one given.
    ''' </summary>
    Private Sub GetOfficersByDesignationID(ByVal iDesignationID As Integer, ByRef sEnum As String, ByRef sEnumKeys As String)
        Dim postdb As New CoServer.MstPost
        Dim drPosts As DataTable
        If Val(Config_Session.GetConfigValue("AddRemarkAuthorities")) > 0 Then
            drPosts = postdb.GetListofPosts(Config_Session.SessionValue(Config_Session.enConfigKeys.ddo), "", 8, 0)
        Else
            drPosts = postdb.GetListofPosts(Config_Session.SessionValue(Config_Session.enConfigKeys.ddo), "", iDesignationID, 0)
        End If

        ' Names and keys are appended in the same order, so the nth name in sEnum lines up with
        ' the nth key in sEnumKeys.
        For Each dr As DataRow In drPosts.Rows
            sEnum = sEnum & "|" & dr("PostName")
            sEnumKeys = sEnumKeys & "|" & dr("ID")
        Next
    End Sub


End Class
