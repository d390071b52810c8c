Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml
Imports seConfigBPAMS

<System.Web.Services.WebService(Namespace:="TreeGrid")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
Public Class AllProposals1
    Inherits System.Web.Services.WebService

    <WebMethod(EnableSession:=True)> _
    Public Function GetAllProposalData(ByVal iValue As Integer, ByVal radChecked As String, ByVal DesignationID As String, ByVal PersonID As String, ByVal PersonPostID As String) As String

        Try
            ' The DesignationID, PersonID and PersonPostID values sent by the caller are
            ' overwritten here by the session's values. Only iValue and radChecked from the
            ' request affect the result.
            DesignationID = Config_Session.SessionValue(Config_Session.enConfigKeys.AS_PST_ID)
            PersonID = Config_Session.SessionValue(Config_Session.enConfigKeys.AS_PSN_ID)
            PersonPostID = Config_Session.SessionValue(Config_Session.enConfigKeys.AS_POI_ID)
            ' Val of an Integer gives the same number back, so an iValue of 4 gives an iState of
            ' 4.
            Dim iState As Integer = Val(iValue)
            Dim doc As New XmlDocument()
            Dim elG As XmlElement = doc.CreateElement("Grid")
            doc.AppendChild(elG)
            elG.AppendChild(ServiceCommonFunctions.GetTGKey(doc))

            Dim elB As XmlElement = doc.CreateElement("Body")
            elG.AppendChild(elB)

            Dim elI As XmlElement = doc.CreateElement("B")
            elB.AppendChild(elI)
            ' A state of 4 lists challans for the person. Every other state, for example 1, 2, 3
            ' or 5, goes to the proposal listing and is interpreted there.
            If iState = 4 Then
                Call fillMemo(doc, elI, PersonID)
            Else
                Call FillProposals(doc, elI, iState, radChecked, DesignationID, PersonPostID, PersonID)
            End If

            Return doc.InnerXml

        Catch ex As Exception
            ' This catch also receives exceptions rethrown by FillProposals and any raised in
            ' fillMemo. In those cases the client gets the blank grid from GetTGBlank instead of a
            ' fault.
            Return ServiceCommonFunctions.GetTGBlank()
        End Try
    End Function

    Private Sub fillMemo(ByRef resourceXml As XmlDocument, ByRef B As XmlElement, ByVal PersonID As String)
        Dim elI As XmlElement
        Dim IDString As String
        Dim fillCommon As New fnCommon
        Dim sl As Integer
        Dim dsTabMemo As New DataSet

        Dim myObj_Challan As New RALNETEC.BPAMS.B_ProposalChallans

        ' Only PersonID changes with the request. Every other argument to the lookup is a fixed
        ' literal.
        dsTabMemo = myObj_Challan.GetChallanByApplicantId(0, PersonID, -1, -1, #1/1/1900#, #1/1/1900#, -1, "", System.Windows.Forms.SortOrder.Ascending, 0, "-1", "", -1, -1)
        ' A Nothing result leaves B empty. When the result is not Nothing, Tables(0) is read
        ' without checking the table count.
        If Not dsTabMemo Is Nothing Then
            For sl = 0 To dsTabMemo.Tables(0).Rows.Count - 1
                elI = resourceXml.CreateElement("I")
                IDString = dsTabMemo.Tables(0).Rows(sl).Item("ChallanID")

                elI.SetAttribute("ProposalID", dsTabMemo.Tables(0).Rows(sl).Item("ProposalID"))
                Dim paymode As String
                paymode = Trim(dsTabMemo.Tables(0).Rows(sl).Item("PaymentStatus"))
                elI.SetAttribute("PaymentMode", paymode.ToString)
                elI.SetAttribute("ChallanID", IDString.ToString)
                elI.SetAttribute("ProposalDate", fillCommon.convertdate(dsTabMemo.Tables(0).Rows(sl).Item("ChallanDate")))
                ' A challan number that is empty or only whitespace becomes "-". For example, "  "
                ' trims to length 0 and gives "-".
                elI.SetAttribute("DemandNote", IIf(dsTabMemo.Tables(0).Rows(sl).Item("ChallanNo").trim.length = 0, "-", dsTabMemo.Tables(0).Rows(sl).Item("ChallanNo")))
                elI.SetAttribute("FileNo", dsTabMemo.Tables(0).Rows(sl).Item("FileNo"))


                ' Only positive amounts are written as they are. Zero or negative amounts are
                ' written as "0", so -50 appears as "0".
                If dsTabMemo.Tables(0).Rows(sl).Item("TotalAmountByAuthority") > 0 Then
                    elI.SetAttribute("Amount", dsTabMemo.Tables(0).Rows(sl).Item("TotalAmountByAuthority"))
                Else
                    elI.SetAttribute("Amount", "0")
                End If


                ' A ChallanStatus of "0" gives Draft and "1" gives Published. Any other value
                ' gives "-".
                Select Case (dsTabMemo.Tables(0).Rows(sl).Item("ChallanStatus"))
                    Case "0"
                        elI.SetAttribute("Remark", "Draft")
                    Case "1"
                        elI.SetAttribute("Remark", "Published")
                    Case Else
                        elI.SetAttribute("Remark", "-")
                End Select

                B.AppendChild(elI)
            Next

        End If
        myObj_Challan = Nothing

    End Sub

    Public Sub FillProposals(ByRef resourceXml As XmlDocument, ByRef B As XmlElement, ByVal ival As Integer, ByVal radChecked As String, ByVal DesignationID As String, ByVal PersonPostID As String, ByVal PersonID As String)

        Dim elI As XmlElement
        Dim FillCommon As New fnCommon
        Dim sl As Integer
        Dim dsTabMemo As New DataTable
        Dim dsProposals As New DataTable
        Dim dtprojstatus As New DataTable
        Dim filter As Integer
        Dim sWorkFlowId As String
        Dim objMg As New CSMsgFLow.VMsgDocument
        Dim myClassOrgEnum As New RALNETEC.BPAMS.clsOrgEnumConfig

        ' ival 1, 2 and 3 map to filter 0, 1 and 2. Any other ival leaves filter at its default of
        ' 0. Filter is only used by the call for non-architects.
        If ival = 1 Then
            filter = 0
        End If
        If ival = 2 Then
            filter = 1
        End If
        If ival = 3 Then
            filter = 2
        End If

        ' With radChecked "0", ival 1 gives "1,4,6" and other values give "1". The ival 5 test
        ' runs afterwards and replaces that with "0,3,6,9,10,12".
        If radChecked = "0" Then
            If ival = 1 Then
                sWorkFlowId = "1,4,6"
            Else
                sWorkFlowId = "1"
            End If

            If ival = 5 Then
                sWorkFlowId = "0,3,6,9,10,12"
            End If
        End If

        ' Both branches give "2", so with radChecked "1" only ival 5 changes the list, to "1,2,4".
        If radChecked = "1" Then
            If ival = 1 Then
                sWorkFlowId = "2"
            Else
                sWorkFlowId = "2"
            End If

            If ival = 5 Then
                sWorkFlowId = "1,2,4"
            End If
        End If

        ' radChecked "2" gives "3", or "5,7,8" when ival is 5. Any radChecked other than "0", "1"
        ' or "2", such as "3", leaves sWorkFlowId as Nothing.
        If radChecked = "2" Then
            sWorkFlowId = "3"
            If ival = 5 Then
                sWorkFlowId = "5,7,8"
            End If
        End If

        Try
            Dim myObj_B_ProjectDetails As New RALNETEC.BPAMS.B_ProjectDetails
            ' For the architect, ival 5 passes the workflow list as the eighth argument, with "0"
            ' in the sixth when radChecked is "3" and "50" otherwise. Other ival values pass it as
            ' the sixth argument with "1,2" as the ninth. All of these calls filter by PersonID.
            If DesignationID = ServiceCommonFunctions.GetConfigValue("ArchitectID") Then
                If ival = 5 Then
                    If radChecked = "3" Then
                        dsProposals = RALNETEC.BPAMS.B_ProjectDetails.GetProposalList(3, 0, PersonID, -1, "", "0", 1, sWorkFlowId, "", "ProposalId", False, #1/1/1900#, #1/1/1900#, "", "", -1, #1/1/1900#, #1/1/1900#, "", "", -1, "", -1, -1, "", "", "", 1, -1, 1, -1, -1, "", "", "", "", False, False, -1, "", "")
                    Else
                        dsProposals = RALNETEC.BPAMS.B_ProjectDetails.GetProposalList(3, 0, PersonID, -1, "", "50", 1, sWorkFlowId, "", "ProposalId", False, #1/1/1900#, #1/1/1900#, "", "", -1, #1/1/1900#, #1/1/1900#, "", "", -1, "", -1, -1, "", "", "", 1, -1, 1, -1, -1, "", "", "", "", False, False, -1, "", "")
                    End If

                Else
                    dsProposals = RALNETEC.BPAMS.B_ProjectDetails.GetProposalList(3, 0, PersonID, -1, "", sWorkFlowId, RALNETEC.BPAMS.clsEnums.enProposalScrutiny.None, "", "1,2", "ProposalId", False, #1/1/1900#, #1/1/1900#, "", "", -1, #1/1/1900#, #1/1/1900#, "", "", -1, "", -1, -1, "", "", "", 1, -1, 1, -1, -1, "", "", "", "", False, False, -1, "", "")
                End If
            Else
                ' For non-architects, the list is filtered by PersonPostID and the filter value
                ' instead of PersonID.
                dsProposals = RALNETEC.BPAMS.B_ProjectDetails.GetProposalList(3, filter, -1, -1, PersonPostID, sWorkFlowId, 1, "", "1,2", "ProposalId", False, #1/1/1900#, #1/1/1900#, "", "", -1, #1/1/1900#, #1/1/1900#, "", "", -1, "", -1, -1, "", "", "", 1, -1, 1, -1, -1, "", "", "", "", False, False, -1, "", "")

            End If


            If Not dsProposals Is Nothing Then
                If dsProposals.Rows.Count > 0 Then
                    For sl = 0 To dsProposals.Rows.Count - 1
                        elI = resourceXml.CreateElement("I")
                        ' DwgSubStatus is first set to the raw column value. The State checks
                        ' below overwrite it only for states 0, 1, 2, 3, 4, 6 and "50". Any other
                        ' state, such as 5, keeps the raw value.
                        elI.SetAttribute("MessageID", dsProposals.Rows(sl).Item("MsgId"))
                        elI.SetAttribute("ProposalID", dsProposals.Rows(sl).Item("ProposalId"))
                        elI.SetAttribute("DwgSubStatus", dsProposals.Rows(sl).Item("DwgSubStatus"))

                        ' FileNo is written only when it is neither null nor blank, so rows
                        ' without a file number have no FileNo attribute.
                        If Not IsDBNull(dsProposals.Rows(sl).Item("FileNo")) Then
                            If Trim(dsProposals.Rows(sl).Item("FileNo")) <> "" Then
                                elI.SetAttribute("FileNo", dsProposals.Rows(sl).Item("FileNo"))
                            End If
                        End If

                        If Not IsDBNull(dsProposals.Rows(sl).Item("CaseType")) Then

                            ' GetMyDetail is called with the CaseType enum and the row's value.
                            ' CaseType then takes the Description that myClassOrgEnum holds after
                            ' this call.
                            myClassOrgEnum.GetMyDetail(1, GetType(RALNETEC.BPAMS.clsEnums.enCaseType), dsProposals.Rows(sl).Item("CaseType"), "TCDataSource")

                            elI.SetAttribute("CaseType", myClassOrgEnum.Description)
                        End If
                        If Not IsDBNull(dsProposals.Rows(sl).Item("ProposalDate")) Then
                            elI.SetAttribute("ProposalDate", FillCommon.convertdate(dsProposals.Rows(sl).Item("ProposalDate")))
                        End If

                        If Not IsDBNull(dsProposals.Rows(sl).Item("State")) Then
                            ' States 1 and "50" mean in process. The architect sees the detailed
                            ' drawing text from statusvalue, or "-" when DwgSubStatus is null.
                            ' Everyone else sees "In Process".
                            If dsProposals.Rows(sl).Item("State") = 1 Or Trim(dsProposals.Rows(sl).Item("State")) = "50" Then

                                ' This architect check reads the configuration through
                                ' Config_Session.GetConfigValue, while the query choice above used
                                ' ServiceCommonFunctions.GetConfigValue.
                                If DesignationID = seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID") Then
                                    If Not IsDBNull(dsProposals.Rows(sl).Item("DwgSubStatus")) Then
                                        elI.SetAttribute("DwgSubStatus", statusvalue(dsProposals.Rows(sl).Item("DwgSubStatus")))
                                    Else
                                        elI.SetAttribute("DwgSubStatus", "-")
                                    End If
                                Else
                                    elI.SetAttribute("DwgSubStatus", "In Process")
                                End If
                            ElseIf dsProposals.Rows(sl).Item("State") = 0 Then
                                elI.SetAttribute("DwgSubStatus", "Ready to Submit")
                            ElseIf dsProposals.Rows(sl).Item("State") = 2 Then
                                elI.SetAttribute("DwgSubStatus", "Rejected")
                            ElseIf dsProposals.Rows(sl).Item("State") = 3 Then
                                elI.SetAttribute("DwgSubStatus", "Approved")
                            ElseIf dsProposals.Rows(sl).Item("State") = 4 Then
                                elI.SetAttribute("DwgSubStatus", "Drawing Verified")
                            ElseIf dsProposals.Rows(sl).Item("State") = 6 Then
                                elI.SetAttribute("DwgSubStatus", "Drawing Not in Format")
                            End If
                        End If


                        B.AppendChild(elI)
                    Next
                End If
            End If
            FillCommon = Nothing
            objMg = Nothing

        Catch ex As Exception
            ' Rethrowing keeps the original exception and stack. GetAllProposalData catches it and
            ' returns a blank grid.
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Maps a drawing status code to its label by comparing the string with numeric cases. For
    ''' example, "7" gives "Printing Pending", and a code outside 0–13 such as "14" gives "-". Codes
    ''' 2, 4, 6 and 9 all give "Scrutiny Pending".
    ''' </summary>
    Function statusvalue(ByVal sDrawingStatus As String) As String

        Select Case sDrawingStatus
            Case 0
                sDrawingStatus = " Drawing Not Attached"
            Case 1
                sDrawingStatus = "Conversion Pending"
            Case 2
                sDrawingStatus = "Scrutiny Pending"
            Case 3
                sDrawingStatus = "Drawing Not In Format"
            Case 4
                sDrawingStatus = "Scrutiny Pending"
            Case 5
                sDrawingStatus = "Drawing Pass In Rules"
            Case 6
                sDrawingStatus = "Scrutiny Pending"
            Case 7
                sDrawingStatus = "Printing Pending"
            Case 8
                sDrawingStatus = "Printing Done"
            Case 9
                sDrawingStatus = "Scrutiny Pending"
            Case 10
                sDrawingStatus = "Scrutiny Can Not Done"
            Case 11
                sDrawingStatus = "Drawing Verified Officer"
            Case 12
                sDrawingStatus = "Drawing Failed In Rules"
            Case 13
                sDrawingStatus = "Drawing Improper Data Given"
            Case Else
                sDrawingStatus = "-"
        End Select
        Return sDrawingStatus
    End Function

End Class
