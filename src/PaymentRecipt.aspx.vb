Imports System.Web.HttpUtility
Imports BPAMS.Common.BPAMSCommon
Imports RALNETEC.BPAMS
Imports seConfigBPAMS
Imports seConfigBPAMS.Web
Imports CoServer.Common

Partial Class PaymentRecipt
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Payment-mode code of the last history row that fillPaymentHistory processed. It is filled
    ''' through Me.sPaymentMode because that method declares a local String of the same name. The
    ''' String is converted to this Integer on assignment.
    ''' </summary>
    Dim sPaymentMode As Integer

#Region "Properties"
    ''' <summary>
    ''' This gets the Proposal ID 
    ''' </summary>
    ''' <returns>integer value </returns>
    Public ReadOnly Property ProposalId() As Integer
        Get
            ' The query-string text is converted to Integer implicitly. A missing "iID" gives
            ' Nothing, which converts to 0. Non-numeric text throws during the conversion. This
            ' value picks the proposal for the initial challan lookup, the file-number lookups in
            ' SaveAll and the redirect URL built at the end of a save.
            Return Request.QueryString("iID")
        End Get
    End Property

    ''' <summary>
    ''' This gets the Challan ID 
    ''' </summary>
    ''' <returns>integer value </returns>
    Public ReadOnly Property ChallanID() As Integer
        Get
            ' Converts the same way as ProposalId, so an absent "ChallanID" reads as 0.
            ' fillAllChallans treats 0 as "no specific challan" and passes -1 to load every
            ' challan of the proposal. In edit mode SaveAll writes this value as the receipt's
            ' challan.
            Return Request.QueryString("ChallanID")
        End Get
    End Property

    ''' <summary>
    ''' This property gets the value for challan receipt mode
    ''' </summary>
    ''' <returns>integer value </returns>
    Public ReadOnly Property iVal() As Integer
        Get
            ' A value of 5 switches the page into verification. Page_Load then shows Verify
            ' instead of Save and locks the inputs. The challan queries use a different status
            ' filter, and fillPaymentDetails loads the stored receipt into the fields. SaveAll
            ' also treats 1 here like an edit.
            Return Request.QueryString("iVal")
        End Get
    End Property

    ''' <summary>
    ''' The property returns the value of the module used->proposed building ,Tcp etc
    ''' </summary>
    ''' <returns>string value</returns>
    Public ReadOnly Property sModule() As String
        Get
            Return Request.QueryString("sModule")
        End Get
    End Property

    ''' <summary>
    ''' SaveAll compares this text with 1. A match updates the existing receipt named by iReceiptID
    ''' instead of creating a new one. Any other value, including an absent one, creates a new
    ''' receipt.
    ''' </summary>
    Public ReadOnly Property iEdit() As String
        Get
            Return Request.QueryString("iEdit")
        End Get
    End Property

    Public ReadOnly Property iReceiptID() As String
        Get
            ' Used only in edit mode, where it becomes the ID of the receipt row that SaveAll
            ' updates.
            Return Request.QueryString("iReceiptID")
        End Get
    End Property
    ''' <summary>
    ''' Any non-empty value is copied to hidUseFancyBox and hides the Close button.
    ''' </summary>
    Public ReadOnly Property UseFancyBox() As String
        Get
            Return Request.QueryString("UseFancyBox")
        End Get
    End Property

    ''' <summary>
    ''' Only the exact text "1" makes Page_Load call getPath, which prepares the parent page URL in
    ''' hidParentPagePath.
    ''' </summary>
    Public ReadOnly Property isParentReditection() As String
        Get
            Return Request.QueryString("isPReditect")
        End Get
    End Property
    ''' <summary>
    ''' When this is "1", SaveAll calls GenerateFileNo after the payment has been recorded.
    ''' </summary>
    Public ReadOnly Property isGenarateNo() As String
        Get
            Return Request.QueryString("isGenarateNo")
        End Get
    End Property
    ''' <summary>
    ''' This parameter gets value from Home page If Parent is referseed
    ''' </summary>
    Public ReadOnly Property isParentRefreshed() As String
        Get
            ' Page_Load copies this value unchanged into hidisParentRefreshed.
            Return Request.QueryString("isParentRefreshed")
        End Get
    End Property

    ''' <summary>
    ''' This is fro NEFT Payment Mode from HomePage
    ''' </summary>
    Public ReadOnly Property iPaymentFlagFromHomePageForNEFT() As String
        Get
            ' Besides being copied to hidShowNEFTLabel, SaveAll reads this flag. When it is "1"
            ' and scan-copy attachment is active, a save is refused until an attachment exists for
            ' the challan.
            Return Request.QueryString("isNEFTFlag")
        End Get
    End Property

#End Region

