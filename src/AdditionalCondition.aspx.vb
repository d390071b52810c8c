' Adds a free-text condition to a proposal from a popup page. The first load reads query-string
' values and, when a multi-category type is given, fills a dropdown of subtypes. A "Save" AJAX
' request then creates the condition in the master list and links it to the proposal.
' AddNewCondition must run before SaveCondition, because SaveCondition finds the new condition
' again by its text. The hidden field HIDiMultiCategoryType, set on first load, decides which
' subtype each lookup and insert uses.
Imports seConfigBPAMS
Imports RALNETEC.BPAMS
Imports System.Windows.Forms

Partial Public Class AdditionalCondition
    Inherits System.Web.UI.Page
#Region "Property"

    ''' <summary>
    ''' These read-only wrappers re-read the query string on every request, and CInt raises an error
    ''' when the text is not numeric.
    ''' </summary>
    Public ReadOnly Property iCategoryType() As Integer
        Get
            Return CInt(Request.QueryString("ival"))

        End Get
    End Property
    Public ReadOnly Property ProposalID() As Integer
        Get
            Return CInt(Request.QueryString("iproposalId"))

        End Get
    End Property
    Public ReadOnly Property iID() As Integer
        Get
            Return CInt(Request.QueryString("iID"))

        End Get
    End Property
    Public ReadOnly Property SubcategoryClient() As Integer
        Get
            ' Val reads leading digits and stops, so "1x" gives 1 and "abc" gives 0 instead of
            ' raising an error.
            Return Convert.ToInt32(Val(Request.QueryString("SubcategoryClient")))
        End Get
    End Property

    Public ReadOnly Property iMultiCategoryType() As String
        Get
            ' Trim turns an absent parameter into an empty string, which the rest of the page
            ' treats as having no multi-category type.
            Return Trim(Request.QueryString("iMultiCategoryType"))
        End Get
    End Property
#End Region

#Region "Page Events"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Try
                seConfigBPAMS.Web.Config.IniPage(Page, "")
                ' The value is kept in a hidden field, and later AJAX requests base their subtype
                ' choice on that field.
                HIDiMultiCategoryType.Value = iMultiCategoryType
                If Trim(HIDiMultiCategoryType.Value) <> "" Then
                    fillCatrgoryType()
                End If
            Catch ex As Exception
                lblError.Text = ex.Message
            End Try
        End If
    End Sub
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Try
            ' Save work happens only while hidPostBack is empty and the argument is "Save"; any
            ' other argument just closes the window.
            If (hidPostBack.Value = "") Then
                Select Case e.Argument
                    Case "Save"
                        ' Call Save Master data and child data
                        AddNewCondition()
                        ' This must follow AddNewCondition, because it looks up the condition by
                        ' the entered text and needs the row to exist already.
                        SaveCondition()
                    Case Else

                End Select
            End If
            Dim Common As New fnCommon
            ' This is reached only when nothing threw, so a failed save leaves the window open
            ' with the message in lblError.
            Common.CloseWindowWithParentRelaod(Page)
        Catch ex As Exception
            lblError.Text = ex.Message
        End Try
    End Sub
#End Region

