Imports FarPoint.Web.Spread
Imports System.Web.UI
Imports RALNETEC.BPAMS
Imports seConfigBPAMS
Imports seConfigBPAMS.Web
Imports System.Data.SqlClient

Partial Public Class BuildingDetailsSubmit
    Inherits System.Web.UI.Page


    Dim bFlag As Boolean
    Dim NoOfBuild As Integer
    ''' <summary>
    ''' Returns 0 when the iProposalId key is missing or empty; otherwise it relies on VB's implicit
    ''' conversion of the query string text to Integer. Page_Load treats any value above 0 as an
    ''' existing proposal whose buildings are loaded.
    ''' </summary>
    Public ReadOnly Property piProposalId() As Integer
        Get
            If Request.QueryString("iProposalId") Is Nothing Or Request.QueryString("iProposalId") = "" Then
                Return 0
            Else
                Return Request.QueryString("iProposalId")
            End If
        End Get
    End Property
    ''' <summary>
    ''' No guard is needed for a missing key, because a Nothing string converts to 0. Only an
    ''' explicit value of 1 turns on editing at the end of Page_Load.
    ''' </summary>
    Public ReadOnly Property EditFlag() As Integer
        Get
            Return Request.QueryString("iEditFlag")
        End Get
    End Property


    ''' <summary>
    ''' Read on the first request and copied into hidIval so the value survives postbacks.
    ''' </summary>
    Public ReadOnly Property iVal() As Integer
        Get
            Return Request.QueryString("iVal")
        End Get
    End Property


    ''' <summary>
    ''' A value of 2 hides the save button in Page_Load, just as a member-sent-back workflow state
    ''' does.
    ''' </summary>
    Public ReadOnly Property iProceedings() As Integer
        Get
            Return Request.QueryString("iProceedings")
        End Get
    End Property
    ''' <summary>
    ''' Same missing-or-empty guard as piProposalId, so a request without the key stores 0 in
    ''' hidCreate.
    ''' </summary>
    Public ReadOnly Property iCreate() As Integer
        Get
            If Request.QueryString("iCreate") Is Nothing Or Request.QueryString("iCreate") = "" Then
                Return 0
            Else
                Return Request.QueryString("iCreate")
            End If
        End Get
    End Property

    ''' <summary>
    ''' The first request builds the grid in a fixed order: add configured columns, load saved
    ''' buildings, size and hide columns, hide configured columns, then rename headers. The
    ''' control-enabling steps after the IsNotPostBack block run on every request.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call Config.IniPage(Page, "")
        ' Counts the requests this page has served in the browser, postbacks included. It starts
        ' at 1, and the string value is added to numerically on each later request, giving 2, 3
        ' and so on.
        If hidBackCount.Value = "" Then
            hidBackCount.Value = 1
        Else
            hidBackCount.Value = hidBackCount.Value + 1
        End If
        If Not IsPostBack Then

            hidIval.Value = iVal
            hidCreate.Value = iCreate

            ' The optional note label is shown only when the configuration holds a non-empty text
            ' for it.
            If Config_Session.GetConfigValue("BuildingDetailsSubmitNote") <> String.Empty Then
                lblSubmitNote.Visible = True
                lblSubmitNote.Text = Config_Session.GetConfigValue("BuildingDetailsSubmitNote")
            End If
            Dim oFn As New fnCommon
            fnCommon.SetSpreadHeaders(fpNoOfbuilding.ActiveSheetView)

            ' Leaving the building-count box runs the client function AddRowsBldg.
            txtNoofbuilding.Attributes.Add("OnBlur", "javascript:AddRowsBldg();")
            ' The count starts at 0 here. getBuildingDetails overwrites it with the number of
            ' saved buildings when a proposal id is present.
            txtNoofbuilding.Text = "0"
            ViewState("NoOfBuild") = Val(txtNoofbuilding.Text)
            fnCommon.InitSpreadHeaders(fpNoOfbuilding.ActiveSheetView)
            fnCommon.setSpreadProperties(fpNoOfbuilding)
            fpNoOfbuilding.Sheets(0).PageMaxAlign = False
            ' Must run before getBuildingDetails, because that method reads
            ' hidNewlyAddedColumnsIndexes and hidNewlyAddedColumnsHeadings, which this call fills,
            ' to bind the Building Structure column.
            AddColumnsInBuildingDetails()
            ' Column 13 holds the floor-details link. It is hidden here, and getBuildingDetails
            ' makes it visible again once at least one saved building row is filled.
            If Val(Config_Session.GetConfigValue("BuildingFloorDetails")) = 1 Then
                fpNoOfbuilding.Columns(13).Visible = False
            End If

            If piProposalId > 0 Then
                Dim objbuildingdetails As New B_ProjectBuildings
                hidProposalID.Value = piProposalId
                getBuildingDetails(piProposalId)

            End If
            ' Column 9 carries the saved BuildingId. It stays in the sheet data, only hidden and
            ' shrunk, so save_Click can choose between insert and update for each row.
            fpNoOfbuilding.Columns(9).Visible = False

            fpNoOfbuilding.Columns(9).Width = 1
            fpNoOfbuilding.Columns(9).Resizable = False
            fpNoOfbuilding.Columns(1).Width = 100
            fpNoOfbuilding.Columns(2).Width = 220
            fpNoOfbuilding.Columns(3).Width = 220
            fpNoOfbuilding.Columns(4).Width = 180


            If piProposalId > 0 Then
                Dim o As New B_ProjectDetails
                o.GetDetailById(B_ProjectDetails.enGetByID.ProposalID, piProposalId, "TCDataSource")
                ' Hides saving for a sent-back proposal or when iProceedings is 2. The EditFlag
                ' check at the end of Page_Load shows the button again when EditFlag is 1.
                If Val(o.GetMessageState(o.DocId)) = clsEnums.enWorkFlowState.MemberSentBack Or iProceedings = 2 Then
                    btSave.Visible = False
                End If


                ' The comparison is exact and case-sensitive, so only the text "true" reveals the
                ' total built-up area cells.
                Dim sString As String = Config_Session.GetConfigValue("BuiltUpAreaOnBuildingDetailsPage")
                If sString <> Nothing And sString = "true" Then
                    tdTotalbuiltuplbl.Style.Add("display", "")
                    tdTotalbuiltupColon.Style.Add("display", "")
                    tdTotalbuiltup.Style.Add("display", "")
                    Dim objExist As New B_Colony_Plots
                    ' Loads the plot for the proposal. Its TotalBuiltupArea fills the label shown
                    ' beside the grid.
                    objExist.GetPlotDetails(0, piProposalId, "TCDataSource")
                    If objExist IsNot Nothing Then
                        lblTotalBuiltup.Text = objExist.TotalBuiltupArea

                    End If
                End If
            End If
            ' The setting is a '#'-separated list of column indexes. For example, "10#11" hides
            ' columns 10 and 11 (WCs and terrace area). Each token is converted to Integer by the
            ' For Each loop variable. Hidden WC and terrace columns are skipped by the save_Click
            ' validation.
            Dim LocalHideBuildingDetailsColumn As String = Config_Session.GetConfigValue("HideBuildingDetailsColumn")
            If LocalHideBuildingDetailsColumn <> Nothing Then
                Dim values As String() = LocalHideBuildingDetailsColumn.Split("#")
                If values.Length > 0 Then
                    For Each Index As Integer In values
                        fpNoOfbuilding.Columns(Index).Visible = False
                    Next
                End If
            End If
            ' Runs after columns are added and hidden, so a rename entry can also target an index
            ' created by AddColumnsInBuildingDetails.
            RenameSpreadHeaders()
            ' Uses the configured FloorDetails client setting as the popup width when it is
            ' non-blank; otherwise it falls back to a fixed 700px width.
            If Val(Len(Trim(BPAMSCommon.getClientPath("FloorDetails", 26, 0)))) > 0 Then
                HidSetPopWidth.Value = BPAMSCommon.getClientPath("FloorDetails", 26, 0)
            Else
                HidSetPopWidth.Value = "width=700px"
            End If
        End If

        ' AllControlEnabled runs on every request and may disable the count box. The EditFlag
        ' block after it re-enables the box, so these two steps must stay in this order.
        Call AllControlEnabled()
        If EditFlag = 1 Then
            btSave.Visible = True
            hidEditFlag.Value = EditFlag
            txtNoofbuilding.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Reads entries of the form "index#heading" joined by '$'. For example, "14#Building
    ''' Structure" inserts one column at position 14 with that label. It records indexes and
    ''' headings as parallel comma-separated lists in hidden fields. getBuildingDetails,
    ''' txtOnTextChanged_Click and save_Click later find a column in those lists by its heading
    ''' text.
    ''' </summary>
    Private Sub AddColumnsInBuildingDetails()
        Try
            Dim sName As String = Config_Session.GetConfigValue("AddColumnsInBuildingDetails")
            If sName <> Nothing Then
                Dim s As String = sName
                ' Each '$' piece is one column definition. A config string with no '$' still
                ' produces one entry.
                Dim values As String() = s.Split("$")

                Dim A As Integer
                If values.Length > 0 Then
                    For A = 0 To values.Length - 1
                        Dim TempArray As String() = values(A).Split("#")
                        If values.Length > 0 Then

                            ' Each entry is appended with a trailing comma, and the comma is
                            ' trimmed after the loop. Two entries give "14,20," before trimming.
                            hidNewlyAddedColumnsIndexes.Value = hidNewlyAddedColumnsIndexes.Value & TempArray(0) & ","
                            hidNewlyAddedColumnsHeadings.Value = hidNewlyAddedColumnsHeadings.Value & TempArray(1) & ","

                            ' Columns.Add with a count of 1 inserts a single column at the parsed
                            ' index. The label, width and font are then set on that same index.
                            fpNoOfbuilding.ActiveSheetView.Columns.Add(TempArray(0), 1)

                            fpNoOfbuilding.ActiveSheetView.Columns(CInt(TempArray(0))).Label = TempArray(1)
                            fpNoOfbuilding.ActiveSheetView.Columns(CInt(TempArray(0))).Width = 180
                            fpNoOfbuilding.ActiveSheetView.Columns(CInt(TempArray(0))).Font.Name = "Verdana"
                            fpNoOfbuilding.ActiveSheetView.Columns(CInt(TempArray(0))).Font.Size = 8
                        End If
                    Next
                    ' Drops the trailing comma, so "14,20," becomes "14,20". The two lists must
                    ' keep the same order, because callers pair them by position.
                    hidNewlyAddedColumnsIndexes.Value = Mid(hidNewlyAddedColumnsIndexes.Value, 1, Len(hidNewlyAddedColumnsIndexes.Value) - 1)

                    hidNewlyAddedColumnsHeadings.Value = Mid(hidNewlyAddedColumnsHeadings.Value, 1, Len(hidNewlyAddedColumnsHeadings.Value) - 1)
                Else
                    hidNewlyAddedColumnsIndexes.Value = ""
                    hidNewlyAddedColumnsHeadings.Value = ""
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads "index#label" entries joined by '$' and relabels existing columns. For example,
    ''' "5#Occupancy" changes the header of column 5. An entry without '#' or with a non-numeric
    ''' index raises an error that the empty Catch absorbs. That ends renaming, but entries before
    ''' it stay applied.
    ''' </summary>
    Private Sub RenameSpreadHeaders()
        Try
            Dim sName As String = Config_Session.GetConfigValue("RenameBuildingDetailsColumn")
            If sName <> Nothing Then
                Dim s As String = sName
                Dim values As String() = s.Split("$")

                Dim A As Integer
                If values.Length > 0 Then
                    For A = 0 To values.Length - 1
                        Dim TempArray As String() = values(A).Split("#")
                        If values.Length > 0 Then
                            fpNoOfbuilding.Columns(CInt(TempArray(0))).Label = TempArray(1)
                        End If
                    Next

                End If

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Loads every saved building of the proposal into the grid, one row per building. It sets the
    ''' count box to the number of rows. Column 0 gets the serial number, columns 1 to 11 get the
    ''' stored fields, and column 9 gets the BuildingId used later by save_Click to update instead
    ''' of insert.
    ''' </summary>
    Public Function getBuildingDetails(ByVal sProposalId As String)
        Dim objbuilding As New B_ProjectBuildings
        Dim ds As DataSet = objbuilding.GetAllProjectBuildings(-1, sProposalId, "", "TCDataSource")
        With objbuilding
            txtNoofbuilding.Text = ds.Tables(0).Rows.Count
            With fpNoOfbuilding.ActiveSheetView
                .Rows.Count = ds.Tables(0).Rows.Count
                For i As Integer = 0 To (ds.Tables(0).Rows.Count - 1)
                    .Cells(i, 0).Value = i + 1
                    .Cells(i, 1).Value = ds.Tables(0).Rows(i).Item("BuildingName")
                    .Cells(i, 2).Value = ds.Tables(0).Rows(i).Item("BuildingUse")
                    ' The sub-use list depends on the chosen use, so the column 3 combo is built
                    ' from this row's use before the stored sub-use value is assigned.
                    fillSubuse(i, ds.Tables(0).Rows(i).Item("BuildingUse"))
                    .Cells(i, 3).Value = ds.Tables(0).Rows(i).Item("BuildingSubUse")
                    ' FillTypeCombo applies the type combo to rows 0 through i. By the last
                    ' iteration, every loaded row has it.
                    FillTypeCombo(i, 4)

                    .Cells(i, 4).Value = ds.Tables(0).Rows(i).Item("BuildingType")
                    .Cells(i, 5).Value = ds.Tables(0).Rows(i).Item("SeatingCapacity")
                    .Cells(i, 6).Value = ds.Tables(0).Rows(i).Item("BuildingHeight")
                    .Cells(i, 7).Value = ds.Tables(0).Rows(i).Item("NoofFloors")
                    ' Column 8 receives the same BuildingSubUse value as column 3.
                    .Cells(i, 8).Value = ds.Tables(0).Rows(i).Item("BuildingSubUse")
                    .Cells(i, 9).Value = ds.Tables(0).Rows(i).Item("BuildingId")
                    .Cells(i, 10).Value = ds.Tables(0).Rows(i).Item("NoOfWCs")
                    .Cells(i, 11).Value = ds.Tables(0).Rows(i).Item("TerraceArea")

                    If Val(Config_Session.GetConfigValue("BuildingFloorDetails")) = 1 Then
                        fpNoOfbuilding.Columns(13).Visible = True
                        ' Builds a link that passes the floor count and building id to the client
                        ' function clkFloorDetails. For example, 3 floors and building 57 give
                        ' javascript:clkFloorDetails(3,57).
                        .Cells(i, 13).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:clkFloorDetails(" & ds.Tables(0).Rows(i).Item("NoofFloors") & "," & ds.Tables(0).Rows(i).Item("BuildingId") & ")", "../images/icons/matrix.gif", "_self")
                    End If

                    ' Rebinds the use combo for rows 0 through i and rebuilds this row's sub-use
                    ' list. This happens only for rows that have a non-blank stored use.
                    If Trim(ds.Tables(0).Rows(i).Item("BuildingUse")) <> "" Then
                        fillLandUse(i)
                        fillSubuse(i, ds.Tables(0).Rows(i).Item("BuildingUse"))
                    End If

                    ' Finds the added column whose heading is exactly "Building Structure" by
                    ' pairing the two hidden lists by position. With indexes "14" and headings
                    ' "Building Structure", column 14 gets the structure combo and the stored
                    ' BuildingStructure value.
                    If Not String.IsNullOrEmpty(Trim(hidNewlyAddedColumnsIndexes.Value)) Then
                        Dim toks As String() = hidNewlyAddedColumnsIndexes.Value.Split(",")
                        Dim tokHeads As String() = hidNewlyAddedColumnsHeadings.Value.Split(",")
                        If toks.Length > 0 Then
                            For X As Integer = 0 To toks.Length - 1
                                If tokHeads(X) = "Building Structure" Then
                                    FillBuildingStructureCombo(i, CInt(toks(X)))
                                    .Cells(i, CInt(toks(X))).Value = ds.Tables(0).Rows(i).Item("BuildingStructure")
                                End If
                            Next
                        End If
                    End If
                Next
            End With
        End With

        ' Resizes the grid after the row count has changed.
        fnCommon.setExactSpreadHeight(fpNoOfbuilding, 20)
        objbuilding = Nothing
    End Function
    ''' <summary>
    ''' Builds the building-type combo from the organization's configured enBuildingType members.
    ''' "--Select--" has value 0, unlike the -1 used by the use and sub-use combos that save_Click
    ''' checks. One shared cell type is applied to column icol of rows 0 through irow inclusive.
    ''' </summary>
    Private Sub FillTypeCombo(ByVal irow As Integer, ByVal icol As Integer)

        Dim cmb As New ComboBoxCellType
        Dim dc As ListItem
        Dim dcp As DataRow
        Dim iCount As Integer
        Dim icount1 As Integer
        Dim dcs As ListItem
        Dim o As clsOrgEnumConfig
        Dim objOrg As New clsOrgEnumConfigs
        Call objOrg.GetOrgEnums(Config_Session.SessionValue(Config_Session.enConfigKeys.BPAMS_ORGANIZATION_ID), GetType(clsEnums.enBuildingType))

        iCount = objOrg.Count

        Try
            Dim Item(iCount + 1) As ListItem

            dc = New ListItem
            dc.Text = "--Select--"
            dc.Value = 0
            Item(0) = dc
            ' Process select
            icount1 = 1
            ' icount1 is the next free slot after the placeholder. With three configured types,
            ' they fill slots 1 to 3.
            For Each o In objOrg
                dc = New ListItem
                dc.Text = o.Description
                dc.Value = o.MemberValue
                Item(icount1) = dc
                dc = Nothing
                icount1 = icount1 + 1
            Next
            cmb.ListItems = Item
            cmb.CssClass = "smallfont"
            cmb.ShowButton = True
            ' AutoPostBack makes a selection change post back to the server.
            cmb.AutoPostBack = True
            For i As Integer = 0 To irow
                fpNoOfbuilding.ActiveSheetView.Cells(i, icol).CellType = cmb
            Next
        Catch ex As Exception

        Finally
            cmb = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Resizes the grid to the number typed in the count box. When the proposal already has saved
    ''' buildings, a count below that number is refused: the box is reset and a message is shown.
    ''' Otherwise, rows are numbered and the use, type and structure combos are rebound for the new
    ''' count. Both branches end by reapplying the configured hidden columns.
    ''' </summary>
    Private Sub txtOnTextChanged_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOnTextChanged.Click
        Dim objbuilding As New B_ProjectBuildings
        Dim iRows As Integer
        ' With no proposal saved yet there are no stored buildings to protect, so any count is
        ' accepted.
        If hidProposalID.Value.Trim = "" Then
            iRows = 0
        Else
            Dim dsBuilding As DataSet = objbuilding.GetAllProjectBuildings(-1, hidProposalID.Value, "", "TCDataSource")
            iRows = dsBuilding.Tables(0).Rows.Count
        End If

        If iRows > 0 Then
            ' The text is compared numerically with the saved count. With 3 saved buildings,
            ' typing 2 shows "more than 3" and restores 3, while typing 5 grows the grid to 5
            ' rows.
            If txtNoofbuilding.Text < iRows Then
                lblerror.Text = "Please Enter no. of buildings more than " & iRows
                txtNoofbuilding.Text = iRows
            Else
                Dim iNoOfbuilding As Integer
                iNoOfbuilding = Val(txtNoofbuilding.Text)
                fpNoOfbuilding.ActiveSheetView.RowCount = iNoOfbuilding
                For i As Integer = 0 To iNoOfbuilding - 1
                    fpNoOfbuilding.ActiveSheetView.Cells(i, 0).Value = i + 1
                    ' Rows without a building id get "" in column 9. save_Click's ToString.Trim
                    ' test then treats them as new buildings and calls Save.
                    If fpNoOfbuilding.ActiveSheetView.Cells(i, 9).Value Is Nothing Then
                        fpNoOfbuilding.ActiveSheetView.Cells(i, 9).Value = ""
                    End If
                Next
                fnCommon.InitSpreadHeaders(fpNoOfbuilding.ActiveSheetView)
                fnCommon.setSpreadProperties(fpNoOfbuilding)
                fpNoOfbuilding.Sheets(0).PageMaxAlign = False
                ' Passes the row count. The inclusive loops in FilllanduseCombo and FillTypeCombo
                ' therefore run up to that index.
                fillLandUse(iNoOfbuilding)
                FillTypeCombo(iNoOfbuilding, 4)
                If Not String.IsNullOrEmpty(Trim(hidNewlyAddedColumnsIndexes.Value)) Then
                    Dim toks As String() = hidNewlyAddedColumnsIndexes.Value.Split(",")
                    Dim tokHeads As String() = hidNewlyAddedColumnsHeadings.Value.Split(",")
                    If toks.Length > 0 Then
                        For X As Integer = 0 To toks.Length - 1
                            If tokHeads(X) = "Building Structure" Then
                                FillBuildingStructureCombo(iNoOfbuilding, CInt(toks(X)))
                            End If
                        Next
                    End If
                End If
            End If
        Else
            ' Val turns non-numeric text into 0, which sets the grid to zero rows.
            Dim iNoOfbuilding As Integer
            iNoOfbuilding = Val(txtNoofbuilding.Text)
            fpNoOfbuilding.ActiveSheetView.RowCount = iNoOfbuilding
            For i As Integer = 0 To iNoOfbuilding - 1
                fpNoOfbuilding.ActiveSheetView.Cells(i, 0).Value = i + 1
                If fpNoOfbuilding.ActiveSheetView.Cells(i, 9).Value Is Nothing Then
                    fpNoOfbuilding.ActiveSheetView.Cells(i, 9).Value = ""
                End If
            Next
            fnCommon.InitSpreadHeaders(fpNoOfbuilding.ActiveSheetView)
            fnCommon.setSpreadProperties(fpNoOfbuilding)
            fpNoOfbuilding.Sheets(0).PageMaxAlign = False
            fillLandUse(iNoOfbuilding)
            FillTypeCombo(iNoOfbuilding, 4)
            If Not String.IsNullOrEmpty(Trim(hidNewlyAddedColumnsIndexes.Value)) Then
                Dim toks As String() = hidNewlyAddedColumnsIndexes.Value.Split(",")
                Dim tokHeads As String() = hidNewlyAddedColumnsHeadings.Value.Split(",")
                If toks.Length > 0 Then
                    For X As Integer = 0 To toks.Length - 1
                        If tokHeads(X) = "Building Structure" Then
                            FillBuildingStructureCombo(iNoOfbuilding, CInt(toks(X)))
                        End If
                    Next
                End If
            End If
        End If
        ' Reapplies the '#'-separated hidden-column setting after the headers and properties have
        ' been reinitialized for the new row count.
        Dim LocalHideBuildingDetailsColumn As String = Config_Session.GetConfigValue("HideBuildingDetailsColumn")
        If LocalHideBuildingDetailsColumn <> Nothing Then
            Dim values As String() = LocalHideBuildingDetailsColumn.Split("#")
            If values.Length > 0 Then
                For Each Index As Integer In values
                    fpNoOfbuilding.Columns(Index).Visible = False
                Next
            End If
        End If
        ' Refits the grid height to the new number of rows.
        fnCommon.setExactSpreadHeight(fpNoOfbuilding, 20)
    End Sub
    ''' <summary>
    ''' Builds the building-use combo from the dataset's Description and ID columns, with
    ''' "--Select--" valued -1. It applies the combo to column icol of rows 0 through irow
    ''' inclusive. A changed use posts back, and fpNoOfbuilding_ButtonCommand then rebuilds that
    ''' row's sub-use list.
    ''' </summary>
    Private Sub FilllanduseCombo(ByVal ds As DataSet, ByVal irow As Integer, ByVal icol As Integer)

        Dim cmb As New ComboBoxCellType
        Dim icount As Integer
        Dim dc As ListItem
        Dim dcp As DataRow

        icount = ds.Tables(0).Rows.Count
        Try
            Dim Item(icount + 1) As ListItem
            dc = New ListItem
            dc.Text = "--Select--"
            dc.Value = -1
            Item(0) = dc
            ' Process select
            For i As Integer = 1 To ds.Tables(0).Rows.Count
                dc = New ListItem
                dc.Text = ds.Tables(0).Rows(i - 1).Item("Description")
                dc.Value = ds.Tables(0).Rows(i - 1).Item("ID")
                Item(i) = dc
                dc = Nothing

            Next
            cmb.ListItems = Item
            cmb.CssClass = "smallfont"
            cmb.ShowButton = True
            cmb.AutoPostBack = True
            For i As Integer = 0 To irow
                fpNoOfbuilding.ActiveSheetView.Cells(i, icol).CellType = cmb
            Next
        Catch ex As Exception

        Finally
            cmb = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Builds the Building Structure combo from the organization's enBuildingStructure members,
    ''' with "--Select--" valued -1, which save_Click rejects as "-1". When ChkDesignationCondition
    ''' is a positive number equal to the user's designation id, only the single item "Lowrise" with
    ''' value "2" is offered. For example, a setting of 7 and designation 7 give just "--Select--"
    ''' and "Lowrise".
    ''' </summary>
    Private Sub FillBuildingStructureCombo(ByVal irow As Integer, ByVal icol As Integer)

        Dim cmb As New ComboBoxCellType
        Dim dc As ListItem
        Dim dcp As DataRow
        Dim iCount As Integer
        Dim icount1 As Integer
        Dim dcs As ListItem
        Dim o As clsOrgEnumConfig
        Dim objOrg As New clsOrgEnumConfigs
        Call objOrg.GetOrgEnums(Config_Session.SessionValue(Config_Session.enConfigKeys.BPAMS_ORGANIZATION_ID), GetType(clsEnums.enBuildingStructure))

        iCount = objOrg.Count

        Try
            Dim Item(iCount + 1) As ListItem

            dc = New ListItem
            dc.Text = "--Select--"
            dc.Value = -1
            Item(0) = dc
            ' Process select
            icount1 = 1

            If Val(Config_Session.GetConfigValue("ChkDesignationCondition")) > 0 Then
                ' The config text is compared with the session designation value through VB's
                ' implicit conversion.
                If Config_Session.GetConfigValue("ChkDesignationCondition") = Config_Session.SessionValue(Config_Session.enConfigKeys.BPAMS_CURRENT_DESIG_ID) Then
                    dc = New ListItem
                    dc.Text = "Lowrise"
                    dc.Value = "2"
                    Item(icount1) = dc
                    dc = Nothing
                Else
                    For Each o In objOrg
                        dc = New ListItem
                        dc.Text = o.Description
                        dc.Value = o.MemberValue
                        Item(icount1) = dc
                        dc = Nothing
                        icount1 = icount1 + 1
                    Next
                End If
            Else
                For Each o In objOrg
                    dc = New ListItem
                    dc.Text = o.Description
                    dc.Value = o.MemberValue
                    Item(icount1) = dc
                    dc = Nothing
                    icount1 = icount1 + 1
                Next
            End If
            cmb.ListItems = Item
            cmb.CssClass = "smallfont"
            cmb.ShowButton = True
            cmb.AutoPostBack = True
            ' Inclusive of irow: getBuildingDetails passes the current row index, and
            ' txtOnTextChanged_Click passes the row count.
            For i As Integer = 0 To irow
                fpNoOfbuilding.ActiveSheetView.Cells(i, icol).CellType = cmb
            Next
        Catch ex As Exception

        Finally
            cmb = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Builds the sub-use combo for a single cell, because each row's list depends on that row's
    ''' chosen use. The array has exactly one slot more than the dataset rows: four sub uses give
    ''' five items, the placeholder -1 plus four.
    ''' </summary>
    Private Sub FillSubUseCombo(ByVal ds As DataSet, ByVal irow As Integer, ByVal icol As Integer)

        Dim cmb As New ComboBoxCellType
        Dim dc As ListItem = New ListItem
        Dim dcp As DataRow
        Dim icount As Integer
        icount = ds.Tables(0).Rows.Count

        Try
            Dim Item(icount) As ListItem

            dc = New ListItem
            dc.Text = "--Select--"
            dc.Value = -1
            Item(0) = dc
            ' Process select
            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                dc = New ListItem
                dc.Text = ds.Tables(0).Rows(i).Item("Description")
                dc.Value = ds.Tables(0).Rows(i).Item("ID")
                Item(i + 1) = dc
                dc = Nothing
            Next

            cmb.CssClass = "smallfont"
            cmb.ListItems = Item
            cmb.ShowButton = True
            fpNoOfbuilding.ActiveSheetView.Cells(irow, icol).CellType = cmb

        Catch ex As Exception
        Finally
            cmb = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Reacts to grid button or combo commands. CommandArgument gives the row as X and the column
    ''' as Y. SaveChanges first copies the client-side edits into the sheet, so the cell values read
    ''' below are current. Work is done only when the request's __eventargument is empty.
    ''' </summary>
    Private Sub fpNoOfbuilding_ButtonCommand(ByVal sender As Object, ByVal e As FarPoint.Web.Spread.SpreadCommandEventArgs) Handles fpNoOfbuilding.ButtonCommand
        fpNoOfbuilding.SaveChanges()
        If Page.Request("__eventargument") = "" Then
            ' A change in the use column rebuilds the sub-use list for that row from the newly
            ' chosen use.
            If e.CommandArgument.y = 2 Then
                With fpNoOfbuilding.ActiveSheetView
                    Dim ibuildingvalue As Integer = .Cells(e.CommandArgument.X, 2).Value
                    fillSubuse(e.CommandArgument.X, ibuildingvalue)
                End With
            ElseIf e.CommandArgument.y = 3 Then
                With fpNoOfbuilding.ActiveSheetView
                    Dim ibuildvalue As Integer = .Cells(e.CommandArgument.X, 2).Value
                    ' For the Utility use, sub-use value 4 unlocks the capacity cell in column 5
                    ' and clears it for entry. Any other sub use locks the cell at 0. For other
                    ' uses, the capacity cell is left as it is.
                    If ibuildvalue = clsEnums.enBuildingUse.Utility Then
                        Dim ibuildSubvalue As Integer = .Cells(e.CommandArgument.X, 3).Value
                        If ibuildSubvalue = 4 Then
                            .Cells(e.CommandArgument.X, 5).Locked = False
                            .Cells(e.CommandArgument.X, 5).Value = ""
                        Else
                            .Cells(e.CommandArgument.X, 5).Locked = True
                            .Cells(e.CommandArgument.X, 5).Value = 0
                        End If

                    End If

                End With
            End If

        End If
    End Sub
    ''' <summary>
    ''' Fetches the land-use list and binds it to column 2 of rows 0 through pival inclusive,
    ''' through FilllanduseCombo.
    ''' </summary>
    Private Sub fillLandUse(ByVal pival As Integer)
        Dim ObjLandeUse As New BP_Misc
        Dim ds As DataSet
        ds = ObjLandeUse.GetLandUse(BP_Misc.enUseType.LandUse, "", -1)
        FilllanduseCombo(ds, pival, 2)
    End Sub
    ''' <summary>
    ''' Binds the same land-use list to column 2, but with a "--Select--" value of 0 and rows 0
    ''' through lRow-1, so lRow is a row count here.
    ''' </summary>
    Private Sub filluse(ByVal lRow As Integer, ByVal ivalue As Integer)
        Dim iCount As Integer
        Dim cmb As New ComboBoxCellType
        Dim dc As ListItem
        Dim dcp As DataRow
        Dim ObjLandeUse As New BP_Misc
        Dim ds As DataSet
        ds = ObjLandeUse.GetLandUse(BP_Misc.enUseType.LandUse, "", -1)

        iCount = ds.Tables(0).Rows.Count

        Try
            Dim Item(iCount + 1) As ListItem

            dc = New ListItem
            dc.Text = "--Select--"
            dc.Value = 0
            Item(0) = dc
            ' Process select
            For i As Integer = 1 To ds.Tables(0).Rows.Count

                dc = New ListItem
                dc.Text = ds.Tables(0).Rows(i - 1).Item("Description")
                dc.Value = ds.Tables(0).Rows(i - 1).Item("ID")
                Item(i) = dc

                dc = Nothing

            Next
            cmb.ListItems = Item
            cmb.CssClass = "smallfont"
            cmb.ShowButton = True
            cmb.AutoPostBack = True
            For i As Integer = 0 To lRow - 1
                fpNoOfbuilding.ActiveSheetView.Cells(i, 2).CellType = cmb
            Next
        Catch ex As Exception

        Finally
            cmb = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Loads the sub uses whose parent is ivalue and binds them to column 3 of the single row lRow.
    ''' When the use cell holds the -1 placeholder, the lookup runs for parent -1.
    ''' </summary>
    Private Sub fillSubuse(ByVal lRow As Integer, ByVal ivalue As Integer)
        Dim cmb As New ComboBoxCellType
        Dim ObjBuildingSubUse As New BP_Misc
        Dim ds As DataSet
        Dim dc As ListItem
        Dim dcp As DataRow
        cmb.CssClass = "smallfont"
        cmb.ShowButton = True
        ds = ObjBuildingSubUse.GetMyDetailByParentId(ivalue, "TCDataSource", -1)
        FillSubUseCombo(ds, lRow, 3)
    End Sub


    ''' <summary>
    ''' Guards first: the proposal must be saved, the plot must exist, and, when floor details are
    ''' on, no building may have more saved floors than its floor count. It then validates every row
    ''' before writing any. The first failing row shows an alert and stops the save. After that,
    ''' each row is inserted or updated, and the grid is reloaded.
    ''' </summary>
    Private Sub save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles save.Click
        Try
            Dim strMsg As String = ""
            lblerror.Text = ""
            ' Both the hidden id and the query string id must be missing for the proposal guard to
            ' stop the save.
            If hidProposalID.Value = "" And piProposalId = 0 Then
                RadAjaxManager1.Alert("Please Save Proposal Information First.")
                Exit Sub
            End If
            Dim obj_exist As New B_Colony_Plots
            obj_exist.GetPlotDetails(0, hidProposalID.Value, "TCDataSource")
            ' A plot must be saved first, because its PlotID is stamped on every building written
            ' below.
            If obj_exist.PlotID < 1 Then
                RadAjaxManager1.Alert("Please Save Plot Details First.")
                Exit Sub
            End If
            If Val(Config_Session.GetConfigValue("BuildingFloorDetails")) = 1 Then
                Dim chkstructurefloor As Boolean
                ' chkBuildingFloors is true when a building's saved floor records outnumber its
                ' floor count. For example, with 4 saved floors and a count lowered to 3, the save
                ' is blocked until floor details are removed.
                chkstructurefloor = chkBuildingFloors()
                If chkstructurefloor = True Then
                    RadAjaxManager1.Alert("Please delete building floor details.")
                    Exit Sub
                End If
            End If

            ' Copies the client edits into the sheet before the cells are read.
            fpNoOfbuilding.SaveChanges()
            Dim objbuilding As New B_ProjectBuildings
            With fpNoOfbuilding.ActiveSheetView
                For i As Integer = 0 To .Rows.Count - 1
                    Dim building As Integer = i + 1
                    If .Cells(i, 1).Value Is Nothing Then
                        ' Builds an ordinal from the 1-based row number. An empty name in the
                        ' second row gives "Please enter 2nd building name."
                        RadAjaxManager1.Alert("Please enter " & building & GetNumberSuffix(building) & " building name.")
                        Exit Sub
                    ElseIf Trim(.Cells(i, 1).Value) = "" Then
                        RadAjaxManager1.Alert("Please enter " & building & GetNumberSuffix(building) & " building name.")
                        Exit Sub
                    ' -1 is the "--Select--" value of the use combo, so an unchosen use stops the
                    ' save.
                    ElseIf .Cells(i, 2).Value = -1 Then
                        RadAjaxManager1.Alert("Please select " & Trim(.Cells(i, 1).Value) & " building use.")
                        Exit Sub
                    ElseIf .Cells(i, 3).Value Is Nothing Or Val(.Cells(i, 3).Value) = -1 Then
                        RadAjaxManager1.Alert("Please select " & Trim(.Cells(i, 1).Value) & " building sub use.")
                        Exit Sub
                    End If
                    ' A missing or blank capacity is stored as 0. The negative check runs before
                    ' the numeric check, so "-5" gets the negative message, while "abc" (Val gives
                    ' 0) falls through to the character message.
                    If Not .Cells(i, 5).Value Is Nothing Then
                        Dim iCapacity As Integer
                        Integer.TryParse(Convert.ToString(.Cells(i, 5).Value), iCapacity)

                        Dim cc As Boolean
                        cc = IsNumeric(.Cells(i, 5).Value)
                        If Trim(.Cells(i, 5).Value) <> "" Then
                            If Val(.Cells(i, 5).Value) < 0 Then
                                RadAjaxManager1.Alert("Capacity can not be blank or negative for " & Trim(.Cells(i, 1).Value) & " building.")
                                Exit Sub
                            ElseIf Not IsNumeric(.Cells(i, 5).Value) Then
                                RadAjaxManager1.Alert("Capacity Can Not Be character(s) for " & Trim(.Cells(i, 1).Value) & " building.")
                                Exit Sub
                            End If
                        Else
                            .Cells(i, 5).Value = 0
                        End If
                    Else
                        .Cells(i, 5).Value = 0
                    End If
                    ' Height must be numeric and above zero. "0" is rejected and "12.5" passes.
                    ' The floor count is checked the same way, using the cell's Text.
                    If .Cells(i, 6).Value Is Nothing Or Not IsNumeric(.Cells(i, 6).Value) Then
                        RadAjaxManager1.Alert("Height Can Not Be Blank or character(s) for " & Trim(.Cells(i, 1).Value) & " building.")
                        Exit Sub
                    ElseIf Val(.Cells(i, 6).Value) <= 0 Then
                        RadAjaxManager1.Alert("Height Can Not Be Zero or negative for " & Trim(.Cells(i, 1).Value) & " building.")
                        Exit Sub
                    ElseIf .Cells(i, 7).Value Is Nothing Or Not IsNumeric(.Cells(i, 7).Value) Then
                        RadAjaxManager1.Alert("No Of Floor Can Not Be Blank or character(s) for " & Trim(.Cells(i, 1).Value) & " building.")
                        Exit Sub
                    ElseIf Val(.Cells(i, 7).Text) <= 0 Then
                        RadAjaxManager1.Alert("No Of Floor Can Not Be Zero or negative for " & Trim(.Cells(i, 1).Value) & " building.")
                        Exit Sub
                    End If
                    ' WC and terrace values are validated only while their columns are visible.
                    ' Hidden columns skip validation, but their cell values are still copied into
                    ' the building record below.
                    If .Columns(10).Visible Then

                        If .Cells(i, 10).Value Is Nothing Or Not IsNumeric(.Cells(i, 10).Value) Then
                            RadAjaxManager1.Alert("No Of WC's Can Not Be Blank or character(s) for " & Trim(.Cells(i, 1).Value) & " building.")
                            Exit Sub
                        ElseIf Val(.Cells(i, 10).Text) < 1 Then
                            RadAjaxManager1.Alert("No Of WC's Can Not Be Zero Or negative value for " & Trim(.Cells(i, 1).Value) & " building.")
                            Exit Sub
                        End If
                    End If
                    If .Columns(11).Visible Then

                        If .Cells(i, 11).Value Is Nothing Or Not IsNumeric(.Cells(i, 11).Value) Then
                            RadAjaxManager1.Alert("Terrace Area Can Not Be Blank or character(s) for " & Trim(.Cells(i, 1).Value) & " building.")
                            Exit Sub
                        ElseIf Val(.Cells(i, 11).Text) = 0 Or Val(.Cells(i, 11).Text) < 0 Then
                            RadAjaxManager1.Alert("Terrace Area Can not be zero Or negative value for " & Trim(.Cells(i, 1).Value) & " building.")
                            Exit Sub
                        End If
                    End If
                    If Not String.IsNullOrEmpty(Trim(hidNewlyAddedColumnsIndexes.Value)) Then
                        Dim toks As String() = hidNewlyAddedColumnsIndexes.Value.Split(",")
                        Dim tokHeads As String() = hidNewlyAddedColumnsHeadings.Value.Split(",")
                        If toks.Length > 0 Then
                            For X As Integer = 0 To toks.Length - 1
                                If tokHeads(X) = "Building Structure" Then
                                    ' The structure cell is compared with the text "-1", which is
                                    ' the placeholder value set by FillBuildingStructureCombo.
                                    If .Cells(i, toks(X)).Value = "-1" Then
                                        RadAjaxManager1.Alert("Please Select Building Structure for " & Trim(.Cells(i, 1).Value) & " building.")
                                        Exit Sub
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            End With
            ' Reached only when every row has passed validation. Each row's values are copied onto
            ' the same B_ProjectBuildings instance before its Save or UpdateProjectBuildings call.
            With fpNoOfbuilding.ActiveSheetView
                For i As Integer = 0 To fpNoOfbuilding.Rows.Count - 1
                    objbuilding.PlotId = obj_exist.PlotID
                    objbuilding.ProposalId = Val(hidProposalID.Value)
                    objbuilding.BuildingName = .Cells(i, 1).Value
                    objbuilding.BuildingUse = .Cells(i, 2).Value
                    objbuilding.BuildingSubUse = .Cells(i, 3).Value
                    objbuilding.BuildingType = .Cells(i, 4).Value
                    objbuilding.SeatingCapacity = Val(.Cells(i, 5).Value)
                    objbuilding.BuildingHeight = .Cells(i, 6).Value
                    objbuilding.NoofFloors = .Cells(i, 7).Value
                    objbuilding.NoOfWCs = .Cells(i, 10).Value
                    objbuilding.TerraceArea = .Cells(i, 11).Value
                    If Not String.IsNullOrEmpty(Trim(hidNewlyAddedColumnsIndexes.Value)) Then
                        Dim toks As String() = hidNewlyAddedColumnsIndexes.Value.Split(",")
                        Dim tokHeads As String() = hidNewlyAddedColumnsHeadings.Value.Split(",")
                        If toks.Length > 0 Then
                            For X As Integer = 0 To toks.Length - 1
                                If tokHeads(X) = "Building Structure" Then
                                    objbuilding.BuildingStructure = .Cells(i, CInt(toks(X))).Value
                                End If
                            Next
                        End If
                    End If
                    ' An empty column 9 means a new building to insert. Otherwise the stored
                    ' BuildingId selects the record to update. strMsg reflects only the last row
                    ' handled, so a save that updates two rows and ends with a new one reports
                    ' "Saved".
                    If .Cells(i, 9).Value.ToString.Trim = "" Then
                        objbuilding.Save()
                        strMsg = "Building Details are Saved."
                    Else
                        objbuilding.BuildingId = .Cells(i, 9).Value
                        objbuilding.UpdateProjectBuildings()
                        strMsg = "Building Details are Updated."
                    End If
                Next
            End With

            ' Reloading writes the new BuildingIds into column 9. A second save of the same rows
            ' then updates them instead of inserting them again.
            getBuildingDetails(CInt(Val(hidProposalID.Value)))

            lblerror.Text = strMsg

        Catch ex As Exception
            ' Any exception during the checks or writes ends up here with a generic message.
            ' Nothing in this handler undoes rows that were saved earlier in the loop.
            lblerror.Text = "Building details could not be saved completely. Please check the details and try again."
            RadAjaxManager1.Alert("Building details could not be saved completely. Please check the details and try again.")
        End Try

    End Sub
    ''' <summary>
    ''' Leaves the count box enabled only when the user's designation id equals one of the five
    ''' configured designation ids. For every other designation, the box is disabled.
    ''' </summary>
    Private Sub AllControlEnabled()
        Dim Val1 As Integer
        Val1 = Config_Session.SessionValue(Config_Session.enConfigKeys.BPAMS_CURRENT_DESIG_ID)
        If Val(Config_Session.GetConfigValue("ArchitectID")) = Val1 Or Val(Config_Session.GetConfigValue("LicenseEngineer")) = Val1 Or Val(Config_Session.GetConfigValue("SupervisorID")) = Val1 Or Val(Config_Session.GetConfigValue("StructuralEngineer")) = Val1 Or Val(Config_Session.GetConfigValue("FirmDesgID")) = Val1 Then
            Exit Sub
        Else
            txtNoofbuilding.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same structure list and "Lowrise" rule as FillBuildingStructureCombo. It differs only in the
    ''' loop, which stops at irow-1, so callers pass a row count.
    ''' </summary>
    Private Sub FillBuildingStructCombo(ByVal irow As Integer, ByVal icol As Integer)
        Dim cmb As New ComboBoxCellType
        Dim dc As ListItem
        Dim dcp As DataRow
        Dim iCount As Integer
        Dim icount1 As Integer
        Dim dcs As ListItem
        Dim o As clsOrgEnumConfig
        Dim objOrg As New clsOrgEnumConfigs
        Call objOrg.GetOrgEnums(Config_Session.SessionValue(Config_Session.enConfigKeys.BPAMS_ORGANIZATION_ID), GetType(clsEnums.enBuildingStructure))
        iCount = objOrg.Count
        Try
            Dim Item(iCount + 1) As ListItem
            dc = New ListItem
            dc.Text = "--Select--"
            dc.Value = -1
            Item(0) = dc
            ' Process select
            icount1 = 1

            If Val(Config_Session.GetConfigValue("ChkDesignationCondition")) > 0 Then
                If Config_Session.GetConfigValue("ChkDesignationCondition") = Config_Session.SessionValue(Config_Session.enConfigKeys.BPAMS_CURRENT_DESIG_ID) Then
                    dc = New ListItem
                    dc.Text = "Lowrise"
                    dc.Value = "2"
                    Item(icount1) = dc
                    dc = Nothing
                Else
                    For Each o In objOrg
                        dc = New ListItem
                        dc.Text = o.Description
                        dc.Value = o.MemberValue
                        Item(icount1) = dc
                        dc = Nothing
                        icount1 = icount1 + 1
                    Next
                End If
            Else
                For Each o In objOrg
                    dc = New ListItem
                    dc.Text = o.Description
                    dc.Value = o.MemberValue
                    Item(icount1) = dc
                    dc = Nothing
                    icount1 = icount1 + 1
                Next
            End If
            cmb.ListItems = Item
            cmb.CssClass = "smallfont"
            cmb.ShowButton = True
            cmb.AutoPostBack = True
            For i As Integer = 0 To irow - 1
                fpNoOfbuilding.ActiveSheetView.Cells(i, icol).CellType = cmb
            Next
        Catch ex As Exception
        Finally
            cmb = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' When floor details are on, compares, for each row, the number of floor records saved for the
    ''' building id in column 9 with the floor count in column 7. It returns True at the first
    ''' building whose saved floors exceed that count. When floor details are off, it returns False
    ''' directly.
    ''' </summary>
    Public Function chkBuildingFloors() As Boolean
        Try
            If Val(Config_Session.GetConfigValue("BuildingFloorDetails")) = 1 Then
                Dim iBuildingId As Integer
                Dim iFloors As Integer
                ' Copies the client edits into the sheet so that the floor counts read below are
                ' current.
                fpNoOfbuilding.SaveChanges()
                With fpNoOfbuilding.ActiveSheetView
                    For i As Integer = 0 To fpNoOfbuilding.Rows.Count - 1
                        iBuildingId = .Cells(i, 9).Value
                        iFloors = .Cells(i, 7).Value
                        Dim dt As New DataTable
                        Dim objBuildingFloor As New B_ProjectBuildingFloors
                        dt = objBuildingFloor.GetBuildingFloorsByBuildingId(iBuildingId).Tables(0)
                        If dt.Rows.Count > iFloors Then
                            Return True
                        End If
                    Next
                End With
            Else
                Return False
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns the English ordinal suffix for a positive number. The 11 to 13 test runs first, so
    ''' 12 and 111 give "th", while 22 gives "nd" and 101 gives "st". GetChar is 1-based, so passing
    ''' the string length reads the last digit.
    ''' </summary>
    Private Function GetNumberSuffix(ByVal Number As Integer) As String
        Dim strNumber As String = Number.ToString
        Dim LastCharNumber As Char = GetChar(strNumber, strNumber.Length)
        If Number Mod 100 >= 11 And Number Mod 100 <= 13 Then
            Return "th"
        End If
        Select Case LastCharNumber
            Case "1"c
                Return "st"
            Case "2"c
                Return "nd"
            Case "3"c
                Return "rd"
            Case Else
                Return "th"
        End Select
    End Function
End Class
