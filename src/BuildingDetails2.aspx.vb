Imports RALNETEC.BPAMS
Imports seConfigBPAMS
Imports System.Xml

Partial Public Class BuildingDetails2

    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Lets a user record how many buildings a proposal has and the name, use, type, floors, height
    ''' and optional setbacks of each building. Query-string properties supply the proposal,
    ''' organisation and display options. On first load these values, configuration flags and a
    ''' land-use list go into hidden fields for client script, and client script can call fillSubUse
    ''' for sub-use lists. On save, save_Click reads building rows from XML posted in hdnGridXML and
    ''' stores them through CALRERABuildingHead. It then reloads either the parent frame or the
    ''' opener window and closes this one.
    ''' </summary>
    Public ReadOnly Property ProposalId() As Integer
        Get
            ' The query-string text is converted implicitly to Integer, so a missing parameter
            ' gives 0 and non-numeric text throws.
            Return Request.QueryString("iProposalId")
        End Get
    End Property
    Public ReadOnly Property sSaveButton() As String
        Get
            Return Request.QueryString("sSaveButton")
        End Get
    End Property
    Public ReadOnly Property sOrgName() As String
        Get
            Return Request.QueryString("sOrgName")
        End Get
    End Property
    Public ReadOnly Property bUseNewButton() As Boolean
        Get
            ' A missing parameter means False; otherwise the text goes through VB Boolean
            ' conversion, so "True"/"False" work and numeric text is true when non-zero.
            If Request.QueryString("bUseNewButton") Is Nothing Then
                Return False
            Else
                Return Request.QueryString("bUseNewButton")
            End If
        End Get
    End Property
    Public ReadOnly Property bReloadFrame() As Boolean
        Get
            If Request.QueryString("bReloadFrame") Is Nothing Then
                Return False
            Else
                Return Request.QueryString("bReloadFrame")
            End If
        End Get
    End Property
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, postbacks included, before the first-load setup below.
        seConfigBPAMS.Web.Config.IniPage(Page, "")
        Dim objCALRERABuildingHead As New CALRERABuildingHead
        If Not IsPostBack Then
            hidsOrgName.Value = sOrgName
            hidPropopsalID.Value = ProposalId
            hdnSaveStatus.Value = sSaveButton
            ' Embedded mode: the server-side save button replaces the image buttons, and the page
            ' header and footer are hidden.
            If bUseNewButton Then
                btnSave.Visible = True
                imgsave.Visible = False
                imgcloseicon.Visible = False
                Header1.Visible = False
                Footer1.Visible = False
            End If
            ' Copied to hidden fields so client script can decide whether to check height and
            ' floor entries.
            hdnValidateBuildingHeight.Value = Config_Session.GetConfigValue("ValidateBuildingHeight")
            hdnValidateBuildingFloors.Value = Config_Session.GetConfigValue("ValidateBuildingFloors")
            fillLandUse()
            ' Only an existing proposal has a building head to load, which pre-fills the building
            ' count.
            If Val(ProposalId) > 0 Then
                objCALRERABuildingHead.GetBuildingHead(ProposalId)
                With objCALRERABuildingHead
                    txtNoofbuilding.Text = CStr(.NoOfBuldings)
                End With
            End If

            ' hidMOS marks the setback feature as on. hidShowHide is 1 only when the proposal's
            ' case type, read from the first detail row, is in the configured list.
            If Val(Config_Session.GetConfigValue("MarginalOpenSpaceRequired")) = 1 Then
                hidMOS.Value = 1
                Dim objProposalAppendix As New ProposalAppendixA
                Dim dtProposal As DataTable = objProposalAppendix.getProposalDetail(ProposalId)
                Dim sMOSRequiredFor As String = Config_Session.GetConfigValue("MarginalOpenSpaceRequiredFor")
                Dim sCaseType As String = dtProposal.Rows(0).Item("CaseType")
                If BPAMSCommon.checkIDAvailable(sCaseType, sMOSRequiredFor) Then
                    hidShowHide.Value = 1
                Else
                    hidShowHide.Value = 0
                End If
            End If
        End If


    End Sub
    Private Sub fillLandUse()
        Dim objMisc As New BP_Misc
        ' Both lists start with a placeholder entry and stay aligned by index. For example, rows
        ' (5, "Residential") and (7, "Commercial") give "|Select|Residential|Commercial" and
        ' "|0|5|7".
        Dim itemSRTypMISC As String = "|Select"
        Dim itemIDSRTypMISC As String = "|0"
        Dim dt As DataSet = objMisc.GetLandUse(1, "", -1)
        For i As Integer = 0 To dt.Tables(0).Rows.Count - 1
            itemSRTypMISC += "|" + dt.Tables(0).Rows(i).Item("Description")
            itemIDSRTypMISC += "|" & dt.Tables(0).Rows(i).Item("ID").ToString
        Next
        hdnUseEnums.Value = itemSRTypMISC
        hdnUseEnumKeys.Value = itemIDSRTypMISC
    End Sub
    ''' <summary>
    ''' Page method that script can call over HTTP GET; being Shared, it has no access to page
    ''' controls.
    ''' </summary>
    <System.Web.Script.Services.ScriptMethod(UseHttpGet:=True)> _
    <System.Web.Services.WebMethod()> _
    Public Shared Function fillSubUse(ByVal parentId As Integer, ByVal isOne As Boolean) As String
        ' When isOne is true, children of parent 1 are always returned, whatever parentId was
        ' passed.
        If isOne Then parentId = 1
        Dim objMisc As New BP_Misc
        Dim dt As DataSet = objMisc.GetMyDetailByParentId(parentId, "TCDataSource", -1)
        Dim itemSRTypMISC As String = "|Select"
        Dim itemIDSRTypMISC As String = "|0"
        For i As Integer = 0 To dt.Tables(0).Rows.Count - 1
            itemSRTypMISC += "|" + dt.Tables(0).Rows(i).Item("Description")
            itemIDSRTypMISC += "|" & dt.Tables(0).Rows(i).Item("ID").ToString
        Next
        ' Both lists are returned in one string split by "^@^", e.g. "|Select|Shop^@^|0|12".
        Return itemSRTypMISC & "^@^" & itemIDSRTypMISC
    End Function

    Protected Sub save_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objCALRERABuildingHead As New CALRERABuildingHead


        Dim objBuildingDetail As New CALRERABuildingDetails
        Try
            ' The existing head is loaded first, then its proposal id and count are overwritten.
            ' Buildings are added to its detail collection before the single Save call.
            objCALRERABuildingHead.GetBuildingHead(ProposalId)
            With objCALRERABuildingHead
                .ProposalID = ProposalId
                .NoOfBuldings = Val(txtNoofbuilding.Text)
            End With
            Dim doc As New System.Xml.XmlDocument
            ' Without a resolver, no external resource referenced by the posted XML is fetched
            ' while it loads.
            doc.XmlResolver = Nothing
            ' The hidden field holds HTML-encoded XML, so it must be decoded before parsing.
            doc.LoadXml(System.Web.HttpUtility.HtmlDecode(hdnGridXML.Value))
            Dim mNodeList As XmlNodeList = doc.GetElementsByTagName("B")
            If mNodeList.Count > 0 Then
                ' Each child of the first B element is taken as one building, and its attributes
                ' become the detail fields.
                For Each node As System.Xml.XmlElement In mNodeList(0)
                    objBuildingDetail = New CALRERABuildingDetails
                    objBuildingDetail.BuildingName = node.GetAttribute("Name").ToString
                    objBuildingDetail.BuildingUse = node.GetAttribute("Use").ToString
                    ' For this organisation the attributes map differently: TypeI is the seating
                    ' capacity, SubUse is the building type, and Beds gives the floor count
                    ' through a strict Integer conversion.
                    If sOrgName = "LORRETOR" Then
                        objBuildingDetail.BedsSeatingCapacity = Val(node.GetAttribute("TypeI"))
                        objBuildingDetail.BuildingType = node.GetAttribute("SubUse").ToString
                        objBuildingDetail.BuildingFloors = CType(node.GetAttribute("Beds").ToString, Integer)
                    Else
                        objBuildingDetail.BuildingType = node.GetAttribute("TypeI").ToString
                        objBuildingDetail.BedsSeatingCapacity = Val(node.GetAttribute("Beds"))
                        objBuildingDetail.BuildingSubUse = node.GetAttribute("SubUse").ToString
                        objBuildingDetail.BuildingFloors = Val(node.GetAttribute("Floors").ToString)
                    End If

                    objBuildingDetail.BuildingHeight = Val(node.GetAttribute("Height1").ToString)
                    ' The setback check repeats for every building. Front, rear and side values
                    ' are set only when the case type is listed; otherwise they keep their
                    ' defaults.
                    If Val(Config_Session.GetConfigValue("MarginalOpenSpaceRequired")) = 1 Then

                        Dim objProposalAppendix As New ProposalAppendixA
                        Dim dtProposal As DataTable = objProposalAppendix.getProposalDetail(ProposalId)
                        Dim sMOSRequiredFor As String = Config_Session.GetConfigValue("MarginalOpenSpaceRequiredFor")
                        Dim sCaseType As String = dtProposal.Rows(0).Item("CaseType")
                        If BPAMSCommon.checkIDAvailable(sCaseType, sMOSRequiredFor) Then
                            objBuildingDetail.Front = Val(node.GetAttribute("Front").ToString)
                            objBuildingDetail.Rear = Val(node.GetAttribute("Rear").ToString)
                            objBuildingDetail.Side1 = Val(node.GetAttribute("SideOne").ToString)
                            objBuildingDetail.Side2 = Val(node.GetAttribute("SideTwo").ToString)
                        End If
                    End If


                    ' A fresh detail object is made per node, so each added entry is distinct.
                    objCALRERABuildingHead.objBuildingDetails.Add(objBuildingDetail)
                    objBuildingDetail = Nothing

                Next
            End If
            objCALRERABuildingHead.Save()
            RadAjaxManager1.Alert("Record Saved Successfully..!!!")
            CloseWindowWithParentRelaod(Me.Page)
        Catch ex As Exception
            RadAjaxManager1.Alert("Record could not be saved. Please check the entered details and try again.")

        End Try
    End Sub
    ''' <summary>
    ''' Builds a startup script that reloads the parent frame when bReloadFrame is set, or the
    ''' opener window otherwise, and then closes this window.
    ''' </summary>
    Private Sub CloseWindowWithParentRelaod(ByVal pobjPage As Page)
        Dim str As String = "<script language=javascript>"

        If bReloadFrame Then
            str &= vbCrLf & "parent.window.location.reload();" & vbCrLf
        Else
            str &= vbCrLf & "window.opener.location.reload();" & vbCrLf

        End If
        str &= vbCrLf & "window.close();" & vbCrLf & "</script>"
        ' The "End" key means only one such script is registered per response.
        pobjPage.RegisterStartupScript("End", str)
    End Sub

End Class
