' Shared helpers for proposal-processing pages, grouped into four jobs. Dates are reordered
' between day-first and month-first text. FarPoint spreads are styled. A proposal's neighbouring
' approval level is found by reading the message document's CurrentSequence and looking up "level"
' plus that number in a configuration section. Property addresses are built from proposal fields,
' with the field-to-label mapping chosen by organisation short name. Amounts are spelled out in
' rupees and paise through a chain in which ConvertCurrencyToEnglish splits the number into
' three-digit groups, ConvertHundreds spells each group, and ConvertTens and ConvertDigit spell
' the smaller parts.
Imports System.Drawing
Imports System.Data
Imports System.Math
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports System.Configuration

Imports RALNETEC.BPAMS
Imports RALNETEC.Reports
Imports RALNETEC.Verification
Imports RALNETEC.DataAccess

Imports Microsoft.VisualBasic

Imports seConfigBPAMS
Imports seConfigBPAMS.Config_Session
Imports CSMsgFLow
Imports seCommon
Imports HRMS.Employee.Data
Imports FarPoint.Web.Spread
Imports FarPoint.Web.Spread.Model


Partial Public Class fnCommon
    Inherits System.Web.UI.Page


#Region "Generic Functions"

    ''' <summary>
    ''' Splits on "/" and swaps the first two parts, so "05/03/2021" becomes "03/05/2021". Text
    ''' after a third slash is dropped, and an input with fewer than two slashes makes the index
    ''' lookups throw. An empty string falls through to the empty Else and returns Nothing, while a
    ''' Nothing argument throws on the ToString call.
    ''' </summary>
    Public Shared Function convertdateTALVALIXOnlineChallan(ByVal sdate As String) As String
        Dim besplit As String
        Dim newsplitdate() As String

        Dim NewDate As String

        If sdate.ToString <> "" Then

            besplit = sdate.ToString

            ' Any time part stays attached to the third piece, so "31/12/2024 10:00" keeps "2024
            ' 10:00" as its year part.
            newsplitdate = besplit.Split("/")
            NewDate = newsplitdate(1) & "/" & newsplitdate(0) & "/" & newsplitdate(2)
            Return NewDate

        Else

        End If


    End Function

    ''' <summary>
    ''' Same swap as convertdateTALVALIXOnlineChallan, e.g. "31/12/2024" becomes "12/31/2024". An
    ''' empty string returns Nothing.
    ''' </summary>
    Public Shared Function convertdate(ByVal sdate As String) As String
        Dim besplit As String
        Dim newsplitdate() As String

        Dim NewDate As String

        If sdate.ToString <> "" Then

            besplit = sdate.ToString

            ' An input with fewer than two slashes makes the index lookups below throw.
            newsplitdate = besplit.Split("/")
            NewDate = newsplitdate(1) & "/" & newsplitdate(0) & "/" & newsplitdate(2)
            Return NewDate

        Else

        End If


    End Function
    ''' <summary>
    ''' Builds day/month/year without zero padding, so 5 March 2021 gives "5/3/2021". Years up to
    ''' 1900, including an unset Date (year 1), return Nothing instead of text such as "1/1/1".
    ''' </summary>
    Public Shared Function convertdate(ByVal sdate As Date) As String

        Dim NewDate As String

        If sdate.Year > 1900 Then
            NewDate = sdate.Day & "/" & sdate.Month & "/" & sdate.Year
            Return NewDate
        Else

        End If


    End Function

    ''' <summary>
    ''' Sets a light grey border and the shared command bar colour; setSpreadPropertiesN below
    ''' differs only in using a black border.
    ''' </summary>
    Public Shared Sub setSpreadProperties(ByVal fpSpreadName As FpSpread)
        With fpSpreadName
            .BorderColor = System.Drawing.Color.LightGray
            .CommandBar.BackColor = ColorTranslator.FromHtml("#aabcd3")
        End With
    End Sub

    Public Shared Sub setSpreadPropertiesN(ByVal fpSpreadName As FpSpread)
        With fpSpreadName
            .BorderColor = System.Drawing.Color.Black
            .CommandBar.BackColor = ColorTranslator.FromHtml("#aabcd3")
        End With
    End Sub


    ''' <summary>
    ''' Reads the message's CurrentSequence and returns the designation id at the next level. For
    ''' example, a sequence of 2 reads key "level3" from the chosen section, and the config value is
    ''' converted to Integer on return.
    ''' </summary>
    Public Shared Function getNextDesigIdInFlow(ByVal pMessageId As Integer, Optional ByVal pCaseCategory As String = "") As Integer
        Dim oMsgDoc As New CSMsgFLow.VMsgDocument
        Dim iLevel As Integer

        oMsgDoc = oMsgDoc.GetDocumentById(pMessageId, 0)
        iLevel = oMsgDoc.CurrentSequence + 1

        Dim strTemp As String
        ' The DP session uses ProposalFlowDP. Any org other than SYNEVEL uses ProposalFlow.
        ' SYNEVEL reads "ProposalFlow" & pCaseCategory, which is plain ProposalFlow when no
        ' category is passed.
        If Config_Session.SessionValue(Config_Session.enConfigKeys.SessionDP) = Config_Session.GetConfigValue("DP") Then
            Return ConfigurationSettings.GetConfig("ProposalFlowDP")("level" & iLevel)
        ElseIf Config_Session.SessionValue(Config_Session.enConfigKeys.SessionOrgShortName) <> "SYNEVEL" Then
            Dim objConfig As Object
            objConfig = ConfigurationSettings.GetConfig("ProposalFlow")
            Return objConfig("level" & iLevel)

        Else
            strTemp = "ProposalFlow" & pCaseCategory
            Dim objConfig As Object
            objConfig = ConfigurationSettings.GetConfig(strTemp)
            Return objConfig("level" & iLevel)
        End If
    End Function

    ''' <summary>
    ''' Mirror of getNextDesigIdInFlow one level back: a sequence of 3 reads "level2", and a
    ''' sequence of 1 reads "level0". Unlike the forward lookup it has no per-organisation or
    ''' case-category branch, only the DP section versus ProposalFlow.
    ''' </summary>
    Public Shared Function getPrevDesigIdInFlow(ByVal pMessageId As Integer) As Integer
        Dim oMsgDoc As New CSMsgFLow.VMsgDocument
        Dim iLevel As Integer

        oMsgDoc = oMsgDoc.GetDocumentById(pMessageId, 0)
        iLevel = oMsgDoc.CurrentSequence - 1

        If Config_Session.SessionValue(Config_Session.enConfigKeys.SessionDP) = Config_Session.GetConfigValue("DP") Then
            Return ConfigurationSettings.GetConfig("ProposalFlowDP")("level" & iLevel)
        Else
            Return ConfigurationSettings.GetConfig("ProposalFlow")("level" & iLevel)
        End If

    End Function

    ''' <summary>
    ''' Fast-track counterpart of getNextDesigIdInFlow. It always reads FastTrackProposalFlow,
    ''' whatever the session or organisation.
    ''' </summary>
    Public Shared Function getFTNextDesigIdInFlow(ByVal pMessageId As Integer) As Integer
        Dim oMsgDoc As New CSMsgFLow.VMsgDocument
        Dim iLevel As Integer

        oMsgDoc = oMsgDoc.GetDocumentById(pMessageId, 0)
        iLevel = oMsgDoc.CurrentSequence + 1
        Return ConfigurationSettings.GetConfig("FastTrackProposalFlow")("level" & iLevel)

    End Function

    ''' <summary>
    ''' Reads FastTrackProposalFlow at CurrentSequence minus 1, with no session branch.
    ''' </summary>
    Public Shared Function getFTPrevDesigIdInFlow(ByVal pMessageId As Integer) As Integer
        Dim oMsgDoc As New CSMsgFLow.VMsgDocument
        Dim iLevel As Integer

        oMsgDoc = oMsgDoc.GetDocumentById(pMessageId, 0)
        iLevel = oMsgDoc.CurrentSequence - 1
        Return ConfigurationSettings.GetConfig("FastTrackProposalFlow")("level" & iLevel)
    End Function

    ''' <summary>
    ''' Returns every DeptId mapped to the post, one entry per row of the first result table, or an
    ''' empty list when the post has none. The integer parameter is concatenated straight into the
    ''' SQL text.
    ''' </summary>
    Function getDepartmentIds(ByVal piPostId As Integer) As ArrayList
        Dim dtDept As New DataTable
        Dim drDept As DataRow

        Dim arrDeptWiseUserIds As New ArrayList()
        Dim strSql As String = "SELECT DeptId FROM Mst_PostDept WHERE PostId= " & piPostId


        dtDept = clsDataAccessFunctions.GetData(strSql, "", Nothing, "DataSource").Tables(0)

        For Each drDept In dtDept.Rows()
            arrDeptWiseUserIds.Add(drDept("DeptId"))
        Next

        ' Dispose is reached only when the query and loop succeed; an exception skips it.
        dtDept.Dispose()
        Return arrDeptWiseUserIds
    End Function


