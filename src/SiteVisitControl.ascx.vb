' Fills a FarPoint Spread grid with a proposal's site-visit checklist and shows or hides the rows
' that depend on a parent answer. fillSiteVisiteChecklist uses saved answers from
' BP_SiteVisitDetails when any exist, and otherwise the blank template from BP_SiteVisitMaster.
' Both cases use one layout: column 1 holds the description, 2 the answer, 3 remarks or a calendar
' link, 4 the parent id and 5 the data type, and each row's Tag holds the row's own id. The Ajax
' handler later reads Tag and column 4 to hide or show children, so it depends on that layout.
Imports TALVOVEX.Common
Imports System.Data.SqlClient
Imports FarPoint.Web.Spread
Imports seConfigBPAMS
Public Class SiteVisitControl
    Inherits System.Web.UI.UserControl
#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region
    ''' <summary>
    ''' Reads the proposal id from the iProposalId query string each time it is read; CInt throws if
    ''' the value is not numeric.
    ''' </summary>
    Public ReadOnly Property ProposalId() As Integer
        Get
            Return CInt(Request.QueryString("iProposalId"))
        End Get
    End Property

    ''' <summary>
    ''' Applies the shared header styling to the active sheet on every load, postbacks included.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objCommon As New fnCommon
        objCommon.SetSpreadHeaders(Me.fpSiteVisitChecklist.ActiveSheetView)


    End Sub

    ''' <summary>
    ''' Fills the grid for one proposal and checklist type pair. The template is used only when the
    ''' proposal has no saved rows, so a checklist that has been saved is always shown from its
    ''' saved answers.
    ''' </summary>
    Public Sub fillSiteVisiteChecklist(ByVal plProposalID As Int64, ByVal plMainType As Integer, ByVal plType As Integer)
        Dim objCL As New RALNETEC.BPAMS.BP_SiteVisitMaster

        Dim objSiteVisit As New RALNETEC.BPAMS.BP_SiteVisitDetails
        Dim dtCL As New DataTable
        Dim dtSiteVisit As New DataTable
        Dim i As Integer
        Dim spditem As FarPoint.Web.Spread.ListItem
        Dim spdlistArray() As FarPoint.Web.Spread.ListItem
        Dim varOption As String()
        Dim oseoption As seOptionCellType
        Dim sheetView As FarPoint.Web.Spread.SheetView
        Dim clickflag As Integer
        Dim objCommon As New fnCommon

        ' Rows come back ordered by SortID, which the parent pass below relies on, since it
        ' expects a parent row to sit just before its first child.
        dtSiteVisit = objSiteVisit.getSiteVistCheckList(plProposalID, plMainType, plType, -1, -1, -1, 0, 0, "", " SortID ", False)

        If dtSiteVisit.Rows.Count > 0 Then

            sheetView = Me.fpSiteVisitChecklist.ActiveSheetView
            ' Sizing the sheet to the row count makes grid row i match data row i, which both
            ' visibility passes use.
            sheetView.Rows.Count = dtSiteVisit.Rows.Count
            For i = 0 To dtSiteVisit.Rows.Count - 1
                ' The Tag holds the saved row's own id; the Ajax handler compares it with column 4
                ' of other rows to find that row's children.
                sheetView.Rows(i).Tag = dtSiteVisit.Rows(i).Item("SiteVisitID")
                sheetView.Cells(i, 1).Text = CStr(dtSiteVisit.Rows(i).Item("Description"))


                ' Data type 3 is a two-choice option cell: mstOptionValue holds two labels split
                ' by '#', the first getting value "0" and the second "1", so "Yes#No" gives Yes=0
                ' and No=1. The value must contain a '#' for varOption(1) to exist.
                If dtSiteVisit.Rows(i).Item("mstDataType") = 3 Then
                    varOption = Split(CStr(dtSiteVisit.Rows(i).Item("mstOptionValue")), "#")
                    ReDim spdlistArray(2)
                    spditem = New FarPoint.Web.Spread.ListItem
                    spditem.Text = varOption(0)
                    spditem.Value = CStr(0)
                    spdlistArray(0) = spditem
                    spditem = New FarPoint.Web.Spread.ListItem
                    spditem.Text = varOption(1)
                    spditem.Value = CStr(1)
                    spdlistArray(1) = spditem
                    oseoption = New seOptionCellType
                    oseoption.ListItems = spdlistArray
                    oseoption.RepeatDirection = System.Web.UI.WebControls.RepeatDirection.Horizontal
                    sheetView.Cells(i, 2).CellType = oseoption
                    ' Only Checked values 0 and 1 select a choice; any other value leaves the
                    ' option cell unselected.
                    If dtSiteVisit.Rows(i).Item("Checked") = 0 Then
                        sheetView.Cells(i, 2).Value = CStr(0)
                    ElseIf dtSiteVisit.Rows(i).Item("Checked") = 1 Then
                        sheetView.Cells(i, 2).Value = CStr(1)
                    End If
                    sheetView.Cells(i, 3).CellType = New FarPoint.Web.Spread.TextCellType
                    sheetView.Cells(i, 3).Value = dtSiteVisit.Rows(i).Item("Remarks")
                ElseIf dtSiteVisit.Rows(i).Item("mstDataType") = 1 Then

                    ' Free-text rows span columns 2 and 3 so the remark fills both.
                    sheetView.Cells(i, 2).ColumnSpan = CInt("2")


                    sheetView.Cells(i, 2).CellType = New FarPoint.Web.Spread.TextCellType
                    sheetView.Cells(i, 2).Value = dtSiteVisit.Rows(i).Item("Remarks")


                ElseIf dtSiteVisit.Rows(i).Item("mstDataType") = 4 Then
                    ' Date rows set the calendar link on the whole of column 3, not just this row,
                    ' and put the stored date text in column 2.
                    sheetView.Columns(3).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:clkOpenCalender()", Config_Session.ImagePath & "..\images\icons\calendar.gif", """_self""")
                    sheetView.Cells(i, 2).Value = dtSiteVisit.Rows(i).Item("Remarks")
                End If
                ' A null ParentID leaves column 4 empty, marking a top-level row that the
                ' visibility passes skip.
                If Not IsDBNull(dtSiteVisit.Rows(i).Item("ParentID")) Then
                    sheetView.Cells(i, 4).Text = dtSiteVisit.Rows(i).Item("ParentID")
                End If
                sheetView.Cells(i, 5).Text = dtSiteVisit.Rows(i).Item("mstDatatype")
            Next i

            ' When a child's ParentID differs from the previous row's, that previous row is
            ' remembered in clickflag as the parent; later children with the same ParentID reuse
            ' it. A child shows only if that row is its parent and its saved Checked is 0.
            ' Example: A (id 5, Checked 0) followed by B and C (ParentID 5) sets clickflag to A's
            ' index at B, and B and C both show; with A Checked 1 both are hidden.
            For i = 0 To dtSiteVisit.Rows.Count - 1
                If Not Trim(CStr(sheetView.Cells(i, 4).Value)) = "" Then

                    If sheetView.Cells(i, 4).Value > 0 Then
                        If dtSiteVisit.Rows(i - 1).Item("ParentID") <> dtSiteVisit.Rows(i).Item("ParentID") Then
                            clickflag = i - 1
                        End If
                        If dtSiteVisit.Rows(clickflag).Item("SiteVisitID") = dtSiteVisit.Rows(i).Item("ParentID") And dtSiteVisit.Rows(clickflag).Item("Checked") = 0 Then
                            sheetView.Rows(i).Visible = True
                        Else
                            sheetView.Rows(i).Visible = False
                        End If
                    End If
                End If
            Next i

            sheetView = Nothing
        Else

            ' No saved answers: load the blank template, whose rows are tagged with CheckListId
            ' instead of SiteVisitID and carry no answers or remarks.
            dtCL = objCL.fillSiteVisitCheckList(plMainType, plType, -1)
            sheetView = Me.fpSiteVisitChecklist.ActiveSheetView
            sheetView.Rows.Count = dtCL.Rows.Count
            For i = 0 To dtCL.Rows.Count - 1
                sheetView.Rows(i).Tag = dtCL.Rows(i).Item("CheckListId")
                sheetView.Cells(i, 1).Text = CStr(dtCL.Rows(i).Item("Description"))

                If dtCL.Rows(i).Item("mstDataType") = 3 Then
                    varOption = Split(CStr(dtCL.Rows(i).Item("mstOptionValue")), "#")
                    ReDim spdlistArray(2)
                    spditem = New FarPoint.Web.Spread.ListItem
                    spditem.Text = varOption(0)
                    spditem.Value = CStr(0)
                    spdlistArray(0) = spditem
                    spditem = New FarPoint.Web.Spread.ListItem
                    spditem.Text = varOption(1)
                    spditem.Value = CStr(1)
                    spdlistArray(1) = spditem
                    oseoption = New seOptionCellType
                    oseoption.ListItems = spdlistArray
                    oseoption.RepeatDirection = System.Web.UI.WebControls.RepeatDirection.Horizontal
                    sheetView.Cells(i, 2).CellType = oseoption
                    sheetView.Cells(i, 3).CellType = New FarPoint.Web.Spread.TextCellType
                ElseIf dtCL.Rows(i).Item("mstDataType") = 1 Then
                    sheetView.Cells(i, 2).CellType = New FarPoint.Web.Spread.TextCellType
                    sheetView.Cells(i, 3).CellType = New FarPoint.Web.Spread.TextCellType
                ElseIf dtCL.Rows(i).Item("mstDataType") = 4 Then
                    sheetView.Columns(3).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:clkOpenCalender()", Config_Session.ImagePath & "..\images\icons\calendar.gif", """_self""")
                    ' New date rows default column 2 to today's date as formatted by
                    ' fnCommon.convertdate.
                    sheetView.Cells(i, 2).Value = fnCommon.convertdate(Today.Date)

                End If

                If Not IsDBNull(dtCL.Rows(i).Item("ParentID")) Then
                    sheetView.Cells(i, 4).Text = dtCL.Rows(i).Item("ParentID")
                End If
                sheetView.Cells(i, 5).Text = dtCL.Rows(i).Item("mstDatatype")
            Next i

            ' In the template every child row of data type 3 starts hidden, while children of
            ' other types and rows with an empty or zero column 4 keep their visibility.
            For i = 0 To dtCL.Rows.Count - 1
                If Trim(CStr(sheetView.Cells(i, 4).Value)) = "" Or sheetView.Cells(i, 4).Value = 0 Then
                ElseIf dtCL.Rows(i).Item("mstDataType") = 3 Then
                    sheetView.Rows(i).Visible = False
                End If
            Next i
            sheetView = Nothing
        End If
        objCL = Nothing
        ' Sizes the spread once the grid and its row visibility are set, in either branch.
        Call fnCommon.setExactSpreadHeight(fpSiteVisitChecklist, 0)
        objCommon = Nothing
        objSiteVisit = Nothing

    End Sub

    ''' <summary>
    ''' Handles the Ajax request from the client. SaveChanges first applies the posted cell edits to
    ''' the sheet so the active row's answer read below is current. An answer of "1" hides the rows
    ''' whose column 4 equals the active row's Tag, and any other value shows them, matching the
    ''' load rule that children show only when the parent is Checked 0.
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As System.Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        fpSiteVisitChecklist.SaveChanges()
        Dim i As Integer
        Dim sheetView As FarPoint.Web.Spread.SheetView
        sheetView = fpSiteVisitChecklist.ActiveSheetView

        If sheetView.Cells(sheetView.ActiveRow, 2).Value = "1" Then
            For i = 0 To sheetView.RowCount - 1
                If Not Trim(CStr(sheetView.Cells(i, 4).Value)) = "" Then
                    ' Only direct children match; rows further down the chain keep their current
                    ' visibility.
                    If sheetView.Rows(sheetView.ActiveRow).Tag = sheetView.Cells(i, 4).Value Then
                        sheetView.Rows(i).Visible = False

                    End If
                End If
            Next i
        Else
            For i = 0 To sheetView.RowCount - 1
                If Not Trim(CStr(sheetView.Cells(i, 4).Value)) = "" Then
                    If sheetView.Rows(sheetView.ActiveRow).Tag = sheetView.Cells(i, 4).Value Then
                        sheetView.Rows(i).Visible = True

                    End If
                End If
            Next i
        End If
        sheetView = Nothing
    End Sub

    ''' <summary>
    ''' Keeps the sheet's view state in Session instead of the page, and Handled marks the save or
    ''' load as done here. The Session key is fixed, so every instance of this control in one
    ''' session shares the same saved state.
    ''' </summary>
    Private Sub fpSiteVisitChecklist_SaveOrLoadSheetState(ByVal sender As Object, ByVal e As FarPoint.Web.Spread.SheetViewStateEventArgs)
        If e.IsSave Then
            Session("fpsListProposal") = e.SheetView.SaveViewState()
        Else
            e.SheetView.LoadViewState(Session("fpsListProposal"))
        End If
        e.Handled = True
    End Sub
End Class
