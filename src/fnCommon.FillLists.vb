' Loads lookup data for web forms and reports and puts it into the control passed in:
' DropDownLists, an HtmlSelect, a DataGrid, a Telerik RadComboBox and ActiveReports text boxes.
' Most methods create a data object such as VRecordLocation, VRecordMisc, Expert or
' VRBudgetBudgetType and call its Get method with the organisation id, fixed filter values and a
' sort expression. Some then add a computed DataColumn for display text before binding, or add
' items one by one to change their text. Most list fillers then put a 'Select' entry at index 0,
' with -1, 0 or its own text as the value, which callers can read back as no choice. The methods
' share no state and each changes only the control it is given.
Imports CoServer
Imports seConfigBPAMS
Imports System.Data.SqlClient
Imports seConfig
Imports seCommon.JsFunction
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports DataDynamics.ActiveReports.Document
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Export.Html
Imports DataDynamics.ActiveReports.Export.Pdf
Imports DataDynamics.ActiveReports.Export.Rtf
Imports DataDynamics.ActiveReports.Export.Xls
Imports System.Data.SqlClient.SqlConnection
Imports DataDynamics.ActiveReports.Export.Text
Imports System.Web.Configuration
Imports HRMS


Partial Public Class fnCommon
    Inherits System.Web.UI.Page

