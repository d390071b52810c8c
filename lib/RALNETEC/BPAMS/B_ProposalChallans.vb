Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' A challan (demand note) of a proposal, or a general challan: number, type, date, status,
    ''' payment status, amounts, and the file, owner and architect it was made out for. Its budget
    ''' heads are B_ProposalChallanHeads, its receipts B_ProposalChallanReceipt. ChallanStatus 0 is
    ''' a draft and 1 published; PaymentStatus a clsEnums.enPaymentStatus value (0 unpaid, 1 paid, 2 partly paid, ...).
    ''' </summary>
    Public Class B_ProposalChallans
        Public Property ChallanId As Integer
        Public Property ProposalID As Integer
        Public Property ChallanNo As String = ""
        Public Property ChallanType As Integer
        Public Property ChallanStatus As Integer
        Public Property Challandate As Date = #1/1/1900#
        Public Property PaymentStatus As Integer
        Public Property DeptType As String = ""
        Public Property FileNo As String = ""
        Public Property OwnerName As String = ""
        Public Property ArchitectName As String = ""
        Public Property Address As String = ""
        Public Property Area As String = ""
        Public Property TotalAmountBySystem As Double
        Public Property TotalAmountByAuthority As Double
        Public Property PrevPaidAmount As Double
        Public Property PrevPaymentDate As Date = #1/1/1900#
        Public Property PrevReceiptNo As String = ""
        Public Property ReferenceChallanID As Integer
        Public Property ConsultantId As Integer
        Public Property FirmId As Integer
        Public Property CreatorClsId As Integer
        Public Property CreatorId As Long
        Public Property CreatedOn As Date = #1/1/1900#

        ''' <summary>The challan columns with the latest receipt's (ReceiptNo, PaymentAmount, ...) and ChallanAmount/TotalChallanAmount.</summary>
        Private Const sSelect As String = "SELECT c.*, c.TotalAmountByAuthority AS TotalChallanAmount, c.TotalAmountByAuthority AS ChallanAmount, " &
            "r.ReceiptNo, r.PaymentAmount, r.PaymentMode, r.PaymentDate, r.BankName, r.BranchName, r.PayOrderNo, r.ReconcileDate " &
            "FROM B_ProposalChallans c LEFT JOIN B_ProposalChallanReceipt r ON r.ID = (SELECT MAX(r2.ID) FROM B_ProposalChallanReceipt r2 WHERE r2.ChallanId = c.ChallanId) "

        ''' <summary>True when a type filter value means "every type".</summary>
        Private Shared Function AnyType(ByVal iType As Integer) As Boolean
            Return iType < 0 OrElse iType = CInt(clsEnums.enChallanType.All) OrElse iType = CInt(clsEnums.enChallanType.NotDefined)
        End Function

        ''' <summary>The payment statuses a filter value (a number, an enPaymentStatus, or a list "0,2") names; Nothing for "every status".</summary>
        Private Shared Function PaymentList(ByVal oStatus As Object) As String
            Dim oNums As New List(Of String)
            For Each sPart In Split(CStr(If(oStatus, "")), ",")
                If IsNumeric(Trim(sPart)) Then
                    Dim iStatus As Integer = CInt(Val(Trim(sPart)))
                    If iStatus >= 0 AndAlso iStatus <> CInt(clsEnums.enPaymentStatus.All) AndAlso iStatus <> CInt(clsEnums.enPaymentStatus.NotDefined) Then oNums.Add(CStr(iStatus))
                End If
            Next
            If oNums.Count = 0 Then Return Nothing
            Return String.Join(",", oNums)
        End Function

        ''' <summary>Challans by the filters every list shares; values bound as @p0...</summary>
        Private Shared Function List(ByVal lProposalId As Long, ByVal lChallanId As Long, ByVal sTypes As String, ByVal dFrom As Date, ByVal dTo As Date,
                ByVal oPaymentStatus As Object, ByVal sOrderBy As String, ByVal iSortOrder As Integer, ByVal lApplicantId As Long, ByVal sChallanNo As String,
                Optional ByVal iChallanStatus As Integer = -1, Optional ByVal sDeptType As String = "ALL", Optional ByVal sOfficeCodes As String = "") As DataSet
            Dim oValues As New List(Of Object)
            Dim sWhere As String = "WHERE 1 = 1"
            If lProposalId > 0 Then
                sWhere &= " AND c.ProposalID = @p" & oValues.Count
                oValues.Add(lProposalId)
            End If
            If lChallanId > 0 Then
                sWhere &= " AND c.ChallanId = @p" & oValues.Count
                oValues.Add(lChallanId)
            End If
            If lApplicantId > 0 Then
                sWhere &= " AND c.ProposalID IN (SELECT p.ProposalId FROM B_ProjectDetails p WHERE p.ApplicantId = @p" & oValues.Count & ")"
                oValues.Add(lApplicantId)
            End If
            Dim oTypes As New List(Of String)
            For Each sPart In Split(If(sTypes, ""), ",")
                If IsNumeric(Trim(sPart)) AndAlso Not AnyType(CInt(Val(Trim(sPart)))) Then oTypes.Add(CStr(CInt(Val(Trim(sPart)))))
            Next
            If oTypes.Count > 0 Then sWhere &= " AND c.ChallanType IN (" & String.Join(",", oTypes) & ")"
            If dFrom.Year > 1900 Then
                sWhere &= " AND c.Challandate >= @p" & oValues.Count
                oValues.Add(dFrom.Date)
            End If
            If dTo.Year > 1900 Then
                sWhere &= " AND c.Challandate < @p" & oValues.Count
                oValues.Add(dTo.Date.AddDays(1))
            End If
            If iChallanStatus >= 0 Then
                sWhere &= " AND COALESCE(c.ChallanStatus, 0) = @p" & oValues.Count
                oValues.Add(iChallanStatus)
            End If
            Dim sPayments As String = PaymentList(oPaymentStatus)
            If sPayments IsNot Nothing Then sWhere &= " AND COALESCE(c.PaymentStatus, 0) IN (" & sPayments & ")"
            If Trim(If(sDeptType, "")) <> "" AndAlso UCase(Trim(sDeptType)) <> "ALL" Then
                sWhere &= " AND c.DeptType = @p" & oValues.Count
                oValues.Add(Trim(sDeptType))
            End If
            ' sOfficeCodes: the office codes of the officer's zone as PaymentList joins them ("HO','Z1"): the challans of proposals located there
            Dim oCodes As New List(Of String)
            For Each sCode In Split(Replace(If(sOfficeCodes, ""), "'", ""), ",")
                If Trim(sCode) <> "" Then
                    oCodes.Add("@p" & oValues.Count)
                    oValues.Add(Trim(sCode))
                End If
            Next
            If oCodes.Count > 0 Then sWhere &= " AND c.ProposalID IN (SELECT p.ProposalId FROM B_ProjectDetails p JOIN Location l ON l.ID = p.LocationID WHERE l.OfficeCode IN (" & String.Join(", ", oCodes) & "))"
            If Trim(If(sChallanNo, "")) <> "" AndAlso Trim(sChallanNo) <> "-1" AndAlso UCase(Trim(sChallanNo)) <> "ALL" Then
                sWhere &= " AND c.ChallanNo LIKE @p" & oValues.Count
                oValues.Add("%" & Trim(sChallanNo) & "%")
            End If
            ' SortOrder: 2 is Descending
            Return BP_Rows.AsDataSet(Db.Table(sSelect & sWhere & BP_Rows.TableOrderBy(sOrderBy, iSortOrder = 2, "ChallanId", "B_ProposalChallans"), oValues.ToArray()))
        End Function

        ''' <summary>
        ''' Loads the challan into this object and returns it as a DataSet (no row when there is none,
        ''' or when it is not of that type, department and status: -1, "ALL" and -1 take any).
        ''' </summary>
        Public Function GetChallanByChallanID(ByVal oChallanId As Object, Optional ByVal iChallanType As Integer = -1, Optional ByVal sDeptType As String = "ALL",
                Optional ByVal iChallanStatus As Integer = -1, Optional ByVal sOrderBy As String = "", Optional ByVal iSortOrder As Integer = 0,
                Optional ByVal iChallanStage As Integer = 0) As DataSet
            Dim ds As DataSet = List(-1, CLng(Val(If(oChallanId, 0))), CStr(iChallanType), #1/1/1900#, #1/1/1900#, Nothing, sOrderBy, iSortOrder, -1, "", iChallanStatus, sDeptType)
            If CLng(Val(If(oChallanId, 0))) <= 0 Then ds.Tables(0).Rows.Clear()
            If ds.Tables(0).Rows.Count > 0 Then Db.Fill(Me, ds.Tables(0).Rows(0))
            Return ds
        End Function

        ''' <summary>
        ''' The challans of a proposal (0 or -1: of every proposal) by type, date range, challan status
        ''' (0 draft, 1 published; below 0 any), payment status (a number or a list), challan number and
        ''' the office codes of the proposals' locations (sOfficeCodes, as PaymentList joins them; empty: any).
        ''' </summary>
        Public Function GetChallanRecordByProposalId(ByVal oProposalId As Object, Optional ByVal iChallanId As Integer = -1, Optional ByVal oChallanType As Object = -1,
                Optional ByVal dFrom As Date = #1/1/1900#, Optional ByVal dTo As Date = #1/1/1900#, Optional ByVal iChallanStatus As Integer = -1,
                Optional ByVal sOrderBy As String = "", Optional ByVal iSortOrder As Integer = 0, Optional ByVal oPaymentStatus As Object = -1,
                Optional ByVal s10 As String = "-1", Optional ByVal sChallanNo As String = "", Optional ByVal s12 As String = "-1",
                Optional ByVal s13 As String = "-1", Optional ByVal b14 As Boolean = False, Optional ByVal sOfficeCodes As String = "") As DataSet
            Return List(CLng(Val(If(oProposalId, 0))), iChallanId, CStr(If(oChallanType, "")), dFrom, dTo, oPaymentStatus, sOrderBy, iSortOrder, -1, sChallanNo, iChallanStatus, "ALL", sOfficeCodes)
        End Function

        ''' <summary>Challans by proposal, challan, type list, date range, payment-status list ("0,2") and office codes (sOfficeCodes, as GetChallanRecordByProposalId).</summary>
        Public Function GetChallanRecordByType(ByVal oProposalId As Object, ByVal oChallanId As Object, ByVal sChallanTypes As String,
                Optional ByVal dFrom As Date = #1/1/1900#, Optional ByVal dTo As Date = #1/1/1900#, Optional ByVal iChallanStatus As Integer = -1,
                Optional ByVal sOrderBy As String = "", Optional ByVal iSortOrder As Integer = 0, Optional ByVal sPaymentStatus As String = "",
                Optional ByVal s10 As String = "-1", Optional ByVal sChallanNo As String = "", Optional ByVal s12 As String = "-1",
                Optional ByVal s13 As String = "-1", Optional ByVal b14 As Boolean = False, Optional ByVal sOfficeCodes As String = "",
                Optional ByVal s16 As String = "", Optional ByVal i17 As Integer = 0, Optional ByVal i18 As Integer = 0,
                Optional ByVal s19 As String = "", Optional ByVal i20 As Integer = -1, Optional ByVal iChallanStage As Integer = 0,
                Optional ByVal i22 As Integer = 0) As DataSet
            Return List(CLng(Val(If(oProposalId, 0))), CLng(Val(If(oChallanId, 0))), sChallanTypes, dFrom, dTo, sPaymentStatus, sOrderBy, iSortOrder, -1, sChallanNo, iChallanStatus, "ALL", sOfficeCodes)
        End Function

        ''' <summary>The challans of the proposals of an applicant (architect) by type, date range and payment status.</summary>
        Public Function GetChallanByApplicantId(ByVal iListType As Integer, ByVal oApplicantId As Object, Optional ByVal iProposalId As Integer = -1,
                Optional ByVal oChallanType As Object = -1, Optional ByVal dFrom As Date = #1/1/1900#, Optional ByVal dTo As Date = #1/1/1900#,
                Optional ByVal iChallanStatus As Integer = -1, Optional ByVal sOrderBy As String = "", Optional ByVal iSortOrder As Integer = 0,
                Optional ByVal oPaymentStatus As Object = -1, Optional ByVal s11 As String = "-1", Optional ByVal sChallanNo As String = "",
                Optional ByVal i13 As Integer = -1, Optional ByVal i14 As Integer = -1) As DataSet
            Dim lApplicantId As Long = CLng(Val(If(oApplicantId, 0)))
            If lApplicantId <= 0 Then Return BP_Rows.AsDataSet(Db.Table(sSelect & "WHERE 0 = 1"))
            Return List(iProposalId, -1, CStr(If(oChallanType, "")), dFrom, dTo, oPaymentStatus, sOrderBy, iSortOrder, lApplicantId, sChallanNo, iChallanStatus)
        End Function

        ''' <summary>A challan of this proposal as a DataSet, also loaded into this object.</summary>
        Public Function GetMyDetail(ByVal oChallanId As Object, Optional ByVal iChallanType As Integer = -1, Optional ByVal sDeptType As String = "ALL",
                Optional ByVal iChallanStatus As Integer = -1, Optional ByVal sOrderBy As String = "", Optional ByVal iSortOrder As Integer = 0) As DataSet
            Return GetChallanByChallanID(oChallanId, iChallanType, sDeptType, iChallanStatus, sOrderBy, iSortOrder)
        End Function

        ''' <summary>
        ''' The total of the challans of a proposal whose budget heads include sBudgetIds (a list), as
        ''' text: iType 1 their amounts (by authority), 0 their count.
        ''' </summary>
        Public Function GetTotalBudgetHeadAmtById(ByVal sBudgetIds As String, ByVal oProposalId As Object, ByVal iType As Integer) As String
            Dim sList As String = BP_Rows.NumberList(sBudgetIds)
            If sList Is Nothing Then sList = "-1"
            Dim sFrom As String = " FROM B_ProposalChallans c WHERE c.ProposalID = @p0 AND EXISTS (SELECT 1 FROM B_ProposalChallanHeads h WHERE h.ChallanID = c.ChallanId AND h.BudgetID IN (" & sList & "))"
            Dim oTotal As Object = Db.Scalar(If(iType = 1, "SELECT COALESCE(SUM(c.TotalAmountByAuthority), 0)", "SELECT COUNT(*)") & sFrom, CLng(Val(If(oProposalId, 0))))
            Return CStr(If(IsDBNull(oTotal), 0, oTotal))
        End Function

        ''' <summary>Adds this challan; ChallanId holds its new ID.</summary>
        Public Sub CreateChallan()
            ChallanId = 0
            BP_Rows.Insert(Me, "B_ProposalChallans", "ChallanId")
        End Sub

        Public Sub updateChallan()
            BP_Rows.Update(Me, "B_ProposalChallans", "ChallanId")
        End Sub

        ''' <summary>Sets the payment status of another challan.</summary>
        Public Sub UpdatePaymentStatus(ByVal oChallanId As Object, ByVal iPaymentStatus As Integer)
            Db.Execute("UPDATE B_ProposalChallans SET PaymentStatus = @p0 WHERE ChallanId = @p1", iPaymentStatus, CLng(Val(If(oChallanId, 0))))
        End Sub
    End Class
End Namespace
