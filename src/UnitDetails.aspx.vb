Imports BPAMS.Common.fnCommon
Imports FarPoint.Web
Imports FarPoint.Web.Spread
Imports FarPoint.Web.Spread.FilterListItem
Imports FarPoint.Web.Spread.FilterListType
Imports FarPoint.Web.Spread.FilterOperator
Imports System
Imports System.Configuration

Partial Public Class UnitDetails
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' The proposal id comes from the iProposalId query-string value and is converted to Integer
    ''' implicitly. A missing value converts to 0, and a non-numeric one throws.
    ''' </summary>
    Public ReadOnly Property ProposalId As Integer
        Get
            Return Request.QueryString("iProposalId")
        End Get
    End Property

    ''' <summary>
    ''' GetUnitsDetails reads units for this floor id, and Save_Click assigns it to new units. It is
    ''' converted from the query string the same way as ProposalId.
    ''' </summary>
    Public ReadOnly Property FloorId As Integer
        Get
            Return Request.QueryString("FloorId")
        End Get
    End Property

    ''' <summary>
    ''' GetUnitsDetails reads this query-string value; 3 enables the delete column.
    ''' </summary>
    Public ReadOnly Property databy As Integer
        Get
            Return Request.QueryString("databy")
        End Get
    End Property

    ''' <summary>
    ''' Page Load Event Procedure
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Page Load Event Procedure</remarks>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The page is initialised through the shared config helper on every request, so it runs on
        ' postbacks too.
        seConfigBPAMS.Web.Config.IniPage(Page)
        ' The message is cleared first, so each request shows only the message set by the handler
        ' that ran in it.
        ResultMessage.Text = ""
        If Not IsPostBack Then
            SetSpreadHeaders(fpUnitDetails.ActiveSheetView)
            ' A client-side handler runs when the unit count box loses focus; on the server,
            ' txtOnTextChanged_Click grows the grid.
            txtNoofUnits.Attributes.Add("OnBlur", "javascript:AddRowsUnit();")
            GetUnitsDetails()
            Try
                ' The setting is a comma-separated list of column indexes to hide. For example,
                ' "1,3" hides columns 1 and 3. Val turns a non-numeric entry into 0, which hides
                ' column 0. Any failure, such as an index beyond the sheet, is swallowed, and the
                ' columns not yet hidden stay visible.
                Dim ColumnsDisable As String = System.Configuration.ConfigurationSettings.AppSettings("UnitDetailsDisableColumns")
                If ColumnsDisable IsNot Nothing Then
                    If ColumnsDisable.Trim() <> "" Then
                        Dim arDisabled() As String = ColumnsDisable.Split(",")
                        If arDisabled.Length > 0 Then
                            For k As Integer = 0 To arDisabled.Length - 1
                                fpUnitDetails.ActiveSheetView.Columns(Val(arDisabled(k))).Visible = False
                            Next
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
            ' Column 5 is hidden whatever the setting says.
            fpUnitDetails.ActiveSheetView.Columns(5).Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Unit Details in Spreadsheet Code
    ''' </summary>
    ''' <remarks>Unit Details in Spread Code Code</remarks>
    Public Function GetUnitsDetails()
        ' The object is created before the query so that its DeleteStatus can be checked once the
        ' rows are filled.
        Dim objUnits As New RALNETEC.BPAMS.B_SanctionUnits
        Dim ds As DataSet = New DataSet
        Dim rowIndex As Integer
        ds = objUnits.GetUnitsOnFloor(Me.FloorId)
        If Not ds Is Nothing Then
            With fpUnitDetails.ActiveSheetView
                ' The sheet gets exactly one row per unit returned, and the count box is set to
                ' match. txtOnTextChanged_Click later treats this count as the minimum.
                .Rows.Count = ds.Tables(0).Rows.Count
                txtNoofUnits.Text = ds.Tables(0).Rows.Count.ToString
                For rowIndex = 0 To ds.Tables(0).Rows.Count - 1
                    ' Column 0 is a 1-based serial number, not the unit id.
                    .Cells(rowIndex, 0).Value = rowIndex + 1
                    .Cells(rowIndex, 1).Value = ds.Tables(0).Rows(rowIndex).Item("Name")
                    ' The type combo is installed before its value is assigned, so the stored Type
                    ' lines up with a list item value.
                    FillTypeCombo(rowIndex, 2)
                    .Cells(rowIndex, 2).Value = ds.Tables(0).Rows(rowIndex).Item("Type")
                    .Cells(rowIndex, 3).Value = ds.Tables(0).Rows(rowIndex).Item("Carpet_Area")
                    ' The row Tag keeps the database UnitId. Save_Click uses it to choose between
                    ' update and insert, and the delete link passes it to the client script.
                    .Rows(rowIndex).Tag = ds.Tables(0).Rows(rowIndex).Item("UnitId")

                    ' Delete handling applies only when databy is 3 or ischeckedby is 4. Otherwise
                    ' column 4 keeps whatever the sheet already had.
                    If databy = 3 Or Request.QueryString("ischeckedby") = 4 Then
                        ' A unit flagged as deleted stays in the grid. It is shown in red and
                        ' locked, and its link points to "#", so it cannot be deleted again.
                        If ds.Tables(0).Rows(rowIndex).Item("DeleteStatus") = "1" Then
                            .Rows(rowIndex).ForeColor = System.Drawing.Color.Red
                            .Rows(rowIndex).Locked = True
                            .Cells(rowIndex, 4).CellType = New FarPoint.Web.Spread.HyperLinkCellType("#", "..\images\icons\delete.gif", "_self")
                            .Cells(rowIndex, 4).Value = "Deleted Unit"
                        ElseIf Request.QueryString("flag") = "" Then
                            .Cells(rowIndex, 4).Value = "Delete Unit"
                            .Cells(rowIndex, 4).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:clkDelete(" & .Rows(rowIndex).Tag & ")", "..\images\icons\delete.gif", "_self")
                        End If
                    End If
                Next
            End With
        End If
        fnCommon.setExactSpreadHeight(fpUnitDetails, 0)
        ' Save is hidden when the business object's DeleteStatus is 1 after the floor query.
        If objUnits.DeleteStatus = 1 Then
            Save.Visible = False
        End If
        objUnits = Nothing
    End Function

    ''' <summary>
    ''' FillTypeCombo replaces the cell type of one cell with a dropdown of flat types from the
    ''' organisation's enum configuration. Any error is swallowed, and the cell keeps its previous
    ''' type.
    ''' </summary>
    Private Sub FillTypeCombo(ByVal irow As Integer, ByVal icol As Integer)
        Dim objcmbcell As New ComboBoxCellType
        Dim count As Integer = 0
        Dim li As New FarPoint.Web.Spread.ListItem
        Try
            Dim Configid As String

            Dim objorgenum As RALNETEC.BPAMS.clsOrgEnumConfig
            Dim objorgenums As New RALNETEC.BPAMS.clsOrgEnumConfigs
            Try
                ' The config id comes from session. If reading it or loading the enums fails,
                ' config id 1 is loaded instead.
                Configid = CStr(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.ConfigId))
                objorgenums.GetOrgEnums(Configid, GetType(RALNETEC.BPAMS.clsEnums.FlatTypeEnum))
            Catch ex As Exception
                objorgenums.GetOrgEnums(1, GetType(RALNETEC.BPAMS.clsEnums.FlatTypeEnum))
            End Try

            ' The array upper bound is Count, so it holds Count + 1 items: the "--Select--" entry
            ' plus one per enum member. For example, 4 flat types give slots 0 to 4.
            Dim objLI(objorgenums.Count) As FarPoint.Web.Spread.ListItem
            li = New FarPoint.Web.Spread.ListItem
            li.Text = "--Select--"
            ' The placeholder item has value 0, which Save_Click stores as the type when nothing
            ' is chosen.
            li.Value = 0
            objLI(0) = li
            count = 1
            For Each objorgenum In objorgenums
                li = New FarPoint.Web.Spread.ListItem
                li.Text = objorgenum.Description
                li.Value = CStr(objorgenum.MemberValue)
                objLI(count) = li
                count = count + 1
                li = Nothing
            Next
            objcmbcell.CssClass = "smallfont"
            objcmbcell.ListItems = objLI
            objcmbcell.ShowButton = True
            fpUnitDetails.ActiveSheetView.Cells(irow, icol).CellType = objcmbcell
            count = 0
        Catch ex As Exception
        Finally
            objcmbcell = Nothing
            count = 0
        End Try
    End Sub

    Protected Sub txtOnTextChanged_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txtOnTextChanged.Click

        Dim icount As Integer = Val(txtNoofUnits.Text)
        ' The grid can only grow. With 5 rows, entering 3 shows the message and changes nothing.
        ' Entering 7 sets 7 rows and renumbers them 1 to 7.
        If icount < fpUnitDetails.ActiveSheetView.RowCount Then
            ResultMessage.Text = " You can not enter less than " & fpUnitDetails.ActiveSheetView.RowCount & "! "
            Return
        End If
        fpUnitDetails.ActiveSheetView.RowCount = icount
        For i As Integer = 0 To icount - 1
            ' The combo is reinstalled on every row, old and new, so added rows get the same type
            ' list.
            FillTypeCombo(i, 2)
            fpUnitDetails.ActiveSheetView.Cells(i, 0).Value = i + 1
        Next
        fnCommon.setExactSpreadHeight(fpUnitDetails, 0)
        ResultMessage.Text = ""
    End Sub

    Private Sub Save_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Save.Click
        Dim objSanctionUnits As New RALNETEC.BPAMS.B_SanctionUnits
        ' SaveChanges copies the client-side edits into the sheet before any cell is read.
        fpUnitDetails.SaveChanges()
        With fpUnitDetails.ActiveSheetView
            Dim intRow As Integer
            For intRow = 0 To .Rows.Count - 1
                ' Loaded rows carry their UnitId in Tag. Rows added by raising the count get no
                ' Tag from this code and compare as zero, so they take the insert branch.
                If .Rows(intRow).Tag > 0 Then
                    ' The stored unit is loaded into the shared object before its name, type and
                    ' area are overwritten.
                    objSanctionUnits.GetUnits(CInt(.Rows(intRow).Tag))
                End If

                objSanctionUnits.Name = CStr(.Cells(intRow, 1).Value)
                ' The combo value is converted to Integer, so an unselected row saves type 0.
                objSanctionUnits.Type = CInt(.Cells(intRow, 2).Value)
                objSanctionUnits.Carpet_Area = CDbl(.Cells(intRow, 3).Value)


                If .Rows(intRow).Tag > 0 Then
                    objSanctionUnits.UpdateUnits()
                Else
                    objSanctionUnits.FloorId = FloorId
                    objSanctionUnits.SaveSanctionUnits()
                End If

            Next
        End With
        ' The grid is reloaded so that newly inserted units pick up their UnitId tags and delete
        ' links.
        GetUnitsDetails()
        ResultMessage.Text = " Saved Successfully! "
    End Sub

    ''' <summary>
    ''' The unit is soft-deleted by setting DeleteStatus to 1 and updating it. The row is not
    ''' removed, and GetUnitsDetails then shows it as a red, locked row.
    ''' </summary>
    Protected Sub Delete_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim objUnits As New RALNETEC.BPAMS.B_SanctionUnits
        Try
            ' hidDelUnit holds the id of the unit to delete. A blank or non-numeric value makes
            ' the conversion throw, which produces the failure message.
            objUnits.GetUnits(Trim(hidDelUnit.Text))
            With objUnits
                .UnitId = CInt(Trim(hidDelUnit.Text))
                .DeleteStatus = 1
                .UpdateUnits()
            End With
            GetUnitsDetails()
            ResultMessage.Text = "Unit Deleted!!!"
        Catch ex As Exception
            ResultMessage.Text = "Unit could not be deleted!"
        End Try
        objUnits = Nothing
    End Sub
    Private Sub setLabelFromXML()
        Try

            ' The path is built from the organisation config folder, then the session config id,
            ' then SanctionDetails.xml.
            Dim sPath As String = seConfigBPAMS.Config_Session.ORGConfigPhysicalPath() & "\" & seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.ConfigId) & "\SanctionDetails.xml"
            Dim tr As New System.Xml.XmlTextReader(sPath) 'reader object created
            ' With no resolver, external DTDs and entities in the file are not fetched while
            ' reading.
            tr.XmlResolver = Nothing

            Dim dbname, strTagValue, strIsValue, istovisible, isMandatory, sWidth, sHeight As String
            Dim iTagId As Double
            While tr.Read()
                Select Case tr.NodeType
                    Case System.Xml.XmlNodeType.Element
                        strTagValue = Xml.WriteState.Element
                        strTagValue = Xml.WriteState.Element
                        If tr.AttributeCount > 0 Then
                            tr.MoveToFirstAttribute()
                            ' The reader walks each attribute of the current element and copies
                            ' the known ones into locals.
                            For i As Integer = 0 To tr.AttributeCount - 1


                                If tr.Name = "ID" Then iTagId = tr.Value
                                If tr.Name = "dbname" Then dbname = tr.Value
                                If tr.Name = "tovisible" Then istovisible = tr.Value
                                If tr.Name = "Text" Then strIsValue = tr.Value
                                If tr.Name = "isMandatory" Then isMandatory = tr.Value
                                If tr.Name = "sWidth" Then sWidth = tr.Value
                                If tr.Name = "sHeight" Then sHeight = tr.Value

                                tr.MoveToNextAttribute()
                            Next
                            ' Left with 11 characters matches any dbname starting with
                            ' "UnitDetails", and CssClass is also passed on. Other elements are
                            ' ignored.
                            If dbname = "CssClass" Or Left(dbname, 11) = "UnitDetails" Then
                                setLabelValue(dbname, istovisible, strIsValue, isMandatory, sWidth, sHeight)
                            End If
                        End If
                    Case System.Xml.XmlNodeType.Text
                    Case System.Xml.XmlNodeType.EndElement

                End Select               'loop to next node in the xml   
            End While
            ' The reader is closed only when reading succeeds. An exception jumps straight to the
            ' empty catch.
            tr.Close() 'close xmlTextReader object
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' setLabelValue maps the names UnitDetails0 to UnitDetails4 onto sheet columns 0 to 4. The
    ''' label is replaced only when the text is not blank, while width and visibility are always
    ''' applied from the strings. For example, sWidth "120" and tovisible "False" give a hidden
    ''' column 120 wide.
    ''' </summary>
    Private Sub setLabelValue(ByVal dbname As String, ByVal tovisible As String, ByVal strValue As String, ByVal isMandatory As String, ByVal sWidth As String, ByVal sHeight As String)
        Try

            Select Case dbname
                ' CssClass is accepted but changes nothing.
                Case "CssClass"

                Case "UnitDetails0"
                    If Trim(strValue) <> "" Then fpUnitDetails.ActiveSheetView.Columns(0).Label = strValue
                    fpUnitDetails.ActiveSheetView.Columns(0).Width = sWidth
                    fpUnitDetails.ActiveSheetView.Columns(0).Visible = tovisible
                Case "UnitDetails1"
                    If Trim(strValue) <> "" Then fpUnitDetails.ActiveSheetView.Columns(1).Label = strValue
                    fpUnitDetails.ActiveSheetView.Columns(1).Width = sWidth
                    fpUnitDetails.ActiveSheetView.Columns(1).Visible = tovisible
                Case "UnitDetails2"
                    If Trim(strValue) <> "" Then fpUnitDetails.ActiveSheetView.Columns(2).Label = strValue
                    fpUnitDetails.ActiveSheetView.Columns(2).Width = sWidth
                    fpUnitDetails.ActiveSheetView.Columns(2).Visible = tovisible
                Case "UnitDetails3"
                    If Trim(strValue) <> "" Then fpUnitDetails.ActiveSheetView.Columns(3).Label = strValue
                    fpUnitDetails.ActiveSheetView.Columns(3).Width = sWidth
                    fpUnitDetails.ActiveSheetView.Columns(3).Visible = tovisible
                Case "UnitDetails4"
                    If Trim(strValue) <> "" Then fpUnitDetails.ActiveSheetView.Columns(4).Label = strValue
                    fpUnitDetails.ActiveSheetView.Columns(4).Width = sWidth
                    fpUnitDetails.ActiveSheetView.Columns(4).Visible = tovisible

                ' An unrecognised name only writes to the console. A width or visibility string
                ' that will not convert throws into the empty catch, leaving earlier changes in
                ' place.
                Case Else
                    System.Console.WriteLine("Invalid Input !!")

            End Select
        Catch ex As Exception

        End Try
    End Sub
End Class
