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
    ''' <summary>
    ''' Set from the proposal's DocId in GetBuildingDetails before any FillBuildingRows call,
    ''' because FillBuildingRows reads it to load the message state when HideRmvBtn is on.
    ''' </summary>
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
            ' Loads the proposal into objProjDetails, whose DocId, CaseType and ParentProposalId
            ' drive the field assignment and the parent fallback below.
            objProjDetails.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProposalId, iProposalId, "TCDataSource")
            iMsgId = objProjDetails.DocId
            ' Val yields 0 for a missing or non-numeric setting, so only an explicit 1 enables the
            ' parent fallback.
            If Val(seConfigBPAMS.Config_Session.GetConfigValue("GetParentProposalDetails")) = 1 Then
                If (objProjDetails.CaseType = 11 Or objProjDetails.CaseType = 2) And objProjDetails.ParentProposalId <> 0 Then
                    ' The parent's buildings, and the parent id used for the plot lookup, replace
                    ' the proposal's own only when the proposal has no building rows; if the
                    ' parent also has none, one blank row seeded from the parent's plot is
                    ' produced.
                    If ds.Tables(0).Rows.Count = 0 Then
                        ds = objBuildings.GetAllProjectBuildings(-1, objProjDetails.ParentProposalId, "", "TCDataSource")
                        Call FillBuildingRows(ds, resourceXml, treeInode, mode, objProjDetails.ParentProposalId)
                    Else
                        Call FillBuildingRows(ds, resourceXml, treeInode, mode, iProposalId)
                    End If
                Else
                    Call FillBuildingRows(ds, resourceXml, treeInode, mode, iProposalId)
                End If
            Else
                Call FillBuildingRows(ds, resourceXml, treeInode, mode, iProposalId)

            End If
            ' Add Building: a blank row after the saved ones.
            If isAdding = 1 Then
                ' Clone copies the table schema with zero rows, which forces FillBuildingRows into
                ' its blank-row branch; that row's plot lookup uses iProposalId even when parent
                ' data filled the rows above.
                Call FillBuildingRows(ds.Clone(), resourceXml, treeInode, mode, iProposalId)
                ' The blank row was numbered 1, so its SN is replaced by the total row count; for
                ' example, three saved rows plus the blank gives SN 4.
                CType(treeInode.LastChild, XmlElement).SetAttribute("SN", treeInode.ChildNodes.Count)
            End If
            Return resourceXml.InnerXml
        Catch ex As Exception
            Return ServiceCommonFunctions.GetTGError("")
        End Try


    End Function
    ''' <summary>
    ''' Builds pipe-joined sub-use labels and ids for one parent use, each list starting with a
    ''' "Select"/0 placeholder so positions line up; rows (A,5),(B,7) give "|Select|A|B" and
    ''' "|0|5|7".
    ''' </summary>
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
        Dim xmlGrid As XmlElement
        Dim xmlBody As XmlElement
        Dim ele As XmlElement

        Try

            xmlGrid = xmldoc.CreateElement("Grid") : xmldoc.AppendChild(xmlGrid)
            xmlGrid.AppendChild(ServiceCommonFunctions.GetTGKey(xmldoc))
            xmlBody = xmldoc.CreateElement("Body") : xmlGrid.AppendChild(xmlBody)
            ele = xmldoc.CreateElement("B") : xmlBody.AppendChild(ele)

            ' The "1,2,12" string is the list of remark types passed to the lookup.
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
    ''' <summary>
    ''' No return type is declared, so this returns Object; a value with no matching case returns
    ''' Nothing.
    ''' </summary>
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
    Private Function FillBuildingRows(ByVal ds As DataSet, ByVal resourceXml As System.Xml.XmlDocument, ByVal B As System.Xml.XmlElement, ByVal mode As Integer, ByVal ProposeID As Integer)
        Dim xmlRow As XmlElement
        Dim sSubUseEnums As String
        Dim sSubUseEnumKeys As String
        Dim objplot As New RALNETEC.BPAMS.B_Colony_Plots
        ' Plot details are loaded on every call but only LandUse and LandSubUse in the empty-table
        ' branch use them.
        objplot.GetPlotDetails(, ProposeID)
        If ds.Tables(0).Rows.Count > 0 Then
            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                xmlRow = resourceXml.CreateElement("I")

                xmlRow.SetAttribute("SN", i + 1)
                xmlRow.SetAttribute("Name", ds.Tables(0).Rows(i).Item("BuildingName"))
                xmlRow.SetAttribute("USE", ds.Tables(0).Rows(i).Item("BuildingUse"))
                sSubUseEnums = "" : sSubUseEnumKeys = ""
                ' Each row carries its own sub-use option lists built from its BuildingUse, so the
                ' grid can offer choices per row.
                fillSubUse(ds.Tables(0).Rows(i).Item("BuildingUse"), sSubUseEnums, sSubUseEnumKeys)
                xmlRow.SetAttribute("SUSE", ds.Tables(0).Rows(i).Item("BuildingSubUse"))
                xmlRow.SetAttribute("SUSEEnum", sSubUseEnums)
                xmlRow.SetAttribute("SUSEEnumKeys", sSubUseEnumKeys)
                xmlRow.SetAttribute("TYP", ds.Tables(0).Rows(i).Item("BuildingType"))
                xmlRow.SetAttribute("BED", ds.Tables(0).Rows(i).Item("SeatingCapacity"))
                xmlRow.SetAttribute("HGT", ds.Tables(0).Rows(i).Item("BuildingHeight"))
                xmlRow.SetAttribute("FLR", ds.Tables(0).Rows(i).Item("NoofFloors"))
                xmlRow.SetAttribute("BST", ds.Tables(0).Rows(i).Item("BuildingStructure"))
                xmlRow.SetAttribute("BID", ds.Tables(0).Rows(i).Item("BuildingId"))
                xmlRow.SetAttribute("NWC", ds.Tables(0).Rows(i).Item("NoOfWCs"))
                xmlRow.SetAttribute("BUA", ds.Tables(0).Rows(i).Item("BuiltUpArea"))
                xmlRow.SetAttribute("MF", ds.Tables(0).Rows(i).Item("Margin_Front"))
                xmlRow.SetAttribute("MR", ds.Tables(0).Rows(i).Item("Margin_Rear"))
                xmlRow.SetAttribute("MS1", ds.Tables(0).Rows(i).Item("Margin_Side1"))
                xmlRow.SetAttribute("MS2", ds.Tables(0).Rows(i).Item("Margin_Side2"))
                ' RIcon "" and R "-" are set when the session user is not among ApplicantIDs, when
                ' mode is above 1, or when mode is 1 with HideRmvBtn above 0 and the message is
                ' PendingWithScrutiny; otherwise both attributes stay unset.
                If Not BPAMSCommon.checkIDAvailable(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.iUserID), seConfigBPAMS.Config_Session.GetConfigValue("ApplicantIDs")) Then
                    xmlRow.SetAttribute("RIcon", "")
                    xmlRow.SetAttribute("R", "-")
                Else
                    If mode > 1 Then
                        xmlRow.SetAttribute("RIcon", "")
                        xmlRow.SetAttribute("R", "-")
                    Else
                        If Val(seConfigBPAMS.Config_Session.GetConfigValue("HideRmvBtn")) > 0 Then
                            Dim oMsg As New CSMsgFLow.Message()
                            ' The message state is looked up once per row, using the iMsgId field
                            ' set earlier by GetBuildingDetails.
                            oMsg.GetMessageById(iMsgId)
                            Dim iState As Integer = oMsg.State
                            If (mode = 1 And iState = CSMsgFLow.MsgFlwStates.PendingWithScrutiny) Then
                                xmlRow.SetAttribute("RIcon", "")
                                xmlRow.SetAttribute("R", "-")
                            End If
                        End If
                    End If
                End If
                B.AppendChild(xmlRow)
            Next
        Else
            xmlRow = resourceXml.CreateElement("I")
            xmlRow.SetAttribute("SN", 1)
            xmlRow.SetAttribute("Name", "")
            xmlRow.SetAttribute("TYP", "")
            xmlRow.SetAttribute("BED", "")

            xmlRow.SetAttribute("FLR", "")

            xmlRow.SetAttribute("HGT", "")
            xmlRow.SetAttribute("BST", "")

            xmlRow.SetAttribute("BID", "")
            xmlRow.SetAttribute("NWC", "")
            With objplot
                ' USE is set only for a positive LandUse, yet the sub-use lists are still built
                ' for it, even when it is 0.
                If .LandUse > 0 Then xmlRow.SetAttribute("USE", .LandUse)
                sSubUseEnums = "" : sSubUseEnumKeys = ""
                fillSubUse(.LandUse, sSubUseEnums, sSubUseEnumKeys)
                ' The sub-use value and its option lists are attached only for a positive
                ' LandSubUse, so a plot without one leaves the blank row's sub-use empty.
                If .LandSubUse > 0 Then
                    xmlRow.SetAttribute("SUSE", .LandSubUse)
                    xmlRow.SetAttribute("SUSEEnum", sSubUseEnums)
                    xmlRow.SetAttribute("SUSEEnumKeys", sSubUseEnumKeys)
                End If
            End With
            B.AppendChild(xmlRow)
        End If
    End Function
End Class
