Imports RALNETEC.BPAMS
Imports seConfigBPAMS
Imports ralnetecControls.ralnetecControls
Imports System.Xml
Imports Telerik.Web.UI

''' <summary>
''' Shows the master conditions for one category as a two-level tree and saves the user's selection
''' as the proposal's conditions. Every input comes from the query string. On first load, Page_Load
''' copies those values into hidden fields and builds the tree; AddSubNodes reads some of them back
''' from those fields. Each parent node is a row from the first GetLstOfConditions query, and its
''' children are the conditions of the same sub-category. On save, the posted XML replaces the
''' proposal's existing conditions: all current rows are deleted first, then one row is created per
''' valid XML entry, and a script reloads the opener window and closes this one.
''' </summary>
Public Class AddMasterConditions
    Inherits System.Web.UI.Page

    Public ReadOnly Property iProposalID() As Integer
        Get
            Return Request.QueryString("iProposalID")
        End Get
    End Property
    Public ReadOnly Property iMessageID() As Integer
        Get
            Return Request.QueryString("iMessageID")
        End Get
    End Property
    Public ReadOnly Property iCategoryType() As Integer
        Get
            Return Request.QueryString("iCategoryType")
        End Get
    End Property
    Public ReadOnly Property iMultiCategoryType() As String
        Get
            Return Val(Request.QueryString("iMultiCategoryType"))
        End Get
    End Property
    Public ReadOnly Property SubcategoryClient() As String
        Get
            Return Request.QueryString("SubcategoryClient")
        End Get
    End Property
    ''' <summary>
    ''' When the parameter is absent this returns 0. Otherwise Val reads the leading number, so
    ''' "3abc" gives 3 and "x" gives 0.
    ''' </summary>
    Public ReadOnly Property iObjectionTypeValue() As Integer
        Get
            If Request.QueryString("iObjectionType") Is Nothing Then
                Return 0
            End If
            Return Val(Request.QueryString("iObjectionType"))
        End Get
    End Property
    ''' <summary>
    ''' An absent parameter gives -1, which the save handler treats as "no version filter".
    ''' </summary>
    Public ReadOnly Property iVersionValue() As Integer
        Get
            If Request.QueryString("iVersion") Is Nothing Then
                Return -1
            End If
            Return Val(Request.QueryString("iVersion"))
        End Get
    End Property

    ''' <summary>
    ''' When the parameter is present, its text converts to Boolean, so "True" or "False" is
    ''' expected.
    ''' </summary>
    Public ReadOnly Property bHideAddAdditionalConditionBtn() As Boolean
        Get
            If Request.QueryString("bHideAddAdditionalConditionBtn") Is Nothing Then
                Return False
            End If
            Return Request.QueryString("bHideAddAdditionalConditionBtn")
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            If bHideAddAdditionalConditionBtn = True Then
                btnAddCondition.Visible = False
            End If

            ' Everything here runs only on the first request. On postback, the hidden fields and
            ' the tree keep their values from view state.
            setb.ImagePath = seConfigBPAMS.Config_Session.ImagePath() + "/icons"
            ' The hidden fields must be filled before fillSubCategories, because AddSubNodes reads
            ' the proposal, objection type and version from them rather than from the query
            ' string.
            hidMessageID.Value = iMessageID
            hidCategoryType.Value = iCategoryType
            hidProposalID.Value = iProposalID
            hidVersionID.Value = iVersionValue
            hidObjectionType.Value = iObjectionTypeValue
            fillSubCategories()

        End If
    End Sub

    Private Sub fillSubCategories()
        Dim objMstCond As New RALNETEC.BPAMS.MSTConditions
        Dim dt As New DataTable
        Try
            ' An empty sub-category and the True flag request the top-level rows. Each row becomes
            ' a parent node that carries its SubCategoryType, which AddSubNodes uses to find its
            ' children.
            dt = objMstCond.GetLstOfConditions(iCategoryType, "", 0, "", 0, True, "ConditionId,CONDITIONS_SR_No", Windows.Forms.SortOrder.Ascending)
            rtvMasterConditions.Nodes.Clear()
            If Not dt Is Nothing Then
                For Each r As DataRow In dt.Rows
                    Dim objRL As New Telerik.Web.UI.RadTreeNode()
                    objRL.Attributes.Add("SubCategoryType", r("SubCategoryType"))
                    objRL.Attributes.Add("NodeInfo", "Parent")
                    objRL.Text = r("Description")
                    objRL.Value = r("ConditionID")
                    ' With client-side expansion, the children built below are sent with the page
                    ' and open without a postback.
                    objRL.ExpandMode = TreeNodeExpandMode.ClientSide
                    rtvMasterConditions.Nodes.Add(objRL)
                    AddSubNodes(objRL)
                    objRL = Nothing
                Next
            End If
        Catch ex As Exception
            ' Failures in AddSubNodes are rethrown and shown here, so the tree may stay partly
            ' built.
            lblerror.Text = ex.Message
        End Try
    End Sub

    Private Sub AddSubNodes(ByVal rtnParentNode As RadTreeNode)
        Dim objMstCond As New RALNETEC.BPAMS.MSTConditions
        Dim dtaMstCondition As New DataTable()
        Dim dtaPropConditions As DataTable
        Dim objPropConditions As New RALNETEC.BPAMS.ProposalConditions
        ' This lookup checks whether the proposal already has conditions in this sub-category.
        ' Nothing shown resets hidFlagCheck, so one match anywhere leaves it at "1".
        dtaPropConditions = objPropConditions.GetListOfAppPropConditions(hidProposalID.Value, 0, rtnParentNode.Attributes("SubCategoryType"), "ProposalID,BP.CreatedOn,Pro_COND_SR_No", Windows.Forms.SortOrder.Ascending, iCategoryType, ProposalConditions.IsCompliedEnum.All, hidObjectionType.Value, hidVersionID.Value, "", "", -1, -1)
        If dtaPropConditions.Rows.Count > 0 Then
            hidFlagCheck.Value = "1"
        End If
        Try
            ' A -1 argument and the False flag are passed here, where the parent query used 0 and
            ' True.
            dtaMstCondition = objMstCond.GetLstOfConditions(iCategoryType, rtnParentNode.Attributes("SubCategoryType"), 0, "", -1, False, "CONDITIONS_SR_No", Windows.Forms.SortOrder.Ascending)
            If Not dtaMstCondition Is Nothing Then
                For Each r As DataRow In dtaMstCondition.Rows
                    Dim objRL As New Telerik.Web.UI.RadTreeNode()
                    objRL.Attributes.Add("SubCategoryType", rtnParentNode.Attributes("SubCategoryType"))
                    objRL.Attributes.Add("NodeInfo", "Child")
                    objRL.Text = r("Description")
                    objRL.Value = r("ConditionID")
                    rtnParentNode.Nodes.Add(objRL)
                    objRL = Nothing
                Next
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub
    Protected Sub LinkBtnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkBtnSave.Click

        Dim objProposalCon As New ProposalConditions

        Dim objXMLDoc As New XmlDocument
        ' Clearing the resolver stops the parser from fetching external DTDs or entities
        ' referenced by the posted XML.
        objXMLDoc.XmlResolver = Nothing
        Dim objNT_DM As New RALNETEC.BPAMS.NT_DocumentMaster()
        ' The hidden field holds HTML-encoded XML, so it is decoded before parsing. Malformed XML
        ' throws here, before any deletion happens.
        objXMLDoc.LoadXml(System.Web.HttpUtility.HtmlDecode(hdnGridXML.Value))
        Dim XMLSignNodes As XmlNodeList = objXMLDoc.GetElementsByTagName("B")
        Dim sConditionID As String
        Dim sChildConditions As String
        Dim objXMLNode As XmlElement
        Dim dtaPropConditionMaster As DataTable
        ' For example, iVersion=2 filters the existing conditions to version 2. A missing iVersion
        ' gives -1, which is passed on unchanged.
        If Val(iVersionValue) > -1 Then
            dtaPropConditionMaster = objProposalCon.GetListOfAppPropConditions(iProposalID, 0, 0, "ProposalID,BP.CreatedOn,Pro_COND_SR_No", Windows.Forms.SortOrder.Ascending, iCategoryType, ProposalConditions.IsCompliedEnum.All, ProposalConditions.ObjectionTypeEnum.All, iVersionValue, "", "", -1, -1)
        Else
            dtaPropConditionMaster = objProposalCon.GetListOfAppPropConditions(iProposalID, 0, 0, "ProposalID,BP.CreatedOn,Pro_COND_SR_No", Windows.Forms.SortOrder.Ascending, iCategoryType, ProposalConditions.IsCompliedEnum.All, ProposalConditions.ObjectionTypeEnum.All, -1, "", "", -1, -1)
        End If

        ' Saving replaces rather than merges: every existing condition for this proposal and
        ' category is deleted before the posted ones are inserted. The same object is reused, so
        ' each property is set again before every call.
        If dtaPropConditionMaster.Rows.Count > 0 Then
            'delete Data 
            For Each r As DataRow In dtaPropConditionMaster.Rows
                With objProposalCon
                    .ProposalId = iProposalID
                    .MessageID = iMessageID
                    .ConditionId = r("ConditionID")
                    .Delete()
                End With
            Next
        End If

        If XMLSignNodes.Count > 0 Then
            ' Only the children of the first "B" element are read; any later "B" elements are
            ' ignored.
            For Each objXMLNode In XMLSignNodes(0)
                sConditionID = objXMLNode.GetAttribute("ConditionID").ToString
                sChildConditions = objXMLNode.GetAttribute("ChildConditions").ToString
                ' An entry needs both a ConditionID and ChildConditions text, otherwise it is
                ' skipped. The child text is stored as Remarks.
                If Not String.IsNullOrEmpty(Trim(sConditionID)) And Not String.IsNullOrEmpty(Trim(sChildConditions)) Then

                    With objProposalCon
                        .ConditionId = sConditionID
                        .ProposalId = iProposalID
                        .MessageID = iMessageID
                        .Remarks = sChildConditions
                        .CreatedOnDate = Today()
                        ' Because a missing iObjectionType defaults to 0, this branch runs unless
                        ' the parameter is negative. When it is negative, ObjectionType keeps
                        ' whatever value the reused object already held.
                        If Val(iObjectionTypeValue) > -1 Then
                            .ObjectionType = Val(iObjectionTypeValue)
                        End If
                        .CreateProposalConditions()
                    End With
                End If
            Next
        End If
        ' The script runs in the popup. It refreshes the page that opened it, so that page shows
        ' the new conditions, and then closes the popup.
        Response.Write("<script language='javascript'> { alert('Saved Successfully!');  window.opener.location.reload(); window.close(); }</script>")
    End Sub


End Class
