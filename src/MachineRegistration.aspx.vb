Imports System.Drawing
Partial Public Class MachineRegistration
    Inherits System.Web.UI.Page
    Public ReadOnly Property iVal() As Integer
        Get
            ' Val yields 0 when the query string is missing or not numeric, so every value except
            ' 1 selects the mobile view.
            Return Val(Request.QueryString("iVal"))
        End Get
    End Property
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Me.Page, "")

        ' The grid headers and properties are set on every request, postbacks included, before the
        ' first-load branch.
        Call fnCommon.InitSpreadHeaders(fpMachine.ActiveSheetView)
        Call fnCommon.setSpreadProperties(fpMachine)
        fpMachine.Sheets(0).PageMaxAlign = False
        If Not IsPostBack Then


            ' Session user type 4 gets the all-persons grid with action links and no info panel;
            ' every other type sees only their own rows and has the admin row hidden.
            If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserType) = 4 Then
                Call fillMachineInfo(True)
                pnlInfo.Visible = False
            Else
                Call fillMachineInfo(False)
                trAdmin.Visible = False
            End If
            ' Relabels the first two data columns and shows column 3 for e-mail mode, matching the
            ' e-mail device rows loaded above.
            If iVal = 1 Then
                fpMachine.ActiveSheetView.Columns(1).Label = "E-Mail Id"
                fpMachine.ActiveSheetView.Columns(2).Label = "Person Name"
                fpMachine.ActiveSheetView.Columns(3).Visible = True
                Captionbar2.Text = "Registered Mobiles"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the name and mobile text boxes from the signed-in person's record, then loads either
    ''' only that person's registrations (isAdmin False) or everyone's (isAdmin True) into the grid,
    ''' filtered to e-mail devices when iVal is 1 and to mobile devices otherwise; column 1 gets
    ''' MachineName, 2 PersonName, 3 MobileNo, and 4 an action link for admins only.
    ''' </summary>
    Private Sub fillMachineInfo(Optional ByVal isAdmin As Boolean = False)
        Dim objPerson_Security As New RALNETEC.BPAMS.Person_Security
        Dim ds As New DataSet
        Dim iPersonId As Integer = Val(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.NameID))
        ' Any failure while reading the person's record is swallowed, so the text boxes keep
        ' whatever they held and the grid is still filled below.
        Try
            Dim cExpert As New HRMS.Expert
            Call cExpert.GetByID(iPersonId)
            If cExpert.Name <> "" Then   'for fillname in textbox
                ' Stored names use "$" between parts, which is shown here as a space.
                txtPersonName.Text = Replace(cExpert.Name, "$", " ")
            End If
            ' A filled box is locked so the saved name cannot be edited on this page; the mobile
            ' box below follows the same rule.
            If txtPersonName.Text.Trim <> "" Then  'for disable the entered data
                txtPersonName.Enabled = False
            End If
            If cExpert.Mobile.Trim <> "" Then    'for filled mobileno in textbox
                txtMobileNo.Text = cExpert.Mobile
            End If
            If txtMobileNo.Text.Trim <> "" Then  'for disable the entered data
                txtMobileNo.Enabled = False
            End If
        Catch ex As Exception

        End Try


        If Not isAdmin Then
            fpMachine.ActiveSheetView.Columns(4).Visible = False
            If iVal = 1 Then
                ds = objPerson_Security.GetPerson_Security(iPersonId, "0,1", RALNETEC.BPAMS.Person_Security.enDeviceType.Email)
            Else
                ds = objPerson_Security.GetPerson_Security(iPersonId, "0,1", RALNETEC.BPAMS.Person_Security.enDeviceType.Mobile)
            End If
        Else
            If iVal = 1 Then
                ds = objPerson_Security.GetAllPerson_Security("0,1", RALNETEC.BPAMS.Person_Security.enDeviceType.Email)
            Else
                ds = objPerson_Security.GetAllPerson_Security("0,1", RALNETEC.BPAMS.Person_Security.enDeviceType.Mobile)
            End If
        End If

        ' With no data set or no rows the grid is not touched, so rows from an earlier fill stay
        ' on screen.
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                With fpMachine
                    .Rows.Count = ds.Tables(0).Rows.Count
                    For iRow As Integer = 0 To ds.Tables(0).Rows.Count - 1
                        .Cells(iRow, 1).Value = ds.Tables(0).Rows(iRow)("MachineName")
                        .Cells(iRow, 2).Value = ds.Tables(0).Rows(iRow)("PersonName")
                        .Cells(iRow, 3).Value = ds.Tables(0).Rows(iRow)("MobileNo")
                        If isAdmin Then
                            ' A row with isActive 1 shows "Activate" and posts clkActive, which
                            ' writes 0; any other value shows "Deactivate" and posts
                            ' clkDeactivate, which writes 1.
                            If ds.Tables(0).Rows(iRow)("isActive") = 1 Then
                                ' The link calls the client clkActive function with the row ID in
                                ' the same window; the server side reads the target row from
                                ' hidId.
                                .Cells(iRow, 4).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:clkActive(" & ds.Tables(0).Rows(iRow)("ID") & ")", "", "_self")
                                .Cells(iRow, 4).Value = "Activate"
                                .Cells(iRow, 4).ForeColor = Color.DarkBlue
                            Else
                                .Cells(iRow, 4).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:clkDeactivate(" & ds.Tables(0).Rows(iRow)("ID") & ")", "", "_self")
                                .Cells(iRow, 4).Value = "Deactivate"
                                .Cells(iRow, 4).ForeColor = Color.DarkBlue
                            End If
                        End If
                    Next
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True as soon as one "$"-separated segment with at least three "#"-fields matches an
    ''' existing registration for this person, passing field 2, field 0 and field 1 to GetCount
    ''' across all device types with status "0,1".
    ''' </summary>
    Private Function checkPerson() As Boolean
        Dim PersonSecurity As String = hidPersonSecurity.Value
        Dim arrPerson() As String = PersonSecurity.Split("$")
        Dim ValidationFailed As Boolean = False
        Dim iPersonId As Integer = Val(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.NameID))
        ' Needs at least one "$" in the hidden value; with fewer segments, or with no match, the
        ' function ends and returns False.
        If arrPerson.Length > 1 Then


            For i As Integer = 0 To arrPerson.Length - 1
                Dim objPerson_Security As New RALNETEC.BPAMS.Person_Security
                If arrPerson(i).ToString <> "" Then
                    Dim arrSecurity() As String = arrPerson(i).ToString.Split("#")


                    If arrSecurity.Length >= 3 Then
                        If objPerson_Security.GetCount(iPersonId, arrSecurity(2).ToString, arrSecurity(0).ToString, arrSecurity(1).ToString, "", "", "0,1", RALNETEC.BPAMS.Person_Security.enDeviceType.All) > 0 Then
                            ValidationFailed = True
                            Return ValidationFailed

                        End If

                    End If
                End If
            Next
            Return ValidationFailed
        Else


        End If
    End Function
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        Dim objValue As String = e.Argument
        ' Activation changes are ignored for any user type other than 4, so only the admin view
        ' can toggle rows.
        If (objValue = "clkActive" OrElse objValue = "clkDeactivate") AndAlso seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.UserType) <> 4 Then Exit Sub
        Select Case objValue
            Case "CreateText"
                ' A new registration is saved only when checkPerson finds no duplicate; otherwise
                ' an alert is shown and nothing is written.
                If Not checkPerson() Then
                    Call SaveMachineInfo()
                Else
                    RadAjaxManager1.Alert("Machine is already registered.")
                End If
            Case "clkActive"
                Dim objPer As New RALNETEC.BPAMS.Person_Security
                objPer.UpdateIsActive(Val(hidId.Value), 0)
                ' Reloads the admin grid so the link text reflects the new state.
                Call fillMachineInfo(True)
            Case "clkDeactivate"
                Dim objPer As New RALNETEC.BPAMS.Person_Security
                objPer.UpdateIsActive(Val(hidId.Value), 1)
                Call fillMachineInfo(True)
        End Select
    End Sub
    Private Sub SaveMachineInfo()
        Dim PersonSecurity As String = hidPersonSecurity.Value
        Dim arrPerson() As String = PersonSecurity.Split("$")
        Dim ValidationFailed As Boolean = False
        Dim iPersonId As Integer = Val(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.NameID))
        ' Split always returns at least one element, so this check passes even for an empty hidden
        ' value.
        If arrPerson.Length > 0 Then
            Dim len As Integer = 0
            Dim idx As Integer = 0
            ' Chooses the longest segment, with ties going to the earliest; for "a#b#c$" the parts
            ' are "a#b#c" and "", so index 0 is saved.
            For i As Integer = 0 To arrPerson.Length - 1
                If arrPerson(i).Length > len Then
                    len = arrPerson(i).Length
                    idx = i
                End If
            Next
            If arrPerson(idx).ToString <> "" Then
                Dim arrSecurity() As String = arrPerson(idx).ToString.Split("#")
                If arrSecurity.Length >= 3 Then
                    Dim objPerson_Security As New RALNETEC.BPAMS.Person_Security
                    With objPerson_Security
                        .Caption = arrSecurity(0).ToString
                        .MACAddress = arrSecurity(1).ToString
                        .Description = arrSecurity(2).ToString
                        .PersonID = iPersonId
                        .MobileNo = txtMobileNo.Text
                        .PersonName = txtPersonName.Text
                        ' Uses the hidden machine name when the user left the text box blank.
                        If txtMachineName.Text.Trim = "" Then
                            .MachineName = hidMachineName.Value
                        Else
                            .MachineName = txtMachineName.Text
                        End If
                        .IsActive = 1
                        ' The record is stored as active, the save button is disabled, and the
                        ' grid is reloaded with the person's own registrations.
                        .Save()
                        btnSave.Disabled = True
                        Call fillMachineInfo(False)
                    End With

                End If
            End If
        End If
    End Sub
End Class
