Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml
Imports CSWorkFlow
<System.Web.Services.WebService(Namespace:="TreeGrid")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
Public Class UserRemark
    Inherits System.Web.Services.WebService

    <WebMethod()> _
    Public Function GetUserRemarkDetails(ByVal MessageID As String, ByVal rdoSelection As String) As String
        Try
            Dim DsRemark As XmlElement
            Dim Alremark As New ArrayList
            Dim xmlDoc As XmlDocument
            Dim RootE1, ParentE1, ChildE1 As XmlElement
            Dim ConfigDCRStage As Integer = 0
            Dim strDesignation As String = "-"
            If (Val(seConfigBPAMS.Config_Session.GetConfigValue("DCRCellID")) > 0) Then
                ConfigDCRStage = Val(seConfigBPAMS.Config_Session.GetConfigValue("DCRCellID"))
            End If
            Dim FlowObj As VMsgFlow

            ' Only each entry's FlowId is read from this list; the full VMsgFlow for every step is
            ' reloaded inside the loop.
            Alremark = VMsgFlow.GetFlowOfMessage(MessageID)
            xmlDoc = New XmlDocument()
            RootE1 = xmlDoc.CreateElement("Grid")
            xmlDoc.AppendChild(RootE1)
            RootE1.AppendChild(ServiceCommonFunctions.GetTGKey(xmlDoc))

            ParentE1 = xmlDoc.CreateElement("Body")
            RootE1.AppendChild(ParentE1)
            DsRemark = xmlDoc.CreateElement("B")
            ParentE1.AppendChild(DsRemark)

            If Alremark.Count > 0 Then
                ' Walks the list from its last entry to its first, so rows come out in the reverse
                ' of the order GetFlowOfMessage returns them.
                For i As Integer = Alremark.Count - 1 To 0 Step -1
                    FlowObj = New VMsgFlow(Alremark(i).FlowId)
                    ' Reset on every row so a designation found for an earlier step is not carried
                    ' over; when the lookup fails the row shows "(-)".
                    strDesignation = "-"
                    If Not FlowObj Is Nothing Then
                        With FlowObj
                            ' Val(Trim(...)) turns a blank or non-numeric selection into 0, which
                            ' falls to the Else branch and lists every remark. With 2, only steps
                            ' with a nonzero MsgFlowSrcPostId and an ActionType other than 4 are
                            ' kept, and 3 keeps the rest. 4, or any other positive value, adds no
                            ' rows and leaves B empty.
                            If Val(Trim(rdoSelection)) > 0 Then
                                If Val(Trim(rdoSelection)) = 2 Then
                                    If .MsgFlowSrcPostId <> 0 And .ActionType <> 4 Then
                                        ' Only a remark that is exactly one space is skipped; an
                                        ' empty string or other whitespace still produces a row.
                                        If .Remarks <> " " Then
                                            ChildE1 = xmlDoc.CreateElement("I")
                                            Dim ObjExpert As New HRMS.Expert
                                            ' The step's source is looked up as an expert by
                                            ' MsgFlowSrcId; if none is found the row carries only
                                            ' its Remark attribute.
                                            ObjExpert = ObjExpert.GetExpertByID(.MsgFlowSrcId, "DataSource")
                                            If Not ObjExpert Is Nothing Then
                                                Dim ObjDes As New CoServer.Designation
                                                ObjDes = ObjDes.GetDesignationByID(ObjExpert.DesignationID)
                                                If Not ObjDes Is Nothing Then
                                                    strDesignation = ObjDes.DesignationName
                                                End If
                                                ' "$" in the stored name becomes a space, so "A$B"
                                                ' is shown as "A B".
                                                ChildE1.SetAttribute("EngineerName", Replace(ObjExpert.Name, "$", " "))
                                                ChildE1.SetAttribute("Designation", "(" & strDesignation & ")")
                                                ChildE1.SetAttribute("C", ":")
                                                ChildE1.SetAttribute("H1", "-")
                                                ' "hh" with "tt" gives a 12-hour clock, so an inward
                                                ' time of 14:05 is shown as "02:05 PM" after the
                                                ' day/month/year part.
                                                ChildE1.SetAttribute("InwardDate", Format(.InwardDate, "dd/MM/yyyy hh:mm tt"))
                                            End If
                                            ChildE1.SetAttribute("Remark", .Remarks)
                                            DsRemark.AppendChild(ChildE1)
                                        End If
                                    End If
                                ElseIf Val(Trim(rdoSelection)) = 3 Then
                                    ' This is the exact complement of the selection-2 test, so
                                    ' options 2 and 3 together cover every step that has a remark.
                                    If .MsgFlowSrcPostId = 0 Or .ActionType = 4 Then
                                        If .Remarks <> " " Then
                                            ChildE1 = xmlDoc.CreateElement("I")
                                            Dim ObjExpert As New HRMS.Expert
                                            ObjExpert = ObjExpert.GetExpertByID(.MsgFlowSrcId, "DataSource")
                                            If Not ObjExpert Is Nothing Then
                                                Dim ObjDes As New CoServer.Designation
                                                ObjDes = ObjDes.GetDesignationByID(ObjExpert.DesignationID)
                                                If Not ObjDes Is Nothing Then
                                                    strDesignation = ObjDes.DesignationName
                                                End If
                                                ChildE1.SetAttribute("EngineerName", Replace(ObjExpert.Name, "$", " "))
                                                ChildE1.SetAttribute("Designation", "(" & strDesignation & ")")
                                                ChildE1.SetAttribute("C", ":")
                                                ChildE1.SetAttribute("H1", "-")
                                                ChildE1.SetAttribute("InwardDate", Format(.InwardDate, "dd/MM/yyyy hh:mm tt"))
                                            End If
                                            ChildE1.SetAttribute("Remark", .Remarks)
                                            DsRemark.AppendChild(ChildE1)
                                        End If
                                    End If
                                ElseIf Val(Trim(rdoSelection)) = 4 Then
                                End If
                            Else
                                ' With no selection, every step is listed unless its remark is the
                                ' single-space value.
                                If .Remarks <> " " Then
                                    ChildE1 = xmlDoc.CreateElement("I")
                                    Dim ObjExpert As New HRMS.Expert
                                    ObjExpert = ObjExpert.GetExpertByID(.MsgFlowSrcId, "DataSource")
                                    If Not ObjExpert Is Nothing Then
                                        Dim ObjDes As New CoServer.Designation
                                        ObjDes = ObjDes.GetDesignationByID(ObjExpert.DesignationID)
                                        If Not ObjDes Is Nothing Then
                                            strDesignation = ObjDes.DesignationName
                                        End If
                                        ChildE1.SetAttribute("EngineerName", Replace(ObjExpert.Name, "$", " "))
                                        ChildE1.SetAttribute("Designation", "(" & strDesignation & ")")
                                        ChildE1.SetAttribute("C", ":")
                                        ChildE1.SetAttribute("H1", "-")
                                        ChildE1.SetAttribute("InwardDate", Format(.InwardDate, "dd/MM/yyyy hh:mm tt"))
                                    End If
                                    ChildE1.SetAttribute("Remark", .Remarks)
                                    DsRemark.AppendChild(ChildE1)
                                End If
                            End If

                        End With
                    End If
                Next
            End If
            ' With no flow entries, the result is just the Grid, its key and an empty Body/B.
            GetUserRemarkDetails = xmlDoc.InnerXml
        Catch ex As Exception
            ' Rethrows unchanged, so unlike GetAttachmentsList a failure reaches the caller as a
            ' SOAP fault rather than as a blank grid.
            Throw
        End Try
    End Function

End Class
