Imports RALNETEC.BPAMS.clsEnums
Imports RALNETEC.BPAMS
Imports Telerik
Imports seConfigBPAMS
Imports seConfigBPAMS.Web
Imports System.Xml
Imports System.Web

Public Class frmBuildingFloor
    Inherits System.Web.UI.Page
    Public ReadOnly Property iBuildingId() As Integer
        Get
            Return CInt(Request.QueryString("BuildingId"))
        End Get
    End Property
    Public ReadOnly Property iNoOfFloor() As Integer
        Get
            Return CInt(Request.QueryString("iNoOfFloor"))
        End Get
    End Property
    ''' <summary>
    ''' Set only on the first load of the page, in Page_Load. Each request gets a new page instance,
    ''' so its value is not kept across postbacks.
    ''' </summary>
    Dim iDesignationID As Integer
    ''' <summary>
    ''' Runs on every request, including postbacks and Ajax requests. It sets up the page and the
    ''' toolbar's access rights each time. On the first load only, it copies the query-string values
    ''' into hidden fields, so client script and later postbacks can read them.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Config.IniPage(Page)
        seTB.AccessRight = Config_Session.AccessRights
        seTB.ImagePath = Config_Session.ImagePath & "icons"
        If Not Page.IsPostBack Then
            HidBuildingId.Value = iBuildingId
            HidNoOfFloor.Value = iNoOfFloor
            'Hide Column Building Details
            If Val(Config_Session.GetConfigValue("HideBuildingFloorDetailsColm")) = 1 Then
                fillLandUse()
                HidBuildFloorColm.Value = 1
            End If
            iDesignationID = Config_Session.SessionValue(Config_Session.enConfigKeys.DesignationID)
            ' Compares the session designation with six configured designation IDs. Plain Or
            ' evaluates all six config lookups even after a match is found.
            If iDesignationID = Val(Config_Session.GetConfigValue("ArchitectID")) Or iDesignationID = Val(Config_Session.GetConfigValue("LicenseEngineer")) Or iDesignationID = Val(Config_Session.GetConfigValue("StructuralEngineer")) Or iDesignationID = Val(Config_Session.GetConfigValue("SupervisorID")) Or iDesignationID = Val(Config_Session.GetConfigValue("FirmDesgID")) Or iDesignationID = Val(Config_Session.GetConfigValue("SupervisorIID")) Then
                ' On a match, only item 0 is made visible. Item 1 keeps whatever visibility it
                ' already had.
                seTB.Items(0).Visible = True
            Else
                seTB.Items(0).Visible = False
                seTB.Items(1).Visible = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Builds two parallel pipe-delimited lists for client script: descriptions in hdnUseEnums and
    ''' IDs in hdnUseEnumKeys. Both start with a "Select"/0 placeholder, so the same position in
    ''' each list refers to the same entry. For example, rows (A, 3) and (B, 5) give "|Select|A|B"
    ''' and "|0|3|5".
    ''' </summary>
    Private Sub fillLandUse()
        Dim ds As DataSet
        ' The leading pipe means splitting on "|" yields an empty first element before "Select".
        Dim str As String = "|Select"
        Dim strid As String = "|0"
        Dim misc As New BP_Misc
        ds = misc.GetLandUse(BP_Misc.enUseType.LandUse, "", -1)
        For i = 0 To ds.Tables(0).Rows.Count - 1
            str += "|" + ds.Tables(0).Rows(i)("Description")
            strid += "|" + ds.Tables(0).Rows(i)("ID").ToString
        Next
        hdnUseEnums.Value = str
        hdnUseEnumKeys.Value = strid
    End Sub

    ' Code Added for Hide Column
    <System.Web.Script.Services.ScriptMethod(UseHttpGet:=True), System.Web.Services.WebMethod()> _
    Public Shared Function fillSubUse(ByVal parentId As Integer, ByVal isOne As Boolean) As String
        If isOne Then
            parentId = 1
        End If
        Dim ds As DataSet
        Dim str As String = "|Select"
        Dim strid As String = "|0"
        Dim misc As New BP_Misc
        ds = misc.GetMyDetailByParentId(parentId, "TCDataSource", -1)
        For i = 0 To ds.Tables(0).Rows.Count - 1
            str += "|" + ds.Tables(0).Rows(i)("Description")
            strid += "|" + ds.Tables(0).Rows(i)("ID").ToString
        Next
        Return str + "^@^" + strid
    End Function

    ''' <summary>
    ''' Dispatches on the Ajax argument. "Save" and "Delete" are the only actions; any other
    ''' argument does nothing.
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Dim str As String = e.Argument
        If str = "Save" Then
            SaveFloor()
        ElseIf str = "Delete" Then
            DeleteFloor()
        End If
    End Sub
    'Delete Floor
    Sub DeleteFloor()
        ' Becomes True only when at least one row is actually deleted. It decides which alert the
        ' user sees.
        Dim blnFlg As Boolean = False
        Dim xmlProcess As New XmlDocument
        ' With no resolver, external entities and DTD references in the posted XML are not
        ' fetched.
        xmlProcess.XmlResolver = Nothing
        Dim strProcessGridXML As String = hidProcessGridXML.Value
        ' An empty, missing or "0" grid payload means there is nothing to process. The method
        ' returns without showing any alert.
        If strProcessGridXML <> "" And strProcessGridXML <> Nothing And strProcessGridXML <> "0" Then
            xmlProcess.LoadXml(System.Web.HttpUtility.HtmlDecode(hidProcessGridXML.Value))
            Dim xmlNodeI As XmlNodeList = xmlProcess.GetElementsByTagName("B")
            If xmlNodeI.Count > 0 Then
                ' Only the children of the first "B" element are processed, and each child is cast
                ' to XmlElement.
                For Each itmI As XmlElement In xmlNodeI(0)
                    Dim dtProcessId As New DataTable
                    Dim objProcess As New B_ProjectBuildingFloors
                    Dim strISChecked As String = itmI.GetAttribute("IsChecked")
                    If strISChecked = 1 Then
                        ' A row is deleted only if it is checked, has a positive FloorId, and that
                        ' ID loads an existing record (FloorId > 0 after the lookup). Unsaved grid
                        ' rows are skipped this way.
                        If Val(itmI.GetAttribute("FloorId")) > 0 Then
                            objProcess.GetDetailByFloorId(itmI.GetAttribute("FloorId"))
                            If objProcess.FloorId > 0 Then
                                blnFlg = True
                                objProcess.DeleteByFloorID(itmI.GetAttribute("FloorId"))
                            End If
                        End If
                    End If
                Next
            End If
            If blnFlg = False Then
                RadAjaxManager1.Alert("Please select any one row.")
            Else
                RadAjaxManager1.Alert("Select row deleted sucessfully.")
                ' Asks the client to reload its list so the deleted rows disappear.
                RadAjaxManager1.ResponseScripts.Add("ReloadDocList();")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shares the grid XML format and guard with DeleteFloor. It works in two passes. The first
    ''' pass validates every row, and any failure shows an alert and exits before anything is
    ''' written. The second pass updates rows that already exist and inserts the rest.
    ''' </summary>
    Sub SaveFloor()
        Dim xmlProcess As New XmlDocument
        xmlProcess.XmlResolver = Nothing
        Dim strProcessGridXML As String = hidProcessGridXML.Value
        If strProcessGridXML <> "" And strProcessGridXML <> Nothing And strProcessGridXML <> "0" Then
            xmlProcess.LoadXml(System.Web.HttpUtility.HtmlDecode(hidProcessGridXML.Value))
            Dim xmlNodeI As XmlNodeList = xmlProcess.GetElementsByTagName("B")
            If xmlNodeI.Count > 0 Then
                For Each itmI As XmlElement In xmlNodeI(0)
                    If Trim(itmI.GetAttribute("FloorName")) = "" Then
                        RadAjaxManager1.Alert("Please input floor name.")
                        Exit Sub
                    End If
                    ' An empty height and a zero height get different messages. Val also turns
                    ' non-numeric text into 0, so "abc" is rejected here, while "2.5m" reads as
                    ' 2.5 and passes.
                    If itmI.GetAttribute("FloorHeight") = "" Then
                        RadAjaxManager1.Alert("Please input floor height.")
                        Exit Sub
                    End If
                    If Val(itmI.GetAttribute("FloorHeight")) = 0 Then
                        RadAjaxManager1.Alert("Please input floor height should be greater than zero.")
                        Exit Sub
                    End If
                    ''checked||FloorId||BuildingId||FloorName||FloorUse||FloorSubUse||FloorHeight||ResFloorArea ||ComFloorArea ||IndFloorArea ||SpeFloorArea ||SlabArea
                    ' Code Addded for Hide Col..
                    If Val(Config_Session.GetConfigValue("HideBuildingFloorDetailsColm")) = 1 Then
                        If Trim(itmI.GetAttribute("Use")) = "" Then
                            RadAjaxManager1.Alert("Please select floor use.")
                            Exit Sub
                        End If
                        If Val(itmI.GetAttribute("Use")) = 0 Then
                            RadAjaxManager1.Alert("Please select floor use.")
                            Exit Sub
                        End If
                        If Trim(itmI.GetAttribute("FloorSubUse")) = "" Then
                            RadAjaxManager1.Alert("Please select floor sub use.")
                            Exit Sub
                        End If
                        If Val(itmI.GetAttribute("FloorSubUse")) = 0 Then
                            RadAjaxManager1.Alert("Please select floor sub use.")
                            Exit Sub
                        End If
                        If Trim(itmI.GetAttribute("SlabArea")) = "" Then
                            RadAjaxManager1.Alert("Please input any one Residential, Commercial, Industrial, Special area.")
                            Exit Sub
                        End If
                        If Val(itmI.GetAttribute("SlabArea")) = 0 Then
                            RadAjaxManager1.Alert("Please input any one Residential, Commercial, Industrial, Special area.")
                            Exit Sub
                        End If
                    Else
                        If Trim(itmI.GetAttribute("SlabArea")) = "" Then
                            RadAjaxManager1.Alert("Please input Total Floor area.")
                            Exit Sub
                        End If
                        If Val(itmI.GetAttribute("SlabArea")) = 0 Then
                            RadAjaxManager1.Alert("Please input Total Floor Area should be greater than 0.")
                            Exit Sub
                        End If
                    End If
                Next
                ' Second pass: every row passed validation. Loading by FloorId decides the path: a
                ' record found (FloorId > 0) is updated, anything else is saved as a new floor.
                For Each itmI As XmlElement In xmlNodeI(0)
                    Dim dtProcessId As New DataTable
                    Dim objProcess As New B_ProjectBuildingFloors
                    objProcess.GetDetailByFloorId(itmI.GetAttribute("FloorId"))
                    If objProcess.FloorId > 0 Then
                        With objProcess
                            .BuildingId = itmI.GetAttribute("BuildingId")
                            .FloorName = itmI.GetAttribute("FloorName")
                            ' Blank optional attributes become 0. IIf evaluates both branches,
                            ' which is harmless here because GetAttribute returns an empty string
                            ' rather than failing when an attribute is absent.
                            .FloorUse = IIf(Trim(itmI.GetAttribute("Use")) = "", 0, itmI.GetAttribute("Use"))
                            .FloorSubUse = IIf(Trim(itmI.GetAttribute("FloorSubUse")) = "", 0, itmI.GetAttribute("FloorSubUse"))
                            .FloorHeight = itmI.GetAttribute("FloorHeight")
                            .Residential_Area = IIf(Trim(itmI.GetAttribute("ResFloorArea")) = "", 0, itmI.GetAttribute("ResFloorArea"))
                            .Commercial_Area = IIf(Trim(itmI.GetAttribute("ComFloorArea")) = "", 0, itmI.GetAttribute("ComFloorArea"))
                            .Industrial_Area = IIf(Trim(itmI.GetAttribute("IndFloorArea")) = "", 0, itmI.GetAttribute("IndFloorArea"))
                            .Special_Area = IIf(Trim(itmI.GetAttribute("SpeFloorArea")) = "", 0, itmI.GetAttribute("SpeFloorArea"))
                            .ParkingArea = IIf(Trim(itmI.GetAttribute("ParFloorArea")) = "", 0, itmI.GetAttribute("ParFloorArea"))
                            .ServiceArea = IIf(Trim(itmI.GetAttribute("SerFloorArea")) = "", 0, itmI.GetAttribute("SerFloorArea"))
                            ' Assigned without a blank check because the first pass already
                            ' required a non-blank, non-zero SlabArea in both settings.
                            .TotalSlabArea = itmI.GetAttribute("SlabArea")
                            .Update()
                            ' Overwritten for each row, so the final alert shows only the message
                            ' for the last row processed.
                            lblError.Text = "Building floor updated successfully."
                        End With
                    Else
                        With objProcess
                            .BuildingId = itmI.GetAttribute("BuildingId")
                            .FloorName = itmI.GetAttribute("FloorName")
                            .FloorUse = IIf(Trim(itmI.GetAttribute("Use")) = "", 0, itmI.GetAttribute("Use"))
                            .FloorSubUse = IIf(Trim(itmI.GetAttribute("FloorSubUse")) = "", 0, itmI.GetAttribute("FloorSubUse"))
                            .FloorHeight = itmI.GetAttribute("FloorHeight")
                            .Residential_Area = IIf(Trim(itmI.GetAttribute("ResFloorArea")) = "", 0, itmI.GetAttribute("ResFloorArea"))
                            .Commercial_Area = IIf(Trim(itmI.GetAttribute("ComFloorArea")) = "", 0, itmI.GetAttribute("ComFloorArea"))
                            .Industrial_Area = IIf(Trim(itmI.GetAttribute("IndFloorArea")) = "", 0, itmI.GetAttribute("IndFloorArea"))
                            .Special_Area = IIf(Trim(itmI.GetAttribute("SpeFloorArea")) = "", 0, itmI.GetAttribute("SpeFloorArea"))
                            .ParkingArea = IIf(Trim(itmI.GetAttribute("ParFloorArea")) = "", 0, itmI.GetAttribute("ParFloorArea"))
                            .ServiceArea = IIf(Trim(itmI.GetAttribute("SerFloorArea")) = "", 0, itmI.GetAttribute("SerFloorArea"))
                            .TotalSlabArea = IIf(Trim(itmI.GetAttribute("SlabArea")) = "", 0, itmI.GetAttribute("SlabArea"))
                            .Save()
                            lblError.Text = "Building floor save successfully."
                        End With
                    End If
                Next
                RadAjaxManager1.Alert(lblError.Text)
                ' Triggers the client-side reloadWin function after the alert so the window shows
                ' the saved data.
                RadAjaxManager1.ResponseScripts.Add("Javascript:reloadWin()")
            End If
        End If
    End Sub
    'Save And Update
    Protected Sub lnkSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkSave.Click
        ' The same save path as the Ajax "Save" argument, used for a normal postback from the
        ' link.
        SaveFloor()
    End Sub
End Class
