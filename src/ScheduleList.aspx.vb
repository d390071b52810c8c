' Shows one user's message action items for a single site-visit date and category, read from the
' query string, in a spread grid. The grid can be exported to Excel. Page_Load fills the rows only
' on the first request. After that, the sheet state handler restores them from session. Render
' swaps the spread's built-in toolbar buttons for an export button. That button posts back a
' spread command, which ButtonCommand turns into an Excel download that ends the response.
Imports BPAMS.Common.BPAMSCommon
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports FarPoint.Web.Spread
Imports FarPoint.Web.Spread.Model
Imports CSMsgFLow
Imports RALNETEC.BPAMS


Partial Public Class ScheduleList
    Inherits System.Web.UI.Page

#Region "Properties"
    ''' <summary>
    ''' Has no declared type, so it returns the raw query-string value as Object. Page_Load converts
    ''' it to a Date, and the session key concatenates it as text.
    ''' </summary>
    Public ReadOnly Property SiteVisitDate()
        Get
            Return Request.QueryString("sDate")
        End Get
    End Property

    ''' <summary>
    ''' Picks the list category. Page_Load maps it to a status, and the session key for the saved
    ''' sheet includes it.
    ''' </summary>
    Public ReadOnly Property ival() As Integer
        Get
            Return CInt(Request.QueryString("ival"))
        End Get
    End Property
#End Region

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs before the toolbar and spread setup, which read values from the configured session.
        seConfigBPAMS.Web.Config.IniPage(Me.Page)

        seTB.AccessRight = seConfigBPAMS.Config_Session.AccessRights
        seTB.ImagePath = seConfigBPAMS.Config_Session.ImagePath & "icons"

        ' Header and spread settings are applied on every request, not only the first. Only the
        ' row data depends on the restored sheet state.
        fnCommon.InitSpreadHeaders(fpsProposals.ActiveSheetView)
        fnCommon.setSpreadProperties(fpsProposals)

        If Not IsPostBack Then

            ' Keeps the category in a hidden field so client-side script can read it after the
            ' page loads.
            hidiVal.Value = ival

            Dim dteVisitDate As Date = SiteVisitDate

            lblDate.Text = fnCommon.convertdate(dteVisitDate)

            Dim objActionItems As New VMsgActionItem
            Dim dtList As New DataTable
            Dim nStatus As Integer
            ' Maps category 1, 2, 3 to status 0, 1, 2. Any other ival leaves nStatus at its
            ' default of 0, so it lists the same as category 1.
            If ival = 1 Then
                nStatus = 0
            ElseIf ival = 2 Then
                nStatus = 1
            ElseIf ival = 3 Then
                nStatus = 2
            End If

            Dim i As Integer, nlen As Integer
            ' The query is limited to the session user's security id, and the visit date is passed
            ' as both the start and end of the range. Only that day's items come back.
            dtList = VMsgActionItem.B_GetMessageActionItem(6, nStatus, -1, -1, CInt(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.USER_SEC_SECID)), _
                                                           "", -1, "", "", New Date(1900, 1, 1, 0, 0, 0, 0), New Date(1900, 1, 1, 0, 0, 0, 0), "", _
                                                           "", "", New Date(1900, 1, 1, 0, 0, 0, 0), New Date(1900, 1, 1, 0, 0, 0, 0), New Date(1900, 1, 1, 0, 0, 0, 0), New Date(1900, 1, 1, 0, 0, 0, 0), _
                                                           New Date(1900, 1, 1, 0, 0, 0, 0), New Date(1900, 1, 1, 0, 0, 0, 0), 1, "", True, dteVisitDate, dteVisitDate)


            Dim objSSV As New B_ProjectSiteVisits()
            ' An empty result leaves the sheet with no rows, and nothing is saved for export.
            If dtList.Rows.Count > 0 Then
                With fpsProposals.ActiveSheetView
                    .Rows.Count = dtList.Rows.Count
                    For i = 0 To dtList.Rows.Count - 1
                        ' The row tag holds ActionId so the Postpone link below can pass it to the
                        ' client script.
                        .Rows(i).Tag = dtList.Rows(i).Item("ActionId")
                        .Cells(i, 0).Value = dtList.Rows(i).Item("Details")
                        .Cells(i, 1).Value = getPropoertyAddress(dtList.Rows(i).Item("ProposalId").ToString)
                        ' Names are stored with "$" between parts. For example, "A$B" is shown as
                        ' "A B".
                        .Cells(i, 2).Value = Replace(dtList.Rows(i).Item("Name"), "$", " ")
                        .Cells(i, 3).Value = Replace(dtList.Rows(i).Item("OwnerName"), "$", " ")
                        ' Val gives 0 for non-numeric text, so only status 3 shows as done. Every
                        ' other row gets a Postpone hyperlink.
                        If Val(dtList.Rows(i).Item("ActionStatus")) = 3 Then
                            .Cells(i, 4).Value = "Site Visit Done"
                        Else
                            ' The link calls the page's PostPoneSiteVisit script with the action
                            ' id and flow id, in the current window.
                            .Cells(i, 4).CellType = New HyperLinkCellType("javascript:PostPoneSiteVisit('" & .Rows(i).Tag & "','" & dtList.Rows(i).Item("FlowId") & "')", seConfigBPAMS.Config_Session.ImagePath & "\icons\edit.gif", """_self""")
                            .Cells(i, 4).Value = "Postpone"
                        End If
                    Next
                End With
            End If
            objActionItems = Nothing
        End If
    End Sub
