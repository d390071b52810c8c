Imports System.Web.UI.WebControls
Imports ralnetecControls
Imports System.Web.UI

Imports RALNETEC.BPAMS
Imports System.Xml


Imports CSWorkFlow
Imports System.Web.HttpUtility

Imports System.Web
Imports System.Web.Security
Imports Telerik.WebControls
Imports FarPoint.Web.Spread

Partial Public Class AddExistingCondition
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Category used to filter conditions. Page_Load copies it from the "ival" query value on every
    ''' request, including postbacks and ajax callbacks, and savedata sets it again, so
    ''' fillConditions and RTView_NodeExpand always filter by the current query value.
    ''' </summary>
    Public iCategoryType As Integer
    Private ExpandHyperLinkCell As HyperLinkCellType
    Private HyperLinkCell As HyperLinkCellType
    Private ChkCell As New CheckBoxCellType

    ''' <summary>
    ''' These query-string properties convert the text to Integer through implicit VB conversion. A
    ''' non-numeric value throws when the property is read.
    ''' </summary>
    Public ReadOnly Property ival() As Integer
        Get
            Return Request.QueryString("ival")
        End Get
    End Property

    Public ReadOnly Property iID() As Integer
        Get
            Return Request.QueryString("iID")
        End Get
    End Property

    Public ReadOnly Property CategoryType() As Integer
        Get
            Return Request.QueryString("iCategoryType")
        End Get
    End Property

    Public ReadOnly Property FlowId() As Integer
        Get
            Return Request.QueryString("FlowId")
        End Get
    End Property

    Public ReadOnly Property iproposalId() As Integer
        Get
            Return Request.QueryString("iproposalId")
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
    Public ReadOnly Property sIsAttachment() As String
        Get
            Return Request.QueryString("sIsAttachment")
        End Get
    End Property

    ''' <summary>
    ''' Val reads leading digits and stops at the first non-numeric character, so "12ab" gives 12
    ''' and text with no digits gives 0. The resulting number is then returned as a String.
    ''' </summary>
    Public ReadOnly Property iMultiCategoryType() As String
        Get
            Return Val(Request.QueryString("iMultiCategoryType"))
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        ' These three lines stop browsers and proxies from caching the page, so each visit reads
        ' the condition tree and proposal state again.
        Response.Expires = 0
        Response.Cache.SetNoStore()
        Response.AppendHeader("Pragma", "no-cache")
        seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
        setb.ImagePath = seConfigBPAMS.Config_Session.ImagePath() & "/icons"

        ' Clears any message left from an earlier request; RadAjaxManager1_AjaxRequest fills it
        ' again if a callback fails.
        lblerror.Text = ""
        iCategoryType = ival
        ' The hidden fields carry the category and proposal id to the client side. savedata,
        ' RTView_NodeExpand and AddConditions later read the proposal id from hidProposalID
        ' instead of the query string.
        hidiCategoryType.Value = ival
        hidProposalID.Value = iproposalId

        ' Runs on first load only. The hidden fields and button text set here keep their values
        ' across postbacks.
        If Not IsPostBack Then
            hidIsAttachment.Value = sIsAttachment
            ' CommonConditionCategory is a comma-separated list whose entries are compared
            ' numerically with the current category. When one matches, the hidden field is
            ' narrowed to that entry: with "3,7,9" and category 7 it becomes "7". When none
            ' matches, the whole list stays in the field.
            If Not String.IsNullOrEmpty(Trim(seConfigBPAMS.Config_Session.GetConfigValue("CommonConditionCategory"))) Then
                hidCommonConditionCategory.Value = seConfigBPAMS.Config_Session.GetConfigValue("CommonConditionCategory")
                Dim index As Integer = 0
                Dim categoryList As String() = Split(hidCommonConditionCategory.Value, ",")
                If (categoryList.Length > 0) Then
                    For index = 0 To (categoryList.Length - 1)
                        If iCategoryType = categoryList(index) Then
                            hidCommonConditionCategory.Value = categoryList(index)
                        End If
                    Next
                End If
            End If

            If Not String.IsNullOrEmpty(Trim(seConfigBPAMS.Config_Session.GetConfigValue("CommonConditionSubCategory"))) Then
                hidCommonConditionSubCategory.Value = seConfigBPAMS.Config_Session.GetConfigValue("CommonConditionSubCategory")
            End If


            If Not String.IsNullOrEmpty(Trim(seConfigBPAMS.Config_Session.GetConfigValue("CommonConditionSubCategory_DefaultAttachment"))) Then
                hidCommonConditionSubCategory_DefaultAttachment.Value = seConfigBPAMS.Config_Session.GetConfigValue("CommonConditionSubCategory_DefaultAttachment")
            End If

            If Not String.IsNullOrEmpty(Trim(seConfigBPAMS.Config_Session.GetConfigValue("btnAddConditionLabel"))) Then
                btnAddCondition.Text = seConfigBPAMS.Config_Session.GetConfigValue("btnAddConditionLabel")
            End If
            ' Loads the project record for the proposal to get its document id. It then loads the
            ' workflow message for that document and copies the message State into
            ' hidProposalStatus, where client script can read it.
            Dim objB_CD As New B_ProjectDetails()

            objB_CD.GetDetailById(B_ProjectDetails.enGetByID.GetDetailById, hidProposalID.Value, "TCDataSource")

            Dim oMessage As CSMsgFLow.VMsgDocument = New CSMsgFLow.VMsgDocument

            oMessage.GetDocumentById(objB_CD.DocId, 0)


            hidProposalStatus.Value = CType(oMessage, CSMsgFLow.Message).State
        End If

        ' "Back" mode shows toolbar item 3 instead of item 2 and builds the return path to
        ' AddResources.aspx. The literal 3 is concatenated straight after the returned path,
        ' followed by iID and FlowId.
        If ShowButton = "Back" Then
            setb.Items(2).Visible = False
            setb.Items(3).Visible = True
            hideClientPath.Text = BPAMSCommon.getClientPath("AddResources.aspx", 9, 0) & 3 & "&iID=" & iID & "&FlowId=" & FlowId
        Else
            setb.Items(2).Visible = True
            setb.Items(3).Visible = False

        End If


        ' Toolbar item 1 is shown only when the client-path setting with flag 1 is non-empty and
        ' equals "no" after trimming, ignoring case. Nothing or an empty value hides it.
        If ((Not (BPAMSCommon.getClientPath("AddResources.aspx", 9, 1) Is Nothing)) AndAlso (BPAMSCommon.getClientPath("AddResources.aspx", 9, 1) <> "") AndAlso (BPAMSCommon.getClientPath("AddResources.aspx", 9, 1).ToString.Trim.ToLower() = "no")) Then
            setb.Items(1).Visible = True

        Else
            setb.Items(1).Visible = False

        End If


        If Not seConfigBPAMS.Config_Session.GetConfigValue("ConditionFont_Size") Is Nothing Then
            Dim FontSize As String = seConfigBPAMS.Config_Session.GetConfigValue("ConditionFont_Size")
            Dim arrFont As String()
            Dim indexFont As Integer
            If FontSize.Trim <> "" Then
                If FontSize.Length > 3 Then
                    arrFont = FontSize.Split("#"c)
                    If arrFont.Length = 2 Then

                    End If
                End If
            End If

        End If

        ' Runs on every load, postbacks included, so the root nodes are rebuilt each time. Child
        ' nodes appear only through RTView_NodeExpand.
        fillConditions()


    End Sub


    ''' <summary>
    ''' Builds the top level of the tree: one root node per row returned for the category, sorted by
    ''' ConditionId and then CONDITIONS_SR_No. Each root uses SubCategoryType as both its
    ''' ConditionID attribute and its Value, so expanding a root passes its subcategory to
    ''' RTView_NodeExpand as the filter.
    ''' </summary>
    Private Sub fillConditions()
        Dim objConditions As New MSTConditions()
        Dim Conditions As New DataTable
        Dim fn As New fnCommon
        Dim index As Integer


        Conditions = objConditions.GetLstOfConditions(iCategoryType, "", 0, "", 0, True, "ConditionId,CONDITIONS_SR_No", System.Windows.Forms.SortOrder.Ascending)
        txthidSelResID.Text = ""

        RTView.Nodes.Clear()
        Dim rootnodes As New Telerik.WebControls.RadTreeNode
        RTView.CheckBoxes = False


        For index = 0 To Conditions.Rows.Count - 1
            rootnodes = New Telerik.WebControls.RadTreeNode
            With rootnodes
                ' The Description attribute is what TableTemplate's data-binding handler shows as
                ' the node label.
                .Attributes.Add("ConditionID", Conditions.Rows(index).Item("SubCategoryType"))
                .Attributes.Add("Description", Conditions.Rows(index).Item("Description"))
                .Attributes.Add("SubCategoryID", Conditions.Rows(index).Item("SubCategoryType"))
                .Attributes.Add("SubCategoryType", Conditions.Rows(index).Item("SubCategoryType"))
                .Attributes.Add("CONDITIONS_SR_No", Conditions.Rows(index).Item("CONDITIONS_SR_No"))
                .Value = Conditions.Rows(index).Item("SubCategoryType")
                .Text = Conditions.Rows(index).Item("Description")
                ' Child nodes are not added here. RTView_NodeExpand loads them when the node is
                ' expanded.
                .ExpandMode = 1
                RTView.Nodes.Add(rootnodes)
            End With


        Next
    End Sub

    ''' <summary>
    ''' The template is assigned before the base initialisation runs, so every node, including those
    ''' rebuilt on postback, is rendered through TableTemplate.
    ''' </summary>
    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        RTView.NodeTemplate = New TableTemplate()
        MyBase.OnInit(e)
    End Sub

    ''' <summary>
    ''' Renders each tree node as a 400-pixel inline table with a single cell holding a Label. The
    ''' Label's text is supplied at data-binding time from the node's Description attribute.
    ''' </summary>
    Public Class TableTemplate
        Implements ITemplate

        Private milevel As Integer

        ''' <summary>
        ''' Finds the owning node through the label's BindingContainer and shows its Description
        ''' attribute. Only a ParentID attribute equal to 0 switches the label to the "textb" class;
        ''' nodes built on this page carry no ParentID attribute, so they keep the class set in
        ''' InstantiateIn.
        ''' </summary>
        Private Sub Description_DataBinding(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim LblDescription As Label = DirectCast(sender, Label)

            Dim node As Telerik.WebControls.RadTreeNode = DirectCast(LblDescription.BindingContainer, Telerik.WebControls.RadTreeNode)
            Dim Description As String = DataBinder.Eval(node, "Attributes['Description']")


            If (node.Attributes("ParentID") IsNot Nothing) Then
                If node.Attributes("ParentID") = 0 Then
                    LblDescription.CssClass = "textb"
                End If
            End If

            LblDescription.Text = Description
        End Sub


        Public Sub InstantiateIn(ByVal container As Control) Implements ITemplate.InstantiateIn

            Dim NodeTemplateTable As New Table
            Dim theRow As New TableRow
            Dim theCell As TableCell
            NodeTemplateTable.Width = Unit.Pixel(400)
            NodeTemplateTable.Style.Add("display", "inline")

            theCell = New TableCell

            Dim LblDescription As New Label
            LblDescription.ID = "Description"
            LblDescription.CssClass = "smallfont"
            ' The default class is "smallfont". A ConditionCssClass config value that is neither
            ' Nothing nor empty replaces it for every node.
            If (Not (seConfigBPAMS.Config_Session.GetConfigValue("ConditionCssClass") Is Nothing)) Then
                If Not (seConfigBPAMS.Config_Session.GetConfigValue("ConditionCssClass") = "") Then
                    LblDescription.CssClass = seConfigBPAMS.Config_Session.GetConfigValue("ConditionCssClass")
                End If
            End If

            AddHandler LblDescription.DataBinding, AddressOf Description_DataBinding

            theCell.Width = Unit.Pixel(400)
            theCell.Wrap = True
            theCell.VerticalAlign = VerticalAlign.Middle
            theCell.Controls.Add(LblDescription)


            theRow.Cells.Add(theCell)

            ' Setting these locals to Nothing only drops the references; the controls stay in the
            ' container's control tree.
            LblDescription = Nothing
            theCell = Nothing

            NodeTemplateTable.Rows.Add(theRow)

            container.Controls.Add(NodeTemplateTable)
            theCell = Nothing
            theRow = Nothing
            NodeTemplateTable = Nothing
        End Sub

    End Class

    ''' <summary>
    ''' Loads the children of an expanded node. The node's Value (the subcategory, for a root)
    ''' filters the conditions for the category. Only rows with a non-null ParentID greater than 0
    ''' become children, and each child's Value is its ConditionID. Children whose condition is
    ''' already saved on the proposal are then marked checked.
    ''' </summary>
    Protected Sub RTView_NodeExpand(ByVal o As Object, ByVal e As Telerik.WebControls.RadTreeNodeEventArgs) _
        Handles RTView.NodeExpand
        Dim objConditions As New MSTConditions()
        Dim Conditions As New DataTable
        Dim fn As New fnCommon

        ' Clearing first keeps repeated expansions of the same node from duplicating its children.
        e.NodeClicked.Nodes.Clear()
        Conditions = objConditions.GetLstOfConditions(iCategoryType, e.NodeClicked.Value, 0, "", -1, False, "CONDITIONS_SR_No", System.Windows.Forms.SortOrder.Ascending)

        Dim rootnodes As Telerik.WebControls.RadTreeNode
        Dim row As DataRow

        For Each row In Conditions.Rows

            rootnodes = New Telerik.WebControls.RadTreeNode
            If Not IsDBNull(row.Item("ParentID")) Then

                If row.Item("ParentID") > 0 Then


                    With rootnodes
                        .Attributes.Add("ConditionID", row.Item("ConditionID"))
                        .Attributes.Add("Description", row.Item("Description"))
                        .Attributes.Add("SubCategoryID", row.Item("SubCategoryType"))
                        .Attributes.Add("SubCategoryType", row.Item("SubCategoryType"))
                        .Attributes.Add("CONDITIONS_SR_No", row.Item("CONDITIONS_SR_No"))
                        .Value = row.Item("ConditionID")
                        .Text = row.Item("Description")
                        e.NodeClicked.Nodes.Add(rootnodes)
                    End With
                End If
            End If


        Next

        Dim objProCond As New RALNETEC.BPAMS.ProposalConditions()
        Dim dt As DataTable = objProCond.GetListOfProposalConditions(Val(hidProposalID.Value), 0, "ProposalID", System.Windows.Forms.SortOrder.Descending)

        ' Node values are compared with ConditionID as strings, so a saved ConditionID of 15
        ' matches a child whose Value is "15". Saved conditions with no matching child are
        ' ignored.
        For Each dr As DataRow In dt.Rows

            Dim menucheck As Telerik.WebControls.RadTreeNode = New Telerik.WebControls.RadTreeNode

            If (dr.Item("ProposalId") > 0) Then
                menucheck = Nothing
                For Each childNode As Telerik.WebControls.RadTreeNode In e.NodeClicked.Nodes
                    If childNode.Value = dr.Item("ConditionID").ToString() Then
                        menucheck = childNode
                    End If
                Next
            End If

            If Not menucheck Is Nothing Then
                menucheck.Checked = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Routes ajax callbacks by their argument string; unrecognised arguments do nothing. Any
    ''' exception raised by a handler is shown in lblerror instead of failing the callback.
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Try
            Select Case e.Argument
                Case "AddConditions"
                    AddConditions()

                Case "FillConditionsSerach"
                    FillConditionsSerach()

                Case "save1"
                    savedata()

                    ' After saving, the client function showbtn() is run as part of the callback
                    ' response.
                    RadAjaxManager1.ResponseScripts.Add("Javascript:showbtn();")


                Case Else

            End Select
        Catch ex As Exception
            lblerror.Text = ex.Message
        End Try


    End Sub


    Private Sub AddConditions()
        Dim objProposalCondition As New RALNETEC.BPAMS.ProposalConditions()
        Dim dt As DataTable

        Dim ID As Integer = -1
        Dim iMaxSRNO As Integer = -1
        ' Reads the proposal's conditions ordered by ProposalID, creation date and condition
        ' serial number.
        dt = objProposalCondition.GetListOfProposalConditions(Val(hidProposalID.Value), 0, "ProposalID,BP.CreatedOn,Pro_COND_SR_No", System.Windows.Forms.SortOrder.Ascending)

    End Sub

    Private Sub FillConditionsSerach()


    End Sub

    ''' <summary>
    ''' Replaces the proposal's saved conditions for the current category with the rows posted in
    ''' hdnGridXML. Existing conditions are deleted before new ones are created, so the saved set
    ''' ends up matching the grid rather than being added to.
    ''' </summary>
    Private Sub savedata()


        Dim objProposalCondition As New RALNETEC.BPAMS.ProposalConditions()

        iCategoryType = ival


        Dim ObjectionType As Integer = 0
        ' ProposalConditionObjection has the form "category#type". When its first part equals the
        ' current category, the second part becomes ObjectionType; for example, "5#2" with
        ' category 5 gives 2. In every other case ObjectionType stays 0.
        If Not Trim(seConfigBPAMS.Config_Session.GetConfigValue("ProposalConditionObjection")) = String.Empty Then
            Dim ObjectConfig As String() = Split(Trim(seConfigBPAMS.Config_Session.GetConfigValue("ProposalConditionObjection")), "#")
            If ObjectConfig.Length > 0 Then
                If ObjectConfig(0) = iCategoryType Then
                    ObjectionType = ObjectConfig(1)
                End If
            End If
        End If


        Dim dt As DataTable
        dt = objProposalCondition.GetListOfAppPropConditions(Val(hidProposalID.Value), 0, 0, "ProposalID,BP.CreatedOn,Pro_COND_SR_No", System.Windows.Forms.SortOrder.Ascending, iCategoryType, 0, 0, -1, "", "", -1, -1)
        If dt.Rows.Count > 0 Then
            For rowIndex As Integer = 0 To dt.Rows.Count - 1
                With objProposalCondition
                    .ProposalId = Val(hidProposalID.Value)
                    .MessageID = iID
                    .ConditionId = dt.Rows(rowIndex).Item("ConditionID")
                    .Delete()
                End With
            Next
        End If


        ' With XmlResolver set to Nothing, the client-posted XML cannot pull in external entities
        ' or DTDs while it loads. The hidden-field value is HTML-decoded first because it holds
        ' encoded markup text.
        Dim xmlDoc As New XmlDocument()
        xmlDoc.XmlResolver = Nothing


        Dim ObjNT_DM As New RALNETEC.BPAMS.NT_DocumentMaster

        xmlDoc.LoadXml(HtmlDecode(hdnGridXML.Value))

        Dim xmlTagNode As XmlNodeList
        xmlTagNode = xmlDoc.GetElementsByTagName("B")

        If xmlTagNode.Count > 0 Then
            ' Walks the child elements of the first "B" element only. GetAttribute returns an
            ' empty string for a missing attribute, so rows without a ConditionID are skipped. A
            ' non-element child would fail the cast and surface in lblerror through the ajax
            ' handler.
            For Each row As System.Xml.XmlElement In xmlTagNode.Item(0)

                Dim ConditionId As String
                ConditionId = row.GetAttribute("ConditionID").ToString

                If ConditionId = "" Then

                Else
                    With objProposalCondition
                        .ConditionId = ConditionId
                        .ProposalId = Val(hidProposalID.Value)
                        .MessageID = iID
                        ' ChildConditions is stored as the remarks, ConditionSRNo as the serial
                        ' number and AttachmentValue as the attachment. CreatedOnDate is today's
                        ' date with no time part.
                        .Remarks = row.GetAttribute("ChildConditions").ToString
                        .Pro_COND_SR_No = row.GetAttribute("ConditionSRNo").ToString
                        .CreatedOnDate = Today
                        .ObjectionType = ObjectionType
                        .condiAttacht = row.GetAttribute("AttachmentValue").ToString
                        .CreateProposalConditions()
                        ' UpdateCategoryName is called once for each condition created.
                        .UpdateCategoryName(Val(hidProposalID.Value), ConditionId)
                    End With

                End If

            Next
            ' The alert and winReload() run only when a "B" element exists. Without one, the
            ' deletions above have still happened, but no message is sent back.
            RadAjaxManager1.Alert("Saved Successfully!")
            RadAjaxManager1.ResponseScripts.Add("winReload();")
        End If


    End Sub



End Class