#Region " Fill Combo Boxes"

    'This function fills Ward/Section details
    Public Sub fillLocationList(ByVal cboLocation As HtmlSelect, ByVal groupType As String, ByVal OrgId As String, Optional ByVal locationType As String = "", Optional ByVal parentId As String = "")

        Dim dtLoc As DataTable
        Dim objLoc As New VRecordLocation

        ' Besides OrgId, the caller's locationType, groupType and parentId go to GetLocations. The
        ' rows are ordered first by R$LOPT.OptLevel and then by LocationName.
        dtLoc = objLoc.GetLocations(OrgId, "", locationType, groupType, parentId, , , , , "R$LOPT.OptLevel,Loc.LocationName", True)
        cboLocation.Items.Insert(0, "Select")
        cboLocation.Items(0).Value = -1
        cboLocation.SelectedIndex = 0

        ' LocationName is the visible text and LocationID becomes each option's value, so the
        ' posted value is the id and not the name.
        With cboLocation
            .DataSource = dtLoc
            .DataTextField = "LocationName"
            .DataValueField = "LocationID"
            .DataBind()
            ' After binding, a 'Select' entry with value -1 is put first and selected, so a caller
            ' can test for -1 to see that no location was chosen.
            .Items.Insert(0, "Select")
            .Items(0).Value = -1
            .SelectedIndex = 0
        End With

        ' The data object is disposed once its table is bound to the control.
        objLoc.Dispose()

    End Sub

    Public Sub fillWardAccSector(ByVal cbocode As DropDownList, ByVal OrgId As String, Optional ByVal ShotNm As String = "")

        Dim dtLoc As DataTable
        Dim objLoc As New VRecordLocation

        ' The organisation comes from the Config_Session OrgID key rather than from the arguments.
        ' The value 1 is passed in the same position that fillLocationList uses for groupType.
        dtLoc = objLoc.GetLocations(Config_Session.SessionValue(Config_Session.enConfigKeys.OrgID), , , 1, , , , , , "R$LOPT.OptLevel,Loc.LocationName", True)
        ' No 'Select' entry is added, so the first location in the bound list starts out selected.
        With cbocode
            .DataSource = dtLoc
            .DataTextField = "LocationName"
            .DataValueField = "LocationID"
            .DataBind()
        End With
        objLoc.Dispose()

    End Sub

    'This function fills misc details
    '1.Consoles
    '2.Specializations
    '3.Instruments
    '4.Scales
    '5.Qualification
    Public Sub fillMisc(ByVal cboMisc As DropDownList, ByVal flag As Integer, ByVal OrgId As String, Optional ByVal parentId As Integer = 0)

        Dim dtMisc As DataTable
        Dim objMisc As New VRecordMisc
        Dim strParentId As String = ""
        ' GetMisc takes the parent id as text, so the default parentId of 0 is sent as "0" and not
        ' as an empty string.
        strParentId = CStr(parentId)
        ' The flag chooses which kind of misc record is loaded, as listed in the comment above the
        ' method. Rows are ordered by MC.MiscName.
        dtMisc = objMisc.GetMisc(OrgId, , , , strParentId, flag, "MC.MiscName", True)
        With cboMisc
            .DataSource = dtMisc
            .DataTextField = "MiscName"
            .DataValueField = "MiscID"
            .DataBind()
            .Items.Insert(0, "Select")
            ' In this list the placeholder value is 0, where the location lists use -1.
            .Items(0).Value = 0
            .SelectedIndex = 0
        End With
        objMisc.Dispose()

    End Sub

    Public Sub fillScale(ByVal cboScale As DropDownList, ByVal OrgId As String)

        Dim dtScale As DataTable
        Dim objScale As New VRecordScale
        dtScale = objScale.GetScale(OrgId, , , , , , , , "ScaleID", True)
        ' The added column displays each scale as its stages joined by hyphens. For example,
        ' StartBasic 100, Increment1 5, Basic1 120 and so on up to EndBasic 200 gives
        ' '100-5-120-...-200'.
        Dim dcDesignation As New DataColumn
        With dcDesignation
            .ColumnName = "ScaleName"
            .DataType = Type.GetType("System.String")
            .Expression = "StartBasic+'-'+Increment1+'-'+Basic1+'-'+Increment2+'-'+Basic2+'-'+Increment3+'-'+Basic3+'-'+Increment4+'-'+Basic4+'-'+EndBasic"
        End With
        ' The computed column must be added before binding, because DataTextField refers to
        ' ScaleName.
        dtScale.Columns.Add(dcDesignation)

        With cboScale
            .DataSource = dtScale
            .DataTextField = "ScaleName"
            .DataValueField = "ScaleID"
            .DataBind()
            ' The placeholder gets no value of its own, so both its value and its text are
            ' 'Select'.
            .Items.Insert(0, "Select")
            .SelectedIndex = 0
            ' AutoPostBack is set, so choosing a scale posts the page back right away.
            .AutoPostBack = True
        End With
        objScale.Dispose()

    End Sub

    Public Sub fillScale(ByVal txtScale As DataDynamics.ActiveReports.TextBox, ByVal scaleId As Integer, ByVal OrgId As String)

        Dim dtScale As DataTable
        Dim objScale As New VRecordScale
        ' Only the given scaleId is fetched. The method expects at least one matching row, because
        ' it reads Rows(0) below.
        dtScale = objScale.GetScale(OrgId, scaleId, , , , , , , "ScaleID", True)
        Dim dcDesignation As New DataColumn
        With dcDesignation
            .ColumnName = "ScaleName"
            .DataType = Type.GetType("System.String")
            .Expression = "StartBasic+'-'+Increment1+'-'+Basic1+'-'+Increment2+'-'+Basic2+'-'+Increment3+'-'+Basic3+'-'+Increment4+'-'+Basic4+'-'+EndBasic"
        End With
        dtScale.Columns.Add(dcDesignation)

        ' The report text box gets the same hyphen-joined text that the dropdown overload shows,
        ' taken from the first returned row.
        txtScale.Text = dtScale.Rows(0)("ScaleName")
        objScale.Dispose()

    End Sub

    Public Sub fillReligion(ByVal cboReligion As DropDownList, ByVal OrgId As String, Optional ByVal Flag As String = "", Optional ByVal parentId As String = "")

        Dim dtReligion As DataTable
        Dim objReligion As New VRecordReligion
        ' The fixed list "1,2" is passed along with Flag and parentId, and rows are ordered by
        ' ReligionName. The placeholder again has no value of its own.
        dtReligion = objReligion.GetReligion(OrgId, , , , parentId, Flag, "1,2", "ReligionName", True)
        With cboReligion
            .DataSource = dtReligion
            .DataTextField = "ReligionName"
            .DataValueField = "ReligionID"
            .DataBind()
            .Items.Insert(0, "Select")
            .SelectedIndex = 0
        End With
        objReligion.Dispose()

    End Sub
    Public Sub fillGPF(ByVal cboGPF As DropDownList, ByVal OrgId As String)

        Dim dtGPF As DataTable
        Dim j As Integer
        Dim objGPF As New VRecordGPFSeries
        dtGPF = objGPF.GetGPFSeries(OrgId, , , , , "GS.GPFSeriesName", True)
        ' Items are added one at a time instead of data-bound so that each text can carry a
        ' marker. No 'Select' entry is added, and new items go after any items already in the
        ' list.
        For j = 0 To dtGPF.Rows.Count - 1

            Dim ddlText As String
            With cboGPF
                ddlText = ""
                ' A row with status 3 is marked as deleted and any other status as existing. A
                ' name 'A' gives 'A  (Deleted)', with two spaces, or 'A (Existing)'.
                If dtGPF.Rows(j)("status") = 3 Then
                    ddlText = dtGPF.Rows(j)("GPFSeriesName") & " " & " (Deleted)"
                Else
                    ddlText = dtGPF.Rows(j)("GPFSeriesName") & " " & "(Existing)"
                End If
                .Items.Add(ddlText)
                ' Count - 1 is the item that was just added, so each id is stored on its own text.
                .Items(cboGPF.Items.Count - 1).Value = dtGPF.Rows(j)("GPFSeriesId")
            End With
        Next
        objGPF.Dispose()

    End Sub


    'Fill consoles
    Public Sub fillConsole(ByVal cboRole As DropDownList, ByVal OrgId As String)

        Dim dtRoles As DataTable
        Dim objRoles As New CoServer.Role

        ' Roles for the organisation are ordered by RoleName, and the placeholder value is 0.
        dtRoles = objRoles.GetRoles(OrgId, , , "RoleName", True)
        With cboRole
            .DataSource = dtRoles
            .DataTextField = "RoleName"
            .DataValueField = "RoleID"
            .DataBind()
            .Items.Insert(0, "Select")
            .Items(0).Value = 0
            .SelectedIndex = 0
        End With
        objRoles.Dispose()

    End Sub

    'Fill Employee consoles
    Public Function fillempConsole(ByVal cboConsole As DropDownList, ByVal empID As Integer) As DataTable

        Dim dtempRoles As DataTable
        Dim objempRoles As New Expert
        ' Roles are looked up by employee id, not by organisation. The bound table is also
        ' returned, so the caller can reuse it without running the query again.
        dtempRoles = objempRoles.GetExpertRoles(empID)
        ' No placeholder is added, so the employee's first role starts out selected.
        With cboConsole
            .DataSource = dtempRoles
            .DataTextField = "RoleName"
            .DataValueField = "RoleID"
            .DataBind()

        End With

        Return dtempRoles
    End Function

    'Fill leaves
    Public Sub fillLeavetype(ByVal cboLeavetype As DropDownList, ByVal OrgId As String)

        Dim dtLeave As DataTable
        Dim objLeave As New VRecordLeave

        ' Leave types are ordered by LeaveName. The placeholder value is 0.
        dtLeave = objLeave.GetLeave(OrgId, , , , , , , , , "LeaveName", True)
        With cboLeavetype
            .DataSource = dtLeave
            .DataTextField = "LeaveName"
            .DataValueField = "LeaveID"
            .DataBind()
            .Items.Insert(0, "Select")
            .Items(0).Value = 0
            .SelectedIndex = 0
        End With
        objLeave.Dispose()

    End Sub

    'fill Nominee
    Public Sub fillNominee(ByVal cboNominee As DropDownList, ByVal nomineetype As String, ByVal persionID As String, ByVal OrgId As String)
        Dim dtNominee As DataTable
        Dim objNominee As New Person_FamilyDetails

        ' Family members of the given person are filtered by nomineetype and ordered by
        ' FD.PersonId. Each item shows MemberName and holds PersonFamilyId as its value.
        dtNominee = objNominee.GetPersonFamilyDetails(OrgId, , persionID, nomineetype, "FD.PersonId", True)
        With cboNominee
            .DataSource = dtNominee
            .DataTextField = "MemberName"
            .DataValueField = "PersonFamilyId"
            .DataBind()
            .Items.Insert(0, "Select")
            .Items(0).Value = 0
            .SelectedIndex = 0
        End With
        objNominee.Dispose()
    End Sub


    'Fill DepartmentalExam
    Public Sub fillDepartmentExam(ByVal cboDepartmentExam As DropDownList, ByVal OrgId As String)
        Dim dtDepartmentExam As DataTable
        Dim objDepartmentExam As New VRecordDepartmentExam

        ' Exams are ordered by DeptExamName, and a 'Select' entry with value 0 is put in front of
        ' them.
        dtDepartmentExam = objDepartmentExam.GetDepartmentExam(OrgId, , , , , , , "DeptExamName", True)
        With cboDepartmentExam
            .DataSource = dtDepartmentExam
            .DataTextField = "DeptExamName"
            .DataValueField = "DeptExamID"
            .DataBind()
            .Items.Insert(0, "Select")
            .Items(0).Value = 0
            .SelectedIndex = 0
        End With
    End Sub
    Public Sub fillSubject(ByVal cboSubject As DropDownList, ByVal OrgId As String)

        Dim dtSubject As DataTable
        Dim objSubject As New VRecordMisc

        ' This makes the same call as fillMisc with flag 5, except that no parent id is passed,
        ' where fillMisc would send "0".
        dtSubject = objSubject.GetMisc(OrgId, , , , , 5, "MC.MiscName", True)
        With cboSubject
            .DataSource = dtSubject
            .DataTextField = "MiscName"
            .DataValueField = "MiscID"
            .DataBind()
            .Items.Insert(0, "Select")
            .Items(0).Value = 0
            .SelectedIndex = 0
        End With

    End Sub

    Public Sub fillLAQCat(ByVal cboLaq As DropDownList, ByVal OrgId As String)

        Dim dtObjCat As DataTable
        Dim objObjcat As New ObjectCategory
        ' The four trailing numbers choose the category set. FillOfficeCategory and
        ' FillLocationCategory both pass 6, 9, 8 and differ only in the last value. This list is
        ' ordered by CategoryName, while those two are ordered by category level.
        dtObjCat = objObjcat.GetObjectCategory(OrgId, "", , , , "ObjCat.CategoryName", True, 6, 1, 1, 5)
        With cboLaq
            .DataSource = dtObjCat
            .DataTextField = "CategoryName"
            .DataValueField = "CategoryID"
            .DataBind()
            .Items.Insert(0, "Select")
            .Items(0).Value = 0
            .SelectedIndex = 0
        End With

    End Sub

    Public Sub FillOfficeCategory(ByVal cbocode As DropDownList, ByVal OrgId As String, Optional ByVal ShotNm As String = "")

        Dim dtObjCat As DataTable
        Dim objObjcat As New ObjectCategory
        ' The last argument is 1 here and 2 in FillLocationCategory. Rows are ordered by
        ' objcat.CategoryLevel.
        dtObjCat = objObjcat.GetObjectCategory(OrgId, "", , , , "objcat.CategoryLevel", True, 6, 9, 8, 1)
        With cbocode
            .DataSource = dtObjCat
            .DataTextField = "CategoryName"
            .DataValueField = "CategoryID"
            .DataBind()
            .Items.Insert(0, "Select")
            .Items(0).Value = 0
            .SelectedIndex = 0
        End With

    End Sub

    Public Sub FillLocationCategory(ByVal cbocode As DropDownList, ByVal OrgId As String)

        Dim dtObjCat As DataTable
        Dim objObjCat As New ObjectCategory
        dtObjCat = objObjCat.GetObjectCategory(OrgId, "", , , , "objcat.categorylevel", True, 6, 9, 8, 2)
        ' Unlike FillOfficeCategory, no 'Select' entry is added, so the first category starts out
        ' selected.
        With cbocode
            .DataSource = dtObjCat
            .DataTextField = "CategoryName"
            .DataValueField = "CategoryID"
            .DataBind()
        End With

    End Sub

    'Fill Basic textbox
    Public Sub fillBasic(ByVal txtBasic As DataDynamics.ActiveReports.TextBox, ByVal strScale As String)
        ' Returns the text before the first hyphen, which for a string built by fillScale is
        ' StartBasic: '100-5-120' gives '100'. Text without a hyphen is used whole.
        Dim strBasic() As String = Split(strScale, "-")
        txtBasic.Text = strBasic(0)
    End Sub


    'Fill Budget controls
    Public Sub Fillbudget(ByVal cboBudget As DropDownList, ByVal OrgId As String, ByVal Flag As VRBudgetBudgetType.enBudgetType, Optional ByVal parentId As String = "", Optional ByVal parentType As VRBudgetBudgetType.enBudgetType = 0)
        Dim dtbudget As DataTable
        Dim objBdgt As New VRBudgetBudgetType
        Dim dcBudgetType As DataColumn = New DataColumn
        ' If the caller gives no parentType (0), the parent level defaults to one below Flag. For
        ' example, a Flag with value 3 is queried with parent type 2.
        If parentType = 0 Then
            parentType = Flag - 1
        End If

        ' Rows are ordered by BudgetHeadNumber, so the codes appear in number order in the list.
        dtbudget = objBdgt.GetBudgetType(OrgId, , , , parentId, parentType, Flag, "BudgetHeadNumber", True)

        With dcBudgetType
            .ColumnName = "FullName"
            .DataType = Type.GetType("System.String")
            ' FullName joins the head number and name, so number 2215 and name 'Water Supply' show
            ' as '2215-Water Supply'.
            .Expression = "BudgetHeadNumber+'-'+BudgetHeadName"
        End With

        dtbudget.Columns.Add(dcBudgetType)

        With cboBudget
            ' The default view is bound. No filter or sort is set on it here, so it shows the same
            ' rows in the same order as the table.
            .DataSource = dtbudget.DefaultView
            .DataTextField = "FullName"
            .DataValueField = "BudgetHeadID"
            .DataBind()
        End With
        ' The column and references are released after DataBind. By then the dropdown has already
        ' built its items from the rows.
        dcBudgetType.Dispose()
        dcBudgetType = Nothing
        dtbudget = Nothing
        objBdgt.Dispose()
        objBdgt = Nothing

    End Sub

    'Fill Budget data grid
    Public Sub Fillbudget(ByVal dgBudget As DataGrid, ByVal OrgId As String, ByVal Flag As VRBudgetBudgetType.enBudgetType, Optional ByVal parentId As String = "", Optional ByVal parentType As VRBudgetBudgetType.enBudgetType = 0)
        Dim dtbudget As DataTable
        Dim objBdgt As New VRBudgetBudgetType
        Dim dcBudgetType As DataColumn = New DataColumn
        ' This uses the same rule as the dropdown overload: a missing parentType becomes Flag - 1.
        If parentType = 0 Then
            parentType = Flag - 1
        End If

        dtbudget = objBdgt.GetBudgetType(OrgId, , , , parentId, parentType, Flag, "BudgetHeadNumber", True)

        With dcBudgetType
            .ColumnName = "FullName"
            .DataType = Type.GetType("System.String")
            .Expression = "BudgetHeadNumber+'-'+BudgetHeadName"
        End With

        dtbudget.Columns.Add(dcBudgetType)

        dgBudget.DataSource = dtbudget
        ' VirtualItemCount is set to 9. ASP.NET uses it for page counts only when the grid has
        ' custom paging on.
        dgBudget.VirtualItemCount = 9
        dgBudget.DataBind()
        dcBudgetType.Dispose()
        dcBudgetType = Nothing
        dtbudget = Nothing
        objBdgt.Dispose()
        objBdgt = Nothing

    End Sub

    Public Sub fillPayCommision(ByVal cboCommision As DropDownList, ByVal OrgId As String)

        Dim dtstr As DataTable
        Dim i As Integer

        Dim objPayCom As New VRecordPayCommission
        ' Commissions are ordered by EffectiveDate and added item by item with the same deleted or
        ' existing marking as fillGPF. No 'Select' entry is added.
        dtstr = objPayCom.GetPayCommssion(OrgId, , , , , , "EffectiveDate", True)
        For i = 0 To dtstr.Rows.Count - 1

            Dim ddlText As String
            With cboCommision
                ddlText = ""
                If dtstr.Rows(i)("status") = 3 Then
                    ddlText = dtstr.Rows(i)("PayCommissionName") & " " & " (Deleted)"
                Else
                    ddlText = dtstr.Rows(i)("PayCommissionName") & " " & "(Existing)"
                End If
                .Items.Add(ddlText)
                ' The id goes on the item that was just appended, at Count - 1.
                .Items(cboCommision.Items.Count - 1).Value = dtstr.Rows(i)("PayCommissionID")
            End With
        Next

    End Sub

    Public Sub fillCadre(ByVal cboCadre As DropDownList, ByVal OrgId As String)

        Dim dtCadre As DataTable
        Dim objCadre As New VRecordCadre

        ' The fixed list "1,2" is passed as a filter. The placeholder value is -1, as in the
        ' location lists.
        dtCadre = objCadre.GetCadre(OrgId, "", , , "1,2", "CadreName", True)
        With cboCadre
            .DataSource = dtCadre
            .DataTextField = "CadreName"
            .DataValueField = "CadreID"
            .DataBind()
            .Items.Insert(0, "Select")
            .Items(0).Value = -1
            .SelectedIndex = 0
        End With

    End Sub

    Public Sub fillCityCode(ByVal cboCityCode As DropDownList, ByVal OrgId As String)

        Dim dtCityCode As DataTable
        Dim objCityCode As New VRecordLocation

        ' "8" and "2" go in the locationType and groupType positions used by fillLocationList. The
        ' list then shows LocationShortName instead of full names.
        dtCityCode = objCityCode.GetLocations(OrgId, "", "8", "2")

        With cboCityCode
            .DataSource = dtCityCode
            .DataTextField = "LocationShortName"
            .DataValueField = "LocationID"
            .DataBind()
            .Items.Insert(0, "Select")
            .Items(0).Value = -1
            .SelectedIndex = 0
        End With

        objCityCode.Dispose()

    End Sub

    Public Sub fillQualification(ByVal cboQualification As DropDownList, ByVal OrgId As String)

        Dim dtQualification As DataTable
        Dim objQualification As New VRecordQualification

        ' Rows are ordered and shown by QualificationType, and the placeholder value is -1.
        dtQualification = objQualification.GetQualification(OrgId, , , , , "QualificationType", True)

        With cboQualification
            .DataSource = dtQualification
            .DataTextField = "QualificationType"
            .DataValueField = "QualificationID"
            .DataBind()
            .Items.Insert(0, "Select")
            .Items(0).Value = -1
            .SelectedIndex = 0
        End With

        objQualification.Dispose()

    End Sub

    Public Sub fillEmployee(ByVal cboEmp As DropDownList, ByVal OrgId As String, Optional ByVal OfficeId As String = "")

        Dim dtExperts As DataTable
        Dim objExperts As New Expert
        ' People of types "5,2" are fetched, ordered by P.Name and limited to OfficeId when one is
        ' given.
        dtExperts = objExperts.GetExperts(OrgId, , "5,2", , , , , , , OfficeId, "P.Name", True, , -1, , , , , , , , , False)
        cboEmp.Items.Insert(0, "Select")
        cboEmp.Items(0).Value = "-1"
        cboEmp.SelectedIndex = 0

        Dim strArchname As String
        Dim i As Integer

        For i = 0 To dtExperts.Rows.Count - 1
            If dtExperts.Rows.Count > 0 Then
                strArchname = ""
                ' The display name is read from column index 5, not by name, so GetExperts must
                ' keep that column order. Each '$' becomes a space, so 'A$B' shows as 'A B'.
                strArchname = dtExperts.Rows(i)(5)
                strArchname = Replace(strArchname, "$", " ")
                ' Row i is inserted at i + 1 so that it follows the placeholder at index 0, and
                ' the value is then set on that same index.
                cboEmp.Items.Insert(i + 1, strArchname)
                cboEmp.Items(i + 1).Value = dtExperts.Rows(i)("PersonID")
            End If
        Next

        objExperts.Dispose()

    End Sub

    Public Sub fillArchitect(ByVal cboEmp As DropDownList, ByVal OrgId As String, Optional ByVal OfficeId As String = "")

        Dim dtExperts As DataTable
        Dim objExperts As New Expert
        dtExperts = New DataTable

        ' The type list is "5," followed by the Architect enum's number, because GetHashCode on an
        ' enum returns its underlying value. If Architect were 7, the list would be "5,7".
        Dim IDs As String = "5," & HRMS.Person.PersonType.Architect.GetHashCode()
        dtExperts = objExperts.GetExpertsServiceDetails(OrgId, , IDs, , , , , , , OfficeId, "P.Name", True, , -1)
        cboEmp.Items.Insert(0, "Select")
        cboEmp.Items(0).Value = "-1"
        cboEmp.SelectedIndex = 0

        Dim strArchname As String
        Dim i As Integer

        For i = 0 To dtExperts.Rows.Count - 1
            If dtExperts.Rows.Count > 0 Then
                strArchname = ""
                strArchname = dtExperts.Rows(i)(5)
                strArchname = Replace(strArchname, "$", " ")
                ' A person whose RelievingDate is before today is still listed, but with the
                ' prefix 'INVALID - '. Every row must have a RelievingDate value for this
                ' comparison.
                If dtExperts.Rows(i)("RelievingDate") < Today.Date Then
                    strArchname = "INVALID - " & strArchname
                    cboEmp.Items.Insert(i + 1, strArchname)
                Else
                    cboEmp.Items.Insert(i + 1, strArchname)
                End If
                cboEmp.Items(i + 1).Value = dtExperts.Rows(i)("PersonID")
            End If
        Next

        objExperts.Dispose()

    End Sub

    Public Sub fillArchitect(ByVal cboEmp As Telerik.WebControls.RadComboBox, ByVal OrgId As String, Optional ByVal OfficeId As String = "", Optional ByVal chkValidity As Boolean = True)

        Dim dtExperts As DataTable
        Dim objExperts As New Expert
        dtExperts = New DataTable

        Dim IDs As String = "5," & HRMS.Person.PersonType.Architect.GetHashCode()
        ' This uses the same query as the DropDownList overload, but the items are built as
        ' RadComboBoxItem objects.
        dtExperts = objExperts.GetExpertsServiceDetails(OrgId, , IDs, , , , , , , OfficeId, "P.Name", True, , -1)
        cboEmp.Items.Insert(0, New Telerik.WebControls.RadComboBoxItem("Select"))
        cboEmp.Items(0).Value = "-1"
        cboEmp.SelectedIndex = 0

        Dim strArchname As String
        Dim i As Integer

        For i = 0 To dtExperts.Rows.Count - 1
            If dtExperts.Rows.Count > 0 Then
                strArchname = ""
                strArchname = dtExperts.Rows(i)(5)
                strArchname = Replace(strArchname, "$", " ")
                If dtExperts.Rows(i)("RelievingDate") < Today.Date Then
                    cboEmp.Items.Insert(i + 1, New Telerik.WebControls.RadComboBoxItem(strArchname))
                    ' Here the text is not changed for an expired person. The item is shown in red
                    ' only when chkValidity is True, so with False, expired and current people
                    ' look the same.
                    If chkValidity Then cboEmp.Items(i + 1).ForeColor = System.Drawing.Color.Red
                Else
                    cboEmp.Items.Insert(i + 1, New Telerik.WebControls.RadComboBoxItem(strArchname))
                End If
                ' Each item's value is set after it is inserted at i + 1, just behind the
                ' placeholder.
                cboEmp.Items(i + 1).Value = dtExperts.Rows(i)("PersonID")
            End If
        Next

        objExperts.Dispose()

    End Sub

    Public Sub fillStructuralEngineer(ByVal cboEmp As DropDownList, ByVal OrgId As String, Optional ByVal OfficeId As String = "")

        Dim dtExperts As DataTable
        Dim objExperts As New Expert
        dtExperts = New DataTable

        ' The type list is "5," followed by the StructuralEngineer enum's underlying number, built
        ' the same way as in fillArchitect.
        Dim IDs As String = "5," & HRMS.Person.PersonType.StructuralEngineer.GetHashCode()
        dtExperts = objExperts.GetExpertsServiceDetails(OrgId, , IDs, , , , , , , OfficeId, "P.Name", True, , -1)
        cboEmp.Items.Insert(0, "Select")
        cboEmp.Items(0).Value = "-1"
        cboEmp.SelectedIndex = 0

        Dim strArchname As String
        Dim i As Integer

        For i = 0 To dtExperts.Rows.Count - 1
            If dtExperts.Rows.Count > 0 Then
                strArchname = ""
                strArchname = dtExperts.Rows(i)(5)
                strArchname = Replace(strArchname, "$", " ")
                ' As in fillArchitect, a person whose relieving date is before today is still
                ' listed but gets the prefix 'INVALID - '.
                If dtExperts.Rows(i)("RelievingDate") < Today.Date Then
                    strArchname = "INVALID - " & strArchname
                    cboEmp.Items.Insert(i + 1, strArchname)
                Else
                    cboEmp.Items.Insert(i + 1, strArchname)
                End If
                cboEmp.Items(i + 1).Value = dtExperts.Rows(i)("PersonID")
            End If
        Next

        objExperts.Dispose()

    End Sub

#End Region

End Class
