Imports BPAMS.Common.fnCommon
Imports System.Data.SqlClient
Imports RALNETEC.BPAMS
Imports System.Data
Imports System.Web.UI.WebControls
Imports RALNETEC.BPAMS.fnCommon
Imports seConfigBPAMS
Imports FarPoint.Web.Spread

Partial Public Class BuildingDetails
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Read from the query string on each access; a missing key converts to 0 and a non-numeric
    ''' value fails the Integer conversion. The value is passed as the second argument of the
    ''' floor-details link in getBuildingDetails.
    ''' </summary>
    ReadOnly Property ProposalId() As Integer
        Get
            Return Request.QueryString("iProposalId")
        End Get
    End Property
    ''' <summary>
    ''' Compared against the numeric value of the BuildingTab member in Page_Load, and against 4
    ''' when deciding whether rows get a delete column.
    ''' </summary>
    ReadOnly Property ischeckedby() As Integer
        Get
            Return Request.QueryString("ischeckedby")
        End Get
    End Property
    ''' <summary>
    ''' A value of 1 hides the building-type column (column 2).
    ''' </summary>
    ReadOnly Property iHideBuildingType() As Integer
        Get
            Return Request.QueryString("HideBuildingType")
        End Get
    End Property
#Region "Building details"
    ''' <summary>
    ''' Setup runs only on the first request. On postbacks the grid keeps its own state, so rows
    ''' added with the count box or edited on the client survive until save_Click reads them.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, postbacks included, before any grid setup.
        seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
        If IsPostBack = False Then
            Dim objComm As New fnCommon()
            SetSpreadHeaders(fpNoOfbuilding.ActiveSheetView)
            ' Leaving the count box calls client script that adds rows; the server-side
            ' counterpart is txtOnTextChanged_Click.
            txtNoofbuilding.Attributes.Add("OnBlur", "javascript:AddRowsBldg();")
            lblOfBuildings.Text = "No. of Buildings"
            ' Column 0 holds the running row number that txtOnTextChanged_Click writes; it is
            ' never shown.
            fpNoOfbuilding.Columns(0).Visible = False
            ' Column 5 is the delete-link column filled in getBuildingDetails.
            If Request.QueryString("databy") = 1 Then
                fpNoOfbuilding.Columns(5).Visible = False
            End If
            If iHideBuildingType = 1 Then
                fpNoOfbuilding.Columns(2).Visible = False
            End If
            fldDetails.Visible = False
            ' GetHashCode on an enum member gives its underlying integer, so this is a numeric
            ' comparison with the query-string value.
            If ischeckedby = clsEnums.enPlotDetails.BuildingTab.GetHashCode Then
                txtNoofbuilding.Enabled = True
            End If
            getBuildingDetails()
            'to disable column on setting web.config BuildingDetailsDisableColumns value like as 7,8
            Try
                ' Runs after getBuildingDetails so the columns exist. Val turns a non-numeric
                ' entry into 0, which hides the already hidden column 0. An out-of-range index
                ' throws, and the empty Catch then skips the remaining entries.
                Dim str As String = System.Configuration.ConfigurationSettings.AppSettings.Item("BuildingDetailsDisableColumns")
                If str Is Nothing Then
                Else
                    If Not str.Trim = "" Then
                        Dim stringseparator As String = ","
                        Dim arrayColumns As String() = str.Split(stringseparator)
                        If arrayColumns.Length > 0 Then
                            Dim l As Integer
                            For l = 0 To arrayColumns.Length - 1
                                fpNoOfbuilding.ActiveSheetView.Columns(Val(arrayColumns(l))).Visible = False
                            Next
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the database for the plot in session: one row per building, with the
    ''' BuildingId kept in the row Tag. save_Click and Delete_Click call it after their changes. It
    ''' also writes the row count into the count box.
    ''' </summary>
    Function getBuildingDetails()
        Dim oSB As New B_SanctionBuildings
        Dim lPlotId As Long = Session("plotid")
        ' Buildings of every status are requested, so soft-deleted ones are listed too and are
        ' marked below.
        Dim ds As DataSet = oSB.GetSantionBuildings(lPlotId, B_SanctionBuildings.enBuildStatus.All, -1, "Desc")
        If Not ds Is Nothing Then
            With fpNoOfbuilding.ActiveSheetView
                ' Setting the row count to the record count drops any unsaved rows that were added
                ' through the count box.
                .Rows.Count = ds.Tables(0).Rows.Count
                If ds.Tables(0).Rows.Count > 0 Then
                    fldDetails.Visible = False
                End If
                txtNoofbuilding.Text = ds.Tables(0).Rows.Count.ToString
                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    .Rows(i).Tag = ds.Tables(0).Rows(i).Item("BuildingId")
                    .Cells(i, 1).Value = ds.Tables(0).Rows(i).Item("Name")
                    ' The name becomes a client link carrying the id, e.g. Tag 42 gives
                    ' "javascript:Details(42)".
                    .Cells(i, 1).CellType = New HyperLinkCellType("javascript:Details(" & .Rows(i).Tag & ")", "", "_self")
                    ' The combo must be in place before the stored type is written into the cell.
                    FillTypeCombo(i, 2)
                    .Cells(i, 2).Value = ds.Tables(0).Rows(i).Item("BuildingType")
                    .Cells(i, 3).Value = ds.Tables(0).Rows(i).Item("BuildingHeight")

                    ' For example, building 42 under proposal 7 gives
                    ' "clkBuildingFloorDetails(42,7)".
                    .Cells(i, 4).CellType = New HyperLinkCellType("javascript:clkBuildingFloorDetails(" & .Rows(i).Tag & "," & ProposalId & ")", "../images/icons/matrix.gif", "_self")
                    If Request.QueryString("databy") = 3 Or ischeckedby = 4 Then

                        ' Soft-deleted rows are shown red and locked, and their link target "#"
                        ' does nothing.
                        If ds.Tables(0).Rows(i).Item("DeleteStatus") = "1" Then
                            .Rows(i).ForeColor = System.Drawing.Color.Red
                            .Rows(i).Locked = True
                            .Cells(i, 5).CellType = New HyperLinkCellType("#", "..\images\icons\delete.gif", "_self")
                            .Cells(i, 5).Value = "Deleted Building"
                        Else

                            ' A missing flag parameter compares equal to "" in VB, so the delete
                            ' link appears both when flag is absent and when it is empty.
                            If Request.QueryString("flag") = "" Then
                                .Cells(i, 5).Value = "Delete Building"
                                .Cells(i, 5).CellType = New HyperLinkCellType("javascript:clkDelete(" & .Rows(i).Tag & ")", "..\images\icons\delete.gif", "_self")
                            End If
                        End If

                    End If

                Next
            End With
        End If
        setExactSpreadHeight(fpNoOfbuilding, 30)
        oSB = Nothing
    End Function

    ''' <summary>
    ''' Builds one combo whose first entry is "--Select--" with value 0, followed by one entry per
    ''' configured building type, and assigns it to column icol of rows 0 through irow. Any error is
    ''' swallowed and leaves the cells unchanged.
    ''' </summary>
    Private Sub FillTypeCombo(ByVal irow As Integer, ByVal icol As Integer)
        Dim oTypeCombo As New FarPoint.Web.Spread.ComboBoxCellType()
        Dim i As Integer = 0
        Dim item As New FarPoint.Web.Spread.ListItem

        Dim oEnumConf As clsOrgEnumConfig
        Dim oassets As New clsOrgEnumConfigs()

        Try
            Try
                ' If the session org id can't be used, the lookup is retried with org id 1.
                oassets.GetOrgEnums(Config_Session.SessionValue(Config_Session.enConfigKeys.intOrgId), GetType(clsEnums.enBuildingType), "")
            Catch ex As Exception
                oassets.GetOrgEnums(1, GetType(clsEnums.enBuildingType), "")
            End Try
            ' A VB array declared with bound Count has Count+1 slots: slot 0 holds the placeholder
            ' and slots 1..Count hold the types. For example, 3 types give indices 0..3.
            Dim aListItems(oassets.Count) As FarPoint.Web.Spread.ListItem

            item = New FarPoint.Web.Spread.ListItem
            item.Text = "--Select--"
            item.Value = 0
            aListItems(0) = item
            i = 1
            For Each oEnumConf In oassets

                item = New FarPoint.Web.Spread.ListItem
                item.Text = oEnumConf.Description
                item.Value = oEnumConf.MemberValue
                aListItems(i) = item
                i = i + 1
                item = Nothing
            Next
            oTypeCombo.ListItems = aListItems
            oTypeCombo.CssClass = "smallfont"
            oTypeCombo.ShowButton = True
            ' Choosing a type posts the page back.
            oTypeCombo.AutoPostBack = True
            ' Each call covers every row up to irow, so callers that loop over rows reassign the
            ' combo to earlier rows again; the last call covers them all.
            For i = 0 To irow
                fpNoOfbuilding.ActiveSheetView.Cells(i, icol).CellType = oTypeCombo
            Next
            i = 0
        Catch ex As Exception

        Finally
            oTypeCombo = Nothing
            i = 0
        End Try
    End Sub
    ''' <summary>
    ''' Writes the grid to the database. It first checks every height, then updates rows whose Tag
    ''' is a positive id, inserts the others, and optionally saves the margin panel. It then reloads
    ''' the grid.
    ''' </summary>
    Protected Sub save_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim oFn As New fnCommon
        Dim ioSB As New B_SanctionBuildings
        Dim iBuildingid As New Integer
        Dim iPlotId As Integer = Session("plotid")
        Try
            ' Copies client-side edits into the sheet; without it the cells would still hold the
            ' values from the last render.
            fpNoOfbuilding.SaveChanges()
            With fpNoOfbuilding.ActiveSheetView

                For i As Integer = 0 To .Rows.Count - 1
                    ' Val reads the leading number: "12.5m" gives 12.5 and passes, while blank or
                    ' "abc" gives 0 and fails. Because this pass runs first, no row is written
                    ' when any row fails.
                    If Not (Val(Val(.Cells(i, 3).Value)) > 0) Then
                        ResultMessage.Text = "Please enter numeric value in Building Height,Building Height Can Not Be Blank and Zero."
                        Exit Sub
                    End If
                Next

                For i As Integer = 0 To .Rows.Count - 1
                    ioSB = New B_SanctionBuildings
                    ' Loading the stored record first means fields that are not in the grid keep
                    ' their values when the record is updated.
                    ioSB.GetBuildingById(.Rows(i).Tag, B_SanctionBuildings.enBuildStatus.All)
                    ioSB.PlotId = iPlotId
                    ioSB.Name = .Cells(i, 1).Value
                    ioSB.BuildingType = CStr(.Cells(i, 2).Value)
                    If (Val(Val(.Cells(i, 3).Value)) > 0) Then
                        ioSB.BuildingHeight = Val(.Cells(i, 3).Value)
                    Else
                        ResultMessage.Text = "Please enter numeric value in Building Height,Building Height Can Not Be Blank and Zero."
                        Exit Sub
                    End If
                    If .Rows(i).Tag > 0 Then
                        ioSB.BuildingId = .Rows(i).Tag
                        iBuildingid = ioSB.UpdateBuildingDetails
                    Else
                        ' iBuildingid keeps the id from the last row processed and is used below
                        ' when no building is selected.
                        iBuildingid = ioSB.SaveSanctionBuildings
                    End If
                Next
            End With
            ' The panel is visible only after fillBuildingData_Click, so the margins are saved
            ' only in that case.
            If fldDetails.Visible Then
                If Val(hidBuildingId.Value) > 0 Then
                    ' ioSB is the object left by the last loop pass and is reloaded here for the
                    ' chosen building.
                    ioSB.GetBuildingById(hidBuildingId.Value, B_SanctionBuildings.enBuildStatus.All)
                Else
                    ioSB.GetBuildingById(iBuildingid, B_SanctionBuildings.enBuildStatus.All)
                End If
                With ioSB
                    .PWorkName = txtPWORKNAME.Text
                    .RearMargin = txtRearMargin.Text
                    .Side1Margin = txtSide1Margin.Text
                    .FrontMargin = txtFrontMargin.Text
                    .Side2Margin = txtSide2Margin.Text

                    If ioSB.BuildingId > 0 Then
                        ioSB.UpdateBuildingDetails()
                    Else
                        ' If the loaded record has no id, the id is taken from the hidden field.
                        ioSB.BuildingId = hidBuildingId.Value
                        ioSB.UpdateBuildingDetails()
                    End If

                End With
            End If


            ioSB = Nothing
            ResultMessage.Text = " Saved Successfully! "
            getBuildingDetails()
        Catch ex As Exception
            ' Rows written before the exception stay saved; only the message is shown.
            ResultMessage.Text = ex.Message
        End Try
    End Sub
    Protected Sub ReadXML_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Soft delete: the record is kept with DeleteStatus 1, and the refresh then shows it red and
    ''' locked.
    ''' </summary>
    Protected Sub Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ioSB As New B_SanctionBuildings
        Try
            ' Val turns a blank or non-numeric hidden value into 0.
            ioSB.GetBuildingById(CInt(Val(hidBuildingId.Value)), B_SanctionBuildings.enBuildStatus.All)
            With ioSB
                .BuildingId = CInt(Val(hidBuildingId.Value))
                .DeleteStatus = 1
                .UpdateBuildingDetails()
                ResultMessage.Text = "Building Deleted!!!"
                getBuildingDetails()
            End With
        Catch ex As Exception
            ResultMessage.Text = ex.Message
        End Try
        ioSB = Nothing
    End Sub
    ''' <summary>
    ''' Resizes the grid to the typed count. Growing adds empty rows, and shrinking drops trailing
    ''' rows from the grid only, not from the database. For example, 3 gives rows 0..2 numbered 1, 2
    ''' and 3 in column 0, each with an unlocked height cell. Text that is not a number gives 0
    ''' rows.
    ''' </summary>
    Private Sub txtOnTextChanged_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOnTextChanged.Click
        Dim iCount As Integer = Val(txtNoofbuilding.Text)
        fpNoOfbuilding.ActiveSheetView.RowCount = iCount
        For i As Integer = 0 To iCount - 1
            fpNoOfbuilding.ActiveSheetView.Cells(i, 0).Value = i + 1
            FillTypeCombo(i, 2)
            fpNoOfbuilding.ActiveSheetView.Cells(i, 3).Locked = False
        Next
        setExactSpreadHeight(fpNoOfbuilding, 0)
        fldDetails.Visible = False
    End Sub

    ''' <summary>
    ''' Copies a building's work name and four margins into the detail text boxes, which save_Click
    ''' reads back when the panel is visible.
    ''' </summary>
    Private Sub filldata(ByVal iBuildingId As Integer)
        Dim oSanctionBuilding As New B_SanctionBuildings
        Dim dsBuilding As New DataSet
        oSanctionBuilding.GetBuildingById(iBuildingId, B_SanctionBuildings.enBuildStatus.All)
        With oSanctionBuilding
            txtPWORKNAME.Text = .PWorkName
            txtRearMargin.Text = .RearMargin
            txtSide1Margin.Text = .Side1Margin
            txtFrontMargin.Text = .FrontMargin

            txtSide2Margin.Text = .Side2Margin

        End With
    End Sub

    Protected Sub fillBuildingData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fillBuildingData.Click
        ' Making the panel visible is what makes save_Click also save the margins.
        fldDetails.Visible = True
        filldata(hidBuildingId.Value)

    End Sub
#End Region

    ''' <summary>The first use of each building listed, as "BuildingId: BuildingUseId" pairs: the floors the floor link opens are those of that use.</summary>
    Protected Function BuildingUses() As String
        Dim oPairs As New System.Collections.Generic.List(Of String)
        For i As Integer = 0 To fpNoOfbuilding.ActiveSheetView.RowCount - 1
            ' Runs one lookup per grid row, keyed by the BuildingId in that row's Tag.
            Dim dt As System.Data.DataTable = New RALNETEC.BPAMS.B_SanctionBuildingUse().GetSantionBuildingUse(fpNoOfbuilding.ActiveSheetView.Rows(i).Tag).Tables(0)
            ' Only the first use is taken, and rows with no uses add nothing.
            If dt.Rows.Count > 0 Then oPairs.Add(dt.Rows(0)("BuildingId") & ": " & dt.Rows(0)("BuildingUseId"))
        Next
        ' For example, buildings 42 and 43 with first uses 3 and 5 give "42: 3, 43: 5".
        Return String.Join(", ", oPairs)
    End Function
End Class