#Region "Page Load"
    ''' <summary>
    ''' This fucntion activates the page when loaded.this is where we intialize the object(in future), if page has caption bar ,it is activated.The call for popultaing the file ,location,challan number,type, date,mode of payment done are called here. By default the tr of cheque,dd,pay order number textbox are hidden 
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The access rights and icon folder are given to SetB before Config.IniPage runs for the
        ' page.
        SetB.AccessRight = Config_Session.AccessRights
        SetB.ImagePath = Config_Session.ImagePath & "icons"
        '''Initialize page
        Config.IniPage(Page, "")
        ' The labels are refreshed from configuration on every request, postbacks included,
        ' because they sit outside the IsPostBack block.
        lblBCPNo.Text = Config_Session.GetConfigValue("BCPNo")
        lblChallanNo.Text = Config_Session.GetConfigValue("ChallanNo")
        ' Everything in this block runs only on the first request. The hidden fields set here
        ' carry configuration and query values to client script and to the later Ajax save and
        ' verify requests, which read them back instead of the query string.
        If Not IsPostBack Then
            fnCommon.SetSpreadHeaders(fpsPaymentHistory.ActiveSheetView)              'In fuction passes the spread Having header
            fnCommon.setExactSpreadHeight(fpsPaymentHistory, 0)

            ' Both dates start as today. When a challan is shown, fillPaymentDetails replaces
            ' hidDate with that challan's creation date.
            hidDate.Value = fnCommon.convertdate(Today.Date)
            hidToDate.Value = fnCommon.convertdate(Today.Date)
            hidMode.Value = "0"
            ' Val gives a number, so an enabled setting is stored as "1". fillPaymentDetails and
            ' SaveAll compare with the exact text "1", so a setting of 2 does not turn budget-wise
            ' partial payment on.
            hidchkPartialPayment.Value = Val(Config_Session.GetConfigValue("chkPartialPaymentByBudget"))
            hidProposalId.Value = ProposalId
            hidChallanID.Value = ChallanID
            hidisParentRefreshed.Value = isParentRefreshed()
            HidActScanCopyAttach.Value = Val(Config_Session.GetConfigValue("ActivePaymentScanCopy"))
            hidShowNEFTLabel.Value = iPaymentFlagFromHomePageForNEFT()

            ' Called with no department type, this hides the mode radios and then shows only the
            ' modes whose XML entry has an empty ChallanDeptType. It gives a default before any
            ' challan is chosen.
            SetPaymentMode()          'In Function is used to set mode of payment
            ' If exactly one challan is found, this call also selects it and runs the change
            ' handler directly. Payment history and details are therefore already filled before
            ' the bank and verification settings below are applied.
            fillAllChallans()        'fucntion is used to fill the challan no,challan type,date.
            'for use bank master
            If Val(Config_Session.GetConfigValue("UseBankMaster")) > 0 Then
                cboBankName.Visible = True
                txtChequeBank.Visible = False
                hidUseBankMaster.Value = 1
                Dim fnComn As New fnCommon
                fnComn.FillBank(cboBankName)
            End If

            ' SaveAll reads this flag and then stores the pay-order number, bank and branch even
            ' for cash payments.
            If Val(Config_Session.GetConfigValue("ShowBankDetailsForCash")) > 0 Then
                Me.ShowBankDetailsForCash.Value = 1
            End If
            ' A non-blank configured label is stored in HidlblDDPayNo after trimming. A blank
            ' setting leaves the hidden field as it was.
            If Not Trim(Config_Session.GetConfigValue("ShowBankDetailsLabelForCash")) = "" Then
                Me.HidlblDDPayNo.Value = Trim(Config_Session.GetConfigValue("ShowBankDetailsLabelForCash"))
            End If

            hidUseFancyBox.Value = UseFancyBox()
            If Not hidUseFancyBox.Value = String.Empty Then
                btnClose.Visible = False
            End If
            cboSelectChallan.Visible = True
            lblPaymentNo.Visible = False
            ' The payable amount box calls the client-side OnTextChanged function when it loses
            ' focus.
            txtPayableAmount.Attributes.Add("OnBlur", "javascript:OnTextChanged();")
            If isParentReditection() = "1" Then
                getPath()
            End If
            ' In verification the payment data comes from the stored receipt (see
            ' fillPaymentDetails), so the inputs are disabled. The free-text bank box is shown and
            ' the bank list hidden, because the stored bank name is written into the text box.
            If iVal() = 5 Then
                btnVerify.Visible = True
                btnSave.Visible = False
                txtChequeBank.Visible = True
                txtChequeBank.Enabled = False
                txtChequeBranch.Enabled = False
                txtPayableAmount.Enabled = False
                txtPayOrderNo.Enabled = False
                cboBankName.Visible = False

            Else
                btnVerify.Visible = False
                btnSave.Visible = True
            End If
        End If
        ' This runs on every request, not only the first. The client row and the flag stay in step
        ' with configuration. SaveAll and fillPaymentDetails read the flag to decide whether a
        ' cash receipt number is entered and shown in txtReceiptNumber.
        If Val(Config_Session.GetConfigValue("ClientSpecificChallanReceipt")) > 0 Then
            hidClientSpecificChallanReceipt.Value = 1
            trClient.Visible = True
        Else
            trClient.Visible = False
        End If
    End Sub
#End Region

#Region "Functions"
    ''' <summary>
    ''' For the "plinth" module, this looks up the proposal linked to the previous message of the
    ''' current proposal's document and returns its positive ID. For any other module it returns -1.
    ''' When no earlier proposal is found, it sets lblVPNo and ends without a Return, so the result
    ''' is Long's default of 0. An exception inside the Try also gives 0.
    ''' </summary>
    Public Function GetPrevProposalId() As Long
        Dim bNewBase As Integer
        Try
            ' The data source is chosen by the "DataBaseUsed" setting. "NEW", compared after
            ' trimming and upper-casing, selects the B_ProjectDetails tables; an empty or any
            ' other value selects ProposalAppendixA. fillPaymentDetails and SaveAll use the same
            ' rule.
            If Not Config_Session.GetConfigValue("DataBaseUsed") = "" Then
                If Trim(UCase(Config_Session.GetConfigValue("DataBaseUsed"))) = "NEW" Then
                    bNewBase = 1
                Else
                    bNewBase = 0
                End If
            Else
                bNewBase = 0
            End If

            ' The message document bridges the two records. The current proposal gives a document
            ' ID, and that document's PrvMsgId is then used to look up the earlier proposal.
            Dim objMsgDoc As New CSMsgFLow.VMsgDocument

            If bNewBase = 0 Then
                Dim objAppendixA As New ProposalAppendixA
                Dim objPrevAppendix As New ProposalAppendixA

                If Me.sModule = "plinth" Then
                    objAppendixA.getTMCProposalAppendixA(1, Me.ProposalId)
                    objMsgDoc.GetDocumentById(objAppendixA.DocID, 0)

                    objPrevAppendix.getTMCProposalAppendixA(2, objMsgDoc.PrvMsgId)
                    If objPrevAppendix.ProposalID > 0 Then
                        Return objPrevAppendix.ProposalID
                    End If
                    ' This is reached only when no earlier proposal exists. The label shows the VP
                    ' number, or the temporary number while the VP number is still blank.
                    If Trim(objAppendixA.VPNo) = "" Then
                        lblVPNo.Text = objAppendixA.TempNo
                    Else
                        lblVPNo.Text = objAppendixA.VPNo

                    End If
                Else
                    Return -1
                End If

                objAppendixA = Nothing
                objPrevAppendix = Nothing

            Else
                Dim objProjDtls As New B_ProjectDetails
                Dim objPrevProjDtls As New B_ProjectDetails
                If Me.sModule = "plinth" Then
                    objProjDtls.GetDetailById(B_ProjectDetails.enGetByID.ProposalId, Me.ProposalId, "TCDataSource")
                    objMsgDoc.GetDocumentById(objProjDtls.DocId, 0)

                    objPrevProjDtls.GetDetailById(B_ProjectDetails.enGetByID.msgid, objMsgDoc.PrvMsgId, "TCDataSource")
                    If objPrevProjDtls.ProposalId > 0 Then
                        Return objPrevProjDtls.ProposalId
                    End If
                    ' Like the legacy branch, the label falls back to TempNo while FileNo is
                    ' blank.
                    If Trim(objProjDtls.FileNo) = "" Then
                        lblVPNo.Text = objProjDtls.TempNo
                    Else
                        lblVPNo.Text = objProjDtls.FileNo

                    End If
                Else
                    Return -1
                End If
                objProjDtls = Nothing
                objPrevProjDtls = Nothing
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' This glob calls the function for populating File ,challan number,Challan Type with date ,Payment Done ,Pending payment and Mode of Payment. passing empty as al record for  D.C.P wise selection 
    ''' </summary>
    Private Sub fillAllChallans()
        ' Loads the challans payable on this page into cboSelectChallan. The previous-proposal
        ' lookup runs first, so lblVPNo may be set as a side effect.
        Dim objPropChnalnDB As New B_ProposalChallans
        Dim dsChallans As New DataSet
        Dim i As Long

        Dim ChallanNo As String
        Dim cval As String
        Dim previd As Long
        previd = GetPrevProposalId()
        ' A challan ID of 0 becomes -1, which asks for every challan of the proposal. The ninth
        ' argument is the text "0,2" built by concatenation. Verification of a specific challan
        ' passes 1 there instead, so only challans in that other state are listed.
        If ChallanID = 0 Then
            dsChallans = objPropChnalnDB.GetChallanRecordByType(ProposalId, -1, String.Empty, #1/1/1900#, #1/1/1900#, _
            clsEnums.enChallanStatus.fromtoChallanId, "", System.Windows.Forms.SortOrder.Ascending, 0 & "," & 2, "-1", "", "-1", "-1", False, "", "", 0, 0, "", -1)
        Else
            If iVal() = 5 Then
                dsChallans = objPropChnalnDB.GetChallanRecordByType(ProposalId, ChallanID, String.Empty, #1/1/1900#, #1/1/1900#, _
            clsEnums.enChallanStatus.fromtoChallanId, "", System.Windows.Forms.SortOrder.Ascending, 1, "-1", "", "-1", "-1", False, "", "", 0, 0, "", -1)
            Else
                dsChallans = objPropChnalnDB.GetChallanRecordByType(ProposalId, ChallanID, String.Empty, #1/1/1900#, #1/1/1900#, _
            clsEnums.enChallanStatus.fromtoChallanId, "", System.Windows.Forms.SortOrder.Ascending, 0 & "," & 2, "-1", "", "-1", "-1", False, "", "", 0, 0, "", -1)

            End If
        End If
        ' The list always starts with a "Select" entry whose value is -1. Each challan entry shows
        ' ChallanNo and carries the value "ChallanID#ProposalID"; for example challan 15 of
        ' proposal 42 gives "15#42". fillPaymentDetails, fillPaymentHistory and SaveAll split this
        ' value on "#".
        With cboSelectChallan
            .Items.Clear()
            .Items.Insert(0, "Select")
            .Items(0).Value = -1
            .SelectedIndex = 0
            If Not dsChallans Is Nothing Then
                For i = 0 To dsChallans.Tables(0).Rows.Count - 1
                    If dsChallans.Tables(0).Rows.Count > 0 Then
                        ' Each row redraws the payment-mode radios for its own department type.
                        ' With several rows only the last one's modes would remain, which is why
                        ' the multi-row case below resets them.
                        SetPaymentMode(Trim(dsChallans.Tables(0).Rows(i).Item("DeptType")))
                        ChallanNo = dsChallans.Tables(0).Rows(i).Item("ChallanNo")
                        .Items.Insert(i + 1, ChallanNo)
                        cval = dsChallans.Tables(0).Rows(i).Item("ChallanID") & "#" & dsChallans.Tables(0).Rows(i).Item("ProposalID")
                        .Items(i + 1).Value = cval
                    End If
                Next

            End If
            If Not dsChallans Is Nothing Then
                ' A single challan is selected at once. The change handler is called directly with
                ' Nothing arguments, and the list is locked so the choice cannot change. With zero
                ' or several challans the radios go back to the defaults for an empty department
                ' type.
                If dsChallans.Tables(0).Rows.Count = 1 Then
                    .SelectedIndex = 1
                    cboSelectChallan_SelectedIndexChanged(Nothing, Nothing)
                    .Enabled = False
                Else
                    SetPaymentMode()
                End If
            End If

        End With
        objPropChnalnDB = Nothing
    End Sub

    ''' <summary>
    ''' This function is used to show the Mode of payment done
    ''' </summary>
    Private Sub SetPaymentMode(Optional ByVal sDeptType As String = "")
        ' Decides which payment-mode radios are visible and which one is pre-checked for a
        ' department type. It reads Mode elements from a customer-specific PaymentMode.xml, and
        ' only entries whose trimmed ChallanDeptType equals sDeptType take effect. Any exception,
        ' including a missing file, is caught, leaving the radios as hidden at the top.
        Try

            rdoCash.Visible = False
            lblCash.Visible = False
            rdochq.Visible = False
            rdodd.Visible = False
            Lbldd.Visible = False
            lblModeOfPay.Visible = False


            Dim spPaymentMode As String
            ' The file path is built from the organisation's physical config folder and the
            ' customer-specific challan receipt-mode folder held in session, joined with
            ' backslashes.
            spPaymentMode = Config_Session.ORGConfigPhysicalPath() & "\" & Config_Session.SessionValue(Config_Session.enConfigKeys.Path_CustomerSpecific_Challan_ReceiptMode) & "\PaymentMode.xml"
            Dim xpathdoc As New System.Xml.XPath.XPathDocument(spPaymentMode)
            Dim xpathnav As System.Xml.XPath.XPathNavigator = xpathdoc.CreateNavigator()
            ' The manager has no namespaces added, so DefaultNamespace is the empty string.
            ' GetAttribute therefore reads the plain, unprefixed attributes of each Mode element.
            Dim xNsmngr = New System.Xml.XmlNamespaceManager(xpathnav.NameTable)
            Dim xDis As System.Xml.XPath.XPathExpression = xpathnav.Compile("PaymentMode/Mode")
            Dim ms As System.Xml.XPath.XPathNodeIterator = xpathnav.Select(xDis)
            While ms.MoveNext()
                If sDeptType = Trim(ms.Current.GetAttribute("ChallanDeptType", xNsmngr.DefaultNamespace).ToString()) Then
                    ' Each mode attribute has the form "flag#label". A flag containing 1 shows the
                    ' radio, and any text after "#" (Chr(35)) replaces the caption. For example
                    ' Cash="1#Cash Counter" shows the cash radio labelled "Cash Counter"; Cash="1"
                    ' keeps the existing caption.
                    If ms.Current.GetAttribute("Cash", xNsmngr.DefaultNamespace).Contains("1") Then
                        rdoCash.Visible = True
                        lblCash.Visible = True
                        Dim value() As String
                        value = ms.Current.GetAttribute("Cash", xNsmngr.DefaultNamespace).Split(Chr(35))
                        If value.Length > 1 Then
                            lblCash.Text = value(1)
                        End If
                    End If
                    If ms.Current.GetAttribute("PayOrder", xNsmngr.DefaultNamespace).Contains("1") Then
                        rdPayorder.Visible = True
                        lblPayorder.Visible = True
                        Dim value() As String
                        value = ms.Current.GetAttribute("PayOrder", xNsmngr.DefaultNamespace).Split(Chr(35))
                        If value.Length > 1 Then
                            lblPayorder.Text = value(1)
                        End If
                    End If
                    If ms.Current.GetAttribute("Cheque", xNsmngr.DefaultNamespace).Contains("1") Then
                        rdochq.Visible = True
                        lblModeOfPay.Visible = True
                        ' The number caption starts as "Cheque No.". When the DD entry below has a
                        ' label, it replaces this with that label plus " No.". With both modes
                        ' enabled the DD wording wins; for example DD="1#Demand Draft" gives
                        ' "Demand Draft No.".
                        Me.lblDDPayNo.Text = "Cheque No."


                        Dim value() As String
                        value = ms.Current.GetAttribute("Cheque", xNsmngr.DefaultNamespace).Split(Chr(35))
                        If value.Length > 1 Then
                            lblModeOfPay.Text = value(1)
                        End If
                    End If
                    If ms.Current.GetAttribute("DD", xNsmngr.DefaultNamespace).Contains("1") Then
                        rdodd.Visible = True
                        Lbldd.Visible = True
                        Dim value() As String
                        value = ms.Current.GetAttribute("DD", xNsmngr.DefaultNamespace).Split(Chr(35))

                        If value.Length > 1 Then
                            Lbldd.Text = value(1)
                            Me.lblDDPayNo.Text = value(1) & " No."
                        End If
                    End If
                    If ms.Current.GetAttribute("Online", xNsmngr.DefaultNamespace).Contains("1") Then
                        rdOnlinePayment.Visible = True
                        lblOnlinePayment.Visible = True
                        Dim value() As String
                        value = ms.Current.GetAttribute("Online", xNsmngr.DefaultNamespace).Split(Chr(35))
                        If value.Length > 1 Then
                            lblOnlinePayment.Text = value(1)
                        End If
                    End If

                    ' When cash is switched off but some other mode is on, hidMode becomes "1"
                    ' (Page_Load starts it at "0"). One radio is pre-checked in the fixed order
                    ' Cheque, DD, PayOrder, Online, so a cheque-and-online setup checks Cheque.
                    If (ms.Current.GetAttribute("Cash", xNsmngr.DefaultNamespace).Contains("0") And (ms.Current.GetAttribute("Cheque", xNsmngr.DefaultNamespace).Contains("1") Or ms.Current.GetAttribute("DD", xNsmngr.DefaultNamespace).Contains("1") Or _
                        ms.Current.GetAttribute("PayOrder", xNsmngr.DefaultNamespace).Contains("1") Or ms.Current.GetAttribute("Online", xNsmngr.DefaultNamespace).Contains("1"))) Then
                        hidMode.Value = "1"
                        If ms.Current.GetAttribute("Cheque", xNsmngr.DefaultNamespace).Contains("1") Then
                            rdochq.Checked = True
                        ElseIf ms.Current.GetAttribute("DD", xNsmngr.DefaultNamespace).Contains("1") Then
                            rdodd.Checked = True
                        ElseIf ms.Current.GetAttribute("PayOrder", xNsmngr.DefaultNamespace).Contains("1") Then
                            rdPayorder.Checked = True
                        ElseIf ms.Current.GetAttribute("Online", xNsmngr.DefaultNamespace).Contains("1") Then
                            rdOnlinePayment.Checked = True
                        End If
                    End If

                End If
            End While
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' the function  is used to populating the account information like acc. no, challan no ,challan date,challan Amount,payable amount,challan mode of payment the challan type
    ''' </summary>
    Public Sub fillPaymentDetails()
        ' Fills the account and amount fields for the challan chosen in cboSelectChallan. It
        ' expects the selection to be a real challan whose value has the "ID#ProposalID" form. The
        ' change handler ensures this by calling it only when the index is above 0; the "Select"
        ' entry's -1 has no second part.
        Dim objPropChnalnDB As New B_ProposalChallans
        Dim dsChallans As DataSet
        Dim oCommon As New fnCommon
        Dim i As Integer

        Dim ChArr() As Object
        Dim intchlngId As Integer
        Dim iProposalID As Integer
        ChArr = Split(Me.cboSelectChallan.SelectedValue, "#")
        intchlngId = ChArr(0)
        iProposalID = ChArr(1)
        Me.hidChallanID.Value = intchlngId
        ' VP number and proposal date come from the project-details tables when "DataBaseUsed" is
        ' NEW, and from the legacy appendix otherwise. In both cases TempNo stands in while the
        ' permanent number is blank.
        If Not Config_Session.GetConfigValue("DataBaseUsed") = "" Then
            If Trim(UCase(Config_Session.GetConfigValue("DataBaseUsed"))) = "NEW" Then
                Dim objProjDtls As New B_ProjectDetails

                objProjDtls.GetDetailById(B_ProjectDetails.enGetByID.ProposalId, iProposalID, "TCDataSource")
                With objProjDtls
                    If Trim(.FileNo) = "" Then
                        lblVPNo.Text = .TempNo
                    Else
                        lblVPNo.Text = .FileNo

                    End If
                    hidProposalDate.Value = fnCommon.convertdate(objProjDtls.ProposalDate)

                End With
            Else
                Dim objAppendixA As New ProposalAppendixA
                objAppendixA.getTMCProposalAppendixA(1, iProposalID)
                With objAppendixA
                    If Trim(.VPNo) = "" Then
                        lblVPNo.Text = .TempNo
                    Else
                        lblVPNo.Text = .VPNo
                    End If
                    hidProposalDate.Value = fnCommon.convertdate(objAppendixA.ProposalDate)
                End With
            End If
        Else
            Dim objAppendixA As New ProposalAppendixA
            objAppendixA.getTMCProposalAppendixA(1, iProposalID)
            With objAppendixA
                If Trim(.VPNo) = "" Then
                    lblVPNo.Text = .TempNo
                Else
                    lblVPNo.Text = .VPNo
                End If
                hidProposalDate.Value = fnCommon.convertdate(objAppendixA.ProposalDate)
            End With
        End If

        dsChallans = New DataSet
        ' Verification passes the status list "1,2" here, while fillAllChallans passes "1" for the
        ' same mode. Normal payment uses "0,2" in both places.
        If iVal() = 5 Then
            dsChallans = objPropChnalnDB.GetChallanRecordByType(iProposalID, intchlngId, String.Empty, #1/1/1900#, #1/1/1900#, _
                   clsEnums.enChallanStatus.fromtoChallanId, "", System.Windows.Forms.SortOrder.Ascending, 1 & "," & 2, "-1", "", "-1", "-1", False, "", "", 0, 0, "", -1)
        Else
            dsChallans = objPropChnalnDB.GetChallanRecordByType(iProposalID, intchlngId, String.Empty, #1/1/1900#, #1/1/1900#, _
            clsEnums.enChallanStatus.fromtoChallanId, "", System.Windows.Forms.SortOrder.Ascending, 0 & "," & 2, "-1", "", "-1", "-1", False, "", "", 0, 0, "", -1)
        End If
        ' The query is filtered to one challan, so normally one row is processed. If several came
        ' back, the fields would hold the last row's values.
        If dsChallans.Tables(0).Rows.Count > 0 Then
            With dsChallans.Tables(0)
                For i = 0 To .Rows.Count - 1
                    hidPaymentMode.Value = ""
                    lblPaymentNo.Text = .Rows(i).Item("ChallanNo")
                    lblTotalAmount.Text = .Rows(i).Item("TotalAmountByAuthority")
                    ' The payable amount is the authority's total minus what fillPaymentHistory
                    ' already put in lblPaidAmt. The change handler runs that method first so the
                    ' label is current. For example a total of 5000 with 2000 paid shows 3000.
                    ' hidPaymentAmount still receives the full total, and SaveAll reads that
                    ' hidden field as the amount.
                    txtPayableAmount.Text = .Rows(i).Item("TotalAmountByAuthority") - Val(lblPaidAmt.Text)
                    hidPaymentAmount.Value = .Rows(i).Item("TotalAmountByAuthority")
                    hidChallanType.Value = .Rows(i).Item("ChallanType")
                    txtPayableAmount.ReadOnly = True
                    ' With budget-wise partial payment, a minimum payable amount is derived from
                    ' the row's Area. If configured designation IDs exist, the challan creator's
                    ' designation is checked against them. A match sets
                    ' hidPartialPaymentCreatorDeginID to "1" for client script.
                    If hidchkPartialPayment.Value = "1" Then
                        hidMinPayableAmount.Value = fnCommon.getMinPayableAmount(Val(.Rows(i).Item("Area")))
                        If Not Trim(Config_Session.GetConfigValue("PartialPaymentCreatorDeginID")) = "" Then
                            Dim iCreatorId As Integer
                            iCreatorId = .Rows(i).Item("CreatorId")
                            Dim oCreator As New HRMS.Expert
                            oCreator.GetExpertByID(iCreatorId, "DataSource")
                            If checkIDAvailable(Config_Session.GetConfigValue("PartialPaymentCreatorDeginID"), oCreator.DesignationID) Then
                                hidPartialPaymentCreatorDeginID.Value = "1"
                            End If
                        End If
                    Else
                        ' Under the plain partial-payment setting, a creator with a matching
                        ' designation also makes the payable amount editable. Otherwise it stays
                        ' read-only as set above.
                        If Val(Config_Session.GetConfigValue("chkPartialPayment")) > 0 Then
                            If Not Trim(Config_Session.GetConfigValue("PartialPaymentCreatorDeginID")) = "" Then
                                Dim iCreatorId As Integer
                                iCreatorId = .Rows(i).Item("CreatorId")
                                Dim oCreator As New HRMS.Expert
                                oCreator.GetExpertByID(iCreatorId, "DataSource")
                                If checkIDAvailable(oCreator.DesignationID, Config_Session.GetConfigValue("PartialPaymentCreatorDeginID")) Then
                                    hidPartialPaymentCreatorDeginID.Value = "1"
                                    txtPayableAmount.ReadOnly = False
                                    txtPayableAmount.Enabled = True

                                End If
                            End If
                        End If
                    End If

                    ' A zero or negative authority total is stored as 0 in hidTotalAmount.
                    If .Rows(i).Item("TotalAmountByAuthority") > 0 Then
                        hidTotalAmount.Value = .Rows(i).Item("TotalAmountByAuthority")
                    Else
                        hidTotalAmount.Value = 0
                    End If


                    ' The payment date is fixed to today and cannot be edited. hidtxtDate carries
                    ' it to SaveAll, which uses it for the receipt's ReconcileDate and the
                    ' challan's PrevPaymentDate.
                    txtDate.Text = fnCommon.convertdate(Today.Date)
                    hidtxtDate.Value = txtDate.Text
                    txtDate.ReadOnly = True
                    hidDate.Value = oCommon.convertdate(.Rows(i).Item("CreatedOn"))
                    ' The radios are redrawn for this challan's department type. This is the same
                    ' department-type filter Page_Load applied with an empty value.
                    SetPaymentMode(Trim(.Rows(i).Item("DeptType")))


                    ' In verification the stored receipt for this challan is loaded into the
                    ' inputs. With client-specific receipts, a cash receipt's PayOrderNo goes to
                    ' txtReceiptNumber and a cheque's to txtPayOrderNo; other modes fill neither
                    ' box. Mode 6 checks the online radio and mode 10 the pay-order radio, and
                    ' both are then disabled.
                    If iVal() = 5 Then
                        Dim objRecpt As New B_ProposalChallanReceipt
                        objRecpt.getReconcilationChallanByID(intchlngId, -1)

                        txtChequeBank.Text = objRecpt.BankName
                        txtChequeBranch.Text = objRecpt.BranchName
                        If hidClientSpecificChallanReceipt.Value > 0 Then
                            If objRecpt.PaymentMode = clsEnums.enPaymentMode.Cash Then
                                txtReceiptNumber.Text = objRecpt.PayOrderNo
                            ElseIf objRecpt.PaymentMode = clsEnums.enPaymentMode.Cheque Then
                                txtPayOrderNo.Text = objRecpt.PayOrderNo
                            End If
                        Else
                            txtPayOrderNo.Text = objRecpt.PayOrderNo
                        End If
                        txtPayableAmount.Text = objRecpt.PaymentAmount
                        Select Case objRecpt.PaymentMode
                            Case 6
                                rdOnlinePayment.Checked = True
                            Case 10
                                rdPayorder.Checked = True
                        End Select
                        rdOnlinePayment.Disabled = True
                        rdPayorder.Disabled = True
                    End If
                Next
            End With
        End If
        ' From now on, changing the challan also runs the client-side ShowchequedraftDetails
        ' function.
        cboSelectChallan.Attributes.Add("OnChange", "javascript:ShowchequedraftDetails();")
        objPropChnalnDB = Nothing
    End Sub

    ''' <summary>
    ''' This subroutine handles the event when challan no. is changed it does the following calls-
    '''fillPaymentHistory()
    '''fillPaymentDetails()
    ''' </summary>
    Private Sub cboSelectChallan_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSelectChallan.SelectedIndexChanged

        ' Index 0 is the "Select" placeholder, so only real challans are loaded. History is filled
        ' before details because fillPaymentDetails subtracts the lblPaidAmt total that
        ' fillPaymentHistory sets.
        Dim index As Integer
        index = cboSelectChallan.SelectedIndex
        If index > 0 Then
            fillPaymentHistory()
            fillPaymentDetails()
        Else
            RadAjaxManager1.Alert("Please select challan No!")
        End If
    End Sub

    ''' <summary>
    ''' This call the function close window with parent reload which automatically reload the viewproposal page 
    ''' </summary>
    Private Sub CloseWindowWithParentRelaod(ByVal pobjPage As Page, ByVal sRedirectPath As String)
        ' Builds a script that reloads the opener window and then sends this window to
        ' sRedirectPath. The startup script is registered under the key "End", so only the first
        ' registration with that key in a request is emitted.
        Dim script As String = "<script language=javascript>"
        script = script + vbCrLf + "window.opener.location.href = window.opener.location.href;" + vbCrLf
        script = script + vbCrLf + "location.href = '" + sRedirectPath + "';" + vbCrLf + "</script>"
        pobjPage.RegisterStartupScript("End", script)
    End Sub

    ''' <summary>
    ''' This routine shows the previous payment details record. Every record has a payment no next to Receipt No.This function fills the date , remark,amount fileds
    ''' </summary>
    Private Sub fillPaymentHistory()

        ' The totals are reset before loading, so switching challans never carries over the
        ' previous challan's paid amount. With no receipts the paid label stays "0".
        Dim dblPaidAmount As Double
        Dim i As Integer
        Dim oCommon As New fnCommon
        Dim sPaymentMode As String
        Dim objChallanRecpt As New B_ProposalChallanReceipt
        hidTotalAmtPaid.Value = 0
        lblPaidAmt.Text = "0"

        Dim ChArr() As Object
        Dim intchlngId As Integer

        Dim iProposalID As Integer
        ' The selected value is split the same way as in fillPaymentDetails. hidProposalId then
        ' takes the proposal from the chosen challan, which can differ from the query-string
        ' proposal.
        ChArr = Split(Me.cboSelectChallan.SelectedValue, "#")
        intchlngId = ChArr(0)
        iProposalID = ChArr(1)
        hidProposalId.Value = iProposalID
        Dim dsChallans As DataSet
        dsChallans = objChallanRecpt.getReconcilationChallanByID(intchlngId, -1)

        If Not dsChallans Is Nothing Then
            lblRemarks.Visible = False
            ' The grid gets exactly one row per receipt before filling. If the dataset is Nothing,
            ' the grid and the remarks label are left untouched.
            fpsPaymentHistory.ActiveSheetView.Rows.Count = dsChallans.Tables(0).Rows.Count

            If dsChallans.Tables(0).Rows.Count > 0 Then
                fpsPaymentHistory.Visible = True
                trPaymentHistory.Visible = True

                For i = 0 To dsChallans.Tables(0).Rows.Count - 1
                    With fpsPaymentHistory.ActiveSheetView
                        ' Each row's Tag keeps the receipt ID, and the first column shows the
                        ' receipt number, with a note attached to that cell further down.
                        .Rows(i).Tag = dsChallans.Tables(0).Rows(i).Item("ID")
                        .Cells(i, 0).Value = dsChallans.Tables(0).Rows(i).Item("ReceiptNo")
                        .Cells(i, 1).Value = oCommon.convertdate(dsChallans.Tables(0).Rows(i).Item("ReconcileDate"))
                        .Cells(i, 2).Value = dsChallans.Tables(0).Rows(i).Item("PaymentAmount")
                        ' The paid total is a running sum, so after each row the label and hidden
                        ' field show the total so far. For example receipts of 1000 and 1500 end
                        ' with 2500 in both.
                        dblPaidAmount += dsChallans.Tables(0).Rows(i).Item("PaymentAmount")
                        If dblPaidAmount > 0 Then
                            hidTotalAmtPaid.Value = dblPaidAmount
                        Else
                            hidTotalAmtPaid.Value = 0
                        End If
                        lblPaidAmt.Text = dblPaidAmount
                        sPaymentMode = Trim(CStr(dsChallans.Tables(0).Rows(i).Item("PaymentMode")))

                        ' The mode text is compared with numbers, so VB converts it numerically.
                        ' Codes 1, 2, 4, 6 and 10 show Cash, Cheque, Demand Draft, Online and
                        ' Challan. Any other code shows "Payment Not Done!". Only the non-cash
                        ' codes are written to hidPaymentMode, so the last non-cash row's code is
                        ' kept.
                        If sPaymentMode = 1 Then
                            .Cells(i, 3).Value = "Cash"
                        ElseIf sPaymentMode = 2 Then
                            .Cells(i, 3).Value = "Cheque"
                            hidPaymentMode.Value = sPaymentMode
                        ElseIf sPaymentMode = 4 Then
                            .Cells(i, 3).Value = "Demand Draft"
                            hidPaymentMode.Value = sPaymentMode
                        ElseIf sPaymentMode = 6 Then
                            .Cells(i, 3).Value = "Online"
                            hidPaymentMode.Value = sPaymentMode

                        ElseIf sPaymentMode = 10 Then
                            .Cells(i, 3).Value = "Challan"
                            hidPaymentMode.Value = sPaymentMode
                        Else
                            .Cells(i, 3).Value = "Payment Not Done!"
                        End If
                        Me.sPaymentMode = sPaymentMode

                        .Cells(i, 0).Note = "Edit Payment Details"

                    End With
                Next

                ' for adjusting height as per no. of records in it
                fnCommon.setExactSpreadHeight(fpsPaymentHistory, 0)

            Else
                fpsPaymentHistory.Visible = False
                trPaymentHistory.Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Exactly two items means the "Select" placeholder plus a single challan. That challan is then
    ''' chosen and loaded through the change handler, just as fillAllChallans does for one row.
    ''' </summary>
    Private Sub FillChallanDetails()
        If cboSelectChallan.Items.Count = 2 Then
            cboSelectChallan.SelectedIndex = 1
            cboSelectChallan_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Only for a user whose login designation equals the configured ArchitectID, this builds a
    ''' ViewProposal URL for the parent window and stores it in hidParentPagePath. For other users
    ''' the hidden field is left unchanged.
    ''' </summary>
    Private Sub getPath()
        Dim objProject As New B_ProjectDetails
        Dim dtTable As New DataTable
        If Config_Session.SessionValue(Config_Session.enConfigKeys.LOGIN_DESIG) = Val(Config_Session.GetConfigValue("ArchitectID")) Then
            Dim dtTable1 As DataTable
            dtTable1 = objProject.GetProposalList(3, 0, Config_Session.SessionValue(Config_Session.enConfigKeys.LOGIN_ARCHITECT_ID), -1, "", _
                   "6", clsEnums.enProposalScrutiny.All, "", "1,2", "ProposalId", False, #1/1/1900#, #1/1/1900#, "", "", -1, #1/1/1900#, #1/1/1900#, "", "", -1, "RT", Me.ProposalId, -1)
            ' The first matching proposal row supplies DocId and FlowID. The first message row for
            ' that proposal, ordered by Msg.MsgCreateDt, supplies iNewMsgId, which stays 0 when
            ' there are no messages.
            If dtTable1.Rows.Count > 0 Then
                Dim DOCIDPre As Integer
                Dim FlowIDPre As Integer
                Dim iNewMsgIdPrevious As Integer
                DOCIDPre = dtTable1.Rows(0).Item("DocId")
                FlowIDPre = dtTable1.Rows(0).Item("FlowID")
                dtTable = objProject.getProjectMessages(3, "17", dtTable1.Rows(0).Item("ProposalId"), 0, 0, 0, "", "", "Msg.MsgCreateDt", False, 0, "", #1/1/1900#, #1/1/1900#, 0, 0, 0, clsEnums.enProposalScrutiny.All, "").Tables(0)
                If dtTable.Rows.Count > 0 Then

                    iNewMsgIdPrevious = dtTable.Rows(0).Item("DocId")
                End If
                Dim sparentPath As String
                ' For example DocId 101, proposal 42, FlowID 7 and no message give
                ' "...iID=101&iProposalID=42&mode=6&FlowId=7&iBack=1&iNewMsgId=0&iAttachCount=1".
                sparentPath = "../CommonPages/Proposals/ViewProposal.aspx?ival=3&iProceedings=2&iID=" & DOCIDPre & "&iProposalID=" & Me.ProposalId & "&mode=6&FlowId=" & FlowIDPre & "&iBack=1&iNewMsgId=" & iNewMsgIdPrevious & "&iAttachCount=1"
                hidParentPagePath.Value = sparentPath
            End If
        End If
    End Sub
    ''' <summary>
    ''' Assigns a permanent file number after payment. It only goes ahead when the proposal's
    ''' DocSubStatus is 3; otherwise it alerts "Documents not verified" and stops without changing
    ''' anything.
    ''' </summary>
    Private Sub GenerateFileNo()
        Dim objBP As New BP_Proposal_Status
        objBP.GetByProcessID(hidProposalId.Value, "TCDataSource")
        If objBP.DocSubStatus <> 3 Then
            Me.RadAjaxManager1.ResponseScripts.Add("UserAlert('Documents not verified');")
            Exit Sub
        End If
        Dim oPrjdetl As New B_ProjectDetails
        Dim AppendixA As B_Colony_Plots
        Dim oVLocation As CoServer.VRecordLocation
        oPrjdetl.GetDetailById(B_ProjectDetails.enGetByID.ProposalId, hidProposalId.Value, "TCDataSource")
        AppendixA = New B_Colony_Plots
        AppendixA.GetPlotDetails(0, oPrjdetl.ProposalId, "TCDataSource")
        Dim getLocation As New CoServer.VRecordLocation
        getLocation.GetLocationById(Trim(oPrjdetl.LocationID), "DataSource")
        If Not getLocation Is Nothing Then
            oVLocation = getLocation

            With oVLocation
                ' Location short name, land-use short name and form number are written into
                ' session before GenerateNumber runs in the same request.
                Config_Session.SessionValue(Config_Session.enConfigKeys.LOGIN_LOCATION_SHORTNAME) = .LocationShortName
            End With
        End If
        getLocation = Nothing
        Dim bpmsc As New BP_Misc
        If Not bpmsc Is Nothing Then
            bpmsc.GetMyDetail(AppendixA.LandUse, "TCDataSource")
        End If

        Config_Session.SessionValue(Config_Session.enConfigKeys.LOGIN_PROJECT_SHORTNAME) = bpmsc.ShortName
        Config_Session.SessionValue(Config_Session.enConfigKeys.LOGIN_CURRENT_BCPNO) = oPrjdetl.FormNo
        ' A number is generated only while FileNo is blank, so a repeated call keeps an existing
        ' number. When a number is assigned, ProposalDate is reset to now and the record is saved.
        If Trim(oPrjdetl.FileNo) = "" Then
            oPrjdetl.FileNo = GenerateNumber(clsDocNumber.enDocumentList.DP_No)
            oPrjdetl.ProposalDate = Now
            oPrjdetl.Owner_EmailId = oPrjdetl.Owner_EmailId
            oPrjdetl.Update()
        End If
    End Sub
#End Region

#Region "Ajax Events"
    ''' <summary>
    ''' This Ajax Event Is used to Update the Payment status in table 
    ''' </summary>
    Private Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.WebControls.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        ' The client posts either "Save" or "Verify" through the Ajax manager; any other argument
        ' does nothing.
        Select Case e.Argument
            Case "Save"
                SaveAll()
            Case "Verify"
                ' Verification loads the challan named in hidChallanID, marks it Verified and
                ' saves it. It then tells the user and runs the client-side ReloadParent function.
                Dim objChallanDB As New B_ProposalChallans
                objChallanDB.GetChallanByChallanID(Val(hidChallanID.Value))
                With objChallanDB
                    .PaymentStatus = clsEnums.enPaymentStatus.Verified
                    .updateChallan()
                    RadAjaxManager1.Alert("Payment verified.")
                    RadAjaxManager1.ResponseScripts.Add("ReloadParent();")

                End With

        End Select

    End Sub

    ''' <summary>
    ''' This routine handles the save button click event 
    ''' </summary>
    Private Sub SaveAll()

        ' Records one payment. It checks the attachment and duplicate-number rules, updates the
        ' challan's payment status, then creates or updates the receipt. After that it stores
        ' budget-head amounts, optionally generates a file number, sends a notification and
        ' refreshes the parent window. Most inputs come from hidden fields filled when the challan
        ' was loaded.
        Dim objPropChnalnDB As New B_ProposalChallans
        Dim objChallanRecpt As New B_ProposalChallanReceipt
        Dim oCommon As New fnCommon
        Dim isEditMode As Boolean = False
        Dim dtChallanDate As Date

        'for bank combo
        Dim iPayModeVal As Integer
        Dim sDescriptionN As String

        ' When scan copies are active and the page was opened for NEFT, at least one attachment of
        ' record type 9 must exist for the challan. With none, the save stops before anything is
        ' written.
        If Trim(Me.HidActScanCopyAttach.Value) = "1" Then
            If Trim(Me.iPaymentFlagFromHomePageForNEFT) = "1" Then
                Dim objAttach As New CSWorkFlow.Record_Attachments
                Dim oDt As New DataTable
                objAttach = New CSWorkFlow.Record_Attachments
                oDt = objAttach.GetRecordAttachment(Val(Me.hidChallanID.Value), 9, Trim(Me.hidRecordSubtype.Value), "", Val(Me.hidProposalId.Value), -1, "", "").Tables(0)
                If oDt.Rows.Count = 0 Then
                    RadAjaxManager1.Alert("Please Attached Scan Copy")
                    Exit Sub
                End If
            End If

        End If

        'for use bank master
        If Val(Config_Session.GetConfigValue("UseBankMaster")) > 0 Then
            If Request.Form("rdoModeofpayment") = 0 Then
                iPayModeVal = 1
                sDescriptionN = "Receipt"
            ElseIf Request.Form("rdoModeofpayment") = 1 Then
                iPayModeVal = 2
                sDescriptionN = "Cheque"
            ElseIf Request.Form("rdoModeofpayment") = 2 Then
                iPayModeVal = 4
                sDescriptionN = "Demand Draft"
            ElseIf Request.Form("rdoModeofpayment") = 3 Then
                iPayModeVal = 6
                sDescriptionN = "Online Transaction"
            ElseIf Request.Form("rdoModeofpayment") = 4 Then
                iPayModeVal = 10
                sDescriptionN = "Pay Order"
            End If
            isEditMode = objChallanRecpt.CheckUniqueDraftChkNo(Me.cboBankName.SelectedItem.Text, Trim(txtPayOrderNo.Text), iPayModeVal)
            If isEditMode Then
                RadAjaxManager1.Alert(sDescriptionN & " number is already exist.")
            End If

        End If

        If Not isEditMode Then
            Dim ChArr() As Object
            Dim intchlngId As Integer
            Dim iProposalID As Integer
            ChArr = Split(Me.cboSelectChallan.SelectedValue, "#")
            intchlngId = ChArr(0)
            iProposalID = ChArr(1)

            ' The challan ID comes from the list selection, not the query string. The hidden date
            ' and amount become the challan's previous payment date and amount.
            objPropChnalnDB.GetChallanByChallanID(intchlngId)
            With objPropChnalnDB
                dtChallanDate = .Challandate
                .PrevPaymentDate = fnCommon.convertdate(hidtxtDate.Value)
                .PrevPaidAmount = Val(hidPaymentAmount.Value)
                Dim dblTotalAmt, dblTotalAmtpaid, dblPaymentAmt As Double
                dblTotalAmt = .TotalAmountByAuthority
                dblTotalAmtpaid = 0
                Dim objPaidRecpt As New B_ProposalChallanReceipt
                Dim dsPaid As DataSet
                ' Earlier receipts are summed before the new receipt is written, so this total
                ' does not yet include the current payment.
                dsPaid = objPaidRecpt.getReconcilationChallanByID(intchlngId, -1)
                If Not dsPaid Is Nothing Then
                    For Each drPaid As DataRow In dsPaid.Tables(0).Rows
                        dblTotalAmtpaid += drPaid.Item("PaymentAmount")
                    Next
                End If
                dblPaymentAmt = Val(hidPaymentAmount.Value)
                ' The status is decided by exact equality. For example a total of 5000 with 2000
                ' already paid becomes Paid for a payment of 3000 and partialpaid for 2500. A Paid
                ' challan also marks its reference challan Paid.
                If dblTotalAmt = dblTotalAmtpaid + dblPaymentAmt Then
                    .PaymentStatus = clsEnums.enPaymentStatus.Paid
                    If .ReferenceChallanID > 0 Then
                        .UpdatePaymentStatus(.ReferenceChallanID, clsEnums.enPaymentStatus.Paid)
                    End If
                Else
                    .PaymentStatus = clsEnums.enPaymentStatus.partialpaid
                End If

                ' The challan's status is saved before the receipt row is created or updated.
                .updateChallan()
            End With

            Dim sPaymentType As String
            sPaymentType = ""
            With objChallanRecpt
                .PaymentAmount = Val(hidPaymentAmount.Value)
                ' The same radio index sets the receipt's mode. Cash stores only the typed receipt
                ' number, and only with client-specific receipts. Every other mode records bank,
                ' branch and instrument number, taking the bank from the bank list when the master
                ' is in use.
                If Request.Form("rdoModeofpayment") = 0 Then
                    .PaymentMode = 1
                    sPaymentType = "Cash"
                    If hidClientSpecificChallanReceipt.Value > 0 Then
                        'any field can be used for this purpose
                        .PayOrderNo = Me.txtReceiptNumber.Text.Trim()
                    End If
                Else
                    'cheque no ,bank,branch,date,dd no
                    'for bank combo
                    If Val(hidUseBankMaster.Value) = 1 Then
                        .BankName = cboBankName.SelectedItem.Text
                        .BankID = cboBankName.SelectedValue
                    Else
                        .BankName = txtChequeBank.Text
                    End If

                    .BranchName = txtChequeBranch.Text
                    .PayOrderNo = txtPayOrderNo.Text

                    If Request.Form("rdoModeofpayment") = 1 Then
                        .PaymentMode = 2
                        sPaymentType = "Cheque"
                    ElseIf Request.Form("rdoModeofpayment") = 2 Then
                        .PaymentMode = 4
                        sPaymentType = "Demand Draft"

                    ElseIf Request.Form("rdoModeofpayment") = 3 Then
                        .PaymentMode = 6
                        sPaymentType = "Online"
                    ElseIf Request.Form("rdoModeofpayment") = 4 Then
                        .PaymentMode = 10
                        sPaymentType = "Challan"

                    End If

                End If
                ' With bank details shown for cash, the instrument number, bank and branch are
                ' written regardless of the mode chosen. This overwrites anything set above.
                If Val(Me.ShowBankDetailsForCash.Value) = 1 Then
                    .PayOrderNo = txtPayOrderNo.Text
                    If Val(hidUseBankMaster.Value) = 1 Then
                        .BankName = cboBankName.SelectedItem.Text
                        .BankID = cboBankName.SelectedValue
                    Else
                        .BankName = txtChequeBank.Text
                    End If

                    .BranchName = txtChequeBranch.Text
                End If
                hidPaymentMode.Value = .PaymentMode
                .ReconcileDate = fnCommon.convertdate(hidtxtDate.Value)

                ' Query value iVal of 1 or iEdit of 1 updates the receipt named by iReceiptID,
                ' using the query-string challan. Otherwise a new receipt gets a fresh number:
                ' users whose designation equals the configured DCRCellID draw from the DCR
                ' receipt series, all others from the general one.
                If iVal() = 1 Or iEdit() = 1 Then
                    .ChallanId = ChallanID
                    .PaymentDate = Now()
                    .ID = iReceiptID()
                    .Update()

                Else
                    .ChallanId = objPropChnalnDB.ChallanId
                    .PaymentDate = Now()
                    If Config_Session.SessionValue(Config_Session.enConfigKeys.LOGIN_DESIG) = Val(Config_Session.GetConfigValue("DCRCellID")) Then
                        .ReceiptNo = BPAMSCommon.GenerateNumber(clsDocNumber.enDocumentList.DCR_ReceiptNo)

                    Else
                        .ReceiptNo = BPAMSCommon.GenerateNumber(clsDocNumber.enDocumentList.receiptNo)

                    End If

                    .Create()


                End If
                ' For budget-wise partial payment, the HTML-encoded grid XML is decoded and
                ' parsed. Each child element of the first "B" element updates one budget head of
                ' this challan. For example BudgetID="3" with PaybleAmount="250" stores 250 as
                ' head 3's paid amount. Setting XmlResolver to Nothing means no external resources
                ' are fetched while parsing.
                If hidchkPartialPayment.Value = "1" Then
                    Dim xmlDOM As New System.Xml.XmlDocument
                    xmlDOM.XmlResolver = Nothing
                    xmlDOM.LoadXml(HtmlDecode(hdnGridXML.Value))
                    Dim BudgetList As System.Xml.XmlNodeList = xmlDOM.GetElementsByTagName("B")

                    If BudgetList.Count > 0 Then
                        For Each BREl As System.Xml.XmlElement In BudgetList(0)
                            Dim objChallanHead As New B_ProposalChallanHeads
                            objChallanHead.GetChallanBudgetHead(Val(BREl.GetAttribute("BudgetID")), Val(Me.hidChallanID.Value))
                            With objChallanHead
                                .BudgetID = Val(BREl.GetAttribute("BudgetID"))
                                .ChallanID = Val(Me.hidChallanID.Value)
                                .PaidAmount = BREl.GetAttribute("PaybleAmount")
                                .updateChallanBudgetHeads()
                            End With
                            objChallanHead = Nothing
                        Next
                    End If
                End If


                Dim objhrms As HRMS.Expert
                Dim sOwner_EmailId As String
                Dim sOwner_ContactNo As String
                Dim sVpNo As String
                Dim sApplicantEmailId As String
                Dim sApplicantContactNo As String
                lblError.Text = "Payment Done"
                ' The payment is already saved at this point. If GenerateFileNo stops because
                ' documents are unverified, only its alert is shown.
                If Me.isGenarateNo = "1" Then
                    GenerateFileNo()
                End If


                ' Contact details come from the same data source as elsewhere. The new tables give
                ' the owner's phone and email and the applicant's mobile and email. The legacy
                ' appendix uses its OwnerLName and OwnerMName fields for the owner and the
                ' architect's record for the applicant.
                Dim ValReturn As Boolean = False
                If Not Config_Session.GetConfigValue("DataBaseUsed") = "" Then
                    If Trim(UCase(Config_Session.GetConfigValue("DataBaseUsed"))) = "NEW" Then
                        Dim objProjDtldb As New B_ProjectDetails
                        objProjDtldb.GetDetailById(B_ProjectDetails.enGetByID.ProposalId, ProposalId, "TCDataSource")
                        If Not Trim(objProjDtldb.FileNo) = "" Then
                            sVpNo = objProjDtldb.FileNo
                        Else
                            sVpNo = objProjDtldb.TempNo

                        End If
                        sOwner_ContactNo = objProjDtldb.Owner_ContactNo
                        sOwner_EmailId = objProjDtldb.Owner_EmailId
                        objhrms = New HRMS.Expert
                        objhrms.GetExpertByID(objProjDtldb.ApplicantId, "DataSource")
                        sApplicantContactNo = objhrms.Mobile
                        sApplicantEmailId = objhrms.Email
                        objhrms = Nothing
                        objProjDtldb = Nothing
                        ValReturn = True
                    End If
                End If
                If Not ValReturn Then
                    Dim objAppendixA As New ProposalAppendixA
                    objAppendixA.getTMCProposalAppendixA(1, ProposalId)
                    If Not Trim(objAppendixA.VPNo) = "" Then
                        sVpNo = objAppendixA.VPNo
                    Else
                        sVpNo = objAppendixA.TempNo
                    End If
                    sOwner_ContactNo = objAppendixA.OwnerLName
                    sOwner_EmailId = objAppendixA.OwnerMName
                    objhrms = New HRMS.Expert
                    objhrms.GetExpertByID(objAppendixA.ArchitectID, "DataSource")
                    sApplicantContactNo = objhrms.Mobile
                    sApplicantEmailId = objhrms.Email
                    objhrms = Nothing
                    objAppendixA = Nothing
                End If
                'for notification from registration
                Try
                    ' Challan type 8 sends XML template 36. Otherwise, with "SMSByXML" set to 1,
                    ' template 28 is sent. Otherwise a plain SMS goes to the applicant's mobile
                    ' when one is known. Errors here are caught, so a failed notification does not
                    ' undo the recorded payment.
                    If Val(hidChallanType.Value) = 8 Then
                        sendNotificationByXML(36, sVpNo, Now.Date, objPropChnalnDB.TotalAmountByAuthority, sPaymentType, sApplicantContactNo, sOwner_ContactNo, "", sApplicantEmailId, sOwner_EmailId, "", "", ProposalId)
                    ElseIf Val(Config_Session.GetConfigValue("SMSByXML")) = 1 Then

                        sendNotificationByXML(28, sVpNo, Now.Date, objPropChnalnDB.TotalAmountByAuthority, sPaymentType, sApplicantContactNo, sOwner_ContactNo, "", sApplicantEmailId, sOwner_EmailId, "", "", ProposalId)
                    Else
                        Dim sMsg As String
                        sMsg = "Thank you for making payment of challan: " & objPropChnalnDB.ChallanNo & " Amount: " & objPropChnalnDB.TotalAmountByAuthority & " On " & Now.Date & ". " & Config_Session.GetConfigValue("SMSFooter") & ""
                        If Not Trim(sApplicantContactNo) = "" Then
                            oCommon.SentNotification(sApplicantContactNo, sMsg, "", "", "", 1, "", "", "", 0)
                        End If
                    End If
                Catch ex As Exception

                End Try

                Dim sOnclick As String

                ' With a proposal, the reload URL for this page carries the challan and proposal.
                ' Without one it carries the firm and Enablevwstate=1. sModule is URL-encoded and
                ' apostrophes become %27, because the URL is placed inside a single-quoted
                ' JavaScript string below.
                If ProposalId() <> 0 Then

                    sOnclick = getClientPath("PaymentRecipt.aspx", 10, 0) & "?iChallanID=" & objPropChnalnDB.ChallanId & "&iProposalID=" & objPropChnalnDB.ProposalID & "&sModule=" & Replace(UrlEncode(sModule), "'", "%27")
                Else
                    sOnclick = getClientPath("PaymentRecipt.aspx", 10, 0) & "?Enablevwstate=1&iChallanID=" & objPropChnalnDB.ChallanId & "&iFirmId=" & objPropChnalnDB.FirmId & "&sModule=" & Replace(UrlEncode(sModule), "'", "%27")

                End If
                Me.RadAjaxManager1.ResponseScripts.Add("RefreshParentWindow('" & sOnclick & "')")

            End With

            objPropChnalnDB = Nothing
            objChallanRecpt = Nothing

        End If


    End Sub
#End Region

End Class
