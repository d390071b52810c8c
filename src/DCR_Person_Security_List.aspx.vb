' Shows every record from GetAllDraftMan in a spread grid and lets staff switch a person's status
' from that grid. Each row's first cell is a link that calls client script clkActive or
' clkDeactivate with the row's ID. The client then raises a RadAjaxManager request whose argument
' picks the branch, while the ID is read from the hidId hidden field. Each branch makes a
' 12-character code, saves the new status and code, texts the person, and reloads the grid.
Imports System.Data
Imports System.Security.Cryptography
Imports FarPoint.Web.Spread
Partial Class DCR_Person_Security_List
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        seConfigBPAMS.Web.Config.IniPage(Me.Page, "")
        fnCommon.InitSpreadHeaders(fpDCRPersonList.ActiveSheetView)
        fnCommon.setSpreadProperties(fpDCRPersonList)
        fpDCRPersonList.Sheets(0).PageMaxAlign = False

        ' This is used to load DCR person list.
        If IsPostBack = False Then
            ' On postbacks the grid is refilled only by the Ajax handler after a status change.
            fillDCRPersonList()
        End If
    End Sub
    Private Sub fillDCRPersonList()
        Dim B_Draftman As New RALNETEC.BPAMS.B_Draftman
        Dim dsDCRPersonInfo As New DataSet
        Dim iDepartmentCode As Integer
        iDepartmentCode = Val(seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.DEPARTMENTCODE))
        dsDCRPersonInfo = B_Draftman.GetAllDraftMan("0,1")
        If Not dsDCRPersonInfo Is Nothing Then
            ' Only the first table is read; if it is empty or missing, the grid is not changed.
            If dsDCRPersonInfo.Tables(0).Rows.Count > 0 Then
                With fpDCRPersonList
                    ' Setting the row count to the data row count lets grid row rIdx match data
                    ' row rIdx.
                    .Rows.Count = dsDCRPersonInfo.Tables(0).Rows.Count

                    Dim rIdx As Integer
                    For rIdx = 0 To dsDCRPersonInfo.Tables(0).Rows.Count - 1
                        ' An isActive of 1 shows an "Activate" link to clkActive, and any other
                        ' value shows "Deactivate". The ID is joined into the script call without
                        ' quotes.
                        If dsDCRPersonInfo.Tables(0).Rows(rIdx)("isActive") = 1 Then
                            .Cells(rIdx, 0).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:clkActive(" & dsDCRPersonInfo.Tables(0).Rows(rIdx)("ID") & ")", "", "_self")
                            .Cells(rIdx, 0).Value = "Activate"
                            .Cells(rIdx, 0).ForeColor = Drawing.Color.DarkBlue
                        Else
                            .Cells(rIdx, 0).CellType = New FarPoint.Web.Spread.HyperLinkCellType("javascript:clkDeactivate(" & dsDCRPersonInfo.Tables(0).Rows(rIdx)("ID") & ")", "", "_self")
                            .Cells(rIdx, 0).Value = "Deactivate"
                            .Cells(rIdx, 0).ForeColor = Drawing.Color.DarkBlue
                        End If
                        .Cells(rIdx, 1).Value = dsDCRPersonInfo.Tables(0).Rows(rIdx)("Name")
                        .Cells(rIdx, 2).Value = dsDCRPersonInfo.Tables(0).Rows(rIdx)("MobileNo")
                        .Cells(rIdx, 3).Value = dsDCRPersonInfo.Tables(0).Rows(rIdx)("LocationName")
                        ' An email that is blank or only spaces is shown as "-".
                        If dsDCRPersonInfo.Tables(0).Rows(rIdx)("EmailId").ToString().Trim() <> "" Then
                            .Cells(rIdx, 4).Value = dsDCRPersonInfo.Tables(0).Rows(rIdx)("EmailId")
                        Else
                            .Cells(rIdx, 4).Value = "-"
                        End If
                        ' Val reads leading digits, so "" or "abc" gives 0 and shows "-", while
                        ' "12ab" gives 12 and shows "12ab" unchanged.
                        If Val(dsDCRPersonInfo.Tables(0).Rows(rIdx)("PinCode")) <> 0 Then
                            .Cells(rIdx, 5).Value = dsDCRPersonInfo.Tables(0).Rows(rIdx)("PinCode")
                        Else
                            .Cells(rIdx, 5).Value = "-"
                        End If


                    Next

                End With
            End If
        End If

    End Sub
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        ' The argument must match a case exactly; any other value does nothing.
        Dim arg As String = e.Argument

        Dim sSecurityCode As String
        Select Case arg
            Case "clkActive"

                Dim B_Draftman As New RALNETEC.BPAMS.B_Draftman
                Dim sResult As String
                sSecurityCode = createPawword()
                ' Val of a non-numeric hidId gives 0. The returned string is passed on as the
                ' mobile number to text.
                sResult = B_Draftman.UpdateDraftman(Val(hidId.Value), 0, sSecurityCode)
                SendNotificationForUser(True, sSecurityCode, sResult)
                ' Reloading makes each link show the person's new status.
                fillDCRPersonList()

            Case "clkDeactivate"

                Dim B_Draftman As New RALNETEC.BPAMS.B_Draftman
                Dim sResult As String
                sSecurityCode = createPawword()
                ' Deactivation also saves a new code, but the message sent for it does not include
                ' the code.
                sResult = B_Draftman.UpdateDraftman(Val(hidId.Value), 1, sSecurityCode)
                SendNotificationForUser(False, sSecurityCode, sResult)
                fillDCRPersonList()

        End Select
    End Sub
    Private Function createPawword() As String
        Dim length As System.Int32 = 12

        ' A GUID string has 36 characters, and removing the four hyphens leaves 32 hex digits. So
        ' the length check never throws, and the result is the first 12 hex digits.
        Dim AllowableCharacters As String = Guid.NewGuid().ToString
        AllowableCharacters = AllowableCharacters.Replace("-", String.Empty)

        If length <= 0 OrElse length > AllowableCharacters.Length Then
            Throw New ArgumentException("Length must be between 1 and " + CStr(AllowableCharacters.Length))
        End If

        Return AllowableCharacters.Substring(0, length)

    End Function
    Private Sub SendNotificationForUser(ByVal bIsActivate As Boolean, ByVal sSecurityCode As String, ByVal sMobileNo As String)
        Dim fnC As New fnCommon
        Dim Msg As String
        If bIsActivate = True Then
            Msg = "Your Mobile number has been activated for Scrutiny Run. Your Security Code is:" & sSecurityCode & "  Thanks - Civic Office."
        Else
            Msg = "Your Mobile number has been deactivated for Scrutiny Run. Thanks - Civic Office."
        End If
        ' Msg is always set, so the real condition is that the trimmed number has exactly 10
        ' characters. The untrimmed value is what gets sent.
        If Msg <> "" And Trim(sMobileNo) <> "" And Trim(sMobileNo).Length = 10 Then
            fnC.SentNotification(sMobileNo, Msg, "", "", "", 1, "", "", "", 0L)
        End If


    End Sub

End Class