#Region "Save Add Condition"


    ''' <summary>The lowest ConditionId among the conditions of this category and subtype, or 0 when there is none.</summary>
    Private Function ParentConditionID(ByVal objCond As MSTConditions) As Integer
        Dim dt1 As New DataTable
        ' The subtype used here (0 for client subcategories, the dropdown value, or 5) must
        ' match the one AddNewCondition sets and SaveCondition uses, or the parent lookup and the
        ' new row disagree.
        If SubcategoryClient = 1 Then
            dt1 = objCond.GetLstOfConditions(iCategoryType, 0, 0, "", -1, True, "ConditionId,CONDITIONS_SR_No", SortOrder.Ascending)
        Else
            If Trim(HIDiMultiCategoryType.Value) <> "" Then
                dt1 = objCond.GetLstOfConditions(iCategoryType, drpCatrgoryType.SelectedValue, 0, "", -1, True, "ConditionId,CONDITIONS_SR_No", SortOrder.Ascending)
            Else
                dt1 = objCond.GetLstOfConditions(iCategoryType, 5, 0, "", -1, True, "ConditionId,CONDITIONS_SR_No", SortOrder.Ascending)
            End If
        End If
        ' Rows are sorted by ConditionId, so the lowest matching id becomes the parent.
        If dt1.Rows.Count > 0 Then
            Return CInt(dt1.Rows(0)("ConditionID"))
        End If
        Return 0
    End Function

    Private Sub AddNewCondition()
        Try
            Dim objCond As New MSTConditions
            ' The same MSTConditions object is used for the lookup and both inserts, so the
            ' category and subtype set below carry over to the heading and to the condition.
            Dim ConditionID As Integer = ParentConditionID(objCond)
            With objCond
                .CategoryType = iCategoryType
                If Me.SubcategoryClient = 1 Then
                    If iCategoryType = 4 Or iCategoryType = 2 Then
                        .CategorySubType = MSTConditions.CategorySubTypeEnum.General
                    ElseIf iCategoryType = 3 Then
                        .CategorySubType = MSTConditions.CategorySubTypeEnum.EC
                    End If
                Else
                    If Trim(HIDiMultiCategoryType.Value) <> "" Then
                        .CategorySubType = CInt(drpCatrgoryType.SelectedValue)
                    Else
                        .CategorySubType = 5
                    End If
                End If
                ' When no parent condition was found, the "Additional" parent heading is created
                ' first, with ParentID 0, and the condition holding the entered text is then
                ' created beneath it.
                If ConditionID = 0 Then
                    If Trim(HIDiMultiCategoryType.Value) <> "" Then
                        .Description = "Additional " & drpCatrgoryType.SelectedItem.Text
                    Else
                        .Description = "Additional/Other"
                    End If
                    .ParentID = 0
                    .CreateConditions()
                    ' The lookup runs again so that the heading just created supplies the parent
                    ' id.
                    ConditionID = ParentConditionID(objCond)
                End If
                .Description = txtCondition.Text
                .ParentID = ConditionID
                .CreateConditions()
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Private Sub SaveCondition()
        Dim objProCond As New ProposalConditions
        Dim objCond As New MSTConditions
        Dim dt As New DataTable
        Dim ConditionID As String
        If SubcategoryClient = 1 Then
            dt = objCond.GetLstOfConditions(iCategoryType, 0, 0, txtCondition.Text, -1, False, "ConditionId,CONDITIONS_SR_No", SortOrder.Ascending)
        Else
            If Trim(HIDiMultiCategoryType.Value) <> "" Then
                dt = objCond.GetLstOfConditions(iCategoryType, drpCatrgoryType.SelectedValue, 0, txtCondition.Text, -1, False, "ConditionId,CONDITIONS_SR_No", SortOrder.Ascending)
            Else
                dt = objCond.GetLstOfConditions(iCategoryType, 5, 0, txtCondition.Text, -1, False, "ConditionId,CONDITIONS_SR_No", SortOrder.Ascending)
            End If
        End If
        If dt.Rows.Count > 0 Then
            ' When several conditions share the text, rows come in ascending ConditionId order, so
            ' the oldest match is linked, not necessarily the one just created.
            ConditionID = CStr(dt.Rows(0)("ConditionID"))
        End If
        ' When no condition matches the text, nothing is linked and an error is raised instead
        ' of the message below.
        If Trim(ConditionID) <> "" Then
            With objProCond
                ' Val turns the string id back into a number, and ProposalID and iID also pass
                ' through Val.
                .ConditionId = Val(ConditionID)
                .ProposalId = Val(ProposalID)
                .MessageID = Val(iID)
                .Remarks = Trim(txtCondition.Text)
                .Pro_COND_SR_No = 0
                .CreatedOnDate = Today
                ' The link row is created first, then UpdateCategoryName is called with the same
                ' proposal and condition ids.
                .CreateProposalConditions()
                .UpdateCategoryName(Val(ProposalID), Val(ConditionID))
            End With
        Else
            Throw New Exception("The condition could not be saved.")
        End If
        ' This is reached only after a link was made, and the window is closed right after it.
        lblError.Text = "Saved !!"
    End Sub
#End Region
#Region "Common Functions"
    Private Sub fillCatrgoryType()
        Dim objCond As New MSTConditions
        Dim dt As New DataTable
        ' iMultiCategoryType is passed as the subtype filter, and each returned row becomes one
        ' dropdown entry whose value is its SubCategoryType.
        dt = objCond.GetLstOfConditions(iCategoryType, iMultiCategoryType, 0, "", 0, True, "ConditionId,CONDITIONS_SR_No", SortOrder.Ascending)
        If dt Is Nothing Then Exit Sub
        For i As Integer = 0 To dt.Rows.Count - 1
            drpCatrgoryType.Items.Add(dt.Rows(i)("Description"))
            ' Index i + 1 assumes the list already holds one item before the loop, so the entry
            ' just added sits at i + 1; a list that starts empty would make this index out of
            ' range.
            drpCatrgoryType.Items(i + 1).Value = dt.Rows(i)("SubCategoryType")
        Next
    End Sub

#End Region

End Class
