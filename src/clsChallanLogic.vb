' Builds the budget-head grid for a challan and works out each head's fee from formulas kept in a
' per-organisation XML file. fillFpChallanDetails reads the challan's heads and, for process type
' "1", calls GetAmountByBudgetId. That method sets the proposal and runs CalculateAmount, which
' finds the head's Calculation element and applies its formula through getAmount (plot values),
' getBuildingAmount, or a DataTable.Compute over a building total. The fee calculations report
' through the shared ChallanAmount field rather than a return value, so Proposalid must be set
' before CalculateAmount runs. ChallanAmount is only overwritten when a formula applies, so
' callers reset it between heads.
Imports System.Data
Imports RALNETEC.BPAMS
Imports seConfigBPAMS
Imports System.Windows.Forms.SortOrder
Imports System.Drawing
Imports System.Xml
Imports System.Xml.XPath

Public Class clsChallanLogic
    ''' <summary>
    ''' Result slot shared by the calculation methods: getAmount, getBuildingAmount and
    ''' CalculateAmount write it, GetAmountByBudgetId returns it and fillFpChallanDetails adds it to
    ''' the total; it keeps its old value when no formula runs.
    ''' </summary>
    Dim ChallanAmount As Double
    ''' <summary>
    ''' Proposal whose plot, building and proposal data feed the formulas; set from the parameter
    ''' string in fillFpChallanDetails and again by GetAmountByBudgetId, where an omitted argument
    ''' sets it to 0.
    ''' </summary>
    Dim Proposalid As Integer
    Dim flag As Integer
    ''' <summary>
    ''' Challan whose budget heads are listed; comes from the first part of the parameter string.
    ''' </summary>
    Dim iChallanId As Long
    ''' <summary>
    ''' Only the value "1" makes fillFpChallanDetails compute amounts from formulas; any other value
    ''' takes the stored AmountByAuthority for the total.
    ''' </summary>
    Dim challanprocesstype As String
    Dim challantype As String
    ''' <summary>
    ''' Fills the grid with one row per budget head and returns the sum of the head amounts. Columns
    ''' are 0 serial, 1 description and head, 2 system amount, 3 head ID, 4 previous amount, 5
    ''' authority amount net of previous, and 6 the hidden formula. The Double total is converted to
    ''' the Integer return type, so fractions round to the nearest whole number with halves to even
    ''' (2.5 gives 2, 3.5 gives 4).
    ''' </summary>
    Public Function fillFpChallanDetails(ByVal FpSpreadName As FarPoint.Web.Spread.SheetView, ByVal sParam As String) As Integer
        Dim drTot As DataTable
        Dim iIterator, iSno As Integer
        Dim dTotalAmount As Double
        Dim aParam As String()
        Dim oProposalChallanHeads As RALNETEC.BPAMS.B_ProposalChallanHeads
        Dim oPrevChallanHeads As RALNETEC.BPAMS.B_ProposalChallanHeads
        Dim csstoapply As String = "smallfont"

        ' Any configured BudgetHeadCssClass replaces the default; a value other than "smallfont"
        ' later switches calculated rows to the larger column-wide font.
        If Not (Config_Session.GetConfigValue("BudgetHeadCssClass") = "") Then csstoapply = Config_Session.GetConfigValue("BudgetHeadCssClass")


        ' Parts 0, 2, 3, 4 and 5 of the "$$"-separated string give challan id, process type,
        ' proposal id, flag and challan type, so at least six parts are needed. For example,
        ' "12$$x$$1$$45$$0$$2" yields challan 12, process type "1" and proposal 45. The numeric
        ' parts are converted implicitly and must hold numbers.
        aParam = Split(sParam, "$$")
        If aParam.Length > 0 Then
            iChallanId = aParam(0)
            challanprocesstype = aParam(2)
            Proposalid = aParam(3)
            flag = aParam(4)
            challantype = aParam(5)
        End If

        oProposalChallanHeads = New B_ProposalChallanHeads()
        drTot = New DataTable
        ' Loads every budget head of the challan sorted ascending by SortID; only the first result
        ' table is used.
        drTot = oProposalChallanHeads.GetAllChallanBudgetHeads(iChallanId, "SortID", System.Windows.Forms.SortOrder.Ascending, "ALL", "All", False, "", "", -1).Tables(0)

        ' Clears earlier rows so repeated calls do not append, and hides column 6, which only
        ' carries each head's formula.
        FpSpreadName.Rows.Count = 0
        FpSpreadName.Columns(6).Visible = False

        If Not drTot Is Nothing And drTot.Rows.Count > 0 Then
            With FpSpreadName
                ' iSno starts at 0 and rises with iIterator, so both index the same row; the grid
                ' grows by one row per head before its cells are written.
                For iIterator = 0 To drTot.Rows.Count - 1

                    .Rows.Count = iSno + 1

                    .Rows(iIterator).Tag = drTot.Rows(iIterator)("BudgetID")                 'BudgetID set in row tag 
                    .Cells(iSno, 3).Value = drTot.Rows(iIterator)("ID")
                    .Cells(iSno, 3).Locked = True
                    .Cells(iSno, 0).Value = iIterator + 1 & "."
                    .Cells(iSno, 1).Value = drTot.Rows(iIterator)("Description") & " - " & drTot.Rows(iIterator)("BudgetHead")


                    ' For process type "1" the head's amount is computed now into ChallanAmount;
                    ' the returned value is not needed because the field already holds it and is
                    ' read below.
                    If challanprocesstype = "1" Then
                        GetAmountByBudgetId(drTot.Rows(iIterator)("BudgetID"), Proposalid)
                        ' Heads flagged iscalculated are shown in red. With a custom CSS class the
                        ' larger font is set on the whole description column; otherwise only this
                        ' cell gets a small 8-point font.
                        If drTot.Rows(iIterator)("iscalculated") = True Then
                            If Not (csstoapply = "smallfont") Then
                                FpSpreadName.Columns(1).Font.Name = "Kruti Dev 010"
                                FpSpreadName.Columns(1).Font.Size = System.Web.UI.WebControls.FontUnit.Point(13)
                            Else
                                .Cells(iSno, 1).Font.Name = "Verdana"
                                .Cells(iSno, 1).Font.Size = System.Web.UI.WebControls.FontUnit.Point(8)
                            End If

                            .Cells(iSno, 1).ForeColor = Color.Red
                        End If
                    End If

                    ' A stored nonzero AmountBySystem wins; a zero falls back to the computed
                    ' amount rounded to a whole number, which is 0 when nothing was computed for
                    ' this head. Math.Round rounds halves to even, so 1250.5 shows 1250.
                    If drTot.Rows(iIterator)("AmountBySystem") <> 0 Then
                        .Cells(iSno, 2).Value = drTot.Rows(iIterator)("AmountBySystem")
                    Else
                        .Cells(iSno, 2).Value = Math.Round(ChallanAmount, 0)
                    End If

                    ' Same rule for the authority column: a stored nonzero AmountByAuthority is
                    ' kept, otherwise the computed amount is used.
                    If drTot.Rows(iIterator)("AmountByAuthority") <> 0 Then
                        .Cells(iSno, 5).Value = drTot.Rows(iIterator)("AmountByAuthority")
                    Else
                        .Cells(iSno, 5).Value = Math.Round(ChallanAmount, 0)
                    End If

                    ' When chkPreviousAmount is 1, column 4 gets the head's previous total for the
                    ' proposal and the authority amount is reduced by it, never below zero: 5000
                    ' against 1200 leaves 3800, and against 6000 leaves 0.
                    If Val(Config_Session.GetConfigValue("chkPreviousAmount")) = 1 Then
                        oPrevChallanHeads = New B_ProposalChallanHeads()
                        .Cells(iSno, 4).Value = oPrevChallanHeads.GetTotalBudgetHeadAmt(Proposalid, drTot.Rows(iIterator)("BudgetID"), 1)

                        If Val(.Cells(iSno, 5).Value) > Val(.Cells(iSno, 4).Value) Then
                            .Cells(iSno, 5).Value = Val(.Cells(iSno, 5).Value) - Val(.Cells(iSno, 4).Value)
                        Else
                            .Cells(iSno, 5).Value = 0
                        End If
                    ElseIf Val(Config_Session.GetConfigValue("chkPartialPayment")) = 1 Then
                        oPrevChallanHeads = New B_ProposalChallanHeads()
                        .Cells(iSno, 4).Value = oPrevChallanHeads.GetTotalBudgetHeadPaidAmt(Proposalid, drTot.Rows(iIterator)("BudgetID"), 2 & "," & 1)

                        If Val(.Cells(iSno, 5).Value) > Val(.Cells(iSno, 4).Value) Then
                            .Cells(iSno, 5).Value = Val(.Cells(iSno, 5).Value) - Val(.Cells(iSno, 4).Value)
                        Else
                            .Cells(iSno, 5).Value = 0
                        End If
                    Else
                        ' With neither setting, column 4 shows the row's PreviousAmount and column
                        ' 5 is not reduced.
                        If drTot.Rows(iIterator)("PreviousAmount") <> 0 Then
                            .Cells(iSno, 4).Value = drTot.Rows(iIterator)("PreviousAmount")
                        Else
                            .Cells(iSno, 4).Value = 0
                        End If
                    End If

                    .Cells(iSno, 6).Value = drTot.Rows(iIterator)("BudgetHeadFormula")
                    .Cells(iSno, 2).Locked = True

                    ' The total adds the computed amount for process type "1" and the stored
                    ' AmountByAuthority otherwise, not the adjusted column 5 values shown in the
                    ' grid.
                    If challanprocesstype = "1" Then
                        dTotalAmount += ChallanAmount
                    Else
                        dTotalAmount += drTot.Rows(iIterator)("AmountByAuthority")
                    End If

                    iSno = iSno + 1
                    ' Resetting matters because CalculateAmount leaves ChallanAmount untouched
                    ' when a head has no matching formula or fails; without the reset, the
                    ' previous head's amount would carry into this one.
                    ChallanAmount = 0
                Next
            End With
        End If
        Return dTotalAmount
    End Function
    ''' <summary>
    ''' Sets the proposal, runs CalculateAmount for the head and returns the shared ChallanAmount as
    ''' Object, since no return type is declared. The field is not cleared first, so a head without
    ''' a formula returns whatever amount was last computed.
    ''' </summary>
    Public Function GetAmountByBudgetId(ByVal iBudgetId As Integer, Optional ByVal iPropId As Integer = 0)
        Proposalid = iPropId
        CalculateAmount(iBudgetId)

        Return ChallanAmount

    End Function

    ''' <summary>
    ''' Returns the area named by the head's AreaUsed attribute, read from the first sanction plot
    ''' row of the proposal for that element's ScrutinyDataType; it is 0 when AreaUsed is empty or
    ''' "0". Unlike CalculateAmount it has no error handling, so a missing file, a non-numeric
    ''' BudgetId or a missing column raises to the caller.
    ''' </summary>
    Public Function GetCalculationArea(ByVal iBudgetId As Integer, ByVal iPropId As Integer)
        Dim sValue, sDt As String
        Dim oSanctionPlot As New B_SanctionPlots

        Dim dt As New DataTable
        Dim dRowValue As Double
        Dim XPathExp As XPath.XPathExpression
        Dim iterator As XPath.XPathNodeIterator
        Dim xNavigtor As XPath.XPathNavigator
        Dim nsmgr As XmlNamespaceManager

        Dim sPath As String
        ' The formula file sits in a folder named after the organisation's short name under the
        ' configured physical path, so each organisation has its own formulas.
        sPath = Config_Session.ORGConfigPhysicalPath & "\" & Config_Session.SessionValue(Config_Session.enConfigKeys.OrgShortName) & "\ChallanCalculationFormula.xml"

        Dim xpthDoc As XPathDocument
        xpthDoc = New XPathDocument(sPath)
        xNavigtor = xpthDoc.CreateNavigator()
        ' The namespace manager's default namespace is empty, so attributes are read without a
        ' namespace; a missing attribute comes back as an empty string.
        nsmgr = New XmlNamespaceManager(xNavigtor.NameTable)
        XPathExp = xNavigtor.Compile("Challan/Calculation")
        iterator = xNavigtor.Select(XPathExp)
        While iterator.MoveNext()
            ' BudgetId is compared numerically, so "07" matches 7; the first matching element wins
            ' and later duplicates are ignored.
            If Convert.ToDouble(iterator.Current.GetAttribute("BudgetId", nsmgr.DefaultNamespace).ToString()) = iBudgetId Then
                sDt = iterator.Current.GetAttribute("ScrutinyDataType", nsmgr.DefaultNamespace).ToString()
                sValue = iterator.Current.GetAttribute("AreaUsed", nsmgr.DefaultNamespace).ToString()

                Exit While
            End If
        End While

        dt = oSanctionPlot.GetSanctionPlotsByProposalId(iPropId, sDt)

        ' In VB an empty string equals Nothing, so an empty AreaUsed also skips the lookup and the
        ' result stays 0.
        If sValue <> Nothing Then
            If Not Trim(sValue) = "0" Then
                ' AreaUsed is a column name in the plot table; the value is taken from row 0,
                ' which must exist.
                dRowValue = dt.Rows(0)(sValue)
            End If
        End If
        Return dRowValue

    End Function
    ''' <summary>
    ''' Evaluates a plot-based formula. It loads the proposal's sanction plot rows for the data
    ''' type, adds an ItemTotal column whose DataColumn expression is the formula, and stores row
    ''' 0's result in ChallanAmount, so formulas can reference any plot column by name. With no rows
    ''' or a blank formula, ChallanAmount is left as it was.
    ''' </summary>
    Private Sub getAmount(ByVal sFormula As String, Optional ByVal sParam As String = "", Optional ByVal sSanctionDataType As String = "")
        Dim dt As DataTable
        Dim oSanctionPlot As New B_SanctionPlots
        dt = New DataTable
        dt = oSanctionPlot.GetSanctionPlotsByProposalId(Proposalid, sSanctionDataType)

        dt.Columns.Add("ItemTotal", Type.GetType("System.Double"))

        If dt.Rows.Count > 0 Then

            If Not (Trim(sFormula) = "") Then
                dt.Columns("ItemTotal").Expression = sFormula
                ChallanAmount = dt.Rows(0).Item("ItemTotal")



                ' Rounding up to the next ten happens only when IsAmountRounded is "YES", the
                ' caller passed "BP" (CaseDept from the Formula2 path) and the plot's FSI exceeds
                ' 100; the plot table must then have an FSI column.
                If Trim(UCase(Config_Session.GetConfigValue("IsAmountRounded"))) = "YES" Then
                    If sParam = "BP" Then
                        If dt.Rows(0).Item("FSI") > 100 Then
                            ChallanAmount = RoundToNext10(ChallanAmount)
                        End If
                    End If
                End If

            End If

        End If
        oSanctionPlot = Nothing
        dt = Nothing
    End Sub
    ''' <summary>
    ''' Evaluates a formula against totals of the proposal's building values and stores row 0's
    ''' ItemTotal in ChallanAmount. A blank building use asks for type 1 with use "-1"; a given use
    ''' asks for type 2. Any exception is swallowed and ChallanAmount keeps its earlier value.
    ''' </summary>
    Private Sub getBuildingAmount(ByVal sFormula As String, ByVal sCalcType As String, ByVal sbuildingUse As String, Optional ByVal sSanctionDataType As String = "")
        Try
            Dim dt As DataTable
            Dim oSanctionBuilding As New RALNETEC.BPAMS.B_SanctionBuildings()
            Dim sBuildType As String

            dt = New DataTable
            If Trim(sbuildingUse) = String.Empty Then
                sBuildType = 1
                sbuildingUse = "-1"
            Else
                sBuildType = 2
            End If

            dt = oSanctionBuilding.GetTotalBuildingAllvalue(Proposalid, sCalcType, sBuildType, sSanctionDataType, sbuildingUse).Tables(0)
            dt.Columns.Add("ItemTotal", Type.GetType("System.Double"))

            If Not (Trim(sFormula) = "") Then
                dt.Columns("ItemTotal").Expression = sFormula
                ChallanAmount = dt.Rows(0).Item("ItemTotal")

            End If

            oSanctionBuilding = Nothing
            dt = Nothing
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' This rounds up to a multiple of ten by adding the gap to the next ten. For example, 1234 Mod
    ''' 10 is 4, and 1234 + 6 gives 1240; 1240 stays 1240.
    ''' </summary>
    Private Function RoundToNext10(ByVal dChallanAmount As Double)
        Dim iRemainder As Integer
        ' Mod on a Double keeps the fraction and the Integer assignment rounds it, so 1234.7 gives
        ' a remainder of 5 and a result of 1239.7; whole amounts behave as the summary shows.
        iRemainder = dChallanAmount Mod 10
        iRemainder = (10 - iRemainder) Mod 10
        dChallanAmount = dChallanAmount + iRemainder
        Return dChallanAmount
    End Function
    ''' <summary>
    ''' Finds the first Calculation element whose BudgetId equals the head, then picks a formula.
    ''' Without CheckDB, Formula1 applies. With CheckDB, the proposal detail column it names is
    ''' tested against DbValue, choosing Formula1 on a match and Formula2 otherwise. The chosen
    ''' formula is applied to plot values when BuildingValue is empty and to building values
    ''' otherwise, with the result landing in ChallanAmount.
    ''' </summary>
    Public Sub CalculateAmount(ByVal iDbBudgetId As Integer)
        Dim dTotal As Double
        Dim XPathExp As System.Xml.XPath.XPathExpression
        Dim iterator As System.Xml.XPath.XPathNodeIterator
        Dim xNavigtor As System.Xml.XPath.XPathNavigator
        Dim nsmgr As System.Xml.XmlNamespaceManager
        Dim sCalcType, sFormula1, sFormula2, sDbValue, sOrderType, sBuildingUse, sBuildingValue, sPath As String

        ' Any failure, such as a missing file, a non-numeric BudgetId or a missing column, ends
        ' the method silently and leaves ChallanAmount unchanged.
        Try
            sPath = Config_Session.ORGConfigPhysicalPath & "\" & Config_Session.SessionValue(Config_Session.enConfigKeys.OrgShortName) & "\ChallanCalculationFormula.xml"
            Dim xpthDoc As System.Xml.XPath.XPathDocument

            xpthDoc = New System.Xml.XPath.XPathDocument(sPath)
            xNavigtor = xpthDoc.CreateNavigator()
            nsmgr = New XmlNamespaceManager(xNavigtor.NameTable)
            XPathExp = xNavigtor.Compile("Challan/Calculation")
            iterator = xNavigtor.Select(XPathExp)

            While iterator.MoveNext
                If Convert.ToDouble(iterator.Current.GetAttribute("BudgetId", nsmgr.DefaultNamespace).ToString()) = iDbBudgetId Then
                    sDbValue = iterator.Current.GetAttribute("CheckDB", nsmgr.DefaultNamespace).ToString()
                    sBuildingValue = iterator.Current.GetAttribute("BuildingValue", nsmgr.DefaultNamespace).ToString()
                    sCalcType = iterator.Current.GetAttribute("CalcType", nsmgr.DefaultNamespace).ToString()
                    sOrderType = iterator.Current.GetAttribute("ScrutinyDataType", nsmgr.DefaultNamespace).ToString()
                    sFormula1 = iterator.Current.GetAttribute("Formula1", nsmgr.DefaultNamespace).ToString()
                    sFormula2 = iterator.Current.GetAttribute("Formula2", nsmgr.DefaultNamespace).ToString()

                    If sDbValue.Trim = "" Then
                        'No CheckDB value: calculate from Sanction Plot / Building values

                        'If sBuildingValue is not mentioned and Used only for Plot values
                        If sBuildingValue.Trim = "" Then
                            getAmount(sFormula1, "", sOrderType)
                        Else
                            'Get Building values

                            sBuildingUse = iterator.Current.GetAttribute("BuildingUse", nsmgr.DefaultNamespace).ToString()
                            Dim oSanctionBuilding As New B_SanctionBuildings()

                            'If sBuildingValue is mentioned 
                            If sFormula1.ToUpper().Contains("IIF") Then
                                getBuildingAmount(sFormula1, sCalcType, sBuildingUse, sOrderType)
                            ElseIf sBuildingUse.Trim = "" Then
                                'sBuildingUse is Empty - Calculate Total (all) values
                                If Not IsDBNull(oSanctionBuilding.GetTotalBuildingvalue(Proposalid, sBuildingValue, sCalcType, sOrderType, 0)) Then
                                    dTotal = oSanctionBuilding.GetTotalBuildingvalue(Proposalid, sBuildingValue, sCalcType, sOrderType, 0)

                                End If

                                Dim sFormula As String
                                ' The formula must start with an operator so the text joins into
                                ' one expression: a total of 250.5 and Formula1 "*12" give
                                ' "250.5*12", which Compute evaluates to 3006. An empty table
                                ' suffices because the expression names no columns.
                                sFormula = dTotal & sFormula1
                                Dim dtTotal As New DataTable
                                ChallanAmount = dtTotal.Compute(sFormula, Nothing)
                            Else

                                ' Here the total is limited to the configured BuildingUse.
                                If Not IsDBNull(oSanctionBuilding.GetBuildingvalueByUse(Proposalid, sBuildingValue, sCalcType, sBuildingUse, sOrderType)) Then
                                    dTotal = oSanctionBuilding.GetBuildingvalueByUse(Proposalid, sBuildingValue, sCalcType, sBuildingUse, sOrderType)

                                End If

                                Dim sFormula As String
                                sFormula = dTotal & sFormula1
                                Dim dtTotal As New DataTable
                                ChallanAmount = dtTotal.Compute(sFormula, Nothing)
                            End If
                            oSanctionBuilding = Nothing
                        End If
                    Else

                        Dim dt As New DataTable()

                        ' Proposal details come from the project-details source only when
                        ' DataBaseUsed is "NEW" (case and outer spaces ignored); a blank or any
                        ' other value uses the appendix source.
                        If Not Config_Session.GetConfigValue("DataBaseUsed") = "" Then
                            If Trim(UCase(Config_Session.GetConfigValue("DataBaseUsed"))) = "NEW" Then

                                Dim odt As New B_ProjectDetails()

                                dt = odt.GetDetailByProposalId(Proposalid)

                                odt = Nothing
                            Else

                                Dim odt As New ProposalAppendixA()

                                dt = odt.getProposalDetail(Proposalid)

                                odt = Nothing
                            End If
                        Else

                            Dim odt As New ProposalAppendixA()

                            dt = odt.getProposalDetail(Proposalid)
                            odt = Nothing
                        End If


                        ' Row 0 of the proposal detail must exist; the check result chooses
                        ' Formula1 when True and Formula2 otherwise.
                        If BPAMSCommon.checkIDAvailable(dt.Rows(0).Item(sDbValue), iterator.Current.GetAttribute("DbValue", nsmgr.DefaultNamespace).ToString()) = True Then

                            If sBuildingValue.Trim = "" Then
                                getAmount(sFormula1, "", sOrderType)
                            Else
                                'Get Building values

                                sBuildingUse = iterator.Current.GetAttribute("BuildingUse", nsmgr.DefaultNamespace).ToString()
                                Dim oSanctionBuilding As New B_SanctionBuildings()

                                'If sBuildingValue is mentioned 
                                If sFormula1.ToUpper().Contains("IIF") Then
                                    getBuildingAmount(sFormula1, sCalcType, sBuildingUse, sOrderType)
                                ElseIf sBuildingUse.Trim = "" Then
                                    'sBuildingUse is Empty - Calculate Total (all) values
                                    If Not IsDBNull(oSanctionBuilding.GetTotalBuildingvalue(Proposalid, sBuildingValue, sCalcType, sOrderType, 0)) Then
                                        dTotal = oSanctionBuilding.GetTotalBuildingvalue(Proposalid, sBuildingValue, sCalcType, sOrderType, 0)

                                    End If
                                    Dim sFormula As String
                                    sFormula = dTotal & sFormula1
                                    Dim dtTotal As New DataTable
                                    ChallanAmount = dtTotal.Compute(sFormula, Nothing)
                                Else

                                    ' Same building-use path as above, with the use text converted
                                    ' to the building-use enumeration, so the attribute must hold
                                    ' a numeric value.
                                    If Not IsDBNull(oSanctionBuilding.GetBuildingvalueByUse(Proposalid, sBuildingValue, sCalcType, CType(sBuildingUse, RALNETEC.BPAMS.clsEnums.enBuildingUse), sOrderType)) Then
                                        dTotal = oSanctionBuilding.GetBuildingvalueByUse(Proposalid, sBuildingValue, sCalcType, CType(sBuildingUse, RALNETEC.BPAMS.clsEnums.enBuildingUse), sOrderType)

                                    End If

                                    Dim sFormula As String
                                    sFormula = dTotal & sFormula1
                                    Dim dtTotal As New DataTable
                                    ChallanAmount = dtTotal.Compute(sFormula, Nothing)
                                End If
                                oSanctionBuilding = Nothing
                            End If
                        Else
                            If sBuildingValue.Trim = "" Then
                                ' On the Formula2 path the proposal's CaseDept is passed on, which
                                ' is what lets getAmount round "BP" cases up to the next ten.
                                getAmount(sFormula2, dt.Rows(0).Item("CaseDept"), sOrderType)
                            Else
                                'Get Building values

                                sBuildingUse = iterator.Current.GetAttribute("BuildingUse", nsmgr.DefaultNamespace).ToString()
                                Dim oSanctionBuilding As New B_SanctionBuildings()

                                'If sBuildingValue is mentioned 
                                If sFormula2.ToUpper().Contains("IIF") Then
                                    getBuildingAmount(sFormula2, sCalcType, sBuildingUse, sOrderType)
                                ElseIf sBuildingUse.Trim = "" Then
                                    'sBuildingUse is Empty - Calculate Total (all) values
                                    If Not IsDBNull(oSanctionBuilding.GetTotalBuildingvalue(Proposalid, sBuildingValue, sCalcType, sOrderType, 0)) Then
                                        dTotal = oSanctionBuilding.GetTotalBuildingvalue(Proposalid, sBuildingValue, sCalcType, sOrderType, 0)

                                    End If
                                    Dim sFormula As String
                                    sFormula = dTotal & sFormula2
                                    Dim dtTotal As New DataTable
                                    ChallanAmount = dtTotal.Compute(sFormula, Nothing)
                                Else

                                    ' Here the building value and calculation type are also
                                    ' converted to their enumerations, so both attributes must
                                    ' hold numeric values.
                                    If Not IsDBNull(oSanctionBuilding.GetBuildingvalueByUse(Proposalid, CType(sBuildingValue, RALNETEC.BPAMS.B_SanctionBuildings.enBuldingValue), CType(sCalcType, RALNETEC.BPAMS.B_SanctionBuildings.enCalcType), CType(sBuildingUse, RALNETEC.BPAMS.clsEnums.enBuildingUse), sOrderType)) Then
                                        dTotal = oSanctionBuilding.GetBuildingvalueByUse(Proposalid, CType(sBuildingValue, RALNETEC.BPAMS.B_SanctionBuildings.enBuldingValue), CType(sCalcType, RALNETEC.BPAMS.B_SanctionBuildings.enCalcType), CType(sBuildingUse, RALNETEC.BPAMS.clsEnums.enBuildingUse), sOrderType)

                                    End If

                                    Dim sFormula As String
                                    sFormula = dTotal & sFormula2
                                    Dim dtTotal As New DataTable
                                    ChallanAmount = dtTotal.Compute(sFormula, Nothing)
                                End If
                                oSanctionBuilding = Nothing
                            End If
                        End If

                    End If
                    ' Only the first matching element is used, even if later elements repeat the
                    ' BudgetId.
                    Exit While
                End If
            End While

        Catch ex As Exception

        End Try

    End Sub
End Class