#End Region

#Region "Appendix A"

    ''' <summary>
    ''' Loads a ProposalAppendixA for the message with a first argument of 2; the loaded object is
    ''' local and goes out of scope when the sub ends.
    ''' </summary>
    Sub fillAppendixA(ByVal MessageId As Integer)

        Dim objProposal As New ProposalAppendixA
        objProposal.getCALRERAProposalAppendixA(2, MessageId)


    End Sub

    ''' <summary>
    ''' Matching is case-insensitive through UCase, and each combined code keeps its word order in
    ''' the label, so "amlg + sd" gives "Amalgamation + Land Division". Any code not listed returns
    ''' Nothing.
    ''' </summary>
    Function getProjectType(ByVal psProjectType As String) As String
        Select Case UCase(psProjectType)
            Case "AMLG"
                Return "Amalgamation"
            Case "SD"
                Return "Land Division"
            Case "SD + AMLG"
                Return "Land Division + Amalgamation"
            Case "AMLG + SD"
                Return "Amalgamation + Land Division"
            Case "AMLG + DEVELOPMENT"
                Return "Amalgamation + Proposed Building"
            Case "SD + DEVELOPMENT"
                Return "Land Division + Proposed Building"
            Case "SD + AMLG + DEV"
                Return "Land Division + Amalgamation + Proposed Building"
            Case "AMLG + SD + DEV"
                Return "Amalgamation + Land Division + Proposed Building"
            Case "DEVELOPMENT"
                Return "Proposed Building"
        End Select
    End Function

    ''' <summary>
    ''' The organisation decides what each parameter means. psHissaNo is printed as Prabhag for
    ''' TELRILIO, Village for KA_PELNETIX and Zone for every other organisation. Blank or
    ''' whitespace-only values are skipped, but their neighbours' separators are not adjusted.
    ''' </summary>
    Function getPropoertyAddressFormat(ByVal psOrgShrtName As String, ByVal psPlotNo As String, ByVal psHissaNo As String, _
                                        Optional ByVal psFinalPlotNo As String = "", Optional ByVal psGutNo As String = "", _
                                        Optional ByVal psLocationName As String = "", Optional ByVal psCTSNo As String = "", _
                                        Optional ByVal psSPNo As String = "", Optional ByVal psTikaNo As String = "", _
                                        Optional ByVal psSectionRemarks2 As String = "", Optional ByVal psOwnerMName As String = "", _
                                        Optional ByVal psPahMName As String = "", Optional ByVal psPahLName As String = "") As String

        Dim sPropertyAdd As String = ""
        Select Case UCase(psOrgShrtName)
            Case "TELRILIO"
                If Len(Trim(psLocationName)) <> 0 Then sPropertyAdd &= "Mouza :" & psLocationName & ", "
                If Len(Trim(psHissaNo)) <> 0 Then sPropertyAdd &= "Prabhag :" & psHissaNo & ", "
                If Len(Trim(psFinalPlotNo)) <> 0 Then sPropertyAdd &= "Road : " & psFinalPlotNo & ", "
                ' When the plot number is blank, the TELRILIO text ends with a trailing ", ".
                If Len(Trim(psPlotNo)) <> 0 Then sPropertyAdd &= "Plot No. : " & psPlotNo

            Case "KA_PELNETIX"
                If Len(Trim(psPlotNo)) <> 0 Then sPropertyAdd &= "Site No. :" & psPlotNo & ", "
                If Len(Trim(psGutNo)) <> 0 Then sPropertyAdd &= "Khata No. :" & psGutNo & ", "
                If Len(Trim(psCTSNo)) <> 0 Then sPropertyAdd &= "Survey No. : " & psCTSNo & ", "
                If Len(Trim(psHissaNo)) <> 0 Then sPropertyAdd &= "Village : " & psHissaNo & ", "
                If Len(Trim(psOwnerMName)) <> 0 Then sPropertyAdd &= "Town : " & psOwnerMName & ", "
                If Len(Trim(psTikaNo)) <> 0 Then sPropertyAdd &= "City : " & psTikaNo & ", "
                If Len(Trim(psPahMName)) <> 0 Then sPropertyAdd &= "Taluka : " & psPahMName & ", "
                If Len(Trim(psPahLName)) <> 0 Then sPropertyAdd &= "District : " & psPahLName

            Case Else
                ' The zone label comes from config key lblZoneNameEng and falls back to "Zone"
                ' when that key is blank.
                If Trim(Config_Session.GetConfigValue("lblZoneNameEng")) = "" Then
                    If Len(Trim(psHissaNo)) <> 0 Then sPropertyAdd &= "Zone : " & psHissaNo
                Else
                    If Len(Trim(psHissaNo)) <> 0 Then sPropertyAdd &= Trim(Config_Session.GetConfigValue("lblZoneNameEng")) & " : " & psHissaNo

                End If

                ' Each later part starts with ", ", so a blank zone leaves the text beginning with
                ' a comma.
                If Len(Trim(psFinalPlotNo)) <> 0 Then sPropertyAdd &= ", Ward : " & psFinalPlotNo
                If Len(Trim(psLocationName)) <> 0 Then sPropertyAdd &= ", Colony : " & psLocationName
                ' Without a plot number, an already appended Colony label is relabelled. For
                ' example, zone "3", location "Green Park" and an empty plot give "Zone : 3, Group
                ' Housing : Green Park".
                If Len(Trim(psPlotNo)) <> 0 Then sPropertyAdd &= ", Plot No. : " & psPlotNo Else sPropertyAdd = sPropertyAdd.Replace(", Colony : ", ", Group Housing : ")
                If Len(Trim(psSPNo)) <> 0 Then sPropertyAdd &= ", Road : " & psSPNo

        End Select
        Return sPropertyAdd

    End Function

    ''' <summary>
    ''' Trace for "1234.5": paise are "50", giving "Fifty ". The groups "234" and "1" give "One
    ''' thousand Two hundred Thirty Four". The result is "One thousand Two hundred Thirty Four
    ''' rupees and Fifty  paise only.". Groups use western thousand/million/billion/trillion scales,
    ''' and Place(1) and Place(6) upward are unset, so they add nothing.
    ''' </summary>
    Public Function ConvertCurrencyToEnglish(ByVal MyNumber)
        Dim Temp
        Dim Rupees, paisa, DecimalPlace, iCount
        Dim Place(9)
        Place(2) = " thousand "
        Place(3) = " million "
        Place(4) = " billion "
        Place(5) = " trillion "
        ' String representation of amount.
        MyNumber = Trim(MyNumber)
        'Find decimal place.
        DecimalPlace = InStr(MyNumber, ".")
        ' Convert paisa and set MyNumber to Rupees amount.
        If DecimalPlace > 0 Then
            ' Pads or truncates the fraction to two digits: ".5" becomes "50", ".05" becomes "05",
            ' and ".999" becomes "99".
            Temp = Left(Mid(MyNumber, DecimalPlace + 1) & "00", 2)
            paisa = ConvertTens(Temp)
            MyNumber = Trim(Left(MyNumber, DecimalPlace - 1))
        End If
        iCount = 1
        While MyNumber <> ""
            Temp = ConvertHundreds(Right(MyNumber, 3))
            ' A zero group comes back empty and adds no scale word, so "1000000" reads "One
            ' million" without "thousand".
            If Temp <> "" Then Rupees = Temp & Place(iCount) & Rupees
            If Len(MyNumber) > 3 Then
                MyNumber = Left(MyNumber, Len(MyNumber) - 3)
            Else
                MyNumber = ""
            End If
            iCount = iCount + 1
        End While
        ' The untyped Rupees is still Nothing when every group is zero, and that compares equal to
        ' "" here, giving "No Rupees".
        Select Case Rupees
            Case ""
                Rupees = "No Rupees"
            Case "One"
                Rupees = "One Rupees"
            Case Else
                If DecimalPlace > 0 Then
                    Rupees = Rupees & " rupees"
                Else
                    Rupees = Rupees & " rupees only."
                End If
        End Select
        ' Without a decimal point paisa stays Nothing and becomes a single space, so whole amounts
        ' end "rupees only. ".
        Select Case paisa
            Case ""
                paisa = " "
            Case "One"
                paisa = " and One Paise"
            Case Else
                paisa = " and " & paisa & " paise only."
        End Select
        ConvertCurrencyToEnglish = Rupees & paisa
    End Function

    ''' <summary>
    ''' Returns Nothing for a group whose value is zero, and throws on non-numeric text through
    ''' CInt. Input is left-padded to three characters, so "5" is read as "005".
    ''' </summary>
    Private Function ConvertHundreds(ByVal MyNumber)
        Dim Result
        ' Exit if there is nothing to convert.
        If CInt(MyNumber) = 0 Then Exit Function
        ' Append leading zeros to number.
        MyNumber = Right("000" & MyNumber, 3)
        ' Do we have a hundreds place digit to convert?
        If Left(MyNumber, 1) <> "0" Then
            Result = ConvertDigit(Left(MyNumber, 1)) & " hundred "
        End If
        ' Do we have a tens place digit to convert?
        If Mid(MyNumber, 2, 1) <> "0" Then
            Result = Result & ConvertTens(Mid(MyNumber, 2))
        Else
            ' If not, then convert the ones place digit.
            Result = Result & ConvertDigit(Mid(MyNumber, 3))
        End If
        ConvertHundreds = Trim(Result)
    End Function

    ''' <summary>
    ''' Expects a two-character string. A leading 1 selects a teen word; any other leading digit
    ''' gives a tens word plus the ones word, so "05" gives "Five" and "20" gives "Twenty " with a
    ''' trailing space.
    ''' </summary>
    Private Function ConvertTens(ByVal MyTens)
        Dim Result
        ' Is value between 10 and 19?
        If CInt(Left(MyTens, 1)) = 1 Then
            Select Case CInt(MyTens)
                Case 10 : Result = "Ten"
                Case 11 : Result = "Eleven"
                Case 12 : Result = "Twelve"
                Case 13 : Result = "Thirteen"
                Case 14 : Result = "Fourteen"
                Case 15 : Result = "Fifteen"
                Case 16 : Result = "Sixteen"
                Case 17 : Result = "Seventeen"
                Case 18 : Result = "Eighteen"
                Case 19 : Result = "Nineteen"
                Case Else
            End Select
        Else
            ' .. otherwise it's between 20 and 99.
            Select Case CInt(Left(MyTens, 1))
                Case 2 : Result = "Twenty "
                Case 3 : Result = "Thirty "
                Case 4 : Result = "Forty "
                Case 5 : Result = "Fifty "
                Case 6 : Result = "Sixty "
                Case 7 : Result = "Seventy "
                Case 8 : Result = "Eighty "
                Case 9 : Result = "Ninety "
                Case Else
            End Select
            ' Convert ones place digit.
            Result = Result & ConvertDigit(Right(MyTens, 1))
        End If
        ConvertTens = Result
    End Function

    ''' <summary>
    ''' Zero and any value outside 1–9 give an empty string, so callers can append the result
    ''' without checking.
    ''' </summary>
    Private Function ConvertDigit(ByVal MyDigit)
        Select Case CInt(MyDigit)
            Case 1 : ConvertDigit = "One"
            Case 2 : ConvertDigit = "Two"
            Case 3 : ConvertDigit = "Three"
            Case 4 : ConvertDigit = "Four"
            Case 5 : ConvertDigit = "Five"
            Case 6 : ConvertDigit = "Six"
            Case 7 : ConvertDigit = "Seven"
            Case 8 : ConvertDigit = "Eight"
            Case 9 : ConvertDigit = "Nine"
            Case Else : ConvertDigit = ""
        End Select
    End Function

    ''' <summary>
    ''' For more than two fraction digits it rounds half-up on the digits' text and reattaches them
    ''' with the sign of the input. For example, 12.347 gives Int((0.347+0.005)*100) = 35, and then
    ''' 12 + 1*0.35 = 12.35; for -12.347 it gives -12 + (-1)*0.35 = -12.35.
    ''' </summary>
    Public Function FormatNum1(ByVal iVal)
        Dim strPaise() As Object
        Dim dtemp As Double
        Dim dval As Double

        dval = CDbl(iVal)

        strPaise = Split(dval, ".")
        If CStr(dval) = "" Then
            dval = "0.00"
        ElseIf InStr(dval, ".") = 0 Then
            dval = dval & ".00"
        ElseIf Len(strPaise(1)) = 1 Then
            dval = dval & "0"
        ElseIf Len(strPaise(1)) > 2 Then
            dtemp = "0." & strPaise(1)
            dtemp = Int((dtemp + 0.005) * 100)
            dval = dtemp / 100
            dval = strPaise(0) + Sign(CDbl(iVal)) * dval
        End If

        Return dval
    End Function

    ''' <summary>
    ''' Only PELNETIX produces text. Every other org returns an empty string.
    ''' </summary>
    Function GetPropertyAddress(ByVal objProposal As ProposalAppendixA, ByVal psOrgShrtName As String) As String
        ' Resolves AreaCode, WardID and Sector ids to location names, using a fresh
        ' VRecordLocation for each lookup.
        Dim objLocation As New CoServer.VRecordLocation
        Dim sPropertyAdd As String = ""
        Dim strDiv, strDPA, strSector As String


        Select Case UCase(psOrgShrtName)
            Case "PELNETIX"
                If objProposal.WardID = 6 Then
                    strDiv = "Division 1"
                ElseIf objProposal.WardID = 7 Then
                    strDiv = "Division 2"
                ElseIf objProposal.WardID = 8 Then
                    strDiv = "Division 3"
                ElseIf objProposal.WardID = 9 Then
                    strDiv = "Division 4"
                End If

                objLocation.GetLocationById(objProposal.AreaCode, "DataSource")
                strDPA = objLocation.LocationName

                objLocation = New CoServer.VRecordLocation()
                objLocation.GetLocationById(objProposal.WardID, "DataSource")
                ' The division text printed below is this ward location name, which replaces the
                ' fixed Division text chosen above.
                strDiv = objLocation.LocationName

                If Trim(objProposal.Sector) <> "" Then

                    objLocation = New CoServer.VRecordLocation()
                    ' Sector is trimmed and passed through CInt, so non-numeric sector text
                    ' throws.
                    objLocation.GetLocationById(CInt(Trim(objProposal.Sector)), "DataSource")
                    strSector = objLocation.LocationName
                End If
                Dim oLandParcel As New RALNETEC.BPAMS.ProposalAppendixB
                oLandParcel.getCALRERAProposalAppendixB(1, objProposal.ProposalID)

                With objProposal

                    ' Sector's name is printed as "DPA" and AreaCode's name as "Village Name".
                    ' Every part but Holding No ends with ", ", so a blank GutNo leaves a trailing
                    ' separator.
                    If Len(Trim(.PlotNo)) <> 0 Then sPropertyAdd &= "Plot No :" & .PlotNo & ", "
                    If Len(Trim(.HissaNo)) <> 0 Then sPropertyAdd &= "Khata No : " & .HissaNo & ", "
                    If .WardID <> 0 Then sPropertyAdd &= "Division : " & strDiv & ", "
                    If Len(Trim(.Sector)) <> 0 Then sPropertyAdd &= "DPA : " & strSector & ", "
                    If Len(Trim(.AreaCode)) <> 0 Then sPropertyAdd &= "Village Name : " & strDPA & ", "
                    If Len(Trim(.CTSNo)) <> 0 Then sPropertyAdd &= "Thana No : " & .CTSNo & ", "
                    If Len(Trim(.TikaNo)) <> 0 Then sPropertyAdd &= "Ward No : " & .TikaNo & ", "
                    If Len(Trim(.GutNo)) <> 0 Then sPropertyAdd &= "  Holding No : " & .GutNo
                End With
        End Select
        Return sPropertyAdd

    End Function
#End Region

End Class
