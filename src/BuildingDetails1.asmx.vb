Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Web
<ToolboxItem(False)> _
<System.Web.Services.WebService(Namespace:="TreeGrid")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
Public Class BuildingDetails1
    Inherits System.Web.Services.WebService

#Region "Common Methods"
    <WebMethod(True)> _
      Public Function GetBuildingDetailsZALVERO(ByVal iProposalID As String, ByVal sOrgName As String) As String
        Try
            Dim BuildingHead As New RALNETEC.BPAMS.CALRERABuildingHead
            Dim BuildingDet As New RALNETEC.BPAMS.CALRERABuildingDetails

            ' iProposalID is converted to Long, so non-numeric text raises an exception that ends
            ' in the error grid.
            BuildingHead.GetBuildingHead(CType(iProposalID, Long))
            ' The rows below are read from BuildingHead.objBuildingDetails; BuildingDet is
            ' reassigned to each item inside the loop.
            BuildingDet.GetBuildingDetails(BuildingHead.BuildingHeadID, 0)
            Dim iRow As Long
            iRow = BuildingHead.objBuildingDetails.Count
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
            Dim strSubUseEnums As String, strSubUseEnumKeys As String
            If BuildingHead.objBuildingDetails.Count > 0 Then

                For i = 0 To BuildingHead.objBuildingDetails.Count - 1
                    BuildingDet = BuildingHead.objBuildingDetails(i)
                    oTD = objDom.CreateElement("I")
                    ' SRN is a 1-based serial number.
                    oTD.SetAttribute("SRN", i + 1)
                    oTD.SetAttribute("Name", BuildingDet.BuildingName.ToString)
                    oTD.SetAttribute("Use", BuildingDet.BuildingUse.ToString)
                    ' The exact string LORRETOR switches the mapping: Beds takes the floor count,
                    ' TypeI the beds or seating capacity, and SubUse the building type. Other
                    ' values put the type in TypeI, the capacity in Beds and BuildingSubUse in
                    ' SubUse.
                    If sOrgName = "LORRETOR" Then
                        oTD.SetAttribute("Beds", BuildingDet.BuildingFloors.ToString)
                        oTD.SetAttribute("TypeI", BuildingDet.BedsSeatingCapacity.ToString)
                        oTD.SetAttribute("SubUse", BuildingDet.BuildingType.ToString)
                        strSubUseEnums = "" : strSubUseEnumKeys = ""
                        ' Both branches build the choices from BuildingUse; fillSubUse assigns
                        ' both strings afresh, so values never carry over between buildings.
                        fillSubUse(BuildingDet.BuildingUse, strSubUseEnums, strSubUseEnumKeys)
                        oTD.SetAttribute("SubUseEnum", strSubUseEnums)
                        oTD.SetAttribute("SubUseEnumKeys", strSubUseEnumKeys)

                    Else
                        oTD.SetAttribute("TypeI", BuildingDet.BuildingType.ToString)
                        oTD.SetAttribute("Beds", BuildingDet.BedsSeatingCapacity.ToString)
                        oTD.SetAttribute("SubUse", BuildingDet.BuildingSubUse.ToString)

                        strSubUseEnums = "" : strSubUseEnumKeys = ""
                        fillSubUse(BuildingDet.BuildingUse, strSubUseEnums, strSubUseEnumKeys)
                        oTD.SetAttribute("SubUseEnum", strSubUseEnums)
                        oTD.SetAttribute("SubUseEnumKeys", strSubUseEnumKeys)

                    End If
                    oTD.SetAttribute("Height1", BuildingDet.BuildingHeight.ToString)
                    oTD.SetAttribute("Floors", BuildingDet.BuildingFloors.ToString)

                    ' Checked per building, so with the setting on, the proposal detail is re-read
                    ' for every row. The detail table must have a row, and checkIDAvailable must
                    ' find its CaseType in the MarginalOpenSpaceRequiredFor list, before Front,
                    ' Rear and both sides are written.
                    If Val(seConfigBPAMS.Config_Session.GetConfigValue("MarginalOpenSpaceRequired")) = 1 Then
                        Dim objAppxA As New RALNETEC.BPAMS.ProposalAppendixA, dt As DataTable
                        dt = objAppxA.getProposalDetail(CType(iProposalID, Int32))
                        Dim caseTypeenabled As String = seConfigBPAMS.Config_Session.GetConfigValue("MarginalOpenSpaceRequiredFor")
                        Dim Value As String = dt.Rows(0).Item("CaseType")
                        If BPAMSCommon.checkIDAvailable(Value, caseTypeenabled) Then
                            oTD.SetAttribute("Front", BuildingDet.Front)
                            oTD.SetAttribute("Rear", BuildingDet.Rear)
                            oTD.SetAttribute("SideOne", BuildingDet.Side1)
                            oTD.SetAttribute("SideTwo", BuildingDet.Side2)
                        End If
                    End If

                    objHead.AppendChild(oTD)
                Next

                Return objDom.InnerXml
            Else
                ' A proposal with no buildings returns the blank grid, not an empty one.
                Return ServiceCommonFunctions.GetTGBlank()

            End If
        Catch ex As Exception
            ' Any exception gives the error grid with an empty message.
            Return ServiceCommonFunctions.GetTGError("")

        End Try
    End Function
    ''' <summary>
    ''' Builds two parallel pipe-separated lists, labels and IDs, always starting with Select paired
    ''' with 0. For rows (4, Shop) and (9, Office), it yields enums "|Select|Shop|Office" and
    ''' enumKeys "|0|4|9"; an empty lookup leaves only "|Select" and "|0".
    ''' </summary>
    Private Sub fillSubUse(ByVal parentId As Integer, ByRef enums As String, ByRef enumKeys As String)
        Dim objMisc As New RALNETEC.BPAMS.BP_Misc, dsData As DataSet
        dsData = objMisc.GetMyDetailByParentId(parentId, "TCDataSource")
        enums = "|Select"
        enumKeys = "|0"
        For i As Integer = 0 To dsData.Tables(0).Rows.Count - 1
            enums = enums + ("|" + dsData.Tables(0).Rows(i).Item("Description"))
            enumKeys = enumKeys + "|" + dsData.Tables(0).Rows(i).Item("ID").ToString
        Next
    End Sub
#End Region

End Class
