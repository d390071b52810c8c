Imports RALNETEC.BPAMS
Imports System.Configuration
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>
''' ASP.NET page that shows a proposal's conditions in two views: a checkbox tree of condition
''' categories (RTView) and a spread grid (fpSelectedResources) of saved conditions grouped under
''' category header rows. The user adds ticked tree nodes into the grid, deletes ticked grid rows
''' and saves the grid back through ProposalConditions. Ids come from query-string properties. Grid
''' sheet state lives in Session between postbacks. Most actions arrive as the argument of
''' RadAjaxManager1's AjaxRequest.
''' </summary>
Public Class AddResources
    Inherits System.Web.UI.Page

    Private ExpandHyperLinkCell As FarPoint.Web.Spread.HyperLinkCellType
    Private HyperLinkCell As FarPoint.Web.Spread.HyperLinkCellType
    ''' <summary>
    ''' One instance per page object, assigned to grid column 0 on every request in Page_Load,
    ''' before the postback check.
    ''' </summary>
    Dim ChkCell As New FarPoint.Web.Spread.CheckBoxCellType

    ''' <summary>
    ''' Set from iproposalId in Page_Load, and every data call in this class reads it, so it is 0
    ''' until Page_Load has run.
    ''' </summary>
    Public ProposalID As Long
    ''' <summary>
    ''' Filled from ival, not from the CategoryType property, which reads the differently named key
    ''' iCategoryType; savedata and save1_Click assign it again from ival.
    ''' </summary>
    Public iCategoryType As Integer
    ''' <summary>
    ''' CInt on the raw query value: a missing key gives 0, and a non-numeric value throws
    ''' InvalidCastException.
    ''' </summary>
    Public ReadOnly Property ival() As Integer
        Get
            Return CInt(Request.QueryString("ival"))
        End Get
    End Property
    Public ReadOnly Property iID() As Integer
        Get
            Return CInt(Request.QueryString("iID"))
        End Get
    End Property
    Public ReadOnly Property CategoryType() As Integer
        Get
            Return CInt(Request.QueryString("iCategoryType"))
        End Get
    End Property
    Public ReadOnly Property FlowId() As Integer
        Get
            Return CInt(Request.QueryString("FlowId"))
        End Get
    End Property
    Public ReadOnly Property iproposalId() As Integer
        Get
            Return CInt(Request.QueryString("iproposalId"))
        End Get
    End Property
    Public ReadOnly Property ShowButton() As String
        Get
            Return Request.QueryString("ShowButton")
        End Get
    End Property
    Public ReadOnly Property SubcategoryClient() As String
        Get
            Return Request.QueryString("SubcategoryClient")
        End Get
    End Property
    ''' <summary>
    ''' Val parses the leading number and the Double is returned as text, e.g. "12abc" gives "12"
    ''' and a missing key gives "0".
    ''' </summary>
    Public ReadOnly Property iMultiCategoryType() As String
        Get
            Return Val(Request.QueryString("iMultiCategoryType"))
        End Get
    End Property
    ''' <summary>
    ''' Caching is turned off first so the browser refetches the page each time. The toolbar items
    ''' and the grid's column 0 cell type are then set on every request, while the tree and the grid
    ''' are filled only on the first request.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Response.Expires = 0
        Response.Cache.SetNoStore()
        Response.AppendHeader("Pragma", "no-cache")
        seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
        setb.ImagePath = seConfigBPAMS.Config_Session.ImagePath() & "/icons"
        lblerror.Text = ""
        ProposalID = iproposalId
        iCategoryType = ival
        ' In "Back" mode toolbar item 3 replaces item 2, and hideClientPath gets the configured
        ' client path followed by 3, iID and FlowId, e.g. path & "3&iID=15&FlowId=2".
        If ShowButton = "Back" Then
            setb.Items(2).Visible = False
            setb.Items(3).Visible = True
            hideClientPath.Text = BPAMSCommon.getClientPath("AddResources.aspx", 9, 0) & 3 & "&iID=" & iID & "&FlowId=" & FlowId
        Else
            setb.Items(2).Visible = True
            setb.Items(3).Visible = False
        End If
        ' Toolbar item 1 is shown only when the setting trims and lowercases to "no", so " No "
        ' shows it, while Nothing, an empty value or any other text hides it.
        If Not BPAMSCommon.getClientPath("AddResources.aspx", 9, 1) Is Nothing _
        AndAlso BPAMSCommon.getClientPath("AddResources.aspx", 9, 1) <> "" _
        AndAlso BPAMSCommon.getClientPath("AddResources.aspx", 9, 1).ToString.Trim.ToLower = "no" Then
            setb.Items(1).Visible = True
        Else
            setb.Items(1).Visible = False
        End If

        ' The delete mark: a tick the Delete command reads as "1".
        fpSelectedResources.ActiveSheetView.Columns(0).CellType = ChkCell
        ' On postback neither the tree nor the grid is rebuilt here; the grid is restored from
        ' Session by fpSelectedResources_SaveOrLoadSheetState.
        If Not IsPostBack Then
            fnCommon.InitSpreadHeaders(fpSelectedResources.ActiveSheetView)


            ' The setting is read as "fontname#size", e.g. "Arial#12" sets column 1 to Arial 12pt.
            ' Values of three characters or fewer, or values that do not split into exactly two
            ' parts, leave the font unchanged. Val turns "12px" into 12.
            If Not seConfigBPAMS.Config_Session.GetConfigValue("ConditionFont_Size") Is Nothing Then
                Dim ConditionSize As String = seConfigBPAMS.Config_Session.GetConfigValue("ConditionFont_Size")

                If ConditionSize.Trim <> "" Then
                    If ConditionSize.Length > 3 Then
                        Dim sConditionFont() As String = ConditionSize.Split("#"c)

                        If sConditionFont.Length = 2 Then
                            fpSelectedResources.Columns(1).Font.Name = sConditionFont(0).ToString
                            fpSelectedResources.Columns(1).Font.Size = FontUnit.Point(CInt(Val(sConditionFont(1).ToString)))
                        End If
                    End If
                End If
            End If
            ' The sheet must start empty because fillSaveConditions_Show fills rows by a counter
            ' that starts at 0, and that counter matches row indexes only when there are no
            ' earlier rows.
            fpSelectedResources.Rows.Count = 0
            Call fillConditions()
            Call fillSaveConditions_Show()
        End If

    End Sub
    ''' <summary>
    ''' For each category row it appends a gray header row: column 1 holds the description, column 3
    ''' the SubCategoryType and column 4 holds 0. Below the header come the proposal's saved
    ''' conditions for that subcategory, with text in column 1, ConditionID in column 2, the
    ''' subcategory in column 4 and the serial number in column 5. Discretion conditions follow in
    ''' light blue. AddResources searches columns 2 and 3, and the save routines read columns 1, 2
    ''' and 5.
    ''' </summary>
    Private Sub fillSaveConditions_Show()
        ' Index of the next row to fill. Each block adds exactly as many rows as it fills, so this
        ' counter stays equal to sh.RowCount.
        Dim intConditionsRows As Integer
        Dim objCommon As New fnCommon()
        Dim objMSTConditions As New MSTConditions()
        Dim ds As New DataTable
        Dim objProposalAppConditions As New ProposalConditions
        Dim ds1, ds2 As DataTable
        Dim i, iSubCategoryType, k, l, m As Integer
        With objMSTConditions
            ds2 = .GetLstOfConditions(CShort(iCategoryType), "", 0, "", 0, True, "ConditionId,CONDITIONS_SR_No", System.Windows.Forms.SortOrder.Ascending)
            If ds2.Rows.Count > 0 Then
                Dim sh As FarPoint.Web.Spread.SheetView = fpSelectedResources.ActiveSheetView
                For i = 0 To ds2.Rows.Count - 1
                    sh.Rows.Add(sh.RowCount, 1)
                    sh.Rows(sh.RowCount - 1).BackColor = Color.Gray
                    iSubCategoryType = CInt(ds2.Rows(i)("SubCategoryType"))
                    ' Locking column 0 of a header row keeps its delete checkbox from being
                    ' ticked.
                    sh.Cells(intConditionsRows, 0).Locked = True
                    sh.Cells(intConditionsRows, 1).Value = ""
                    sh.Cells(intConditionsRows, 1).Value = ds2.Rows(i)("Description")
                    sh.Cells(intConditionsRows, 2).Value = ""
                    sh.Cells(intConditionsRows, 3).Value = iSubCategoryType
                    sh.Cells(intConditionsRows, 4).Value = 0
                    intConditionsRows = intConditionsRows + 1
                    ' Only conditions passed by the Inactive and NCC_Standard filters for this
                    ' subcategory are listed under the header.
                    ds = objProposalAppConditions.GetListOfAppPropConditions(ProposalID, 0, iSubCategoryType, "Pro_COND_SR_No", System.Windows.Forms.SortOrder.Ascending _
                                                                             , iCategoryType, ProposalConditions.IsCompliedEnum.Inactive, ProposalConditions.ObjectionTypeEnum.NCC_Standard, -1, "", "", -1, -1)
                    If Not ds Is Nothing Then
                        If ds.Rows.Count > 0 Then
                            sh.Rows.Add(sh.RowCount, ds.Rows.Count)
                            For l = 0 To ds.Rows.Count - 1
                                ' A non-blank Remarks text is shown in place of the master
                                ' Description; a blank or whitespace-only remark falls back to the
                                ' description.
                                If Not Trim(ds.Rows(l)("Remarks")) = "" Then
                                    sh.Cells(intConditionsRows, 1).Value = ds.Rows(l)("Remarks")
                                Else
                                    sh.Cells(intConditionsRows, 1).Value = ds.Rows(l)("Description")
                                End If
                                sh.Cells(intConditionsRows, 2).Value = ds.Rows(l)("ConditionID")
                                sh.Cells(intConditionsRows, 3).Value = ""
                                sh.Cells(intConditionsRows, 4).Value = iSubCategoryType
                                sh.Cells(intConditionsRows, 5).Value = ds.Rows(l)("Pro_COND_SR_No")
                                intConditionsRows = intConditionsRows + 1
                                m = intConditionsRows + 1
                            Next
                        End If
                    End If
                    ' Discretion rows leave column 2 unset, so both save routines skip them and
                    ' they are never written back as proposal conditions.
                    Dim objDiscretion As New BP_DiscretionCondition
                    Dim dtDiscretion As System.Data.DataTable
                    dtDiscretion = objDiscretion.GetListOfDiscretionConditions(ProposalID, 0, _
                                                                                iCategoryType, iSubCategoryType, 0)
                    If dtDiscretion.Rows.Count > 0 Then
                        m = dtDiscretion.Rows.Count
                        sh.Rows.Add(sh.RowCount, dtDiscretion.Rows.Count)

                        For k = 0 To dtDiscretion.Rows.Count - 1
                            sh.Rows(intConditionsRows).BackColor = Color.LightBlue
                            sh.Cells(intConditionsRows, 1).Value = dtDiscretion.Rows(k)("Remarks")
                            sh.Cells(intConditionsRows, 3).Value = ""
                            sh.Cells(intConditionsRows, 4).Value = dtDiscretion.Rows(k)("ConditionSubType")
                            intConditionsRows = intConditionsRows + 1
                        Next
                    End If
                Next
                sh = Nothing
            End If
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the tree with one checkbox root per category row. A root's Value and its
    ''' ConditionID attribute both hold SubCategoryType, and its children are loaded only when the
    ''' root is expanded on the server.
    ''' </summary>
    Private Sub fillConditions()
        Dim objMSTConditions As New MSTConditions()
        Dim rootNode As Telerik.WebControls.RadTreeNode
        Dim ds As DataTable
        Dim objCommon As New fnCommon()
        Dim i As Integer

        ds = New DataTable

        With objMSTConditions
            ds = .GetLstOfConditions(CShort(iCategoryType), "", 0, "", 0, True, "ConditionId,CONDITIONS_SR_No", System.Windows.Forms.SortOrder.Ascending)

            ' Emptied together with the tree so that AddResources cannot act on ids left over from
            ' an earlier tree.
            txthidSelResID.Text = ""
            RTView.Nodes.Clear()

            rootNode = New Telerik.WebControls.RadTreeNode()
            RTView.CheckBoxes = True

            For i = 0 To ds.Rows.Count - 1
                rootNode = New Telerik.WebControls.RadTreeNode

                With rootNode
                    .Attributes.Add("ConditionID", ds.Rows(i)("SubCategoryType"))
                    .Attributes.Add("Description", ds.Rows(i)("Description"))
                    .Attributes.Add("SubCategoryID", ds.Rows(i)("SubCategoryType"))
                    .Attributes.Add("SubCategoryType", ds.Rows(i)("SubCategoryType"))
                    .Attributes.Add("CONDITIONS_SR_No", ds.Rows(i)("CONDITIONS_SR_No"))
                    ' Roots are keyed by subcategory, which is also the value AddResources
                    ' searches for in grid column 3 to find a child's header row.
                    .Value = ds.Rows(i)("SubCategoryType")
                    .Text = ds.Rows(i)("Description")
                    ' Server-side expand mode raises RTView_NodeExpand, which fills this root's
                    ' children.
                    .ExpandMode = Telerik.WebControls.ExpandMode.ServerSide
                    RTView.Nodes.Add(rootNode)
                End With
            Next
        End With


    End Sub

    ''' <summary>
    ''' Rows are scanned from last to first so that removing one does not shift rows not yet
    ''' checked; with rows 2 and 3 ticked, row 3 goes first, then row 2. Scanning forward would skip
    ''' the row that moves up into a removed slot.
    ''' </summary>
    Private Sub fpSelectedResources_DeleteCommand(ByVal sender As Object, ByVal e As FarPoint.Web.Spread.SpreadCommandEventArgs) Handles fpSelectedResources.DeleteCommand
        Dim sh As FarPoint.Web.Spread.SheetView = fpSelectedResources.ActiveSheetView
        Dim i As Integer
        For i = sh.RowCount - 1 To 0 Step -1
            If sh.Cells(i, 0).Value = "1" Then
                sh.Rows.Remove(i, 1)
            End If
        Next
        sh = Nothing
        ' Marks the command as dealt with so the grid does not run its own delete.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' The template is set before MyBase.OnInit, so every node of RTView renders through
    ''' TableTemplate.
    ''' </summary>
    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        RTView.NodeTemplate = New TableTemplate
        MyBase.OnInit(e)

    End Sub

    ''' <summary>
    ''' Replaces the clicked root's children with the conditions stored under its value. It then
    ''' ticks every tree node whose value matches a condition already saved for the proposal.
    ''' </summary>
    Protected Sub RTView_NodeExpand(ByVal o As Object, ByVal e As Telerik.WebControls.RadTreeNodeEventArgs) Handles RTView.NodeExpand

        'Get NodeValue and SubLevel

        Dim objMSTConditions As New MSTConditions()
        Dim ds As DataTable
        Dim objCommon As New fnCommon()

        ds = New DataTable

        ' Cleared first so that expanding the same root again does not duplicate its children.
        e.NodeClicked.Nodes.Clear()

        ds = objMSTConditions.GetLstOfConditions(CShort(iCategoryType), e.NodeClicked.Value, 0, "", -1, False, "CONDITIONS_SR_No", System.Windows.Forms.SortOrder.Ascending)


        For Each row As DataRow In ds.Rows

            Dim childNode As New Telerik.WebControls.RadTreeNode
            ' Rows whose ParentID is DBNull or not above 0 are skipped, so only child conditions
            ' become child nodes.
            If Not IsDBNull(row("ParentID")) Then
                If (row("ParentID")) > 0 Then
                    With childNode
                        .Attributes.Add("ConditionID", row("ConditionID"))
                        .Attributes.Add("Description", row("Description"))
                        .Attributes.Add("SubCategoryID", row("SubCategoryType"))
                        .Attributes.Add("SubCategoryType", row("SubCategoryType"))
                        .Attributes.Add("CONDITIONS_SR_No", row("CONDITIONS_SR_No"))
                        ' Unlike a root, a child's Value is its ConditionID; AddResources looks
                        ' children up by this value and reads their parent's value to find the
                        ' header.
                        .Value = row("ConditionID")
                        .Text = row("Description")
                        e.NodeClicked.Nodes.Add(childNode)
                    End With

                End If
            End If
        Next

        Dim objProposalAppConditions As New ProposalConditions
        Dim dsCheck As DataTable
        Dim rootcheckdNode As Telerik.WebControls.RadTreeNode
        ' FindNodeByValue below searches only the nodes currently in the tree, so saved conditions
        ' under roots not yet expanded receive no tick.
        dsCheck = objProposalAppConditions.GetListOfProposalConditions(ProposalID, 0, "ProposalID", System.Windows.Forms.SortOrder.Descending)
        For Each row As DataRow In dsCheck.Rows
            rootcheckdNode = New Telerik.WebControls.RadTreeNode
            If (row("ProposalId")) > 0 Then
                rootcheckdNode = RTView.FindNodeByValue(row("ConditionID"))
            End If
            If Not rootcheckdNode Is Nothing Then
                rootcheckdNode.Checked = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' The sheet state is kept in Session under "fps3" and not in page view state, so all windows
    ''' of this page in one session share a single grid state. When nothing is stored yet, loading
    ''' leaves the sheet as it is.
    ''' </summary>
    Private Sub fpSelectedResources_SaveOrLoadSheetState(ByVal sender As Object, ByVal e As FarPoint.Web.Spread.SheetViewStateEventArgs) Handles fpSelectedResources.SaveOrLoadSheetState
        If e.IsSave Then
            ' Save the SpreadRowState object to a Session variable.
            Session("fps3") = e.SheetView.SaveViewState()
        Else
            ' Load the SpreadRowState object from the Session variable.
            If Not (Session("fps3") Is Nothing) Then
                e.SheetView.LoadViewState(Session("fps3"))
            End If
        End If

        ' Stops the grid from also saving or loading its state by its default means.
        e.Handled = True
    End Sub


    ''' <summary>
    ''' Only CommandArgument -1 is handled: it appends one blank row at the end of the sheet. The
    ''' row is gray unless hidAdd holds 1, and hidAdd.Text is compared as a number.
    ''' </summary>
    Private Sub fpSelectedResources_InsertCommand(ByVal sender As Object, ByVal e As FarPoint.Web.Spread.SpreadCommandEventArgs) Handles fpSelectedResources.InsertCommand
        Dim ValueCell As New FarPoint.Web.Spread.LabelCellType()
        If CType(e, CommandEventArgs).CommandArgument = -1 Then

            Dim sh As FarPoint.Web.Spread.SheetView = fpSelectedResources.ActiveSheetView
            sh.Rows.Add(sh.RowCount, 1)
            If hidAdd.Text <> 1 Then
                sh.Rows(sh.RowCount - 1).BackColor = Color.Gray
            End If
            sh = Nothing


            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' SaveChanges runs first so that cell edits sent from the client are in the sheet before any
    ''' handler reads it. Any exception's message is shown in lblerror, and an argument that matches
    ''' no case does nothing.
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        fpSelectedResources.SaveChanges()
        Try
            Select Case e.Argument
                Case "AddConditions"
                    AddConditions()
                Case "FillConditionsSerach"
                    FillConditionsSerach()
                Case "ApprovedIOD"
                    ApprovedIOD()
                Case "AddResources"
                    Call AddResources()
                Case "save1"
                    Call savedata()
                Case Else
            End Select

        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try

    End Sub
    ''' <summary>
    ''' Loads the message iID, sets its source class and state, flags it as changed and saves it,
    ''' then runs APPROVALDETAILS for the proposal.
    ''' </summary>
    Private Sub ApprovedIOD()
        Dim objVMsgDocument As New CSMsgFLow.VMsgDocument
        Dim objExpert As New HRMS.Expert()
        Dim objCommon As New fnCommon()
        Dim i As Integer
        Dim objMessage As New CSMsgFLow.Message
        objMessage = objMessage.GetMessageById(iID)
        objMessage.MsgSrcClsId = 5
        objMessage.State = 3
        objMessage.MessageManagementChanged = True
        objMessage.Update()
        ' The approved proposal's Data.xml takes the approval number and the drawing conditions.
        Call New APPROVALDETAILS().RunExe(ProposalID)
    End Sub
    Private Sub AddConditions()
        Dim dsConditionsSearch As DataTable
        Dim i, j As Integer

        Dim rowindex As Integer = -1
        Dim rowindex1 As Integer = -1


        Dim objProposalAppConditions As New ProposalConditions

        dsConditionsSearch = objProposalAppConditions.GetListOfProposalConditions(ProposalID, 0, "ProposalID,BP.CreatedOn,Pro_COND_SR_No", System.Windows.Forms.SortOrder.Ascending)

    End Sub
    Private Sub FillConditionsSerach()
    End Sub
    ''' <summary>
    ''' txthidSelResID holds node values separated by "$". The loop skips the first and last pieces,
    ''' e.g. "$12$34$" splits into "", "12", "34", "" and handles 12 and 34. A node is added only
    ''' when its ConditionID is not already found in grid column 2.
    ''' </summary>
    Private Sub AddResources()
        Dim ValueCell As New FarPoint.Web.Spread.LabelCellType()
        Dim ArrSelectedResources() As String
        Dim values As String = txthidSelResID.Text
        ArrSelectedResources = values.Split("$"c)
        Dim rowindex As Integer = -1
        Dim rowindex1 As Integer = -1

        Dim dsExisting As DataTable
        Dim objProposalAppConditions As New ProposalConditions

        dsExisting = objProposalAppConditions.GetListOfProposalConditions(ProposalID, iID, "ProposalID,BP.CreatedOn,Pro_COND_SR_No", System.Windows.Forms.SortOrder.Ascending)

        Dim sh As FarPoint.Web.Spread.SheetView = fpSelectedResources.ActiveSheetView
        Dim sheetrowIndex As Integer
        Dim i, searchColIndex1, searchColIndex2 As Integer
        For i = 1 To ArrSelectedResources.Length - 2
            Dim rooNode As Telerik.WebControls.RadTreeNode = RTView.FindNodeByValue(ArrSelectedResources(i))
            searchColIndex2 = 3
            searchColIndex1 = 2
            If Not rooNode Is Nothing Then
                ' Search writes the index of the matching row into rowindex; the value -1 means no
                ' row of column 2 holds this ConditionID.
                fpSelectedResources.Search(fpSelectedResources.ActiveSheetViewIndex, rooNode.Attributes("ConditionID"), False, True, False, False, 0, searchColIndex1, rowindex, searchColIndex1)
                If rowindex = -1 Then
                    fpSelectedResources.Search(fpSelectedResources.ActiveSheetViewIndex, rooNode.Parent.Value, False, True, False, False, 0, searchColIndex2, rowindex1, searchColIndex2)
                    ' The new row goes directly under the header row whose column 3 holds the
                    ' parent's value, so the latest addition appears first in that block. If no
                    ' header matches, rowindex1 stays -1 and the row is inserted at row 0. Column
                    ' 4 is set to 1 on added rows, against 0 on headers.
                    sh.Rows.Add(rowindex1 + 1, 1)
                    sheetrowIndex = rowindex1 + 1
                    sh.Cells(sheetrowIndex, 1).Value = rooNode.Text
                    sh.Cells(sheetrowIndex, 2).Value = rooNode.Value
                    sh.Cells(sheetrowIndex, 4).Value = 1
                    sh.Cells(sheetrowIndex, 5).Value = rooNode.Attributes("CONDITIONS_SR_No")
                End If
            End If
        Next
        sh = Nothing
        Try
            ' When ApprovingFlow is "1", the proposal's FinalNote PDF is deleted. Its name comes
            ' from VPNo with both slash kinds turned into "_", e.g. "12/A\3" gives
            ' "FinalNote_12_A_3.pdf" in the SrcField folder. Any error here is swallowed.
            Dim sSelectedApproveType As String = seConfigBPAMS.Config_Session.GetConfigValue("ApprovingFlow")
            If sSelectedApproveType = "1" Then
                Dim objRALNETECAppendixA As New ProposalAppendixA
                objRALNETECAppendixA.getCALRERAProposalAppendixA(1, Val(ProposalID))
                Dim fname As String
                fname = Replace(Replace(objRALNETECAppendixA.VPNo, "\", "_"), "/", "_")
                fname = "FinalNote_" & fname & ".pdf"
                Dim sNewFilePath As String = ""
                sNewFilePath = ConfigurationSettings.AppSettings("SrcField").ToString() & fname
                'Delete File..
                If System.IO.File.Exists(ConfigurationSettings.AppSettings("SrcField").ToString() & fname) = True Then
                    System.IO.File.Delete(ConfigurationSettings.AppSettings("SrcField").ToString() & fname)
                End If


            End If

        Catch ex As Exception

        End Try

        ' Cleared so the same selection is not applied twice.
        txthidSelResID.Text = ""


    End Sub
    ''' <summary>
    ''' Replaces the proposal's stored conditions with the grid. Every existing condition passing
    ''' the same filters is deleted, then one record is created for each grid row with a non-empty
    ''' column 2, with its remarks and serial number taken from columns 1 and 5.
    ''' </summary>
    Private Sub savedata()

        Dim objProposalAppConditions As New ProposalConditions
        Dim dsExisting As DataTable
        iCategoryType = ival
        Dim sVal() As String
        Dim iObjection As Integer = 0
        ' The setting is read as "category#objection", e.g. "4#2" gives objection type 2 when
        ' iCategoryType is 4; any other category keeps 0.
        If Not Trim(seConfigBPAMS.Config_Session.GetConfigValue("ProposalConditionObjection")) = String.Empty Then
            sVal = Split(Trim(seConfigBPAMS.Config_Session.GetConfigValue("ProposalConditionObjection")), "#")
            If Not sVal.Length <= 0 Then
                If sVal(0) = iCategoryType Then
                    iObjection = sVal(1)
                End If
            End If
        End If

        dsExisting = objProposalAppConditions.GetListOfAppPropConditions(ProposalID, 0, 0, "ProposalID,BP.CreatedOn,Pro_COND_SR_No", System.Windows.Forms.SortOrder.Ascending _
                                                                 , iCategoryType, ProposalConditions.IsCompliedEnum.Inactive, ProposalConditions.ObjectionTypeEnum.NCC_Standard, -1, "", "", -1, -1)
        If dsExisting.Rows.Count > 0 Then
            Dim i As Integer
            For i = 0 To dsExisting.Rows.Count - 1
                With objProposalAppConditions
                    .ProposalId = ProposalID
                    .MessageID = iID
                    .ConditionId = CLng(dsExisting.Rows(i)("ConditionID"))
                    .Delete()
                End With
            Next
        End If
        Dim j As Integer
        ' Pulls in any client edits again before the rows are read.
        fpSelectedResources.SaveChanges()
        Dim sVal1 As String
        Dim sh As FarPoint.Web.Spread.SheetView = fpSelectedResources.ActiveSheetView
        For j = 0 To sh.Rows.Count - 1
            sVal1 = sh.Cells(j, 2).Value
            ' Header rows hold "", and discretion rows hold Nothing, which VB also treats as equal
            ' to ""; neither kind is saved.
            If sVal1 = "" Then
            Else
                objProposalAppConditions.ConditionId = CLng(sVal1)
                objProposalAppConditions.ProposalId = ProposalID
                objProposalAppConditions.MessageID = iID
                objProposalAppConditions.Remarks = CStr(sh.Cells(j, 1).Value)
                objProposalAppConditions.Pro_COND_SR_No = CInt(sh.Cells(j, 5).Value)
                objProposalAppConditions.CreatedOnDate = Today
                objProposalAppConditions.ObjectionType = CShort(iObjection)
                objProposalAppConditions.CreateProposalConditions()
                objProposalAppConditions.UpdateCategoryName(CInt(ProposalID), CInt(sVal1))
            End If
        Next
        ' Confirms the save in an alert, then asks the client to run winReload().
        RadAjaxManager1.Alert("Saved Successfully!")
        RadAjaxManager1.ResponseScripts.Add("winReload();")
        sh = Nothing

    End Sub

    ''' <summary>
    ''' Runs the same delete-then-recreate steps as savedata but reports through lblerror, with no
    ''' alert or reload; a change to the save rules needs making in both.
    ''' </summary>
    Private Sub save1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles save1.Click

        Dim objProposalAppConditions As New ProposalConditions
        Dim dsExisting As DataTable
        iCategoryType = ival
        Dim sVal() As String
        Dim iObjection As Integer = 0
        If Not Trim(seConfigBPAMS.Config_Session.GetConfigValue("ProposalConditionObjection")) = String.Empty Then
            sVal = Split(Trim(seConfigBPAMS.Config_Session.GetConfigValue("ProposalConditionObjection")), "#")
            If Not sVal.Length <= 0 Then
                If sVal(0) = iCategoryType Then
                    iObjection = sVal(1)
                End If
            End If
        End If

        dsExisting = objProposalAppConditions.GetListOfAppPropConditions(ProposalID, 0, 0, "ProposalID,BP.CreatedOn,Pro_COND_SR_No", System.Windows.Forms.SortOrder.Ascending _
                                                                 , iCategoryType, ProposalConditions.IsCompliedEnum.Inactive, ProposalConditions.ObjectionTypeEnum.NCC_Standard, -1, "", "", -1, -1)
        If dsExisting.Rows.Count > 0 Then
            Dim i As Integer
            For i = 0 To dsExisting.Rows.Count - 1
                With objProposalAppConditions
                    .ProposalId = ProposalID
                    .MessageID = iID
                    .ConditionId = CLng(dsExisting.Rows(i)("ConditionID"))
                    .Delete()
                End With
            Next
        End If
        Dim j As Integer
        fpSelectedResources.SaveChanges()
        Dim sVal1 As String
        Dim sh As FarPoint.Web.Spread.SheetView = fpSelectedResources.ActiveSheetView
        For j = 0 To sh.Rows.Count - 1
            sVal1 = sh.Cells(j, 2).Value
            If sVal1 = "" Then
            Else
                objProposalAppConditions.ConditionId = CLng(sVal1)
                objProposalAppConditions.ProposalId = ProposalID
                objProposalAppConditions.MessageID = iID
                objProposalAppConditions.Remarks = CStr(sh.Cells(j, 1).Value)
                objProposalAppConditions.Pro_COND_SR_No = CInt(sh.Cells(j, 5).Value)
                objProposalAppConditions.CreatedOnDate = Today
                objProposalAppConditions.ObjectionType = CShort(iObjection)
                objProposalAppConditions.CreateProposalConditions()
                objProposalAppConditions.UpdateCategoryName(CInt(ProposalID), CInt(sVal1))
            End If
        Next
        lblerror.Text = " Conditions Saved "
        sh = Nothing
    End Sub

    ''' <summary>
    ''' Node template that renders each tree node as a 400-pixel inline table holding one label. The
    ''' label's text is set at data binding from the node's Description attribute.
    ''' </summary>
    Public Class TableTemplate
        Implements ITemplate

        ''' <summary>
        ''' Reads the node from the label's BindingContainer and takes the caption from its
        ''' Description attribute. The "textb" class is used only when the node has a ParentID
        ''' attribute equal to 0.
        ''' </summary>
        Private Sub Description_DataBinding(ByVal sender As Object, ByVal e As EventArgs)
            Dim lbl1 As Label = CType(sender, Label)
            Dim rowfields As Telerik.WebControls.RadTreeNode = CType(lbl1.BindingContainer, Telerik.WebControls.RadTreeNode)
            Dim caption As String = CType(DataBinder.Eval(rowfields, "Attributes['Description']"), String)
            If Not rowfields.Attributes("ParentID") Is Nothing Then
                If rowfields.Attributes("ParentID") = 0 Then
                    lbl1.CssClass = "textb"
                End If
            End If
            lbl1.Text = caption
        End Sub
        Private milevel As Integer


        Public Sub InstantiateIn(ByVal container As Control) Implements ITemplate.InstantiateIn
            Dim tbl As New Table()
            Dim tr1 As New TableRow()
            tbl.Width = Unit.Pixel(400)
            tbl.Style.Add("display", "inline")
            Dim cell As TableCell
            Dim lbl1 As Label
            cell = New TableCell
            lbl1 = New Label
            lbl1.ID = "Description"
            lbl1.CssClass = "smallfont"
            ' A non-empty ConditionCssClass setting replaces the default "smallfont" class.
            If Not seConfigBPAMS.Config_Session.GetConfigValue("ConditionCssClass") Is Nothing Then
                If seConfigBPAMS.Config_Session.GetConfigValue("ConditionCssClass") <> "" Then
                    lbl1.CssClass = seConfigBPAMS.Config_Session.GetConfigValue("ConditionCssClass")
                End If
            End If
            ' The text is filled at data binding, because the node this label belongs to is not
            ' known while the template is being built.
            AddHandler lbl1.DataBinding, AddressOf Description_DataBinding
            cell.Width = Unit.Pixel(400)
            cell.VerticalAlign = VerticalAlign.Middle
            cell.Controls.Add(lbl1)
            tr1.Cells.Add(cell)
            lbl1 = Nothing
            cell = Nothing
            tbl.Rows.Add(tr1)

            container.Controls.Add(tbl)
            cell = Nothing
            tr1 = Nothing
            tbl = Nothing

        End Sub
    End Class
End Class
