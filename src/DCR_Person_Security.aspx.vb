Imports System.web.UI
Imports System.Transactions
Imports RALNETEC.BPAMS
Imports System.Web
Imports System
Imports System.Web.UI.WebControls
Imports CoUtility
Imports seConfigBPAMS
''' <summary>
''' Runs a security-code gate for mobile-number users, plus self-registration and code change, on
''' one page driven by query-string flags. On first load the flags choose which table and rows show,
''' and the mobile number is prefilled from a cookie. Later actions arrive as Ajax requests whose
''' argument picks the branch. The run branches pass the same gate in order: the number's
''' registration checks, a machine match against the device list in a hidden field, then the mobile
''' number and code check. On success they send a client script, and the number goes back into the
''' cookie.
''' </summary>
Public Class DCR_Person_Security
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Each query-string property converts text to Int32 implicitly. An absent key gives 0, and
    ''' non-numeric text raises a conversion error.
    ''' </summary>
    Public ReadOnly Property iVal() As Int32
        Get
            Return Request.QueryString("iVal")
        End Get
    End Property
    Public ReadOnly Property iDocId() As Int32
        Get
            Return Request.QueryString("iDocId")
        End Get
    End Property

    Public ReadOnly Property iEvent() As Int32
        Get
            Return Request.QueryString("iEvent")
        End Get
    End Property
    Public ReadOnly Property iStatus() As Int32
        Get
            Return Request.QueryString("iStatus")
        End Get
    End Property
    Public ReadOnly Property iFlowType() As Int32
        Get
            Return Request.QueryString("iFlowType")
        End Get
    End Property
    Public ReadOnly Property iOnlyLogin() As Int32
        Get
            Return Request.QueryString("iOnlyLogin")
        End Get
    End Property
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Page, "")
        If Not IsPostBack Then

            ' Copies the document id and mode into hidden fields, so client script can read them
            ' after the first request.
            hidDocId.Value = iDocId
            hidiVal.Value = iVal
            ' Mode 2 turns the page into a code-change form, showing the confirm and new-code rows
            ' and hiding the register and update-button rows.
            If iVal = 2 Then
                btnRun.Value = "Update Code"
                lblTitle.Text = "Save your security code:"
                trConfirm.Visible = True
                trNew.Visible = True
                trReg.Visible = False
                trUpdatebtn.Visible = False
            End If
            ' Mode 3 shows the registration table instead of the run/update table and loads its
            ' location list.
            If iVal = 3 Then
                tblReg.Style.Add("display", "")
                tblRunUpdate.Style.Add("display", "none")
                fillLocation()
            End If
            ' Hides the register and update-button rows, leaving only the login part.
            If iOnlyLogin = 1 Then
                trReg.Style.Add("display", "none")
                trUpdatebtn.Style.Add("display", "none")
            End If
            Try
                ' Focus goes to the security code when the cookie supplies a number, otherwise to
                ' the mobile number box.
                If Not HttpContext.Current.Request.Cookies("myCookieMoblieNo") Is Nothing Then
                    Dim reqCookies As HttpCookie = HttpContext.Current.Request.Cookies.Get("myCookieMoblieNo")
                    txtMobileNo.Text = reqCookies.Values("MoblieNo")
                    If txtMobileNo.Text.Trim <> "" Then
                        txtSecurityCode.Focus()
                    End If
                End If
                If txtMobileNo.Text.Trim = "" Then
                    txtMobileNo.Focus()
                End If
                ' Asks the browser not to store the response, so the prefilled number and code
                ' fields are not kept in cache.
                HttpContext.Current.Response.Cache.SetNoStore()

            Catch ex As Exception

            End Try

        End If
    End Sub
    Private Sub fillLocation()
        fnCommon.FillBpMiscCbo(cboLocation, 4, 0, -1)
    End Sub
    ''' <summary>
    ''' Each argument matches at most one of the If blocks below.
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(sender As Object, e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        If e.Argument = "SubmitInfo" Then
            SubmitInfo()
        End If
        If e.Argument = "runOther" Then
            Dim pr As New RALNETEC.BPAMS.B_Draftman
            ' The gate needs the "0,1" check to be True and the "1" check to be False. Each
            ' failure alerts and exits before the cookie is written.
            If pr.CheckForUniqueDraftMan(txtMobileNo.Text, "0,1") = False Then
                RadAjaxManager1.Alert("You are not Registered.")
                Exit Sub
            End If
            If pr.CheckForUniqueDraftMan(txtMobileNo.Text, "1") = True Then
                RadAjaxManager1.Alert("You are not Activated.")
                Exit Sub
            End If
            ' checkMachine returns 0 when no listed device matches, which blocks the run with the
            ' permission alert.
            Dim iMachineId As Integer = checkMachine()
           
            Dim canRunApp As Boolean = True
            If iMachineId > 0 Then
                Dim iPersonId As Integer = pr.CheckAuthentication(txtMobileNo.Text.Trim, txtSecurityCode.Text, 0)
                If iPersonId > 0 Then
                    ' Hands the authenticated person id and matched machine id to the client-side
                    ' runOther function.
                    RadAjaxManager1.ResponseScripts.Add("runOther(" & iPersonId & "," & iMachineId & ")")
                Else
                    RadAjaxManager1.Alert("Please Enter correct Security code.")
                End If
            Else
                RadAjaxManager1.Alert("You can not run without permission. Please Register your machine and kindly wait for activation by administrator.")
            End If

            Try
                ' The old response cookie is removed and a fresh one added, then the value is set
                ' on that same object, so it is sent with the response. The cookie is written
                ' whether or not authentication succeeded.
                Dim reqCookies As New HttpCookie("myCookieMoblieNo")
                HttpContext.Current.Response.Cookies.Remove("myCookieMoblieNo")
                HttpContext.Current.Response.Cookies.Add(reqCookies)
                reqCookies.Values.Add("MoblieNo", txtMobileNo.Text)
         
                Dim cookieExpireTime As Date
                ' The expiry uses minutes from configuration, read through Val. "45" gives 45
                ' minutes, "15min" gives 15, and "abc" gives 0, so the cookie expires immediately.
                ' An empty setting falls back to 30 minutes.
                If seConfigBPAMS.Config_Session.GetConfigValue("CookieExpiryMin") <> "" Then
                    cookieExpireTime = Date.Now.AddMinutes(Val(seConfigBPAMS.Config_Session.GetConfigValue("CookieExpiryMin")))
                Else
                    cookieExpireTime = Date.Now.AddMinutes(30)
                End If

                HttpContext.Current.Response.Cookies("myCookieMoblieNo").Expires = cookieExpireTime
           
            Catch ex As Exception
            End Try
        End If


        If e.Argument = "runAutoDCRPreDCR" Then

            Dim pr As New RALNETEC.BPAMS.B_Draftman
            If pr.CheckForUniqueDraftMan(txtMobileNo.Text, "0,1") = False Then
                RadAjaxManager1.Alert("You are not Registered.")
                Exit Sub
            End If
            If pr.CheckForUniqueDraftMan(txtMobileNo.Text, "1") = True Then
                RadAjaxManager1.Alert("You are not Activated.")
                Exit Sub
            End If
            Dim iMachineId As Integer = checkMachine()
            Dim lcanRunApp As Boolean = True
            If iMachineId > 0 Then
                Dim sMessage As String = ""
                Dim iPersonId As Integer = pr.CheckAuthentication(txtMobileNo.Text.Trim, txtSecurityCode.Text, 0)
                If iPersonId > 0 Then

                    ' iEvent from the query string picks the client function and the message text
                    ' for the event record.
                    Select Case iEvent
                        Case CInt(RALNETEC.BPAMS.BPM_Events.enEvents.enRunPrint_DCR)
                            RadAjaxManager1.ResponseScripts.Add("runPreDCR()")
                            sMessage = "Run PreDCR"
                        Case CInt(RALNETEC.BPAMS.BPM_Events.enEvents.enAutoDCR)
                            RadAjaxManager1.ResponseScripts.Add("runAutoDCR()")
                            sMessage = "Run AutoDCR"
                        Case CInt(RALNETEC.BPAMS.BPM_Events.enEvents.enRunPrint)
                            RadAjaxManager1.ResponseScripts.Add("RunPrint()")
                            sMessage = "Run Print"
                        Case CInt(RALNETEC.BPAMS.BPM_Events.enEvents.enChangeDocument)
                            RadAjaxManager1.ResponseScripts.Add("RunChangeStatus(" & iPersonId & "," & iMachineId & ")")
                            sMessage = "Change Status"
                            ' A status change is left to the client script, so no event record is
                            ' saved here.
                            lcanRunApp = False
                    End Select
                    ' An iEvent that matches no case sends no script, but lcanRunApp stays True,
                    ' so a record with an empty message is still saved.
                    If lcanRunApp = True Then
                        ' Called before pr.LocationId is passed into the saved event record.
                        pr.GetMyDetail(iPersonId)

                        Dim i_RecFlowId As Integer
                        Dim rflow As New CSWorkFlow.VRecordFlow
                        ' The record is tied to the document's highest record-flow id for the
                        ' CompleteProject status.
                        i_RecFlowId = CSWorkFlow.VRecordFlow.GetMaxRecordFlowID(iDocId, CSWorkFlow.enumWorkFlowStatus.CompleteProject, 0)
                        BPAMSCommon.SaveEventRecord(iDocId, i_RecFlowId, iPersonId, sMessage, iEvent, pr.LocationId, iStatus, iMachineId, 0)
                    End If
                Else
                    RadAjaxManager1.Alert("Please Enter correct Security code.")
                End If
            Else
                RadAjaxManager1.Alert("You can not run without permission. Please Register your machine and kindly wait for activation by administrator.")
            End If
            Try
                Dim reqCookies As New HttpCookie("myCookieMoblieNo")
                HttpContext.Current.Response.Cookies.Remove("myCookieMoblieNo")
                HttpContext.Current.Response.Cookies.Add(reqCookies)
                reqCookies.Values.Add("MoblieNo", txtMobileNo.Text)
             
                Dim cookieExpireTime As Date
                If seConfigBPAMS.Config_Session.GetConfigValue("CookieExpiryMin") <> "" Then
                    cookieExpireTime = Date.Now.AddMinutes(Val(seConfigBPAMS.Config_Session.GetConfigValue("CookieExpiryMin")))
                Else
                    cookieExpireTime = Date.Now.AddMinutes(30)
                End If

                HttpContext.Current.Response.Cookies("myCookieMoblieNo").Expires = cookieExpireTime
       
            Catch ex As Exception
            End Try

        End If
        If e.Argument = "UpdateCode" Then
            Dim pr As New RALNETEC.BPAMS.B_Draftman
            ' The Boolean result does not say which check failed, so the failure alert lists all
            ' three possible causes.
            Dim iUpdate As Boolean = pr.UpdateAuthentication(txtMobileNo.Text.Trim, txtSecurityCode.Text, txtNewCode.Text, 0)
            If iUpdate = True Then
                RadAjaxManager1.Alert("Your code is Updated.")
            Else
                RadAjaxManager1.Alert(" 1. You are not Registered. \n 2. You are not Activated. \n 3. Please enter correct Security code.")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Looks for the first registered device that matches. The hidden field holds entries separated
    ''' by "$", each with "#"-separated fields passed to GetId as field 2, field 0, then field 1,
    ''' along with the configured PersonCodeValidFor value. The first positive id is returned.
    ''' </summary>
    Private Function checkMachine() As Integer
        Dim allMac() As String = hidPersonSecurity.Value.Split("$")
        Dim iMachineId As Integer = 0
        Dim iPersonCodeValidFor As Integer = Val(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.PersonCodeValidFor))

        ' A value with no "$" splits into one piece and returns 0 unchecked. So "a#b#c$" is
        ' scanned, with its trailing empty entry skipped, but "a#b#c" is not.
        If allMac.Length > 1 Then
            For k = 0 To allMac.Length - 1

                Dim w_Person_Security As New RALNETEC.BPAMS.Person_Security
                If allMac(k).ToString <> "" Then
                    Dim allDevkey() As String = allMac(k).ToString.Split("#")
                    ' Entries with fewer than three fields are skipped.
                    If allDevkey.Length >= 3 Then
                        Dim iId As Integer = w_Person_Security.GetId(iPersonCodeValidFor, allDevkey(2).ToString, allDevkey(0).ToString, allDevkey(1).ToString)
                        If iId > 0 Then
                            iMachineId = iId
                            checkMachine = iMachineId
                            Exit Function
                        End If
                    End If
                End If
            Next
            checkMachine = iMachineId
            Exit Function
        End If

        checkMachine = iMachineId
    End Function
    Private Sub SubmitInfo()
        Dim pr As New RALNETEC.BPAMS.B_Draftman
        ' Registration is refused when the "0,1" check already finds the number, the same check
        ' the run branches require to be True.
        If pr.CheckForUniqueDraftMan(txtMobileNoPerson.Text, "0,1") = True Then
            RadAjaxManager1.Alert("You are already registered.")
            Exit Sub
        End If

        With pr
            .Address = txtAddress.Text
            .AuthenticationCode = ""
            .City = txtCity.Text
            .EmailId = txtEmail.Text
            ' New people are saved active with an empty code.
            .IsActive = 1
            .LocationId = Val(cboLocation.SelectedValue)
            .MobileNo = txtMobileNoPerson.Text
            .Name = txtPersonName.Text
            .State = txtState.Text
            ' Val reads leading digits and ignores spaces: "560 001" becomes 560001, "abc" becomes
            ' 0.
            .PinCode = Val(txtZip.Text)
            .Save()
        End With

        RadAjaxManager1.Alert("Data is saved.")

        ' Clears the form after a save, so a second submit of the same number hits the
        ' already-registered check.
        txtAddress.Text = ""
        txtCity.Text = ""
        txtEmail.Text = ""
        cboLocation.SelectedIndex = -1
        txtMobileNoPerson.Text = ""
        txtPersonName.Text = ""
        txtState.Text = ""
        txtZip.Text = ""
        pr = Nothing

        Exit Sub
    End Sub
End Class
