Imports System.IO
Imports System.Xml
Imports System.Data
Imports System.Web.UI.WebControls

Imports RALNETEC.BPAMS
Imports RALNETEC.BPAMS.clsEnums
Imports RALNETEC.BPAMS.B_SanctionBuildings
Imports RALNETEC.BPAMS.clsEnums.enDrawingDisplayOptions
Imports RALNETEC.BPAMS.clsEnums.enPlotDetails
Imports FarPoint.Web.Spread
Imports RALNETEC.Verticals
Imports seConfigBPAMS
Imports seConfigBPAMS.Web

Partial Public Class FloorWiseDetails
    Inherits System.Web.UI.Page

    Public ReadOnly Property ProposalId() As Integer
        Get
            Return CInt(Request.QueryString("iProposalId"))
        End Get
    End Property

    Public ReadOnly Property BuildingUseId() As Integer
        Get
            Return CInt(Request.QueryString("BuildingUseId"))
        End Get
    End Property

    Public ReadOnly Property BuildingId() As Integer
        Get
            Return CInt(Request.QueryString("BuildingId"))
        End Get
    End Property

    ''' <summary>
    ''' A value of 3 turns on the per-row Delete and Edit Units links in GetFloorsDetails.
    ''' </summary>
    Public ReadOnly Property databy() As Integer
        Get
            Return CInt(Request.QueryString("databy"))
        End Get
    End Property

    ''' <summary>
    ''' Compared with enPlotDetails.NBC in GetFloorsDetails to choose which floor status to load.
    ''' Like the other properties, it is read again from the query string on each access, and a
    ''' value that cannot be converted to Integer raises an exception.
    ''' </summary>
    Public ReadOnly Property Ischeckedby() As Integer
        Get
            Return CInt(Request.QueryString("ischeckedby"))
        End Get
    End Property

    ''' <summary>
    ''' All of the grid setup runs on the first request only. On postback the handlers work on the
    ''' sheet as it stands, and only GetFloorsDetails rebuilds it from the database.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Config.IniPage(Page, "")
        ' Cleared on every request so that a message from an earlier action does not stay on
        ' screen.
        ResultMessage.Text = ""

        If Not IsPostBack Then
            'set spread headers
            fnCommon.SetSpreadHeaders(fpFloorDetails.ActiveSheetView)
            ' When the floor count box loses focus, it calls the client-side AddRowsFloor
            ' function.
            txtNoofFloors.Attributes.Add("OnBlur", "javascript:AddRowsFloor();")
            'get Floor Details
            GetFloorsDetails()

            'FloorDetailsDisableColumns
            Try
                ' Any exception in this block, such as a column index beyond the sheet, is
                ' swallowed. The remaining indexes and the XML relabelling are then skipped for
                ' this request.
                Dim arrstrValue As String
                ' The setting holds comma-separated column indexes to hide, e.g. "4,5" hides the
                ' Delete and Edit Units link columns. Val turns a non-numeric piece into 0, which
                ' hides column 0.
                arrstrValue = System.Configuration.ConfigurationSettings.AppSettings("FloorDetailsDisableColumns")
                If Not arrstrValue Is Nothing Then
                    If arrstrValue.Trim <> "" Then
                        Dim arrstr As String()
                        arrstr = arrstrValue.Split(",")

                        If arrstr.Length > 0 Then
                            Dim i As Integer

                            For i = 0 To arrstr.Length - 1

                                fpFloorDetails.ActiveSheetView.Columns(Val(arrstr(i))).Visible = False
                            Next
                        End If
                    End If
                End If

                ''''''''' Show Hide Sanction related columns in spread
                If Val(Config_Session.GetConfigValue("SanctionDetailsShowHide")) = 1 Then ''' Show hide labels form xml.
                    ' Runs after the configured hiding, so a tovisible attribute in the XML can
                    ' make a hidden column visible again.
                    setLabelFromXML()
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    'get Data from sanctionbuilding
    Public Function GetFloorsDetails()
        ' Reloads the whole grid from the database and is called after load, save and delete. It
        ' always returns Nothing, and no caller uses the result.
        Dim objFloor As New B_SanctionFloors
        Dim vFloor As Integer
        Dim ds As New DataSet
        ' In NBC mode only floors with NBC build status are loaded. Otherwise all statuses are
        ' loaded, so rows with DeleteStatus 1 can appear and are handled below.
        If Ischeckedby = enPlotDetails.NBC.GetHashCode Then '' 55 annexture-3
            ds = objFloor.GetBuildingFloors(BuildingId, enBuildStatus.NBC, BuildingUseId, "Asc")
        Else
            ds = objFloor.GetBuildingFloors(BuildingId, enBuildStatus.All, BuildingUseId, "Asc")
        End If
        If Not ds Is Nothing Then
            With fpFloorDetails.ActiveSheetView
                ' The row count is reset to the result set, so rows the user added but did not
                ' save are dropped. Columns are: 0 serial number, 1 name, 2 slab area, 3 height, 4
                ' delete link, 5 units link.
                .Rows.Count = ds.Tables(0).Rows.Count
                txtNoofFloors.Text = ds.Tables(0).Rows.Count.ToString
                For vFloor = 0 To ds.Tables(0).Rows.Count - 1
                    .Cells(vFloor, 0).Value = vFloor + 1
                    .Cells(vFloor, 1).Value = ds.Tables(0).Rows(vFloor).Item("FloorName")
                    .Cells(vFloor, 2).Value = ds.Tables(0).Rows(vFloor).Item("SlabArea")
                    .Cells(vFloor, 3).Value = ds.Tables(0).Rows(vFloor).Item("FloorHeight")
                    ' The row Tag carries the stored FloorId. Save_Click uses Tag > 0 to choose
                    ' update over insert, and rows added through the floor count box have no Tag.
                    .Rows(vFloor).Tag = ds.Tables(0).Rows(vFloor).Item("FloorId")
                    ' Links are built only when databy is 3 or the raw ischeckedby query value is
                    ' 4.
                    If databy = 3 Or Request.QueryString("ischeckedby") = 4 Then

                        ' DeleteStatus "1" marks a soft-deleted floor. It is drawn red and locked
                        ' against editing, and its link points to "#", so clicking it goes
                        ' nowhere.
                        If ds.Tables(0).Rows(vFloor).Item("DeleteStatus") = "1" Then
                            .Rows(vFloor).ForeColor = Drawing.Color.Red
                            .Rows(vFloor).Locked = True
                            .Cells(vFloor, 4).CellType = New HyperLinkCellType("#", "..\images\icons\delete.gif", "_self")
                            .Cells(vFloor, 4).Value = "Deleted Floor"
                        ElseIf Request.QueryString("flag") = "" Then
                            ' With no "flag" query value, live floors get links that pass their
                            ' FloorId to client scripts; for example, FloorId 27 gives
                            ' javascript:clkDelete(27). When flag is set, no links are added.
                            .Cells(vFloor, 4).Value = "Delete Floor"
                            .Cells(vFloor, 4).CellType = New HyperLinkCellType("javascript:clkDelete(" & .Rows(vFloor).Tag & ")", "..\images\icons\delete.gif", "_self")
                            .Cells(vFloor, 5).Value = "Edit Units"
                            .Cells(vFloor, 5).CellType = New HyperLinkCellType("javascript:clkUnitDetails(" & .Rows(vFloor).Tag & ")", "../images/icons/matrix.gif", "_self")

                        End If
                    End If
                Next
            End With
        End If
        ' Refits the grid height after the row count has changed.
        fnCommon.setExactSpreadHeight(fpFloorDetails, 0)
        If objFloor.DeleteStatus = 1 Then Save.Visible = False
        objFloor = Nothing
        Return Nothing
    End Function

    Protected Sub txtOnTextChanged_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOnTextChanged.Click
        ' The floor count can only grow the grid. With 5 rows, entering 3 shows "You can not enter
        ' less than 5!", while entering 7 adds two blank rows. Val gives 0 for non-numeric text,
        ' which is rejected unless the grid is empty.
        Dim iRowcnt As Integer = Val(txtNoofFloors.Text)
        If iRowcnt < fpFloorDetails.ActiveSheetView.RowCount Then
            ResultMessage.Text = " You can not enter less than " & fpFloorDetails.ActiveSheetView.RowCount & "! "
            Exit Sub
        End If
        fpFloorDetails.ActiveSheetView.RowCount = iRowcnt
        ' Renumbers every row, not just the new ones, so the serial column stays 1..N.
        For intCnt As Integer = 0 To iRowcnt - 1
            fpFloorDetails.ActiveSheetView.Cells(intCnt, 0).Value = intCnt + 1
        Next
        fnCommon.setExactSpreadHeight(fpFloorDetails, 0)
        ResultMessage.Text = ""
    End Sub

    'save data in sanctionbuilding
    Private Sub Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Save.Click
        ' Writes every grid row with one database call per row, including rows that did not
        ' change.
        Dim iRowCnt As Integer

        Dim objFloor As New B_SanctionFloors
        ' Disabled while the rows are written and enabled again after the grid is reloaded at the
        ' end.
        Save.Enabled = False

        ' Commits the edits made in the browser into the sheet, so the Cells read below hold the
        ' user's values.
        fpFloorDetails.SaveChanges()

        With fpFloorDetails.ActiveSheetView
            'Write each line from the spreadsheet to the database
            For iRowCnt = 0 To .Rows.Count - 1

                objFloor = New B_SanctionFloors
                ' For an existing floor, the stored record is loaded first. The object then
                ' carries the fields the grid does not show before name, area and height are
                ' overwritten.
                If .Rows(iRowCnt).Tag > 0 Then objFloor.GetFloorDetailsById(.Rows(iRowCnt).Tag, enBuildStatus.All)

                objFloor.BuildingId = BuildingId
                objFloor.FloorName = .Cells(iRowCnt, 1).Value
                objFloor.SlabArea = .Cells(iRowCnt, 2).Value
                objFloor.FloorHeight = .Cells(iRowCnt, 3).Value
                ' Rows with a FloorId are updated. Untagged rows are inserted and stamped with
                ' BuildingUseId, which updates never change.
                If .Rows(iRowCnt).Tag > 0 Then
                    objFloor.UpdateBuildingFloor()
                Else
                    objFloor.BuildingUseId = BuildingUseId
                    objFloor.SaveSanctionFloors()
                End If
            Next iRowCnt
        End With
        ' Reloading gives the new rows their FloorId tags. Without it, a second Save would insert
        ' them again.
        GetFloorsDetails()
        Save.Enabled = True
        ResultMessage.Text = " Saved Successfully! "
    End Sub

    Protected Sub Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objF As New B_SanctionFloors
        Try
            ' This is a soft delete: the floor is reloaded, flagged with DeleteStatus 1 and
            ' updated, so it comes back red and locked after the reload. The FloorId comes from
            ' the hidDelFloor text.
            objF.GetFloorDetailsById(CInt(Trim(hidDelFloor.Text)), enBuildStatus.All)
            With objF
                .FloorId = CInt(Trim(hidDelFloor.Text))
                .DeleteStatus = 1                               'For Deleting record
                .UpdateBuildingFloor()
                ' The name is checked case-insensitively; for example, "Basement 1" contains
                ' BASEMENT, so the building's basement count is lowered by one.
                Dim strName As String = UCase(Trim(.FloorName))
                'UPDATE Basement floor cnt
                If strName.IndexOf("BASEMENT") > -1 Then UpdateBasementFloorCnt()
            End With
            GetFloorsDetails()
            ResultMessage.Text = "Floor Deleted!!!"
        Catch ex As Exception
            ' Any failure, including a non-numeric hidDelFloor value, shows the exception message
            ' instead.
            ResultMessage.Text = "Floor could not be deleted! " & ex.Message
        End Try
        objF = Nothing
    End Sub

    ''' <summary>
    ''' Reads SanctionDetails.xml from a folder built from the organization config path and session
    ''' value 14. For each element that has attributes, it collects the known ones and passes
    ''' elements whose dbname is CssClass or starts with "Floors" to setLabelValue.
    ''' </summary>
    Private Sub setLabelFromXML()
        Try
            Dim strType As String
            Dim dbname As String
            Dim Text As String
            Dim isMandatory As String
            Dim iPropertyId As Double
            Dim sWidth As String
            Dim sHeight As String
            Dim tovisible As String
            Dim filename As String = System.IO.Path.Combine(Config_Session.ORGConfigPhysicalPath() + "\", Config_Session.SessionValue(14) + "\SanctionDetails.xml")
            Dim xtr As New XmlTextReader(filename)
            ' With no resolver, the reader does not fetch external DTDs or entities referenced by
            ' the file.
            xtr.XmlResolver = Nothing
            Try
            Do While xtr.Read()
                Select Case xtr.NodeType
                    ' Obtains the type of the current node.
                    Case XmlNodeType.Element
                        strType = xtr.NodeType
                        strType = XmlNodeType.Text

                        If xtr.AttributeCount > 0 Then ' Display attributes and their values.
                            ' Reset for each element so that an attribute from the previous
                            ' element does not carry over.
                            iPropertyId = 0
                            dbname = ""
                            tovisible = ""
                            Text = ""
                            isMandatory = ""
                            sWidth = ""
                            sHeight = ""
                            xtr.MoveToFirstAttribute()
                            For i As Integer = 0 To (xtr.AttributeCount - 1)
                                ' iPropertyId is a Double, so a non-numeric ID attribute throws.
                                ' The outer Catch then ends the whole pass, and later elements are
                                ' not applied.
                                If xtr.Name = "ID" Then iPropertyId = xtr.Value
                                If xtr.Name = "dbname" Then dbname = xtr.Value
                                If xtr.Name = "tovisible" Then tovisible = xtr.Value

                                If xtr.Name = "Text" Then Text = xtr.Value
                                If xtr.Name = "isMandatory" Then isMandatory = xtr.Value
                                If xtr.Name = "sWidth" Then sWidth = xtr.Value
                                If xtr.Name = "sHeight" Then sHeight = xtr.Value

                                xtr.MoveToNextAttribute()
                            Next

                            If dbname = "CssClass" Or Left(dbname, 6) = "Floors" Then
                                setLabelValue(dbname, tovisible, Text, isMandatory, sWidth, sHeight)
                            End If
                        End If

                        ' Obtains the value of the current node.
                    Case XmlNodeType.Text
                End Select
            Loop
            Finally
                ' Closes the file even when an attribute conversion fails part way through.
                xtr.Close()
            End Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Maps "FloorsN" to grid column N, for N from 0 to 6. For example, Floors2 with Text "Built-up
    ''' Area", sWidth "120" and tovisible "False" relabels column 2, sets its width to 120 and hides
    ''' it. A tovisible value that is not Boolean throws after the label and width are already set.
    ''' </summary>
    Private Sub setLabelValue(ByVal dbname As String, ByVal tovisible As String, ByVal strValue As String, ByVal isMandatory As String, ByVal sWidth As String, ByVal sHeight As String)
        Try
            Select Case dbname

                ' CssClass is accepted by setLabelFromXML but changes nothing here.
                Case "CssClass"
                Case "Floors0"
                    If Trim(strValue) <> "" Then fpFloorDetails.ActiveSheetView.Columns(0).Label = strValue
                    If IsNumeric(sWidth) Then fpFloorDetails.ActiveSheetView.Columns(0).Width = sWidth
                    If Trim(tovisible) <> "" Then fpFloorDetails.ActiveSheetView.Columns(0).Visible = tovisible
                Case "Floors1"
                    If Trim(strValue) <> "" Then fpFloorDetails.ActiveSheetView.Columns(1).Label = strValue
                    If IsNumeric(sWidth) Then fpFloorDetails.ActiveSheetView.Columns(1).Width = sWidth
                    If Trim(tovisible) <> "" Then fpFloorDetails.ActiveSheetView.Columns(1).Visible = tovisible
                Case "Floors2"
                    If Trim(strValue) <> "" Then fpFloorDetails.ActiveSheetView.Columns(2).Label = strValue
                    If IsNumeric(sWidth) Then fpFloorDetails.ActiveSheetView.Columns(2).Width = sWidth
                    If Trim(tovisible) <> "" Then fpFloorDetails.ActiveSheetView.Columns(2).Visible = tovisible
                Case "Floors3"
                    If Trim(strValue) <> "" Then fpFloorDetails.ActiveSheetView.Columns(3).Label = strValue
                    If IsNumeric(sWidth) Then fpFloorDetails.ActiveSheetView.Columns(3).Width = sWidth
                    If Trim(tovisible) <> "" Then fpFloorDetails.ActiveSheetView.Columns(3).Visible = tovisible
                Case "Floors4"
                    If Trim(strValue) <> "" Then fpFloorDetails.ActiveSheetView.Columns(4).Label = strValue
                    If IsNumeric(sWidth) Then fpFloorDetails.ActiveSheetView.Columns(4).Width = sWidth
                    If Trim(tovisible) <> "" Then fpFloorDetails.ActiveSheetView.Columns(4).Visible = tovisible
                Case "Floors5"
                    If Trim(strValue) <> "" Then fpFloorDetails.ActiveSheetView.Columns(5).Label = strValue
                    If IsNumeric(sWidth) Then fpFloorDetails.ActiveSheetView.Columns(5).Width = sWidth
                    If Trim(tovisible) <> "" Then fpFloorDetails.ActiveSheetView.Columns(5).Visible = tovisible
                Case "Floors6"
                    If Trim(strValue) <> "" Then fpFloorDetails.ActiveSheetView.Columns(6).Label = strValue
                    If IsNumeric(sWidth) Then fpFloorDetails.ActiveSheetView.Columns(6).Width = sWidth
                    If Trim(tovisible) <> "" Then fpFloorDetails.ActiveSheetView.Columns(6).Visible = tovisible


                Case Else
                    Console.WriteLine("Invalid Input !!")

            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the building's NoOfBasement and writes back one less. When the count is already 0, no
    ''' update is made, so it never goes below zero; for example, 2 becomes 1.
    ''' </summary>
    Private Sub UpdateBasementFloorCnt()
        Dim objBuilding As New B_SanctionBuildings
        Dim intNo As Integer
        objBuilding.GetBuildingById(BuildingId, enBuildStatus.All)
        If Not objBuilding Is Nothing Then intNo = objBuilding.NoOfBasement
        ' The update is made through a fresh instance rather than the one that was just loaded.
        objBuilding = New B_SanctionBuildings
        If intNo > 0 Then objBuilding.UpdateBasement(BuildingId, intNo - 1)
        objBuilding = Nothing
    End Sub

End Class
