Imports BPAMS.Common.ServiceCommonFunctions
Imports System.Web.Services
Imports System.ComponentModel
Imports System.Web
Imports System.Web.Script.Services
Imports System.Xml
Imports RALNETEC.BPAMS
Imports seConfigBPAMS

<System.Web.Script.Services.ScriptService()> _
<System.Web.Services.WebService(Namespace:="TreeGrid")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
Public Class Challan1
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Returns the challan head grid for a proposal. Heads are loaded for the comma-style
    ''' sBudgetIds list and sorted by SortID ascending, and each row's amounts are computed for
    ''' Proposalid. PublishFlag is passed through to lock the authority amount column.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
    Public Function GetChallanData(ByVal Proposalid As Integer, ByVal iChallanId As Integer, ByVal sBudgetIds As String, ByVal Flag As Integer, ByVal PublishFlag As Integer) As String
        Try
            Dim BPChallanHeads As New B_ProposalChallanHeads
            Dim Challans As New DataTable
            Dim resourceXml As New System.Xml.XmlDocument
            Dim Grid As XmlElement
            Dim Body, B As XmlElement
            Grid = resourceXml.CreateElement("Grid")
            resourceXml.AppendChild(Grid)
            ' The key element goes in as the first child of Grid, ahead of Body, so the grid reads
            ' it before any rows.
            Grid.AppendChild(ServiceCommonFunctions.GetTGKey(resourceXml))

            Body = resourceXml.CreateElement("Body")
            Grid.AppendChild(Body)

            B = resourceXml.CreateElement("B")

            Dim NumberFormat As XmlElement = GetNumberFormat(resourceXml, ".", ",", "12,34,56,789")
            Body.AppendChild(B)
            ' Only the first table of the returned set is read, so rows reach FillChallan already
            ' in SortID order and keep that order in the grid.
            Challans = BPChallanHeads.GetChallanByBudgetId(sBudgetIds, "ALL", -1, "ALL", "ALL", -1, " SortID ", -1, System.Windows.Forms.SortOrder.Ascending, False, False, False, "", "", -1).Tables(0)
            ' When no heads match, B stays empty and the response is still a valid grid that has
            ' its key but no rows.
            If (Challans IsNot Nothing And Challans.Rows.Count > 0) Then
                FillChallan(Challans, Proposalid, resourceXml, B, PublishFlag)
            End If


            Return resourceXml.InnerXml

        Catch ex As Exception
            ' A failure in the query or in any row conversion inside FillChallan lands here, so
            ' the caller gets the blank grid rather than an error or half-built XML.
            Return ServiceCommonFunctions.GetTGBlank
        End Try
    End Function
    Private Sub FillChallan(ByVal DSB_ProposalChallanHeads As DataTable, ByVal Proposalid As Integer, ByRef resourceXml As XmlDocument, ByRef B As XmlElement, ByVal PublishFlag As Integer)
        Dim i As Integer = 0
        Dim Row As XmlElement
        Dim ABPChallanHeads As B_ProposalChallanHeads
        For i = 0 To DSB_ProposalChallanHeads.Rows.Count - 1
            Row = resourceXml.CreateElement("I")
            ' SRN is a 1-based serial, so the first head shows 1 whatever its ID.
            Row.SetAttribute("SRN", i + 1)
            Row.SetAttribute("ID", DSB_ProposalChallanHeads.Rows(i).Item("ID"))
            Row.SetAttribute("Desc", DSB_ProposalChallanHeads.Rows(i).Item("Description"))
            ' Calculated heads get the ToolBar class on their description cell so they stand out
            ' from entered heads.
            If DSB_ProposalChallanHeads.Rows(i).Item("iscalculated") = True Then
                Row.SetAttribute("DescClass", "ToolBar")
            End If
            ' A fresh clsChallanLogic is created for each row. The system amount it returns serves
            ' as the fallback for both amount columns below.
            Dim objChallanLogic As New clsChallanLogic
            Dim amountbysystem As Double = 0.0
            amountbysystem = objChallanLogic.GetAmountByBudgetId(DSB_ProposalChallanHeads.Rows(i).Item("ID"), Proposalid)
            Row.SetAttribute("Area", objChallanLogic.GetCalculationArea(DSB_ProposalChallanHeads.Rows(i).Item("ID"), Proposalid))
            ' The same GetTGFormat result is applied to the Area, AmountBySystem, PreviousAmount,
            ' AmountByAuthority and Rate columns, so all numeric cells display alike.
            Row.SetAttribute("AreaFormat", GetTGFormat(",", ".", "2", "0"))

            ' A stored nonzero value wins. Only a zero falls back to the computed amount rounded
            ' to a whole number. For example, with a stored 0 and a computed 1234.56 the cell gets
            ' 1235. Math.Round uses banker's rounding here, so a computed 1234.5 gives 1234.
            If DSB_ProposalChallanHeads.Rows(i).Item("AmountBySystem") <> 0 Then
                Row.SetAttribute("AmountBySystem", DSB_ProposalChallanHeads.Rows(i).Item("AmountBySystem"))
            Else
                Row.SetAttribute("AmountBySystem", Math.Round(amountbysystem, 0))
            End If

            Row.SetAttribute("AmountBySystemFormat", GetTGFormat(",", ".", "2", "0"))
            ' The fallback is the computed system amount, not the stored AmountBySystem. For
            ' example, a stored AmountBySystem of 500 with an AmountByAuthority of 0 and a
            ' computed 480 sets the authority amount to 480.
            If DSB_ProposalChallanHeads.Rows(i).Item("AmountByAuthority") <> 0 Then
                Row.SetAttribute("AmountByAuthority", DSB_ProposalChallanHeads.Rows(i).Item("AmountByAuthority"))
            Else
                Row.SetAttribute("AmountByAuthority", Math.Round(amountbysystem, 0))
            End If
            ' chkPreviousAmount is checked first, so when both config flags are 1 the
            ' partial-payment total is never used. Val turns a non-numeric setting into 0, which
            ' counts as off.
            If Val(seConfigBPAMS.Config_Session.GetConfigValue("chkPreviousAmount")) = 1 Then
                ABPChallanHeads = New B_ProposalChallanHeads
                ' The total comes from the budget head totals for this proposal and head, with the
                ' status argument passed as shown.
                Row.SetAttribute("PreviousAmount", ABPChallanHeads.GetTotalBudgetHeadAmt(Proposalid, DSB_ProposalChallanHeads.Rows(i).Item("ID"), "1")) 'PreviousAmount
            ElseIf Val(seConfigBPAMS.Config_Session.GetConfigValue("chkPartialPayment")) = 1 Then
                ABPChallanHeads = New B_ProposalChallanHeads
                ' The partial-payment mode reads paid totals instead, with its own status list
                ' argument.
                Row.SetAttribute("PreviousAmount", ABPChallanHeads.GetTotalBudgetHeadPaidAmt(Proposalid, DSB_ProposalChallanHeads.Rows(i).Item("ID"), "2,1")) 'PreviousAmount
            Else
                ' With neither flag on, the stored PreviousAmount is used, and a zero is written
                ' out explicitly so the attribute always exists for the deduction below.
                If DSB_ProposalChallanHeads.Rows(i).Item("PreviousAmount") <> 0 Then
                    Row.SetAttribute("PreviousAmount", DSB_ProposalChallanHeads.Rows(i).Item("PreviousAmount"))
                Else
                    Row.SetAttribute("PreviousAmount", 0)
                End If
            End If
            ' A positive previous amount is deducted from the authority amount, with a floor of
            ' zero. For example, 1000 and 300 give 700, while 1000 and 1200, or 1000 and 1000,
            ' give 0. Both attributes are strings, so VB converts them to numbers implicitly for
            ' the comparison and the subtraction.
            If Row.GetAttribute("PreviousAmount") > 0 Then
                If Val(Row.GetAttribute("AmountByAuthority")) > Val(Row.GetAttribute("PreviousAmount")) Then
                    Row.SetAttribute("AmountByAuthority", Row.GetAttribute("AmountByAuthority") - Row.GetAttribute("PreviousAmount"))
                Else
                    Row.SetAttribute("AmountByAuthority", 0)
                End If
            End If
            ' Published proposals get the authority amount cell marked as not editable. Otherwise
            ' the grid's default editing applies.
            If PublishFlag = 1 Then
                Row.SetAttribute("AmountByAuthorityCanEdit", "0")
            End If
            Row.SetAttribute("PreviousAmountFormat", GetTGFormat(",", ".", "2", "0"))
            Row.SetAttribute("AmountByAuthorityFormat", GetTGFormat(",", ".", "2", "0"))
            ' Formula and rate are copied straight from the head row without any calculation here.
            Row.SetAttribute("BudgetHeadFormula", DSB_ProposalChallanHeads.Rows(i).Item("BudgetHeadFormula"))

            Row.SetAttribute("Rate", DSB_ProposalChallanHeads.Rows(i).Item("Rate"))
            Row.SetAttribute("RateFormat", GetTGFormat(",", ".", "2", "0"))

            B.AppendChild(Row)
        Next

    End Sub


    ''' <summary>
    ''' Returns the payment list grid. Flag 4 lists unpaid challans, Flag 3 lists paid ones and Flag
    ''' 5 lists partially paid ones, the last for non-architect roles only. Architects see only
    ''' challans tied to their session profile id, and other roles see all active challans of the
    ''' type. isPReditect only controls whether the FileNo cell is shown as a link.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
    Public Function GetPaymentList(ByVal ChallanType As String, ByVal Flag As Integer, ByVal isPReditect As String) As String
        Try
            Dim DSB_ProposalChallan As New B_ProposalChallans
            Dim Challans As New DataSet
            ' The client sends "-1" for all types, and it is passed on to the query as an empty
            ' type filter.
            If ChallanType = "-1" Then ChallanType = ""
            If Flag = 4 Then
                ' The architect role is detected by comparing the session LoginRole with the
                ' ArchitectID config value. 1/1/1900 is the same placeholder date
                ' GetPaymentGridList uses when no date is entered.
                If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.LoginRole) = seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID") Then
                    Challans = DSB_ProposalChallan.GetChallanByApplicantId(0, seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.Profileid), -1, ChallanType, #1/1/1900#, #1/1/1900#, clsEnums.enChallanStatus.Active, "ChallanDate", System.Windows.Forms.SortOrder.Descending, clsEnums.enPaymentStatus.NotPaid, "-1", "", -1, -1)
                Else
                    Challans = DSB_ProposalChallan.GetChallanRecordByType(0, -1, ChallanType, #1/1/1900#, #1/1/1900#, clsEnums.enChallanStatus.Active, "ChallanDate", System.Windows.Forms.SortOrder.Descending, clsEnums.enPaymentStatus.NotPaid, "-1", "", "-1", "-1", False, "", "", 0, 0, "", -1)
                End If
            ElseIf Flag = 3 Then
                If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.LoginRole) = seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID") Then
                    Challans = DSB_ProposalChallan.GetChallanByApplicantId(0, seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.Profileid), -1, ChallanType, #1/1/1900#, #1/1/1900#, clsEnums.enChallanStatus.Active, "ChallanDate", System.Windows.Forms.SortOrder.Descending, clsEnums.enPaymentStatus.Paid, "-1", "", -1, -1)
                Else
                    Challans = DSB_ProposalChallan.GetChallanRecordByType(0, -1, ChallanType, #1/1/1900#, #1/1/1900#, clsEnums.enChallanStatus.Active, "ChallanDate", System.Windows.Forms.SortOrder.Descending, clsEnums.enPaymentStatus.Paid, "-1", "", "-1", "-1", False, "", "", 0, 0, "", -1)
                End If
            ElseIf Flag = 5 Then
                If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.LoginRole) <> seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID") Then
                    Challans = DSB_ProposalChallan.GetChallanRecordByType(0, -1, ChallanType, #1/1/1900#, #1/1/1900#, clsEnums.enChallanStatus.Active, "ChallanDate", System.Windows.Forms.SortOrder.Descending, clsEnums.enPaymentStatus.PartiallyPaid, "-1", "", "-1", "-1", False, "", "", 0, 0, "", -1)
                End If
            End If

            Dim ResourceXML As New System.Xml.XmlDocument

            Dim Grid As XmlElement
            Dim Body, B As XmlElement

            Grid = ResourceXML.CreateElement("Grid")
            ResourceXML.AppendChild(Grid)
            Grid.AppendChild(ServiceCommonFunctions.GetTGKey(ResourceXML))

            Body = ResourceXML.CreateElement("Body")
            Grid.AppendChild(Body)

            B = ResourceXML.CreateElement("B")

            Dim NumberFormat As XmlElement = GetNumberFormat(ResourceXML, ".", ",", "12,34,56,789")
            Body.AppendChild(B)

            ' Challans starts as a DataSet with no tables. For a Flag other than 3, 4 or 5, or
            ' Flag 5 for an architect, Tables(0) throws here, and the catch returns the blank
            ' grid.
            If Not Challans Is Nothing And Challans.Tables(0).Rows.Count > 0 Then
                fillMemo(Challans, Flag, ResourceXML, B, isPReditect)
            End If
            Return ResourceXML.InnerXml
        Catch ex As Exception
            Return ServiceCommonFunctions.GetTGBlank
        End Try
    End Function
    Private Sub fillMemo(ByVal dsChallan As DataSet, ByVal Flag As Integer, ByRef resourceXml As XmlDocument, ByRef B As XmlElement, ByVal isPReditect As String)
        Try
            Dim Row As XmlElement
            Dim i As Integer
            For i = 0 To dsChallan.Tables(0).Rows.Count - 1
                Row = resourceXml.CreateElement("I")
                Row.SetAttribute("ChallanID", dsChallan.Tables(0).Rows(i).Item("ChallanID"))
                Row.SetAttribute("ChallanType", dsChallan.Tables(0).Rows(i).Item("ChallanType"))
                Row.SetAttribute("ChallanStatus", dsChallan.Tables(0).Rows(i).Item("ChallanStatus"))
                Row.SetAttribute("ProposalID", dsChallan.Tables(0).Rows(i).Item("ProposalID"))
                ' FileNo is optional. If the column is missing or the value can't be set, the row
                ' is still written, just without that attribute.
                Try
                    Row.SetAttribute("FileNo", dsChallan.Tables(0).Rows(i).Item("FileNo"))
                Catch ex As Exception
                End Try
                Row.SetAttribute("TotalAmountByAuthority", dsChallan.Tables(0).Rows(i).Item("TotalAmountByAuthority"))
                Row.SetAttribute("TotalAmountByAuthorityFormat", GetTGFormat(",", ".", "2", "0"))
                Row.SetAttribute("ChallanNo", dsChallan.Tables(0).Rows(i).Item("ChallanNo"))

                If Flag = 4 Then
                    Row.SetAttribute("Challandate", fnCommon.convertdate(dsChallan.Tables(0).Rows(i).Item("Challandate")))
                    Row.SetAttribute("ChallanStatus", "Pay Now")
                Else
                    ' The converted date is compared as text against the 1/1/1900 placeholder, but
                    ' the raw value is what gets written, unlike the Flag 4 branch, which writes
                    ' the converted date.
                    If fnCommon.convertdate(dsChallan.Tables(0).Rows(i).Item("PrevPaymentDate")) <> "1/1/1900" Then
                        Row.SetAttribute("Challandate", dsChallan.Tables(0).Rows(i).Item("PrevPaymentDate"))
                    Else
                        Row.SetAttribute("Challandate", "-")
                    End If
                    ' Only for one configured client name and a non-architect role does the action
                    ' become Verify, and even then Flag 5 keeps Receipt. Every other combination
                    ' shows Receipt.
                    If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.ClientName) = "FENRILIA" Then
                        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.LoginRole) <> seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID") Then
                            If Flag = 5 Then
                                Row.SetAttribute("ChallanStatus", "Receipt")
                            Else
                                Row.SetAttribute("ChallanStatus", "Verify")
                            End If
                        Else
                            Row.SetAttribute("ChallanStatus", "Receipt")
                        End If
                    Else
                        Row.SetAttribute("ChallanStatus", "Receipt")
                    End If

                End If

                ' The status and challan number cells are always links. FileNo becomes a pointer
                ' link only when isPReditect is "1".
                Row.SetAttribute("ChallanStatusClass", "LinkTreeGrid")
                Row.SetAttribute("ChallanNoClass", "LinkTreeGrid")
                If isPReditect = "1" Then
                    Row.SetAttribute("FileNoClass", "LinkTreeGrid")
                    Row.SetAttribute("FileNoCursor", "Pointer")
                End If

                B.AppendChild(Row)
            Next
        Catch ex As Exception
            ' Logging names this method, and rethrowing lets the web method's catch discard the
            ' whole document, including rows already appended.
            RALNETEC.DataAccess.clsFunctions.ErrorLog(Now, "BPAMS.Common", "Challan1", "fillMemo", ex.Message)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Builds the ViewProposal URL for a proposal. The lookup filter code is "RT" for the architect
    ''' role and "ST" otherwise. DocId and FlowID come from the first matching proposal, and the
    ''' message DocId comes from the first row of its message list. If no proposal matches, sPath is
    ''' never assigned and Nothing is returned.
    ''' </summary>
    Private Function getPath(ByVal iProposalId) As String
        Dim objBProjectDetails As New B_ProjectDetails
        Dim DT, jProposals As DataTable
        Dim iDocId, iFlowID As Integer
        Dim iNewDocId As Integer
        Dim sPath As String
        DT = New DataTable()
        If seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.LoginRole) = ServiceCommonFunctions.GetConfigValue("ArchitectID") Then
            jProposals = B_ProjectDetails.GetProposalList(3, 0, -1, -1, Config_Session.SessionValue(Config_Session.enConfigKeys.LicenceType), "6", clsEnums.enProposalScrutiny.None, "", "1,2", "ProposalId", False, #1/1/1900#, #1/1/1900#, "", "", -1, #1/1/1900#, #1/1/1900#, "", "", -1, "RT", iProposalId, -1, "", "", "", B_ProjectDetails.enFilterType.EqualTo, -1, B_ProjectDetails.enFilterType.EqualTo, -1, -1, "", "", "", "", False, False, -1, "", "")
        Else
            jProposals = B_ProjectDetails.GetProposalList(3, 0, -1, -1, Config_Session.SessionValue(Config_Session.enConfigKeys.LicenceType), "6", clsEnums.enProposalScrutiny.None, "", "1,2", "ProposalId", False, #1/1/1900#, #1/1/1900#, "", "", -1, #1/1/1900#, #1/1/1900#, "", "", -1, "ST", iProposalId, -1, "", "", "", B_ProjectDetails.enFilterType.EqualTo, -1, B_ProjectDetails.enFilterType.EqualTo, -1, -1, "", "", "", "", False, False, -1, "", "")
        End If
        If (jProposals.Rows.Count > 0) Then
            iDocId = jProposals.Rows(0).Item("DocId")
            iFlowID = jProposals.Rows(0).Item("FlowID")

            DT = objBProjectDetails.getProjectMessages(3, "17", jProposals.Rows(0).Item("ProposalId"), 0, 0, 0, "", "", "Msg.MsgCreateDt", False, 0, "", #1/1/1900#, #1/1/1900#, 0, 0, 0, clsEnums.enProposalScrutiny.None, "").Tables(0)
            ' When the proposal has no messages, iNewDocId stays 0 and the URL carries
            ' iNewMsgId=0.
            If DT.Rows.Count > 0 Then
                iNewDocId = DT.Rows(0).Item("DocId")
            End If

            ' For example, DocId 10, proposal 5, FlowID 2 and no message give
            ' "...ViewProposal.aspx?ival=3&iProceedings=2&iID=10&iProposalID=5&mode=6&FlowId=2&iBack=1&iNewMsgId=0&iAttachCount=1".
            sPath = "../CommonPages/Proposals/ViewProposal.aspx?ival=3&iProceedings=2" & "&iID=" & iDocId & "&iProposalID=" & iProposalId & "&mode=" & "6" & "&FlowId=" & iFlowID & "&iBack=1" & "&iNewMsgId=" & iNewDocId & "&iAttachCount=1"
        Else

        End If
        Return sPath
    End Function

    ''' <summary>
    ''' Like GetPaymentList, but it adds a date range and an isBCPNO filter, and it treats four
    ''' applicant-side roles alike: architect, license engineer, supervisor and structural engineer.
    ''' Only Flags 4 and 3 are handled.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
    Public Function GetPaymentGridList(ByVal ChallanType As String, ByVal Flag As Integer, ByVal isPReditect As String, ByVal isToDate As String, ByVal isFromDate As String, ByVal isBCPNO As String) As String
        Try
            Dim DSB_ProposalChallan As New B_ProposalChallans
            Dim Challans As New DataSet
            Dim loginRole As String = seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.LoginRole)
            Dim dtpFrom As DateTime
            ' A blank date becomes the 01/01/1900 placeholder. Day and month are both 01, so that
            ' text gives the same date whichever day and month order the conversion uses.
            If Not Trim(isFromDate) = "" Then
                dtpFrom = ServiceCommonFunctions.convertdate(isFromDate)
            Else
                dtpFrom = "01/01/1900"
            End If
            Dim dtpTo As DateTime
            If Not Trim(isToDate) = "" Then
                dtpTo = ServiceCommonFunctions.convertdate(isToDate)
            Else
                dtpTo = "01/01/1900"
            End If
            If Flag = 4 Then
                If loginRole = seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID") Or loginRole = seConfigBPAMS.Config_Session.GetConfigValue("LicenseEngineer") Or loginRole = seConfigBPAMS.Config_Session.GetConfigValue("SupervisorID") Or loginRole = seConfigBPAMS.Config_Session.GetConfigValue("StructuralEngineerID") Then
                    Challans = DSB_ProposalChallan.GetChallanByApplicantId(0, seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.Profileid), -1, ChallanType, dtpFrom, dtpTo, clsEnums.enChallanStatus.Active, "ChallanDate", System.Windows.Forms.SortOrder.Descending, clsEnums.enPaymentStatus.NotPaid, "-1", "", -1, -1)
                Else
                    ' For staff roles the unpaid list passes the status list "0,2" as text, where
                    ' the applicant branch uses the NotPaid enum value.
                    Challans = DSB_ProposalChallan.GetChallanRecordByType(0, -1, ChallanType, dtpFrom, dtpTo, clsEnums.enChallanStatus.Active, "ChallanDate", System.Windows.Forms.SortOrder.Descending, "0,2", "-1", isBCPNO, "-1", "-1", False, "", "", 0, 0, "", -1)
                End If
            ElseIf Flag = 3 Then
                If loginRole = seConfigBPAMS.Config_Session.GetConfigValue("ArchitectID") Or loginRole = seConfigBPAMS.Config_Session.GetConfigValue("LicenseEngineer") Or loginRole = seConfigBPAMS.Config_Session.GetConfigValue("SupervisorID") Or loginRole = seConfigBPAMS.Config_Session.GetConfigValue("StructuralEngineerID") Then
                    Challans = DSB_ProposalChallan.GetChallanByApplicantId(0, seConfigBPAMS.Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.Profileid), -1, ChallanType, dtpFrom, dtpTo, clsEnums.enChallanStatus.Active, "ChallanDate", System.Windows.Forms.SortOrder.Descending, clsEnums.enPaymentStatus.Paid, "-1", "", -1, -1)
                Else
                    ' Staff paid lists go through the by-proposal query, which also takes the
                    ' isBCPNO filter.
                    Challans = DSB_ProposalChallan.GetChallanRecordByProposalId(0, -1, ChallanType, dtpFrom, dtpTo, clsEnums.enChallanStatus.Active, "ChallanDate", System.Windows.Forms.SortOrder.Descending, clsEnums.enPaymentStatus.Paid, "-1", isBCPNO, "-1", "-1", False, "")
                End If
            End If

            Dim ResourceXML As New System.Xml.XmlDocument

            Dim Grid As XmlElement
            Dim Body, B As XmlElement

            Grid = ResourceXML.CreateElement("Grid")
            ResourceXML.AppendChild(Grid)
            Grid.AppendChild(ServiceCommonFunctions.GetTGKey(ResourceXML))

            Body = ResourceXML.CreateElement("Body")
            Grid.AppendChild(Body)

            B = ResourceXML.CreateElement("B")

            Dim NumberFormat As XmlElement = GetNumberFormat(ResourceXML, ".", ",", "12,34,56,789")
            Body.AppendChild(B)

            ' As in GetPaymentList, any other Flag leaves a DataSet with no tables, so Tables(0)
            ' throws and the blank grid is returned.
            If Not Challans Is Nothing And Challans.Tables(0).Rows.Count > 0 Then
                fillMemoGrid(Challans, Flag, ResourceXML, B, isPReditect)
            End If
            Return ResourceXML.InnerXml
        Catch ex As Exception
            Return ServiceCommonFunctions.GetTGBlank
        End Try
    End Function
    ''' <summary>
    ''' Grid-style variant of fillMemo. FileNo is read without a guard, so a missing column fails
    ''' the whole call. Dates are written as stored. Paid rows get a blank status and a print icon
    ''' in ShowDetails. Cells use the TGridColumn class with pointer cursors.
    ''' </summary>
    Private Sub fillMemoGrid(ByVal dsChallan As DataSet, ByVal Flag As Integer, ByRef resourceXml As XmlDocument, ByRef B As XmlElement, ByVal isPReditect As String)
        Try
            Dim Row As XmlElement
            Dim i As Integer
            For i = 0 To dsChallan.Tables(0).Rows.Count - 1
                Row = resourceXml.CreateElement("I")
                Row.SetAttribute("ChallanID", dsChallan.Tables(0).Rows(i).Item("ChallanID"))
                Row.SetAttribute("ChallanType", dsChallan.Tables(0).Rows(i).Item("ChallanType"))
                Row.SetAttribute("ChallanStatus", dsChallan.Tables(0).Rows(i).Item("ChallanStatus"))
                Row.SetAttribute("ProposalID", dsChallan.Tables(0).Rows(i).Item("ProposalID"))
                Row.SetAttribute("FileNo", dsChallan.Tables(0).Rows(i).Item("FileNo"))
                Row.SetAttribute("TotalAmountByAuthority", dsChallan.Tables(0).Rows(i).Item("TotalAmountByAuthority"))
                Row.SetAttribute("TotalAmountByAuthorityFormat", GetTGFormat(",", ".", "2", "0"))
                Row.SetAttribute("ChallanNo", dsChallan.Tables(0).Rows(i).Item("ChallanNo"))

                If Flag = 4 Then
                    Row.SetAttribute("Challandate", dsChallan.Tables(0).Rows(i).Item("Challandate"))
                    Row.SetAttribute("ChallanStatus", "Pay Now")
                    ' Unpaid rows set ShowDetails to empty so that no print icon appears for them.
                    Row.SetAttribute("ShowDetails", "")
                Else
                    If fnCommon.convertdate(dsChallan.Tables(0).Rows(i).Item("PrevPaymentDate")) <> "1/1/1900" Then
                        Row.SetAttribute("Challandate", dsChallan.Tables(0).Rows(i).Item("PrevPaymentDate"))
                    Else
                        Row.SetAttribute("Challandate", "-")
                    End If
                    Row.SetAttribute("ChallanStatus", " ")
                    ' ShowDetails holds a pipe-separated image value that points at the print icon
                    ' used for paid rows.
                    Row.SetAttribute("ShowDetails", "|../../BPAMS.Common/images/newicons/print.gif|25|27|0|0|||")
                End If

                Row.SetAttribute("ChallanStatusClass", "TGridColumn")
                Row.SetAttribute("ChallanStatusCursor", "Pointer")
                Row.SetAttribute("ChallanNoClass", "TGridColumn")
                Row.SetAttribute("ChallanNoCursor", "Pointer")
                If isPReditect = "1" Then
                    Row.SetAttribute("FileNoClass", "TGridColumn")
                    Row.SetAttribute("FileNoCursor", "Pointer")
                End If

                B.AppendChild(Row)
            Next
        Catch ex As Exception
            ' Logging names this method, and the rethrow makes GetPaymentGridList return the blank
            ' grid.
            RALNETEC.DataAccess.clsFunctions.ErrorLog(Now, "BPAMS.Common", "Challan1", "fillMemoGrid", ex.Message)
            Throw
        End Try

    End Sub
End Class
