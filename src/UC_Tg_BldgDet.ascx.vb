Imports RALNETEC.BPAMS
Imports seConfigBPAMS
Imports System.Xml
Imports System.Data
Imports System.Linq
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.ComponentModel
Public Class UC_Tg_BldgDet
    Inherits System.Web.UI.UserControl
    ''' <summary>
    ''' Backing fields for the public properties the hosting page sets. dsgId receives the session
    ''' designation id on first load.
    ''' </summary>
    Dim iProp, iFlag, iVal, iHideSaveButtonCheck, dsgId As Integer
    Dim bUseNewButton As Boolean
    ''' <summary>
    ''' Holds the address client script calls to fetch sub-use lists. When left empty, Page_Load
    ''' falls back to the fillSubUse web method on ViewProposal.aspx.
    ''' </summary>
    Dim sSubUseFuncPath As String
    ''' <summary>
    ''' The proposal whose buildings this control shows. A value above zero makes Page_Load read the
    ''' existing building count and the floor popup width.
    ''' </summary>
    Public Property iProposalid() As Integer
        Get
            Return iProp
        End Get
        Set(ByVal Value As Integer)
            iProp = Value
        End Set
    End Property
    ''' <summary>
    ''' A value of 1 re-enables the save button and the building-count box on every request, after
    ''' the first-load hiding logic has run.
    ''' </summary>
    Public Property iEditFlag() As Integer
        Get
            Return iFlag
        End Get
        Set(ByVal value As Integer)
            iFlag = value
        End Set
    End Property
    Public Property iValMode() As Integer
        Get
            Return iVal
        End Get
        Set(ByVal Value As Integer)
            iVal = Value
        End Set
    End Property
    ''' <summary>
    ''' A value of 1 puts the control in read-only mode: the count box is read-only and the save and
    ''' add buttons are hidden.
    ''' </summary>
    Public Property iHideSaveButton() As Integer
        Get
            Return iHideSaveButtonCheck
        End Get
        Set(ByVal Value As Integer)
            iHideSaveButtonCheck = Value
        End Set
    End Property
    Public Property SubUseFuncPath() As String
        Get
            Return sSubUseFuncPath
        End Get
        Set(ByVal Value As String)
            sSubUseFuncPath = Value
        End Set
    End Property

    ''' <summary>
    ''' When True, the header row and the regular save button are hidden and the alternate save
    ''' button is shown instead.
    ''' </summary>
    Public Property UseNewButton() As Boolean
        Get
            Return bUseNewButton
        End Get
        Set(ByVal value As Boolean)
            bUseNewButton = value
        End Set
    End Property


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Hidden fields and lookup lists are written only on the first request. Later postbacks
        ' rely on the hidden field values posted back with the form.
        If Me.Page.IsPostBack = False Then
            ' The property values are copied into hidden fields so client script can read them.
            hidProposalId.Value = iProposalid
            hidIval.Value = iValMode
            hidEditFlag.Value = iEditFlag
            hidiHideSaveButton.Value = iHideSaveButton

            If iHideSaveButton = 1 Then
                txtNoofbuilding.ReadOnly = True
                btnSave.Visible = False
                btnAdd.Visible = False
            Else
            End If
            ' This check runs after the iHideSaveButton check, so with both set the alternate save
            ' button is still made visible.
            If UseNewButton Then
                trHeader.Visible = False
                btnSave.Visible = False
                btnSaveNew.Visible = True
            End If
            If Not SubUseFuncPath = String.Empty Then
                hidSubUseFuncPath.Value = SubUseFuncPath
            Else
                hidSubUseFuncPath.Value = "ViewProposal.aspx/fillSubUse"
            End If
            dsgId = Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationId)
            fillLandUse()
            FillTypeCombo()
            ' Config values pass through Val, so a missing or non-numeric setting becomes 0 and
            ' the structure list is not built.
            HidBuildStructure.Value = Val(Config_Session.GetConfigValue("HideBuildStructureColm"))
            HidTypeStructure.Value = Val(Config_Session.GetConfigValue("HideTypeColm"))
            If HidBuildStructure.Value = 1 Then
                FillBuildStructureCombo()
            End If

            If Val(iProposalid) > 0 Then
                Dim objBuildings As New B_ProjectBuildings
                Dim dtBuildings As DataSet = objBuildings.GetAllProjectBuildings(-1, iProposalid, "", "TCDataSource")
                With objBuildings
                    ' The count box shows the number of saved building rows. With none saved, it
                    ' keeps its markup value.
                    If dtBuildings.Tables(0).Rows.Count > 0 Then
                        txtNoofbuilding.Text = dtBuildings.Tables(0).Rows.Count
                    End If
                End With

                ' The configured popup setting is trimmed and checked for length. An empty setting
                ' falls back to a fixed 700 pixel width.
                If Val(Len(Trim(BPAMSCommon.getClientPath("FloorDetails", 26, 0)))) > 0 Then
                    HidSetPopWidth.Value = BPAMSCommon.getClientPath("FloorDetails", 26, 0)
                Else
                    HidSetPopWidth.Value = "width=700px"
                End If
            End If
            
        End If

        ' This sits outside the first-load block, so it also runs on postbacks and overrides the
        ' read-only settings applied above.
        If iEditFlag = 1 Then
            btnSave.Visible = True
            txtNoofbuilding.Enabled = True
            txtNoofbuilding.ReadOnly = False
        End If
    End Sub
    ''' <summary>
    ''' Builds two parallel pipe-delimited strings, one of descriptions and one of ids, each
    ''' starting with a "Select" placeholder keyed 0. For example, rows (Residential,5) and
    ''' (Commercial,7) give "|Select|Residential|Commercial" and "|0|5|7", so position n in one list
    ''' matches position n in the other.
    ''' </summary>
    Private Sub fillLandUse()
        Dim objMisc As New BP_Misc
        Dim stLU As String = "|Select"
        Dim stEnums As String = "|0"
        Dim LUds As DataSet
        LUds = objMisc.GetLandUse(BP_Misc.enUseType.LandUse, "", -1)
        Dim i As Integer
        For i = 0 To LUds.Tables(0).Rows.Count - 1
            stLU = stLU + "|" + LUds.Tables(0).Rows(i).Item("Description")
            stEnums = stEnums + "|" + LUds.Tables(0).Rows(i).Item("ID").ToString
        Next
        hdnUseEnums.Value = stLU
        hdnUseEnumKeys.Value = stEnums
    End Sub
    ''' <summary>
    ''' Uses the same parallel-list format as fillLandUse, filled from the organisation-configured
    ''' building-type enum entries.
    ''' </summary>
    Private Sub FillTypeCombo()

        Dim objOrgEnumConfigs As New clsOrgEnumConfigs
        Dim stLU As String = "|Select"
        Dim stEnums As String = "|0"
        objOrgEnumConfigs.GetOrgEnums(, GetType(clsEnums.enBuildingType), "")
        For Each OrgEnumConfig As clsOrgEnumConfig In objOrgEnumConfigs
            stLU += "|" & OrgEnumConfig.Description
            stEnums += "|" & OrgEnumConfig.MemberValue.ToString
        Next
        hdnTypeEnum.Value = stLU
        hdnTypeEnumKeys.Value = stEnums


    End Sub
    ''' <summary>
    ''' If ChkDesignationCondition is above zero and equals the session designation id, only
    ''' "Lowrise" with key 2 is offered. Otherwise every configured plot-structure entry is listed
    ''' after the placeholder.
    ''' </summary>
    Private Sub FillBuildStructureCombo()

        Dim objOrgEnumConfigs As New clsOrgEnumConfigs
        objOrgEnumConfigs.GetOrgEnums(, GetType(clsEnums.enPlotStructure), "")
        Dim stLU As String = "|Select"
        Dim stEnums As String = "|0"
        If Val(Config_Session.GetConfigValue("ChkDesignationCondition")) > 0 Then
            If Val(Config_Session.GetConfigValue("ChkDesignationCondition")) = Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationId) Then
                stLU += "|Lowrise"
                stEnums += "|2"
            Else
                For Each OrgEnumConfig As clsOrgEnumConfig In objOrgEnumConfigs
                    stLU += "|" & OrgEnumConfig.Description
                    stEnums += "|" & OrgEnumConfig.MemberValue.ToString
                Next
            End If
        Else
            For Each OrgEnumConfig As clsOrgEnumConfig In objOrgEnumConfigs
                stLU += "|" & OrgEnumConfig.Description
                stEnums += "|" & OrgEnumConfig.MemberValue.ToString
            Next
        End If

        hdnBuildStructureEnum.Value = stLU
        hdnBuildStructureEnumKeys.Value = stEnums
    End Sub
    ''' <summary>
    ''' Shared page method, callable from client script by HTTP GET with session access. It returns
    ''' the description list and the id list in the same pipe format, joined by "^@^", for example
    ''' "|Select|A|B^@^|0|3|4", so the caller can split it back into two lists.
    ''' </summary>
    <WebMethod(EnableSession:=True), ScriptMethod(UseHttpGet:=True)> _
   Public Shared Function fillSubUse(ByVal parentId As Integer, ByVal isOne As Boolean) As String
        ' When isOne is True, whatever parentId was passed is replaced with 1.
        If isOne Then
            parentId = 1
        End If
        Dim rDS As System.Data.DataSet
        Dim objMisc As New BP_Misc
        Dim stLU As String = "|Select"
        Dim stEnums As String = "|0"

        rDS = objMisc.GetMyDetailByParentId(parentId, "TCDataSource", -1)
        For i = 0 To rDS.Tables(0).Rows.Count - 1
            stLU = stLU + "|" + rDS.Tables(0).Rows(i).Item("Description")
            stEnums = stEnums + "|" + rDS.Tables(0).Rows(i).Item("ID").ToString
        Next
        Return stLU + "^@^" + stEnums
    End Function

    'save buildings details
    Protected Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' A saved plot is required before the grid is read. When iColPlotDetailsValidation is 0,
        ' the plot is looked up by proposal id; otherwise it is found through the proposal's
        ' location id. A missing plot shows an alert and stops without saving any row.
        Try
            Dim objPlot As New B_Colony_Plots
            Dim sMessage As String
            If Val(seConfigBPAMS.Config_Session.GetConfigValue("iColPlotDetailsValidation")) = 0 Then
                objPlot.GetPlotDetails(0, CInt(hidProposalId.Value), "TCDataSource")
                If objPlot.PlotID < 1 Then
                    RadAjaxManager1.Alert("Please Save Plot Details First.")
                    hidProcessGridXML.Value = ""
                    Exit Sub
                End If
            Else
                Dim objBdetail As New B_ProjectDetails

                objBdetail.GetDetailById(B_ProjectDetails.enGetByID.ProposalId, hidProposalId.Value, "TCDataSource")
                If objBdetail.LocationID > 0 Then
                    objPlot.GetPlotDetails(objBdetail.LocationID, 0, "TCDataSource")
                    If objPlot.PlotID < 1 Then
                        RadAjaxManager1.Alert("Please Save Plot Details First.")
                        hidProcessGridXML.Value = ""
                        Exit Sub
                    End If
                Else
                    RadAjaxManager1.Alert("Please Save Plot Details First.")
                    Exit Sub
                End If
            End If

            ' When floor details are tracked, the save is refused if any building's floor count is
            ' below the number of floor records already stored for it.
            If Val(seConfigBPAMS.Config_Session.GetConfigValue("BuildingFloorDetails")) = 1 Then
                Dim ChkBuildFloors As Boolean = chkBuildingFloors()
                If ChkBuildFloors = True Then
                    RadAjaxManager1.Alert("Please delete building floor details.")
                    Exit Sub

                End If
            End If


            Dim vXML As New XmlDocument
            Dim vXMLStr As String
            vXMLStr = hidProcessGridXML.Value
            ' The grid XML arrives HTML-encoded in a hidden field. An empty value or "0" means
            ' there is nothing to save.
            If vXMLStr <> "" And vXMLStr <> Nothing And vXMLStr <> "0" Then
                vXML.LoadXml(HttpUtility.HtmlDecode(hidProcessGridXML.Value))
                Dim vNodeList As XmlNodeList = vXML.GetElementsByTagName("B")
                If vNodeList.Count > 0 Then
                    ' Each child element of the first "B" element is one building row, with its
                    ' fields carried as attributes. Blank FLR, BST and NWC values become 0.
                    For Each xmlRow As XmlElement In vNodeList(0)
                        Dim objbuildings As New B_ProjectBuildings
                        objbuildings.PlotId = objPlot.PlotID
                        objbuildings.ProposalId = Val(hidProposalId.Value)
                        objbuildings.BuildingName = Trim(xmlRow.GetAttribute("Name"))
                        objbuildings.BuildingUse = Trim(xmlRow.GetAttribute("USE"))
                        objbuildings.BuildingSubUse = Trim(xmlRow.GetAttribute("SUSE"))
                        objbuildings.BuildingType = Trim(xmlRow.GetAttribute("TYP"))
                        objbuildings.SeatingCapacity = Trim(xmlRow.GetAttribute("BED"))
                        objbuildings.BuildingHeight = Trim(xmlRow.GetAttribute("HGT"))
                        objbuildings.NoofFloors = IIf(Trim(xmlRow.GetAttribute("FLR")) = "", 0, (Trim(xmlRow.GetAttribute("FLR"))))
                        objbuildings.BuildingStructure = IIf(Trim(xmlRow.GetAttribute("BST")) = "", 0, Trim(xmlRow.GetAttribute("BST")))
                        objbuildings.NoOfWCs = IIf(Trim(xmlRow.GetAttribute("NWC")) = "", 0, Trim(xmlRow.GetAttribute("NWC")))
                        ' A BID that is 0 or non-numeric marks a new building to insert; any other
                        ' value updates that building. sMessage ends up describing only the last
                        ' row processed.
                        If Val(xmlRow.GetAttribute("BID")) = 0 Then
                            objbuildings.Save()
                            sMessage = "Building Details are Saved."
                        Else
                            objbuildings.BuildingId = Trim(xmlRow.GetAttribute("BID"))
                            objbuildings.UpdateProjectBuildings()
                            sMessage = "Building Details are Updated."
                        End If

                    Next
                End If
            End If

            lblerror.Text = sMessage

            ' Clearing the hidden XML after processing keeps a later postback from resubmitting
            ' the same rows.
            hidProcessGridXML.Value = ""
        Catch ex As Exception
            ' Any exception in the save path, including one rethrown by chkBuildingFloors, ends up
            ' as this single generic alert.
            RadAjaxManager1.Alert("Building details could not be saved.")
        End Try
    End Sub
    ''' <summary>
    ''' Returns True as soon as any grid row's FLR value is below the number of floor records stored
    ''' for its BID. For example, FLR 2 with 3 stored floors returns True. If no row qualifies, the
    ''' function reaches its end without a Return and yields False, the Boolean default. Exceptions
    ''' are rethrown to the caller.
    ''' </summary>
    Public Function chkBuildingFloors() As Boolean
        Try
            If Val(seConfigBPAMS.Config_Session.GetConfigValue("BuildingFloorDetails")) = 1 Then
                Dim vXML As New XmlDocument
                Dim vXMLStr As String
                Dim BuildingiD As Integer
                Dim intFloors As Integer
                vXMLStr = hidProcessGridXML.Value
                If vXMLStr <> "" And vXMLStr <> Nothing And vXMLStr <> "0" Then
                    vXML.LoadXml(HttpUtility.HtmlDecode(hidProcessGridXML.Value))
                    Dim vNodeList As XmlNodeList = vXML.GetElementsByTagName("B")
                    If vNodeList.Count > 0 Then
                        For Each xmlRow As XmlElement In vNodeList(0)
                            BuildingiD = Val(Trim(xmlRow.GetAttribute("BID")))
                            intFloors = Val(Trim(xmlRow.GetAttribute("FLR")))
                            Dim dtbl As New DataTable
                            Dim objFloors As New B_ProjectBuildingFloors
                            dtbl = objFloors.GetBuildingFloorsByBuildingId(BuildingiD).Tables(0)
                            If dtbl.Rows.Count > intFloors Then

                                Return True
                            End If
                        Next
                    End If
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Deletes the building identified by hdnBuildingId, then every floor record read for that id.
    ''' Nothing happens when the hidden id is 0 or empty. This repeats the DeleteBuilding branch of
    ''' the AJAX handler.
    ''' </summary>
    Protected Sub lnkBtnDelet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkBtnDelet.Click

        lblerror.Text = String.Empty
        If Val(hdnBuildingId.Value) > 0 Then
            Dim ObjFloors As B_ProjectBuildingFloors
            Dim dtbl As New DataTable
            Dim objBuildings As New B_ProjectBuildings
            objBuildings.DeleteByID(Val(hdnBuildingId.Value))

            ObjFloors = New B_ProjectBuildingFloors
            dtbl = ObjFloors.GetBuildingFloorsByBuildingId(Val(hdnBuildingId.Value)).Tables(0)
            If dtbl.Rows.Count > 0 Then
                For i = 0 To dtbl.Rows.Count - 1
                    ObjFloors.DeleteByFloorID(dtbl.Rows(i)("floorid"))

                Next
            End If
            ' The building name comes from a hidden field, so the alert names the building as the
            ' client displayed it.
            RadAjaxManager1.Alert("'" & hdnBuildingName.Value & "' building details deleted.")
        End If
    End Sub

    ''' <summary>
    ''' Handles AJAX requests raised from client script. Only the "DeleteBuilding" argument is acted
    ''' on; any other argument is ignored.
    ''' </summary>
    Protected Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Select Case e.Argument

            Case "DeleteBuilding"
                lblerror.Text = String.Empty
                If Val(hdnBuildingId.Value) > 0 Then
                    Dim ObjFloors As B_ProjectBuildingFloors
                    Dim dtbl As New DataTable
                    Dim objBuildings As New B_ProjectBuildings
                    objBuildings.DeleteByID(Val(hdnBuildingId.Value))

                    ObjFloors = New B_ProjectBuildingFloors
                    dtbl = ObjFloors.GetBuildingFloorsByBuildingId(Val(hdnBuildingId.Value)).Tables(0)
                    If dtbl.Rows.Count > 0 Then
                        For i = 0 To dtbl.Rows.Count - 1
                            ObjFloors.DeleteByFloorID(dtbl.Rows(i)("floorid"))

                        Next
                    End If
                    ' The building and floor deletion mirrors lnkBtnDelet_Click, so a change to
                    ' one should be made to both.
                    RadAjaxManager1.Alert("'" & hdnBuildingName.Value & "' building details deleted.")
                End If

        End Select
    End Sub
End Class
