' Lists challans in a spread grid, filled on first load with today's dates in the filter boxes,
' and refilled by the Go button using the date range and challan number. Each row keeps its
' ChallanID in the row tag, shows status, number, file, owner, area name and amount, and draft
' rows get a link to EditChallanDetails. The grid's sheet state is kept in Session between
' requests. The command bar is rebuilt at render time with an Export to Excel button, whose
' postback reaches the button command handler, which streams the grid to the browser as an Excel
' download.
Imports System.Web.UI.WebControls
Imports seConfigBPAMS
Imports RALNETEC.BPAMS
Imports RALNETEC.BPAMS.clsEnums
Imports RALNETEC.BPAMS.LORRETORBudgetChallanDetails
Imports RALNETEC.BPAMS.LORRETORChallan

Partial Public Class GeneralChallanList
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Headers and spread properties are reapplied on every request, while defaults and the first
    ''' fill happen only on the initial load.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
        seTB.ImagePath = Config_Session.ImagePath & "icons"
        Dim fn As New fnCommon()
        fnCommon.InitSpreadHeaders(fpsChallanList.ActiveSheetView)
        fnCommon.setSpreadProperties(fpsChallanList)
        If Not (IsPostBack) Then
            seTB.Items(0).Visible = True
            Me.fpsChallanList.ActiveSheetView.Columns(0).Visible = False
            ' The visible text boxes and the hidden fields get the same date, so a search run
            ' without touching the filters starts from today.
            txtFromDate.Text = fnCommon.convertdate(Today.Date())
            hidfromDate.Value = fnCommon.convertdate(Today.Date())
            txtToDate.Text = fnCommon.convertdate(Today.Date())
            hidToDate.Value = fnCommon.convertdate(Today.Date())
            fillGeneralChallanDetails()
        End If
    End Sub
    Private Sub fillGeneralChallanDetails()
        Dim i As Integer
        Dim objChallans As New RALNETEC.BPAMS.LORRETORBudgetChallanDetails
        Dim objLORRETORChallan As New RALNETEC.BPAMS.LORRETORChallan
        Dim fn As New fnCommon
        Dim ds As New DataSet
        Dim strchallantype As String
        Dim objSubArea As New CoServer.VRecordLocation()
        Dim objChallan As New B_ProposalChallans
        ' The first load asks for the general challan type with the 1900 date sentinel and -1
        ' filters, so no date or other filter is applied here.
        ds = objChallan.GetChallanRecordByProposalId(-1, -1, enChallanType.GeneralChallan, #1/1/1900#, #1/1/1900#, -1, "", System.Windows.Forms.SortOrder.Ascending, -1, "-1", "", "-1", "-1", False, "")

        With fpsChallanList
            If Not ds Is Nothing Then

                ' An empty result leaves the grid and the total label as they were.
                If ds.Tables(0).Rows.Count > 0 Then
                    lblTotChallan.Text = ds.Tables(0).Rows.Count
                    .Rows.Count = ds.Tables(0).Rows.Count
                    For i = 0 To ds.Tables(0).Rows.Count - 1

                        ' The row tag holds ChallanID, which is later put into the edit link.
                        .Rows(i).Tag = ds.Tables(0).Rows(i)("ChallanID")
                        Dim tasktype As String
                        strchallantype = ds.Tables(0).Rows(i)("ChallanType")
                        tasktype = "1"
                        .Cells(i, 7).Value = "Scrutiny"

                        Dim strChallanStatus As String
                        strChallanStatus = Trim(ds.Tables(0).Rows(i)("ChallanStatus"))
                        ' hidPaymentmode ends up holding the status of the row being processed,
                        ' and a status other than 0 or 1 leaves the previous row's value in place.
                        If strChallanStatus = 0 Then
                            hidPaymentmode.Text = 0
                        ElseIf strChallanStatus = 1 Then
                            hidPaymentmode.Text = 1
                        End If
                        ' A blank challan number is shown as a dash.
                        .Cells(i, 2).Text = IIf((ds.Tables(0).Rows(i)("ChallanNo").trim.length = 0), "-", ds.Tables(0).Rows(i)("ChallanNo"))
                        .Cells(i, 3).Text = ds.Tables(0).Rows(i)("FileNo")
                        .Cells(i, 4).Text = ds.Tables(0).Rows(i)("OwnerName")
                        Dim strarea As String
                        Dim strsubarea As String
                        strarea = ds.Tables(0).Rows(i)("Area")
                        ' A blank area is turned into 0 and still looked up, while a non-blank
                        ' area is looked up only when its numeric value is positive; otherwise
                        ' column 5 keeps whatever it held.
                        If strarea = "" Then
                            strarea = 0
                            objSubArea.GetLocationById(strarea, "DataSource")
                            strsubarea = objSubArea.LocationName
                            .Cells(i, 5).Text = strsubarea
                        ElseIf Val(strarea) > 0 Then
                            objSubArea.GetLocationById(strarea, "DataSource")
                            strsubarea = objSubArea.LocationName
                            .Cells(i, 5).Text = strsubarea
                        End If
                        .Cells(i, 6).Text = ds.Tables(0).Rows(i)("TotalAmountByAuthority")
                        Dim strstatus As String
                        strstatus = strChallanStatus
                        Select Case strstatus
                            Case 0
                                .Cells(i, 1).Value = "Draft"
                                .Cells(i, 1).Font.Bold = True
                                .Cells(i, 1).ForeColor = Drawing.Color.Green
                                .Cells(i, 1).Font.Size = FontUnit.Point(9)
                                ' For example, tasktype 1, ChallanID 42 and status 0 give the link
                                ' javascript:EditChallanDetails(1,42,0).
                                .Cells(i, 2).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:EditChallanDetails(" & tasktype & "," & .Rows(i).Tag & "," & hidPaymentmode.Text & ")", "", "_self")

                            Case 1
                                .Cells(i, 1).Value = "Published"
                        End Select

                    Next

                End If
            End If
        End With
        objChallan = Nothing

    End Sub
    ''' <summary>
    ''' The grid is reloaded, and the event is marked handled so the spread does not apply its own
    ''' insert.
    ''' </summary>
    Private Sub fpsChallanList_InsertCommand(ByVal sender As System.Object, ByVal e As FarPoint.Web.Spread.SpreadCommandEventArgs) Handles fpsChallanList.InsertCommand
        fillGeneralChallanDetails()
        e.Handled = True
    End Sub
    ''' <summary>
    ''' The sheet state lives in Session under the key fpsChallanList rather than in the page, and
    ''' each save overwrites the previous one.
    ''' </summary>
    Private Sub fpsChallanList_SaveOrLoadSheetState(ByVal sender As Object, ByVal e As FarPoint.Web.Spread.SheetViewStateEventArgs) Handles fpsChallanList.SaveOrLoadSheetState
        If (e.IsSave) Then
            Session("fpsChallanList") = e.SheetView.SaveViewState()
        Else
            e.SheetView.LoadViewState(Session("fpsChallanList"))
        End If
        e.Handled = True
    End Sub
    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        Dim fn As New fnCommon
        Dim i As Integer
        Dim ds As New DataSet
        Dim objChallans As New B_ProposalChallans
        ' Empty hidden dates fall back to 01/01/1900, the same sentinel date the first load
        ' passes.
        If hidfromDate.Value.Trim.Length = 0 Then
            hidfromDate.Value = "01/01/1900"
        End If
        If hidToDate.Value.Trim.Length = 0 Then
            hidToDate.Value = "01/01/1900"
        End If
        ' convertdate turns the hidden string back into a Date here, while Page_Load uses it to
        ' turn a Date into display text.
        Dim fromdate As Date = fnCommon.convertdate(hidfromDate.Value)
        Dim todate As Date = fnCommon.convertdate(hidToDate.Value)
        Dim sstrchallan As String
        Dim strchallan As String
        ' An empty challan number is sent as ALL.
        If txtChallanNo.Text = "" Then strchallan = "ALL" Else strchallan = txtChallanNo.Text
        Dim objSubArea As New CoServer.VRecordLocation()
        ' The challan type is the one GeneralChallan.aspx saves (Scrutiny).
        ds = objChallans.GetChallanRecordByProposalId(-1, -1, enChallanType.Scrutiny, fromdate, todate, -1, "", System.Windows.Forms.SortOrder.Ascending, -1, "-1", strchallan, "-1", "-1", False, "")
        With fpsChallanList
            If Not ds Is Nothing Then
                ' When nothing matches, the grid and the total are cleared.
                If ds.Tables(0).Rows.Count > 0 Then
                    lblTotChallan.Text = ds.Tables(0).Rows.Count
                    .Rows.Count = ds.Tables(0).Rows.Count
                    If ds.Tables(0).Rows.Count > 0 Then
                        For i = 0 To ds.Tables(0).Rows.Count - 1

                            .Rows(i).Tag = ds.Tables(0).Rows(i)("ChallanID")
                            Dim tasktype As String
                            sstrchallan = ds.Tables(0).Rows(i)("ChallanType")
                            tasktype = "1"
                            Dim strChallanStatus As String
                            strChallanStatus = Trim(ds.Tables(0).Rows(i)("ChallanStatus"))
                            ' A draft row sets the mode to 0, so its link below carries 0 as the
                            ' third argument.
                            If strChallanStatus = 0 Then
                                hidPaymentmode.Text = 0
                            ElseIf strChallanStatus = 1 Then
                                hidPaymentmode.Text = 1
                            End If
                            ' Only draft rows get the edit link, and column 1 shows the status.
                            If strChallanStatus = 0 Then
                                .Cells(i, 1).Value = "Draft"
                                .Cells(i, 2).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:EditChallanDetails(" & tasktype & "," & .Rows(i).Tag & "," & hidPaymentmode.Text & ")", "", "_self")
                            Else
                                ' Any status other than 0 or 1 shows a blank status cell.
                                .Cells(i, 1).Value = IIf(strChallanStatus = 1, "Published", "")
                                ' Rows are reused between searches, so a link left on this cell
                                ' from an earlier draft row is removed.
                                .Cells(i, 2).CellType = Nothing
                            End If
                            .Cells(i, 2).Text = IIf((ds.Tables(0).Rows(i)("ChallanNo").trim.length = 0), "-", ds.Tables(0).Rows(i)("ChallanNo"))
                            .Cells(i, 3).Text = ds.Tables(0).Rows(i)("fileno")
                            .Cells(i, 4).Text = ds.Tables(0).Rows(i)("OwnerName")
                            Dim strarea As String
                            Dim strSubArea As String
                            strarea = ds.Tables(0).Rows(i)("Area")
                            ' A blank area becomes 0 and is then skipped, so column 5 is
                            ' cleared.
                            If Trim(strarea) = "" Then
                                strarea = 0
                            End If
                            If Val(strarea) > 0 Then
                                objSubArea.GetLocationById(strarea, "DataSource")
                                strSubArea = objSubArea.LocationName
                                .Cells(i, 5).Text = strSubArea
                            Else
                                .Cells(i, 5).Text = ""
                            End If
                            .Cells(i, 6).Text = ds.Tables(0).Rows(i)("TotalAmountByAuthority")

                        Next
                    End If
                Else
                    ' Clearing the row count removes the rows from any earlier search.
                    lblTotChallan.Text = 0
                    .Rows.Count = 0
                End If
            End If
        End With
        objChallans = Nothing
    End Sub
    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)

        ' These are the spread's built-in command bar buttons, looked up by their control IDs.
        Dim ctrlUpdate As System.Web.UI.Control = fpsChallanList.FindControl("Update")
        Dim ctrlCancel As System.Web.UI.Control = fpsChallanList.FindControl("Cancel")
        Dim ctrlCopy As System.Web.UI.Control = fpsChallanList.FindControl("Copy")
        Dim ctrlClear As System.Web.UI.Control = fpsChallanList.FindControl("Clear")
        Dim ctrlPaste As System.Web.UI.Control = fpsChallanList.FindControl("Paste")

        ' Only the Update button is checked for Nothing, and once it is found the other four are
        ' expected to exist in the same row.
        If Not ctrlUpdate Is Nothing Then

            Dim tempCell As TableCell = ctrlUpdate.Parent
            Dim tempRow As TableRow = tempCell.Parent
            Dim tempCell1 As New TableCell
            Dim tempCell2 As New TableCell
            ' The two new cells are added before the old ones are removed, so the first can hold
            ' the export button.
            tempRow.Cells.Add(tempCell1)
            tempRow.Cells.Add(tempCell2)
            tempRow.Cells.Remove(tempCell)
            tempCell = ctrlCancel.Parent
            tempRow.Cells.Remove(tempCell)
            tempCell = ctrlCopy.Parent
            tempRow.Cells.Remove(tempCell)
            tempCell = ctrlClear.Parent
            tempRow.Cells.Remove(tempCell)
            tempCell = ctrlPaste.Parent
            tempRow.Cells.Remove(tempCell)

            Dim btneximport As New Button
            btneximport.CausesValidation = False
            btneximport.Text = "Export to Excel"
            btneximport.BorderStyle = BorderStyle.None
            ' The button posts the spread back with the argument my command, and return false
            ' stops the normal form submit.
            btneximport.Attributes.Add("onclick", "javascript:" & Me.Page.GetPostBackEventReference(fpsChallanList, "my command") & "; return false;")
            tempCell1.Controls.Add(btneximport)

        End If
        ' The base render runs after the command bar has been rebuilt, so the changes show up in
        ' the output.
        MyBase.Render(writer)
    End Sub
    ''' <summary>
    ''' Every button command, including the export button's postback, leads to the Excel download.
    ''' </summary>
    Private Sub fpsChallanList_ButtonCommand(ByVal sender As Object, ByVal e As FarPoint.Web.Spread.SpreadCommandEventArgs) Handles fpsChallanList.ButtonCommand
        SaveASExcel()
    End Sub
    ''' <summary>
    ''' All grid cells become labels with the text CSS class before export, so draft link cells are
    ''' written out as plain text.
    ''' </summary>
    Private Sub SaveASExcel()
        Dim LabelCellType As New FarPoint.Web.Spread.LabelCellType
        ' Only the file name part of this path, savexcel.xls, is used, as the download name.
        Dim SavePath As String = Request.PhysicalApplicationPath & "savexcel.xls"
        LabelCellType.CssClass = "text"
        With fpsChallanList.ActiveSheetView
            .Cells(0, 0, .Rows.Count - 1, .Columns.Count - 1).CellType = LabelCellType
        End With
        Response.ClearHeaders()
        Response.Charset = ""
        Response.ContentEncoding = System.Text.Encoding.UTF8
        Response.Charset = ""
        ' The suggested file name is the file name part of the save path.
        Response.AddHeader("content-disposition", "attachment;filename=" & System.IO.Path.GetFileName(SavePath))
        ' The workbook is written straight to the response stream with the flag value 6 cast to
        ' ExcelSaveFlags, and nothing is stored on disk.
        fpsChallanList.SaveExcel(Response.OutputStream, CType(6, FarPoint.Excel.ExcelSaveFlags))
        Response.ContentType = "application/vnd.ms-excel"
        ' Ending the response stops the page so no page markup is added after the workbook bytes.
        Response.End()
    End Sub
End Class
