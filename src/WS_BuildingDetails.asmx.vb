Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web
Imports System.Xml
Imports System.Data

Imports System.Web.Script.Services

<System.Web.Services.WebService(Namespace:="TreeGrid")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
Public Class WS_BuildingDetails
    Inherits System.Web.Services.WebService
    Private iMsgId As Integer
    Dim ProposeID As Integer
    <System.Web.Services.WebMethod()> _
    Public Function HelloWorld() As String
        Return "Hello World"
    End Function

    <System.Web.Services.WebMethod(EnableSession:=True)> _
    Public Function GetBuildingDetails(ByVal iProposalId As Integer, ByVal mode As Integer, ByVal isAdding As Integer, ByVal AddCount As Integer) As String
        Try

            Dim objBuildings As New RALNETEC.BPAMS.B_ProjectBuildings
            Dim objProjDetails As New RALNETEC.BPAMS.B_ProjectDetails
            Dim ds As New DataSet
            ds = objBuildings.GetAllProjectBuildings(-1, iProposalId, "", "TCDataSource")
            Dim resourceXml As New System.Xml.XmlDocument
            Dim treeNode As XmlElement = resourceXml.CreateElement("Grid")
            resourceXml.AppendChild(treeNode)
            treeNode.AppendChild(ServiceCommonFunctions.GetTGKey(resourceXml))
            Dim oTreeI As XmlElement = resourceXml.CreateElement("Body")
            treeNode.AppendChild(oTreeI)
            Dim treeInode As System.Xml.XmlElement = resourceXml.CreateElement("B")
            ProposeID = iProposalId
            oTreeI.AppendChild(treeInode)
            Dim icount As Integer = 0
            objProjDetails.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProposalId, iProposalId, "TCDataSource")
            iMsgId = objProjDetails.DocId
            If Val(seConfigBPAMS.Config_Session.GetConfigValue("GetParentProposalDetails")) = 1 Then
                If (objProjDetails.CaseType = 11 Or objProjDetails.CaseType = 2) And objProjDetails.ParentProposalId <> 0 Then
                    If ds.Tables(0).Rows.Count = 0 Then
                        ds = objBuildings.GetAllProjectBuildings(-1, objProjDetails.ParentProposalId, "", "TCDataSource")
                        Call OtherCarop(ds, resourceXml, treeInode, mode, objProjDetails.ParentProposalId)
                    Else
                        Call OtherCarop(ds, resourceXml, treeInode, mode, iProposalId)
                    End If
                Else
                    Call OtherCarop(ds, resourceXml, treeInode, mode, iProposalId)
                End If
            Else
                Call OtherCarop(ds, resourceXml, treeInode, mode, iProposalId)

            End If
            ' Add Building: a blank row after the saved ones.
            If isAdding = 1 Then
                Call OtherCarop(ds.Clone(), resourceXml, treeInode, mode, iProposalId)
                CType(treeInode.LastChild, XmlElement).SetAttribute("SN", treeInode.ChildNodes.Count)
            End If
            Return resourceXml.InnerXml
        Catch ex As Exception
            Return ServiceCommonFunctions.GetTGError("")
        End Try


    End Function
    Private Sub fillSubUse(ByVal parentId As Integer, ByRef enums As String, ByRef enumKeys As String)
        Dim objUses As New RALNETEC.BPAMS.BP_Misc
        Dim ds As DataSet = objUses.GetMyDetailByParentId(parentId, "TCDataSource", -1)
        enums = "|Select"
        enumKeys = "|0"
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            enums += "|" + ds.Tables(0).Rows(i).Item("Description")
            enumKeys += "|" + ds.Tables(0).Rows(i).Item("ID").ToString
        Next
    End Sub
    '#########################Get Rejection Remarks#######################
    <System.Web.Services.WebMethod(EnableSession:=True)> _
    Public Function GetRejectionRemarks(ByVal iProposalID As String, ByVal iMessageID As String) As String
        Dim xmldoc As New System.Xml.XmlDocument
        Dim objRemarks As New RALNETEC.BPAMS.B_ScrutinyRemarks
        Dim RemarksDataTable As New DataTable
        Dim sites As XmlElement
        Dim allele As XmlElement
        Dim ele As XmlElement

        Try

            sites = xmldoc.CreateElement("Grid") : xmldoc.AppendChild(sites)
            sites.AppendChild(ServiceCommonFunctions.GetTGKey(xmldoc))
            allele = xmldoc.CreateElement("Body") : sites.AppendChild(allele)
            ele = xmldoc.CreateElement("B") : allele.AppendChild(ele)

            RemarksDataTable = objRemarks.GetScrutinyRemarksByProposalId(iProposalID, "1,2,12", -1, -1, -1, iMessageID)

            For Each dr As DataRow In RemarksDataTable.Rows
                Dim drele As XmlElement = xmldoc.CreateElement("I")
                drele.SetAttribute("RejectionType", GetRejectionType(dr.Item("NoType")))
                drele.SetAttribute("Remark", dr.Item("Description"))
                drele.SetAttribute("RejectedBy", dr.Item("AutorityName"))
                drele.SetAttribute("RejectionDate", fnCommon.convertdate(dr.Item("RemarksDate")))

                ele.AppendChild(drele)
            Next
            Return xmldoc.InnerXml
        Catch ex As Exception
            Return ServiceCommonFunctions.GetTGError("")
        End Try
    End Function
    Private Function GetRejectionType(ByVal iRejectionTypeValue As Integer)
        Select Case iRejectionTypeValue
            Case 2
                Return "Document Scrutiny"
            Case 12
                Return "Technical Scrutiny"
            Case 1
                Return "Site Visit Scrutiny"
            Case 3
                Return "Drawing Not In Format"
        End Select
    End Function
    <System.Web.Services.WebMethod(EnableSession:=True)> _
        <System.Web.Script.Services.ScriptMethod(UseHttpGet:=True)> _
    Public Function fillSubUse(ByVal parentId As Integer, ByVal isOne As Boolean) As String

        If isOne Then
            parentId = 1
        End If
        Dim objUses As New RALNETEC.BPAMS.BP_Misc
        Dim ds As DataSet = objUses.GetMyDetailByParentId(parentId, "TCDataSource", -1)
        Dim Enums As String = "|Select"
        Dim EnumKeys As String = "|0"
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            Enums += "|" + ds.Tables(0).Rows(i).Item("Description")
            EnumKeys += "|" + ds.Tables(0).Rows(i).Item("ID").ToString
        Next

        Return Enums + "^@^" + EnumKeys

    End Function
    Private Function OtherCarop(ByVal ds As DataSet, ByVal resourceXml As System.Xml.XmlDocument, ByVal B As System.Xml.XmlElement, ByVal mode As Integer, ByVal ProposeID As Integer)
        Dim colknob As XmlElement
        Dim Enumss As String
        Dim EnumKeyss As String
        Dim objplot As New RALNETEC.BPAMS.B_Colony_Plots
        objplot.GetPlotDetails(, ProposeID)
        If ds.Tables(0).Rows.Count > 0 Then
            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                colknob = resourceXml.CreateElement("I")

                colknob.SetAttribute("SN", i + 1)
                colknob.SetAttribute("Name", ds.Tables(0).Rows(i).Item("BuildingName"))
                colknob.SetAttribute("USE", ds.Tables(0).Rows(i).Item("BuildingUse"))
                Enumss = "" : EnumKeyss = ""
                fillSubUse(ds.Tables(0).Rows(i).Item("BuildingUse"), Enumss, EnumKeyss)
                colknob.SetAttribute("SUSE", ds.Tables(0).Rows(i).Item("BuildingSubUse"))
                colknob.SetAttribute("SUSEEnum", Enumss)
                colknob.SetAttribute("SUSEEnumKeys", EnumKeyss)
                colknob.SetAttribute("TYP", ds.Tables(0).Rows(i).Item("BuildingType"))
                colknob.SetAttribute("BED", ds.Tables(0).Rows(i).Item("SeatingCapacity"))
                colknob.SetAttribute("HGT", ds.Tables(0).Rows(i).Item("BuildingHeight"))
                colknob.SetAttribute("FLR", ds.Tables(0).Rows(i).Item("NoofFloors"))
                colknob.SetAttribute("BST", ds.Tables(0).Rows(i).Item("BuildingStructure"))
                colknob.SetAttribute("BID", ds.Tables(0).Rows(i).Item("BuildingId"))
                colknob.SetAttribute("NWC", ds.Tables(0).Rows(i).Item("NoOfWCs"))
                colknob.SetAttribute("BUA", ds.Tables(0).Rows(i).Item("BuiltUpArea"))
                colknob.SetAttribute("MF", ds.Tables(0).Rows(i).Item("Margin_Front"))
                colknob.SetAttribute("MR", ds.Tables(0).Rows(i).Item("Margin_Rear"))
                colknob.SetAttribute("MS1", ds.Tables(0).Rows(i).Item("Margin_Side1"))
                colknob.SetAttribute("MS2", ds.Tables(0).Rows(i).Item("Margin_Side2"))
                If Not BPAMSCommon.checkIDAvailable(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.iUserID), seConfigBPAMS.Config_Session.GetConfigValue("ApplicantIDs")) Then
                    colknob.SetAttribute("RIcon", "")
                    colknob.SetAttribute("R", "-")
                Else
                    If mode > 1 Then
                        colknob.SetAttribute("RIcon", "")
                        colknob.SetAttribute("R", "-")
                    Else
                        If Val(seConfigBPAMS.Config_Session.GetConfigValue("HideRmvBtn")) > 0 Then
                            Dim oMsg As New CSMsgFLow.Message()
                            oMsg.GetMessageById(iMsgId)
                            Dim iState As Integer = oMsg.State
                            If (mode = 1 And iState = CSMsgFLow.MsgFlwStates.PendingWithScrutiny) Then
                                colknob.SetAttribute("RIcon", "")
                                colknob.SetAttribute("R", "-")
                            End If
                        End If
                    End If
                End If
                B.AppendChild(colknob)
            Next
        Else
            colknob = resourceXml.CreateElement("I")
            colknob.SetAttribute("SN", 1)
            colknob.SetAttribute("Name", "")
            colknob.SetAttribute("TYP", "")
            colknob.SetAttribute("BED", "")

            colknob.SetAttribute("FLR", "")

            colknob.SetAttribute("HGT", "")
            colknob.SetAttribute("BST", "")

            colknob.SetAttribute("BID", "")
            colknob.SetAttribute("NWC", "")
            With objplot
                If .LandUse > 0 Then colknob.SetAttribute("USE", .LandUse)
                Enumss = "" : EnumKeyss = ""
                fillSubUse(.LandUse, Enumss, EnumKeyss)
                If .LandSubUse > 0 Then
                    colknob.SetAttribute("SUSE", .LandSubUse)
                    colknob.SetAttribute("SUSEEnum", Enumss)
                    colknob.SetAttribute("SUSEEnumKeys", EnumKeyss)
                End If
            End With
            B.AppendChild(colknob)
        End If
    End Function
End Class