#Region "SPREAD Subs"
    ''' <summary>
    ''' Rows are filled only on the first request, so postbacks such as the export get the sheet
    ''' back from this session entry. The entry is keyed by the list's date and category, so another
    ''' list open in the same session keeps its own rows.
    ''' </summary>
    Private Sub fplistProposal_SaveOrLoadSheetState(sender As Object, e As SheetViewStateEventArgs) Handles fpsProposals.SaveOrLoadSheetState
        If e.IsSave Then
            Session("fpsListProposal" & SiteVisitDate & "_" & ival) = e.SheetView.SaveViewState
        Else
            e.SheetView.LoadViewState(Session("fpsListProposal" & SiteVisitDate & "_" & ival))
        End If

        e.Handled = True
    End Sub
    ''' <summary>
    ''' Runs at render time, after the spread has built its command bar, because that is when the
    ''' button controls can be found.
    ''' </summary>
    Protected Overrides Sub Render(writer As System.Web.UI.HtmlTextWriter)
        'get reference to the buttons
        Dim butUpdate As Control = fpsProposals.FindControl("Update")
        Dim butCancel As Control = fpsProposals.FindControl("Cancel")
        Dim butCopy As Control = fpsProposals.FindControl("Copy")
        Dim butClear As Control = fpsProposals.FindControl("Clear")
        Dim butPaste As Control = fpsProposals.FindControl("Paste")

        ' The toolbar is only rebuilt when the Update button exists. Otherwise the spread renders
        ' unchanged.
        If Not butUpdate Is Nothing Then
            'get parent td of button Update
            Dim tdParent As TableCell = CType(butUpdate.Parent, TableCell)
            'get parent tr 
            Dim trParent As TableRow = CType(tdParent.Parent, TableRow)

            ' The new cells are added before any cell is removed, so the row keeps the same parent
            ' while it is rebuilt.
            Dim tdNew1 As New TableCell
            Dim tdNew2 As New TableCell

            'add new td's to the row
            trParent.Cells.Add(tdNew1)
            trParent.Cells.Add(tdNew2)

            'remove unwanted buttons
            trParent.Cells.Remove(tdParent)
            tdParent = CType(butCancel.Parent, TableCell)
            trParent.Cells.Remove(tdParent)

            tdParent = CType(butCopy.Parent, TableCell)
            trParent.Cells.Remove(tdParent)

            tdParent = CType(butClear.Parent, TableCell)
            trParent.Cells.Remove(tdParent)

            tdParent = CType(butPaste.Parent, TableCell)
            trParent.Cells.Remove(tdParent)

            'add export button
            Dim btnNewButton As New Button
            btnNewButton.CausesValidation = False

            btnNewButton.Text = "Export to Excel"
            btnNewButton.BorderStyle = BorderStyle.None
            ' The click posts back to the spread with a command argument and returns false, so the
            ' browser does not submit the form a second time.
            btnNewButton.Attributes.Add("onclick", "javascript:" + Page.GetPostBackEventReference(fpsProposals, "my command") + "; return false;")
            tdNew1.Controls.Add(btnNewButton)
        End If

        MyBase.Render(writer)
    End Sub
    ''' <summary>
    ''' The command name is not checked, so any button command the spread raises starts an export.
    ''' </summary>
    Private Sub fpEmployeeList_ButtonCommand(ByVal sender As Object, ByVal e As FarPoint.Web.Spread.SpreadCommandEventArgs) Handles fpsProposals.ButtonCommand
        SaveASExcel()
    End Sub
#Region "Excel"
    Private Sub SaveASExcel()
        Dim _LabelCellType As New FarPoint.Web.Spread.LabelCellType()
        ' Only the file name part of this path is used, as the download name.
        Dim filepath As String = Request.PhysicalApplicationPath & "savexcel.xls"

        _LabelCellType.CssClass = "text" 'css class
        'change the style sheet property of the column header & header panel if needed before exporting
        With fpsProposals.ActiveSheetView
            If .Rows.Count <> 0 Then
                ' Turns every cell, including the Postpone hyperlink cells, into plain labels so
                ' the workbook holds text instead of links.
                .Cells(0, 0, .Rows.Count - 1, .Columns.Count - 1).CellType = _LabelCellType
            End If
        End With

        ' The workbook is written straight to the response stream as an attachment.
        Response.ClearHeaders()
        Response.Charset = ""
        Response.ContentEncoding = System.Text.Encoding.UTF8
        Response.Charset = ""
        Response.AddHeader("content-disposition", "attachment;filename=" & System.IO.Path.GetFileName(filepath)) 'Assign the dialog box name here
        fpsProposals.SaveExcel(Response.OutputStream, FarPoint.Excel.ExcelSaveFlags.SaveCustomColumnHeaders Or FarPoint.Excel.ExcelSaveFlags.SaveAsFiltered)
        Response.ContentType = "application/vnd.ms-excel"
        ' Ending the response stops the page, so Render never runs for the export request.
        Response.End()
    End Sub
#End Region
#End Region
End Class
