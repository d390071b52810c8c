' Fills web list controls with people, courts and constituencies, and adds small string, date and
' upload-path helpers. Most fill methods build a filter "5," plus a type code and pass it, with
' the organisation and office, to GetExpertsServiceDetails sorted by P.Name. They then put a
' "Select" item with value -1 at index 0 and one item per row after it. Each item's text is column
' 5 with every "$" turned into a space, and its value is PersonID. Rows whose RelievingDate is
' before today are marked: RadComboBox items can be coloured red, and DropDownList items get
' "INVALID" in their text. fillSupervisor and fillConsultant pass their tables to the shared
' fillSupervisorDetails for that DropDownList rendering.
Imports CoServer
Imports System.IO
Imports System.Data.Odbc
Imports System.Web.Mail
Imports System.Data.Sql
Imports System.Xml.XPath
Imports System.Web
Imports System.Web.Services.Protocols
Imports System.Security.Cryptography
Imports System.Web.HttpContext
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports ralnetecControls
Imports System.Data.SqlClient
Imports System.Web.UI.Page
Imports System.Web.HttpServerUtility

Partial Public Class fnCommon
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Lists structural engineers in a RadComboBox. If the enum's value is n, the filter is "5,n".
    ''' Nothing is cleared first, and the positions i + 1 assume the list starts empty, so row 0
    ''' sits right after "Select".
    ''' </summary>
    Public Sub fillStructuralEngineer(ByVal cboEmp As Telerik.WebControls.RadComboBox, ByVal OrgId As String, Optional ByVal OfficeId As String = "", Optional ByVal chkValidity As Boolean = True)
        Dim objExpert As New HRMS.Expert
        Dim dtTable As New DataTable
        Dim sPersonType As String = "5," & CInt(HRMS.Person.PersonType.StructuralEngineer)
        dtTable = objExpert.GetExpertsServiceDetails(CLng(OrgId), "", sPersonType, "", "", "", "", "", "", OfficeId, "P.Name", True, "", -1, "", "", "", "", "", "", "")
        cboEmp.Items.Insert(0, New Telerik.WebControls.RadComboBoxItem("Select"))
        cboEmp.Items(0).Value = "-1"
        cboEmp.SelectedIndex = 0
        Dim i As Integer
        For i = 0 To dtTable.Rows.Count - 1
            If dtTable.Rows.Count > 0 Then
                Dim str As String = ""
                str = dtTable.Rows(i).Item(5)
                str = Replace(str, "$", " ")
                ' The comparison is strict. A relieving date of yesterday counts as expired, while
                ' one equal to today's date still counts as current.
                If dtTable.Rows(i)("RelievingDate") < Today.Date Then
                    cboEmp.Items.Insert(i + 1, New Telerik.WebControls.RadComboBoxItem(str))
                    ' Both branches insert the same text, so an expired person stays selectable;
                    ' only the colour differs, and only when chkValidity is True.
                    If chkValidity = True Then cboEmp.Items(i + 1).ForeColor = Drawing.Color.Red
                Else
                    cboEmp.Items.Insert(i + 1, New Telerik.WebControls.RadComboBoxItem(str))
                End If
                ' The value is set after the insert because the RadComboBoxItem is built from its
                ' text alone, so row i's PersonID lands on item i + 1.
                cboEmp.Items(i + 1).Value = dtTable.Rows(i)("PersonID")
            End If
        Next
        objExpert.Dispose()
    End Sub

    ''' <summary>
    ''' This DropDownList overload has no chkValidity switch. Expired rows are always prefixed, and
    ''' no colour is used.
    ''' </summary>
    Public Sub fillLicenseEngineer(ByVal cboEmp As DropDownList, ByVal OrgId As String, Optional ByVal OfficeId As String = "")
        Dim objExpert As New HRMS.Expert
        Dim dtTable As New DataTable
        Dim sPersonType As String = "5," & CInt(HRMS.Person.PersonType.LicenseEngineer)
        dtTable = objExpert.GetExpertsServiceDetails(CLng(OrgId), "", sPersonType, "", "", "", "", "", "", OfficeId, "P.Name", True, "", -1, "", "", "", "", "", "", "")
        cboEmp.Items.Insert(0, "Select")
        cboEmp.Items(0).Value = "-1"
        cboEmp.SelectedIndex = 0
        Dim i As Integer
        For i = 0 To dtTable.Rows.Count - 1
            If dtTable.Rows.Count > 0 Then
                Dim str As String = ""
                str = dtTable.Rows(i).Item(5)
                str = Replace(str, "$", " ")
                If dtTable.Rows(i)("RelievingDate") < Today.Date Then
                    ' For a stored name "A$B" that has expired, the item text becomes "INVALID - A
                    ' B".
                    str = "INVALID" & " - " & str
                    cboEmp.Items.Insert(i + 1, str)
                Else
                    cboEmp.Items.Insert(i + 1, str)
                End If
                cboEmp.Items(i + 1).Value = dtTable.Rows(i)("PersonID")
            End If
        Next
        objExpert.Dispose()
    End Sub
    ''' <summary>
    ''' This RadComboBox overload of fillLicenseEngineer is picked by the control type passed in. It
    ''' renders exactly like fillStructuralEngineer, with the license-engineer type code in the
    ''' filter.
    ''' </summary>
    Public Sub fillLicenseEngineer(ByVal cboEmp As Telerik.WebControls.RadComboBox, ByVal OrgId As String, Optional ByVal OfficeId As String = "", Optional ByVal chkValidity As Boolean = True)
        Dim objExpert As New HRMS.Expert
        Dim dtTable As New DataTable
        Dim sPersonType As String = "5," & CInt(HRMS.Person.PersonType.LicenseEngineer)
        dtTable = objExpert.GetExpertsServiceDetails(CLng(OrgId), "", sPersonType, "", "", "", "", "", "", OfficeId, "P.Name", True, "", -1, "", "", "", "", "", "", "")
        cboEmp.Items.Insert(0, New Telerik.WebControls.RadComboBoxItem("Select"))
        cboEmp.Items(0).Value = "-1"
        cboEmp.SelectedIndex = 0
        Dim i As Integer
        For i = 0 To dtTable.Rows.Count - 1
            If dtTable.Rows.Count > 0 Then
                Dim str As String = ""
                str = dtTable.Rows(i).Item(5)
                str = Replace(str, "$", " ")
                If dtTable.Rows(i)("RelievingDate") < Today.Date Then
                    cboEmp.Items.Insert(i + 1, New Telerik.WebControls.RadComboBoxItem(str))
                    If chkValidity = True Then cboEmp.Items(i + 1).ForeColor = Drawing.Color.Red
                Else
                    cboEmp.Items.Insert(i + 1, New Telerik.WebControls.RadComboBoxItem(str))
                End If
                cboEmp.Items(i + 1).Value = dtTable.Rows(i)("PersonID")
            End If
        Next
        objExpert.Dispose()
    End Sub

    ''' <summary>
    ''' The filter always uses the SupervisorType1 person type. Rendering matches the other
    ''' RadComboBox fillers: red text for expired rows when chkValidity is True.
    ''' </summary>
    Public Sub fillSupervisorRENBEVO(ByVal cboEmp As Telerik.WebControls.RadComboBox, ByVal OrgId As String, Optional ByVal OfficeId As String = "", Optional ByVal chkValidity As Boolean = True, Optional ByVal eNumConsultant As RALNETEC.BPAMS.clsEnums.enConsultantType = RALNETEC.BPAMS.clsEnums.enConsultantType.none)
        Dim objExpert As New HRMS.Expert
        Dim dtTable As New DataTable
        Dim sPersonType As String = "5," & CInt(HRMS.Person.PersonType.SupervisorType1)
        dtTable = objExpert.GetExpertsServiceDetails(CLng(OrgId), "", sPersonType, "", "", "", "", "", "", OfficeId, "P.Name", True, "", -1, "", "", "", "", "", "", "")
        cboEmp.Items.Insert(0, New Telerik.WebControls.RadComboBoxItem("Select"))
        cboEmp.Items(0).Value = "-1"
        cboEmp.SelectedIndex = 0
        Dim i As Integer
        For i = 0 To dtTable.Rows.Count - 1
            If dtTable.Rows.Count > 0 Then
                Dim str As String = ""
                str = dtTable.Rows(i).Item(5)
                str = Replace(str, "$", " ")
                If dtTable.Rows(i)("RelievingDate") < Today.Date Then
                    cboEmp.Items.Insert(i + 1, New Telerik.WebControls.RadComboBoxItem(str))
                    If chkValidity = True Then cboEmp.Items(i + 1).ForeColor = Drawing.Color.Red
                Else
                    cboEmp.Items.Insert(i + 1, New Telerik.WebControls.RadComboBoxItem(str))
                End If
                cboEmp.Items(i + 1).Value = dtTable.Rows(i)("PersonID")
            End If
        Next
        objExpert.Dispose()
    End Sub


    ''' <summary>
    ''' The filter comes from the consultant enum's integer value instead of a person type. An enum
    ''' value of n gives "5,n", and the rows are rendered as in the other RadComboBox fillers.
    ''' </summary>
    Public Sub fillConsultantByEnum(ByVal eNumConsultant As RALNETEC.BPAMS.clsEnums.enConsultantType, ByVal cboEmp As Telerik.WebControls.RadComboBox, ByVal OrgId As String, Optional ByVal OfficeId As String = "", Optional ByVal chkValidity As Boolean = True)
        Dim objExpert As New HRMS.Expert
        Dim dtTable As New DataTable
        Dim sClassSubClassId As String = "5," & CInt(eNumConsultant)
        dtTable = objExpert.GetExpertsServiceDetails(CLng(OrgId), "", sClassSubClassId, "", "", "", "", "", "", OfficeId, "P.Name", True, "", -1, "", "", "", "", "", "", "")
        cboEmp.Items.Insert(0, New Telerik.WebControls.RadComboBoxItem("Select"))
        cboEmp.Items(0).Value = "-1"
        cboEmp.SelectedIndex = 0
        Dim i As Integer
        For i = 0 To dtTable.Rows.Count - 1
            If dtTable.Rows.Count > 0 Then
                Dim str As String = ""
                str = dtTable.Rows(i).Item(5)
                str = Replace(str, "$", " ")
                If dtTable.Rows(i)("RelievingDate") < Today.Date Then
                    cboEmp.Items.Insert(i + 1, New Telerik.WebControls.RadComboBoxItem(str))
                    If chkValidity = True Then cboEmp.Items(i + 1).ForeColor = Drawing.Color.Red
                Else
                    cboEmp.Items.Insert(i + 1, New Telerik.WebControls.RadComboBoxItem(str))
                End If
                cboEmp.Items(i + 1).Value = dtTable.Rows(i)("PersonID")
            End If
        Next
        objExpert.Dispose()
    End Sub
    ''' <summary>
    ''' This is the DropDownList form of fillConsultantByEnum. Expired rows get the suffix " -
    ''' INVALID" only when chkValidity is True, unlike fillLicenseEngineer, which puts "INVALID - "
    ''' before the name.
    ''' </summary>
    Public Sub fillConsultantByEnum1(ByVal eNumConsultant As RALNETEC.BPAMS.clsEnums.enConsultantType, ByVal cboEmp As DropDownList, ByVal OrgId As String, Optional ByVal OfficeId As String = "", Optional ByVal chkValidity As Boolean = True)
        Dim objExpert As New HRMS.Expert
        Dim dtTable As New DataTable
        Dim sClassSubClassId As String = "5," & CInt(eNumConsultant)
        dtTable = objExpert.GetExpertsServiceDetails(CLng(OrgId), "", sClassSubClassId, "", "", "", "", "", "", OfficeId, "P.Name", True, "", -1, "", "", "", "", "", "", "")
        cboEmp.Items.Insert(0, "Select")
        cboEmp.Items(0).Value = "-1"
        cboEmp.SelectedIndex = 0
        Dim i As Integer
        For i = 0 To dtTable.Rows.Count - 1
            If dtTable.Rows.Count > 0 Then
                Dim str As String = ""
                str = dtTable.Rows(i).Item(5)
                str = Replace(str, "$", " ")
                If dtTable.Rows(i)("RelievingDate") < Today.Date Then
                    If chkValidity = True Then
                        ' For "A B" past its relieving date this gives "A B - INVALID"; with
                        ' chkValidity False, the same person shows as "A B".
                        cboEmp.Items.Insert(i + 1, str & " - INVALID")
                    Else
                        cboEmp.Items.Insert(i + 1, str)
                    End If
                Else
                    cboEmp.Items.Insert(i + 1, str)
                End If
                cboEmp.Items(i + 1).Value = dtTable.Rows(i)("PersonID")
            End If
        Next
        objExpert.Dispose()
    End Sub
    ''' <summary>
    ''' Supervisor1_2 is a string compared with the number 1, so VB converts it to a number first.
    ''' "1" selects SupervisorType1, and any other numeric text selects SupervisorType2. Text that
    ''' is not numeric fails that conversion.
    ''' </summary>
    Public Sub fillSupervisor(ByVal cboEmp As System.Web.UI.WebControls.DropDownList, ByVal OrgId As String, ByVal Supervisor1_2 As String, Optional ByVal OfficeId As String = "", Optional ByVal hideInvalid As Boolean = False)
        Dim objExpert As New HRMS.Expert
        Dim dtTable As New DataTable
        Dim sPersonType As String
        If Supervisor1_2 = 1 Then
            sPersonType = "5," & CInt(HRMS.Person.PersonType.SupervisorType1)
            dtTable = objExpert.GetExpertsServiceDetails(CLng(OrgId), "", sPersonType, "", "", "", "", "", "", OfficeId, "P.Name", True, "", -1, "", "", "", "", "", "", "")
        Else
            sPersonType = "5," & CInt(HRMS.Person.PersonType.SupervisorType2)
            dtTable = objExpert.GetExpertsServiceDetails(CLng(OrgId), "", sPersonType, "", "", "", "", "", "", OfficeId, "P.Name", True, "", -1, "", "", "", "", "", "", "")
        End If
        ' The table goes to fillSupervisorDetails, which adds the "Select" item and applies
        ' hideInvalid.
        fillSupervisorDetails(cboEmp, dtTable, hideInvalid)
        objExpert.Dispose()
    End Sub
    ''' <summary>
    ''' The caller supplies the whole filter string, for example "5," followed by a code. Rendering
    ''' is left to fillSupervisorDetails.
    ''' </summary>
    Public Sub fillConsultant(ByVal cboEmp As System.Web.UI.WebControls.DropDownList, ByVal OrgId As String, ByVal sClassSubClassId As String, Optional ByVal OfficeId As String = "", Optional ByVal hideInvalid As Boolean = False)
        Dim objExpert As New HRMS.Expert
        Dim dtTable As New DataTable
        dtTable = objExpert.GetExpertsServiceDetails(CLng(OrgId), "", sClassSubClassId, "", "", "", "", "", "", OfficeId, "P.Name", True, "", -1, "", "", "", "", "", "", "")
        fillSupervisorDetails(cboEmp, dtTable, hideInvalid)
        objExpert.Dispose()
    End Sub
    ''' <summary>
    ''' This is the RadComboBox counterpart of fillConsultant: it takes a caller-supplied filter and
    ''' marks expired rows red when chkValidity is True.
    ''' </summary>
    Public Sub fillConsultantRad(ByVal cboEmp As Telerik.WebControls.RadComboBox, ByVal OrgId As String, ByVal sClassSubClassId As String, Optional ByVal OfficeId As String = "", Optional ByVal chkValidity As Boolean = True)
        Dim objExpert As New HRMS.Expert
        Dim dtTable As New DataTable
        dtTable = objExpert.GetExpertsServiceDetails(CLng(OrgId), "", sClassSubClassId, "", "", "", "", "", "", OfficeId, "P.Name", True, "", -1, "", "", "", "", "", "", "")
        cboEmp.Items.Insert(0, New Telerik.WebControls.RadComboBoxItem("Select"))
        cboEmp.Items(0).Value = "-1"
        cboEmp.SelectedIndex = 0
        Dim i As Integer
        For i = 0 To dtTable.Rows.Count - 1
            If dtTable.Rows.Count > 0 Then
                Dim str As String = ""
                str = dtTable.Rows(i).Item(5)
                str = Replace(str, "$", " ")
                If dtTable.Rows(i)("RelievingDate") < Today.Date Then
                    cboEmp.Items.Insert(i + 1, New Telerik.WebControls.RadComboBoxItem(str))
                    If chkValidity = True Then cboEmp.Items(i + 1).ForeColor = Drawing.Color.Red
                Else
                    cboEmp.Items.Insert(i + 1, New Telerik.WebControls.RadComboBoxItem(str))
                End If
                cboEmp.Items(i + 1).Value = dtTable.Rows(i)("PersonID")
            End If
        Next
        objExpert.Dispose()
    End Sub
    ''' <summary>
    ''' This filler clears the list before adding anything, so it can be called again on the same
    ''' control without stacking items. It uses Add rather than Insert and does not mark expired
    ''' rows.
    ''' </summary>
    Public Sub NewFillConsultant(ByVal cboEmp As System.Web.UI.WebControls.DropDownList, ByVal OrgId As String, ByVal sClassSubClassId As String, Optional ByVal OfficeId As String = "", Optional ByVal chkValidity As Boolean = True)
        Dim objExpert As New HRMS.Expert
        Dim dtTable As DataTable
        Dim i As Integer
        cboEmp.Items.Clear()
        Dim li As New System.Web.UI.WebControls.ListItem
        li.Text = "Select"
        ' The integer -1 is converted to the string "-1", the same value the other fillers give
        ' their "Select" item.
        li.Value = -1
        cboEmp.Items.Add(li)
        li = Nothing
        dtTable = objExpert.GetExpertsServiceDetails(CLng(OrgId), "", sClassSubClassId, "", "", "", "", "", "", OfficeId, "P.Name", True, "", -1, "", "", "", "", "", "", "")
        ' A Nothing table leaves only the "Select" item in the list.
        If Not dtTable Is Nothing Then
            For i = 0 To dtTable.Rows.Count - 1

                li = New System.Web.UI.WebControls.ListItem
                li.Text = Replace(dtTable.Rows(i).Item(5), "$", " ")
                li.Value = dtTable.Rows(i)("PersonID")
                cboEmp.Items.Add(li)
                li = Nothing
            Next
        End If

        cboEmp.Dispose()
        objExpert.Dispose()
    End Sub
    ''' <summary>
    ''' This is the shared DropDownList renderer for fillSupervisor and fillConsultant. With
    ''' hideInvalid True, every row is still listed with its plain name, so expired people look the
    ''' same as current ones. With it False, expired rows get the "INVALID - " prefix.
    ''' </summary>
    Private Sub fillSupervisorDetails(ByVal cboEmp As System.Web.UI.WebControls.DropDownList, ByVal dtEmp As DataTable, ByVal hideInvalid As Boolean)
        cboEmp.Items.Insert(0, "Select")
        cboEmp.Items(0).Value = "-1"
        cboEmp.SelectedIndex = 0
        Dim i As Integer
        For i = 0 To dtEmp.Rows.Count - 1
            If dtEmp.Rows.Count > 0 Then
                Dim str As String = ""
                ' Item(5) is read by position, so the display text depends on the column order
                ' that GetExpertsServiceDetails returns.
                str = dtEmp.Rows(i).Item(5)
                str = Replace(str, "$", " ")
                If hideInvalid = True Then
                    cboEmp.Items.Insert(i + 1, str)
                Else
                    If dtEmp.Rows(i)("RelievingDate") < Today.Date Then
                        str = "INVALID - " & str
                        cboEmp.Items.Insert(i + 1, str)
                    Else
                        cboEmp.Items.Insert(i + 1, str)
                    End If
                End If
                cboEmp.Items(i + 1).Value = dtEmp.Rows(i)("PersonID")
            End If

        Next
    End Sub
    ''' <summary>
    ''' Adds one item per enum member, with the member name as text and its number as value.
    ''' GetNames and GetValues return members in the same order, so index i pairs each name with its
    ''' own value. CType to Integer() needs an Int32-based enum, and Items(i) assumes pcbo starts
    ''' empty.
    ''' </summary>
    Public Shared Sub FillEnumtoCbo(ByVal pcbo As DropDownList, ByVal Enumtype As Type)
        Dim arr() As String = [Enum].GetNames(Enumtype)
        Dim arrval() As Integer = CType([Enum].GetValues(Enumtype), Integer())
        Dim i As Integer
        For i = 0 To arr.Length - 1
            pcbo.Items.Add(arr(i))
            pcbo.Items(i).Value = arrval(i)
        Next
    End Sub

    ''' <summary>
    ''' Fills an HTML select by calling GetExperts with the fixed filter "5,2". No "Select" item is
    ''' added, so row i becomes item i, and that indexing assumes the control starts empty.
    ''' </summary>
    Public Sub fillEmployeeforLaq(ByVal cboEmp As System.Web.UI.HtmlControls.HtmlSelect, ByVal OrgId As String)
        Dim objExpert As New HRMS.Expert
        Dim dtTable As DataTable
        dtTable = objExpert.GetExperts(CLng(OrgId), "", "5,2", "", "", "", "", "", "", "", "P.Name", True, "", -1, "", "", "", "", "", "", "", "", False, "", "")
        Dim i As Integer
        For i = 0 To dtTable.Rows.Count - 1
            If dtTable.Rows.Count > 0 Then
                Dim str As String = ""
                str = dtTable.Rows(i).Item(5)
                str = Replace(str, "$", " ")
                cboEmp.Items.Add(str)
                cboEmp.Items(i).Value = dtTable.Rows(i)("PersonID")
            End If
        Next
        objExpert.Dispose()
    End Sub
    ''' <summary>
    ''' The advocate's name is read from column 8, not column 5. The "Select" item has no value set,
    ''' so a ListItem reports its text, "Select", as its value instead of -1.
    ''' </summary>
    Public Sub fillAdvocate(ByVal cboAdvName As System.Web.UI.WebControls.DropDownList, ByVal OrgId As String)
        Dim objHRMS As New HRMS.Advocate
        Dim dtTable As DataTable
        dtTable = objHRMS.GetAdvocates(CLng(OrgId), "", "", "", "", "", "", "", "", "P.Name", True, "", -1)
        cboAdvName.Items.Insert(0, "Select")
        cboAdvName.SelectedIndex = 0
        Dim i As Integer
        For i = 0 To dtTable.Rows.Count - 1
            If dtTable.Rows.Count > 0 Then
                Dim str As String = ""
                str = dtTable.Rows(i).Item(8)
                str = Replace(str, "$", " ")
                cboAdvName.Items.Insert(i + 1, str)
                cboAdvName.Items(i + 1).Value = dtTable.Rows(i)("PersonID")
            End If
        Next
        objHRMS.Dispose()
    End Sub

    ''' <summary>
    ''' Binds court names to the list, with CourtName as the text and CourtNameId as the value.
    ''' sCourtType goes in as the third filter argument, and the results are sorted by CourtName.
    ''' </summary>
    Public Sub fillCourtName(ByVal cboCourtName As System.Web.UI.WebControls.DropDownList, Optional ByVal sCourtType As String = "")
        Dim objCourt As New HRMS.CourtName
        Dim dtTable As DataTable
        dtTable = objCourt.GetCourtNames("", "", sCourtType, "", "", "CourtName", True)
        cboCourtName.DataSource = dtTable
        With cboCourtName
            .DataTextField = "CourtName"
            .DataValueField = "CourtNameId"
            .DataBind()
        End With
        ' "Select" is inserted after DataBind because binding replaces the list's items and would
        ' remove an item added earlier. Its value is its text, "Select".
        cboCourtName.Items.Insert(0, "Select")
        cboCourtName.SelectedIndex = 0
        cboCourtName.Dispose()
    End Sub

    ''' <summary>
    ''' Binds ConstituencyName as the text and ConstituencyTypeID as the value, sorted by
    ''' ConstituencyName. No "Select" item is added, so the first constituency is selected by
    ''' default.
    ''' </summary>
    Public Sub fillConstituency(ByVal cboConsName As System.Web.UI.WebControls.DropDownList, ByVal OrgId As String, Optional ByVal sConsType As String = "")
        Dim objHRMS As New VRConstituencyConstituencyType
        Dim dtConsName As DataTable
        dtConsName = objHRMS.GetConstituencyType(CLng(OrgId), "", "", "", "", "ConstituencyName", True)
        cboConsName.DataSource = dtConsName
        With cboConsName
            .DataTextField = "ConstituencyName"
            .DataValueField = "ConstituencyTypeID"
            .DataBind()
        End With
        cboConsName.Dispose()
    End Sub
    ''' <summary>
    ''' Fills a ListBox with constituency members, using MemberName as the text and MemberID as the
    ''' value, sorted by CM.MemberName. sConsType goes in as the third filter argument.
    ''' </summary>
    Public Sub fillConstituencyMember(ByVal cboConsName As System.Web.UI.WebControls.ListBox, ByVal OrgId As String, Optional ByVal sConsType As String = "")
        Dim objHRMS As New VRConstituencyConstituencyMember
        Dim dtConsName As DataTable
        dtConsName = objHRMS.GetConstituencyMember(CLng(OrgId), "", sConsType, "", "", "", "CM.MemberName", True)
        cboConsName.DataSource = dtConsName
        With cboConsName
            .DataTextField = "MemberName"
            .DataValueField = "MemberID"
            .DataBind()
        End With
        cboConsName.Dispose()
    End Sub
    ''' <summary>
    ''' Turns forward slashes into backslashes and lower-cases the whole path, so "Docs/Plan.PDF"
    ''' becomes "docs\plan.pdf". For an empty input, str is never assigned and the function returns
    ''' Nothing.
    ''' </summary>
    Public Function getAttachment(ByVal sAttachPath As String) As String
        Dim sFilepath As String = ""
        Dim str As String
        If sAttachPath <> "" Then
            str = LCase(Replace(sAttachPath, "/", "\"))
        End If
        Return str
    End Function

    ''' <summary>
    ''' Returns True only when d1 is strictly earlier than d2, so equal dates give False. Time parts
    ''' take part in the comparison.
    ''' </summary>
    Public Function DateComp(ByVal d1 As Date, ByVal d2 As Date) As Boolean
        If d1 < d2 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Trims the input, upper-cases its first character, and upper-cases each character that
    ''' follows a separator as reported by Char.IsSeparator, such as a space. Other letters are left
    ''' as they are: " new delhi " becomes "New Delhi", and "mcDONALD" becomes "McDONALD".
    ''' </summary>
    Public Function CapsFirstLetter(ByVal asString As String) As String
        Dim lsTmpValue() As Char = Trim(asString)

        lsTmpValue(0) = Char.ToUpper(lsTmpValue(0))

        For i As Integer = 0 To (lsTmpValue.Length - 1)
            If Char.IsSeparator(lsTmpValue(i)) Then
                lsTmpValue(i + 1) = Char.ToUpper(lsTmpValue(i + 1))
            End If
        Next
        Return New String(lsTmpValue)
    End Function

    ''' <summary>
    ''' Returns "\" + folder + "\" + stored name. With folder "plans", the stored name from the
    ''' comment below is returned as "\plans\42-...$_$plan.pdf".
    ''' </summary>
    Public Function getAttachmentPath(ByVal psRelativepath As String, ByVal psFoldername As String, ByVal psFileNAme As String, ByVal Id As String) As String
        Dim sRelativePath As String = ""
        Dim sFolderName As String
        Dim sMapPath As String
        Dim objInputFile As System.Web.UI.HtmlControls.HtmlInputFile
        ' The stored name is Id-dd-MM-yyyy HH-mm-ss$_$name. Path.GetFileName drops any client-side
        ' folders, so Id "42" with "C:\docs\plan.pdf" at 14:05:09 gives "42-dd-MM-yyyy
        ' 14-05-09$_$plan.pdf". The HH pattern is the 24-hour clock, so 02:05:09 and
        ' 14:05:09 give different stamps.
        sRelativePath = Id & "-" & Format(Now(), "dd-MM-yyyy HH-mm-ss") & "$_$" & Path.GetFileName(psFileNAme)
        sFolderName = psRelativepath + "\" + psFoldername + "\" + sRelativePath
        Return "\" & psFoldername & "\" & sRelativePath
    End Function

    ''' <summary>
    ''' Finds the application's upload folder on disk from request server variables. For
    ''' PATH_TRANSLATED "c:\inetpub\wwwroot\app\forms\a.aspx" and SCRIPT_NAME "/App/forms/a.aspx",
    ''' the first segment gives "\app\", which is found at position 19. Everything before it is
    ''' kept, and the result is "c:\inetpub\wwwroot\app\seUploadedfiles".
    ''' </summary>
    Public Function getUploadedFilesPhysicalpath() As String
        Dim sPath As String
        Dim iLen As String
        Dim sVirtual As String
        Dim sTempath As String
        ' Both paths are lower-cased so the search for the segment does not depend on case.
        sPath = LCase(System.Web.HttpContext.Current.Request.ServerVariables("PATH_TRANSLATED"))
        iLen = Split(System.Web.HttpContext.Current.Request.ServerVariables("SCRIPT_NAME"), "/")(1)
        sVirtual = LCase("\" + iLen + "\")
        iLen = InStr(1, sPath, sVirtual)
        ' The physical path must contain the segment. If it does not, InStr gives 0 and Mid is
        ' asked for length -1, which raises an error.
        sTempath = Mid(sPath, 1, iLen - 1) + sVirtual + "seUploadedfiles"
        Return sTempath
    End Function
    ''' <summary>
    ''' Builds the same stored name and returns the same result as getAttachmentPath. Because the
    ''' stamp only goes down to seconds, two calls in the same second with the same Id and file name
    ''' give the same path.
    ''' </summary>
    Public Function getAttachmentPathtemp(ByVal psRelativepath As String, ByVal psFoldername As String, ByVal psFileNAme As String, ByVal Id As String) As String
        Dim sRelativePath As String = ""
        Dim sFolderName As String
        Dim sMapPath As String
        Dim objInputFile As System.Web.UI.HtmlControls.HtmlInputFile
        sRelativePath = Id & "-" & Format(Now(), "dd-MM-yyyy HH-mm-ss") & "$_$" & Path.GetFileName(psFileNAme)
        sFolderName = psRelativepath + "\" + psFoldername + "\" + sRelativePath
        Return "\" & psFoldername & "\" & sRelativePath
    End Function

    Public Function getdecimals(ByVal psAmount As String) As Integer
        Dim ldAmount As Integer
        Dim liLenAmount As Integer
        Dim liPos As Integer
        Dim lsvalue As String
        liLenAmount = Len(psAmount)
        liPos = InStr(psAmount, ".")
        ' Takes (length minus dot position) characters from the right. For "1500.25" that is 7 - 5
        ' = 2 characters, "25", so the result is 25. With no dot the position is 0 and the whole
        ' string goes to Val.
        lsvalue = Right(psAmount, liLenAmount - liPos)
        ' Val reads the digits as a number, so leading zeros after the dot are lost. For example,
        ' "1500.05" and "1500.5" both return 5. Without a dot, "1500" returns 1500.
        ldAmount = Val(lsvalue)
        Return ldAmount
    End Function
End Class
