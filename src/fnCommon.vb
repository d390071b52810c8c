' Helper routines shared by the web forms. Most of them fill a DropDownList from a master-data
' lookup: they build a data object, query it, bind text and value fields, and then insert a
' placeholder at index 0 (value -1, or "0" for the post lists). Other routines turn an amount
' string into words using crore, lakh, thousand and hundred groups, reformat month/year and
' slash/dot strings, and build FarPoint Spread combo cell types. SentNotification records SMS or
' email notifications and writes email setup failures to a text log through EmailErrorLog. The
' class has no fields, so every call works only on its own arguments, the session and the objects
' it creates.
Imports System.Web.UI

Imports CoServer
Imports seConfigBPAMS
Imports System.Web.UI.WebControls

Imports System.IO
Imports FarPoint.Web.Spread


Partial Public Class fnCommon
    Inherits System.Web.UI.Page

    'Returns the month with the financial year for the closing month (MM/YY)
    Public Shared Function GetSelectedMonthYear(ByVal piMonth As Integer, ByVal psYear As String) As String
        'Financial year is taken from the saved year
        If piMonth < 4 Then
            ' psYear is expected to hold a span such as "2023-2024" and must be at least nine
            ' characters long, or Substring throws. January to March (piMonth 1 to 3) fall in the
            ' later calendar year, so index 7 gives "24". Other months take index 2 and give "23".
            psYear = psYear.Substring(7, 2)
        Else
            psYear = psYear.Substring(2, 2)
        End If

        ' Right("0" & piMonth, 2) pads the month to two digits: 3 with "2023-2024" gives "03/24",
        ' and 11 gives "11/23".
        psYear = Right("0" & piMonth, 2) & "/" & psYear
        Return psYear
    End Function


    ''' <summary>
    ''' Splits the integer part into Indian groups from the left: crore (8 or more digits), lakh,
    ''' thousand, then hundred. Each group's leading digits go to AmountInWordsConvert with a
    ''' suffix, and the remainder moves down to the next group. Trace of "12345678.50": 1 Crore,
    ''' then 23 Lacs, 45 Thousand, 6 Hundred, 78, then " Point " and the words for 50. The result
    ''' starts with a space whenever the integer part produced words.
    ''' </summary>
    Public Function NumbersInWords(ByVal psAmount As String) As String
        Dim psAmountInWord As String = ""
        Dim psRupees As String = ""
        Dim iLen As Long
        Dim iCount As Long
        Dim psNumber As String
        Dim psNumberPart2 As String = ""
        Dim psNumberPart1 As String = ""
        Dim psNumberPart11 As String = ""
        Dim psNumberInWords As String = Nothing

        ' Blank or all-space input returns an empty string without further work.
        If Len(Trim(psAmount)) <= 0 Then
            psNumberInWords = ""
        Else


            psNumber = psAmount


            iLen = Len(psNumber)
            iCount = InStr(1, psNumber, ".")


            ' Only the first "." splits the value. Digits after it become psNumberPart2, and with
            ' no "." the fraction part stays empty.
            If iCount > 0 Then
                psNumberPart1 = Left(psNumber, iCount - 1)
                psNumberPart2 = Right(psNumber, iLen - iCount)

            Else
                psNumberPart1 = psNumber
                psNumberPart2 = ""

            End If


            ' iLen - 7 keeps every digit above the last seven as the crore chunk, so "1234567890"
            ' gives a crore chunk of 123.
            If Len(psNumberPart1) >= Len("10000000") Then


                iLen = Len(psNumberPart1)
                iLen = iLen - 7
                psNumberPart11 = Left(psNumberPart1, iLen)
                psAmountInWord = psAmountInWord & " " & AmountInWordsConvert(Val(psNumberPart11)) & "Crore"
                psNumberPart11 = Right(psNumberPart1, Len(psNumberPart1) - iLen)
                ' Val followed by Str and Trim drops the leading zeros of the remainder: "0045678"
                ' becomes "45678", so the smaller groups are tested on real digits. An all-zero
                ' remainder becomes "0", skips every group and reaches the final step.
                psNumberPart1 = Trim(Str(Val(psNumberPart11)))


            End If

            ' Same pattern with five digits kept below the lakh chunk: "2345678" gives 23 Lacs and
            ' leaves "45678".
            If Len(psNumberPart1) >= Len("100000") Then

                iLen = Len(psNumberPart1)
                iLen = iLen - 5
                psNumberPart11 = Left(psNumberPart1, iLen)
                psAmountInWord = psAmountInWord & " " & AmountInWordsConvert(Val(psNumberPart11)) & "Lacs"
                psNumberPart11 = Right(psNumberPart1, Len(psNumberPart1) - iLen)
                psNumberPart1 = Trim(Str(Val(psNumberPart11)))


            End If

            If Len(psNumberPart1) >= Len("1000") Then

                iLen = Len(psNumberPart1)
                iLen = iLen - 3
                psNumberPart11 = Left(psNumberPart1, iLen)
                psAmountInWord = psAmountInWord & " " & AmountInWordsConvert(Val(psNumberPart11)) & "Thousand"
                psNumberPart11 = Right(psNumberPart1, Len(psNumberPart1) - iLen)
                psNumberPart1 = Trim(Str(Val(psNumberPart11)))


            End If

            ' A remainder of three digits yields its first digit as the hundreds: "678" gives 6
            ' Hundred and leaves "78".
            If Len(psNumberPart1) >= Len("100") Then

                iLen = Len(psNumberPart1)
                iLen = iLen - 2
                psNumberPart11 = Left(psNumberPart1, iLen)
                psAmountInWord = psAmountInWord & " " & AmountInWordsConvert(Val(psNumberPart11)) & "Hundred"
                psNumberPart11 = Right(psNumberPart1, Len(psNumberPart1) - iLen)
                psNumberPart1 = Trim(Str(Val(psNumberPart11)))

            End If

            If Len(psNumberPart1) > 0 Then
                psAmountInWord = psAmountInWord & " " & AmountInWordsConvert(Val(psNumberPart1))
            End If

            ' The fraction digits are read as one whole number, not digit by digit. ".50" converts
            ' 50 and ".05" converts 5.
            If Len(psNumberPart2) > 0 Then
                psNumberPart2 = AmountInWordsConvert(Val(psNumberPart2))
            Else
                psNumberPart2 = ""
            End If

            ' If both parts are empty, for example the input ".", none of these branches match and
            ' the function returns Nothing rather than "".
            If psAmountInWord <> "" And psNumberPart2 = "" Then
                psNumberInWords = psAmountInWord
            ElseIf psAmountInWord = "" And psNumberPart2 <> "" Then
                psNumberInWords = psNumberPart2
            ElseIf psAmountInWord <> "" And psNumberPart2 <> "" Then
                psNumberInWords = psAmountInWord & " Point " & psNumberPart2
            End If


        End If

        Return psNumberInWords

    End Function

    ''' <summary>
    ''' Fills the list from HRMS.Expert.GetExperts sorted by "P.Name", showing PostName and storing
    ''' PostId. The organisation id is read from the session, not from piOrgId.
    ''' </summary>
    Public Sub FillFPCboPostOnly(ByVal cboAllot As DropDownList, ByVal piOrgId As String, Optional ByVal piOfficeId As String = "", Optional ByVal psDesgId As String = "")
        Dim oMst_Post As CoServer.MstPost
        oMst_Post = New CoServer.MstPost
        Dim mstDT As DataTable
        Dim newcol As DataColumn
        newcol = New DataColumn()

        Dim oExpert As HRMS.Expert
        oExpert = New HRMS.Expert()
        mstDT = oExpert.GetExperts(CLng(Config_Session.SessionValue(Config_Session.enConfigKeys.Org_ID)), "", "", "", "", -1, psDesgId, "", "", piOfficeId, "P.Name")

        With newcol
            .ColumnName = "PostName"
            .DataType = System.Type.GetType("System.String")
            .Expression = "PostName"
        End With

        With cboAllot
            .DataSource = mstDT.DefaultView
            .DataTextField = "PostName"
            .DataValueField = "PostId"
            .DataBind()
            ' The blank entry is inserted after DataBind, because binding rebuilds Items and would
            ' remove an earlier insert. Its value "0" marks that no post is chosen.
            .Items.Insert(0, "")
            .Items(0).Value = "0"
        End With

        ' DataBind has already copied the rows into the control's Items, so disposing the column
        ' and table afterwards leaves the list intact.
        newcol.Dispose()
        mstDT.Dispose()

    End Sub


    ''' <summary>
    ''' Reverses the Decimal overload below: "0012/5000" becomes "0012.5000".
    ''' </summary>
    Public Shared Function SetFormat(ByVal psStr1 As String) As String
        Return Replace(psStr1, "/", ".")
    End Function

    Public Shared Function SetFormat(ByVal psStr1 As Decimal) As String

        ' Pads to four integer and four decimal places, then swaps the decimal point for a slash:
        ' 12.5 becomes "0012.5000" and then "0012/5000".
        Return Replace(Format(psStr1, "0000.0000"), ".", "/")
    End Function

    ''' <summary>
    ''' Copies every DropDownList item, keeping its order, text and value, into a FarPoint
    ''' ComboBoxCellType so a Spread cell offers the same choices. An empty list gives a zero-length
    ''' array because the bound is -1.
    ''' </summary>
    Public Shared Function FillFpCombo(ByVal pCbo As DropDownList) As ComboBoxCellType

        Dim lstCombo(pCbo.Items.Count - 1) As FarPoint.Web.Spread.ListItem
        Dim pccbo As New ComboBoxCellType
        Dim pcount As Integer
        Dim ilistItem As FarPoint.Web.Spread.ListItem
        For pcount = 0 To pCbo.Items.Count - 1
            ilistItem = New FarPoint.Web.Spread.ListItem
            ilistItem.Text = pCbo.Items.Item(pcount).Text
            ilistItem.Value = pCbo.Items.Item(pcount).Value
            lstCombo(pcount) = ilistItem
            ilistItem = Nothing
        Next

        pccbo.ListItems = lstCombo


        pccbo.CssClass = "Text"
        Return pccbo


    End Function

    ''' <summary>
    ''' Builds a Spread combo with entries "Group1" to "GroupN" and values 1 to N. For example,
    ''' pCount 3 gives Group1/1, Group2/2 and Group3/3, and pCount 0 gives an empty list.
    ''' </summary>
    Public Shared Function fillSpreadCombo(ByVal pCount As Integer)

        Dim lstCombo(pCount - 1) As FarPoint.Web.Spread.ListItem

        Dim pccbo As New FarPoint.Web.Spread.ComboBoxCellType

        Dim iListItem As FarPoint.Web.Spread.ListItem

        For iCount As Integer = 0 To pCount - 1
            iListItem = New FarPoint.Web.Spread.ListItem
            iListItem.Text = "Group" & (iCount + 1)
            iListItem.Value = (iCount + 1)
            lstCombo(iCount) = iListItem
            iListItem = Nothing

        Next


        pccbo.ListItems = lstCombo
        Return pccbo


    End Function

    ''' <summary>
    ''' Loads posts from GetListofPosts and shows only the post name, with ID as the value and a
    ''' blank "0" entry on top.
    ''' </summary>
    Public Sub FillCboPostOnly(ByVal cboAllot As DropDownList, ByVal piOrgId As String, Optional ByVal piOfficeId As String = "", Optional ByVal psDesgId As Integer = 0)
        Dim oMst_Post As CoServer.MstPost
        oMst_Post = New CoServer.MstPost

        Dim mstDT As DataTable
        Dim newcol As DataColumn
        newcol = New DataColumn()

        mstDT = oMst_Post.GetListofPosts(piOrgId, piOfficeId, psDesgId)
        With newcol
            .ColumnName = "PostNameWithEmp"
            .DataType = System.Type.GetType("System.String")
            .Expression = "PostName"
        End With
        ' The computed column must be in the table before DataBind, because DataTextField names it
        ' and binding to a missing field fails.
        mstDT.Columns.Add(newcol)

        With cboAllot
            .DataSource = mstDT.DefaultView
            .DataTextField = "PostNameWithEmp"
            .DataValueField = "ID"
            .DataBind()
            .Items.Insert(0, "")
            .Items(0).Value = "0"
        End With

        newcol.Dispose()
        mstDT.Dispose()

    End Sub

    ''' <summary>
    ''' Same as FillCboPostOnly except that the shown text joins the post and employee names as
    ''' "PostName - EmployeeName".
    ''' </summary>
    Public Sub FillCboPost(ByVal cboAllot As DropDownList, ByVal piOrgId As String, Optional ByVal piOfficeId As String = "", Optional ByVal psDesgId As Integer = 0)
        Dim oMst_Post As CoServer.MstPost
        oMst_Post = New CoServer.MstPost

        Dim mstDT As DataTable
        Dim newcol As DataColumn
        newcol = New DataColumn()

        mstDT = oMst_Post.GetListofPosts(piOrgId, piOfficeId, psDesgId)
        With newcol
            .ColumnName = "PostNameWithEmp"
            .DataType = System.Type.GetType("System.String")
            .Expression = "PostName + ' - ' + EmployeeName"
        End With
        mstDT.Columns.Add(newcol)

        With cboAllot
            .DataSource = mstDT.DefaultView
            .DataTextField = "PostNameWithEmp"
            .DataValueField = "ID"
            .DataBind()
            .Items.Insert(0, "")
            .Items(0).Value = "0"
        End With

        newcol.Dispose()
        mstDT.Dispose()

    End Sub

    ''' <summary>
    ''' Adds one item per year from piStYear up to the current year inclusive, with the text and
    ''' value both set to the year. The loop body runs once before the test, so a start year after
    ''' the current year still adds that one year. Items are not cleared first, so repeated calls
    ''' append to the list.
    ''' </summary>
    Public Sub FillCBoyear(ByVal cboYear As DropDownList, ByVal piStYear As Integer)
        Dim piCount As Integer = piStYear
        Do
            cboYear.Items.Add(piCount)
            cboYear.Items(cboYear.Items.Count - 1).Value = piCount
            piCount += 1
        Loop Until piCount > DateTime.Today.Year
    End Sub

    ''' <summary>
    ''' Binds banks by Bank_Name/Bank_Id with a "Select" entry of value -1. The control is left
    ''' untouched when the lookup returns Nothing.
    ''' </summary>
    Public Sub FillBank(ByVal cboDegi As DropDownList)
        Dim dtTable As DataTable
        Dim oBank As New RALNETEC.BPAMS.BPMST_BankMaster
        dtTable = oBank.GetListOfBank(0, "")
        If Not dtTable Is Nothing Then
            With cboDegi
                .DataSource = dtTable
                .DataTextField = "Bank_Name"
                .DataValueField = "Bank_Id"
                .DataBind()
                .Items.Insert(0, "Select")
                .Items.Item(0).Value = "-1"
                .SelectedIndex = 0
            End With
        End If

    End Sub
    ''' <summary>
    ''' Designations are filtered by organisation and parentId, sorted by "DesOPT.OptLevel", and
    ''' bound by name/ID under a "Select" entry of value -1.
    ''' </summary>
    Public Sub fillDesignation(ByVal cboDegi As DropDownList, ByVal OrgId As String, Optional ByVal parentId As String = "")
        Dim dtTable As DataTable
        Dim objDegi As New CoServer.Designation
        dtTable = objDegi.GetDesignations(CLng(OrgId), , , , , , , , parentId, , "DesOPT.OptLevel", True)
        If Not dtTable Is Nothing Then
            With cboDegi
                .DataSource = dtTable
                .DataTextField = "DesignationName"
                .DataValueField = "DesignationID"
                .DataBind()
                .Items.Insert(0, "Select")
                .Items.Item(0).Value = "-1"
                .SelectedIndex = 0
            End With
        End If
        objDegi.Dispose()
    End Sub


    ''' <summary>
    ''' The query uses the session organisation id and fixed arguments. The OrgId and parentId
    ''' parameters do not affect the result.
    ''' </summary>
    Public Sub fillArea(ByVal cboArea As DropDownList, ByVal OrgId As String, Optional ByVal parentId As String = "")
        Dim dtTable As DataTable
        Dim objDegi As New CoServer.VRecordLocation
        dtTable = objDegi.GetLocations(CLng(Config_Session.SessionValue(Config_Session.enConfigKeys.Org_ID)), "", "18", "2", "", "", False, "", "", "R$LOPT.OptLevel,Loc.LocationName", True, "", False, "")
        If Not dtTable Is Nothing Then
            With cboArea
                .DataSource = dtTable
                .DataTextField = "LocationName"
                .DataValueField = "LocationID"
                .DataBind()
                .Items.Insert(0, "Select")
                .Items.Item(0).Value = "-1"
                .SelectedIndex = 0
            End With
        End If
        objDegi.Dispose()
    End Sub

    ''' <summary>
    ''' Binds holiday Description/HolidayID for the session organisation. There is no Nothing check
    ''' before binding, unlike the neighbouring fill routines.
    ''' </summary>
    Public Sub fillPolicy(ByVal cboPolicy As DropDownList, ByVal OrgId As String, Optional ByVal parentId As String = "")
        Dim dtTable As DataTable
        Dim objDegi As New CoServer.VRecordHoliday
        dtTable = objDegi.GetHoliday(CLng(Config_Session.SessionValue(Config_Session.enConfigKeys.Org_ID)))

        With cboPolicy
            .DataSource = dtTable
            .DataTextField = "Description"
            .DataValueField = "HolidayID"
            .DataBind()
            .Items.Insert(0, "Select")
            .Items.Item(0).Value = "-1"
            .SelectedIndex = 0
        End With

        objDegi.Dispose()
    End Sub


    ''' <summary>
    ''' Passes msDeptID and msDeptShortName as filters and binds DeptName/DeptID under a "Select"
    ''' entry of value -1.
    ''' </summary>
    Public Sub fillDepartment(ByVal cboDept As DropDownList, ByVal OrgId As String, Optional ByVal msDeptShortName As String = "", Optional ByVal msDeptID As String = "")
        Dim dtTable As DataTable
        Dim objDept As New CoServer.Department
        dtTable = objDept.GetDepartments(OrgId, msDeptID, , msDeptShortName, "1")
        If Not dtTable Is Nothing Then
            With cboDept
                .DataSource = dtTable
                .DataTextField = "DeptName"
                .DataValueField = "DeptID"
                .DataBind()
                .Items.Insert(0, "Select")
                .Items.Item(0).Value = "-1"
                .SelectedIndex = 0
            End With
        End If
        objDept.Dispose()
    End Sub

    ''' <summary>
    ''' piMode 1 sets up an SMS whose subject is the session organisation name. piMode 2 sets up an
    ''' email, with an attachment only when a path is given. Any other mode sets none of these. In
    ''' every case the status, code, timestamp and proposal id are set and AddNotification is
    ''' called, even after an error caught below.
    ''' </summary>
    Public Function SentNotification(Optional ByVal psMobileNo As String = "", Optional ByVal psSMSBody As String = "", Optional ByVal psEmailID As String = "", Optional ByVal psEmailSubject As String = "", Optional ByVal psEmailBody As String = "", Optional ByVal piMode As Integer = 1, Optional ByVal psEmailFrom As String = "", Optional ByVal psAttachment As String = "", Optional ByVal psCode As String = "", Optional ByVal iProposalId As Long = 0) As String

        Dim psNotificationMsg As String
        Dim oNotifiaction As New RALNETEC.Notification.clsNotification
        With oNotifiaction
            If piMode = 1 Then
                Try
                    .Mode = RALNETEC.Notification.clsNotification.enModeType.SMS
                    .Subject = Config_Session.SessionValue(Config_Session.enConfigKeys.Org_Name)
                    .Target = psMobileNo
                    .Body = psSMSBody
                Catch ex As Exception
                    ' Only errors raised while setting the properties are caught here, and their
                    ' message becomes the return value. When nothing fails, psNotificationMsg is
                    ' never assigned and the function returns Nothing.
                    psNotificationMsg = ex.Message
                End Try
            ElseIf piMode = 2 Then
                Try
                    .Mode = RALNETEC.Notification.clsNotification.enModeType.Email
                    .Subject = psEmailSubject
                    .Target = psEmailID
                    .Body = psEmailBody
                    .MailFrom = psEmailFrom
                    If psAttachment <> "" Then
                        .AttachPath = psAttachment
                    End If
                Catch ex As Exception
                    psNotificationMsg = ex.Message
                    ' Email setup failures are also written to the file log. SMS failures are only
                    ' returned.
                    EmailErrorLog(Today, psEmailID, psEmailBody, psEmailSubject, ex.Message)
                End Try
            End If

            .Status = 0
            .Code = psCode
            .CreatedOn = Now()
            .ProposalId = iProposalId
            .AddNotification()

        End With

        oNotifiaction = Nothing
        Return psNotificationMsg
    End Function

    ''' <summary>
    ''' Appends one five-line entry to EmailErrorlog.txt in the application base directory, creating
    ''' the file on first use. The subject is written under the "Procedure" label and the body under
    ''' "ClassName". Any exception is swallowed, so logging never interrupts the caller.
    ''' </summary>
    Public Shared Sub EmailErrorLog(ByVal ErrDate As Date, ByVal EmailID As String, ByVal EmailBody As String, ByVal EmailSubject As String, ByVal ErrMessage As String)
        Dim mFilePath As String
        Dim errw As StreamWriter

        Try
            mFilePath = System.AppDomain.CurrentDomain.BaseDirectory & "EmailErrorlog.txt"

            If IO.File.Exists(mFilePath) Then
                errw = File.AppendText(mFilePath)
            Else
                errw = File.CreateText(mFilePath)
            End If

            errw.WriteLine("Date : " & ErrDate)
            errw.WriteLine("     EmailID : " & EmailID)
            errw.WriteLine("     Procedure : " & EmailSubject)
            errw.WriteLine("     ClassName : " & EmailBody)
            errw.WriteLine("     Error Message : " & ErrMessage)
            errw.Flush()
        Catch ex As Exception

        Finally
            ' errw stays Nothing if the failure happened before a writer was opened, so the check
            ' avoids a second exception in Finally.
            If (errw IsNot Nothing) Then
                errw.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Binds the locations returned by GetRelative only when there is at least one row. No
    ''' placeholder is added and existing items are not cleared when nothing is returned. Like the
    ''' other Function fillers, it returns Nothing.
    ''' </summary>
    Public Function fillLocation(ByVal cboLocation As DropDownList, ByVal piId As Integer, ByVal penCategoryLevel As CoServer.VRecordLocation.CATEGORY_LEVEL, Optional ByVal piLevel As Integer = 0)
        Dim dtTable As DataTable
        Dim objOrg As New CoServer.VRecordLocation
        dtTable = objOrg.GetRelative(piId, penCategoryLevel, piLevel)

        If Not dtTable Is Nothing Then
            If dtTable.Rows.Count > 0 Then

                With cboLocation
                    .DataSource = dtTable
                    .DataTextField = "LocationName"
                    .DataValueField = "LocationID"
                    .DataBind()
                End With
            End If
        End If
        objOrg.Dispose()
    End Function

    ''' <summary>
    ''' Clears the list, then picks the colony type from the string "1", "2" or "3", which are
    ''' compared as numbers.
    ''' </summary>
    Public Function fillColony(ByVal cboColony As DropDownList, ByVal rdoColonyType As String)
        cboColony.Items.Clear()
        Dim oColonyMaster As RALNETEC.BPAMS.BP_ColonyMaster
        oColonyMaster = New RALNETEC.BPAMS.BP_ColonyMaster

        Dim ds As New DataSet
        Dim dt As New DataTable

        If rdoColonyType = 1 Then
            ds = oColonyMaster.GetListOfColony(RALNETEC.BPAMS.BP_ColonyMaster.enColonyType.MindoorColony)
        ElseIf rdoColonyType = 2 Then
            ds = oColonyMaster.GetListOfColony(RALNETEC.BPAMS.BP_ColonyMaster.enColonyType.RegularColony)
        ElseIf rdoColonyType = 3 Then
            ds = oColonyMaster.GetListOfColony(RALNETEC.BPAMS.BP_ColonyMaster.enColonyType.PMC)
        End If

        ' For any other rdoColonyType, ds is still the empty DataSet created above, which has no
        ' tables, so Tables(0) raises an exception.
        dt = ds.Tables(0)
        With cboColony
            .DataSource = dt
            .DataTextField = "ColonyName"
            .DataValueField = "ColonyID"
            .DataBind()
            .Items.Insert(0, "Select")
            .Items.Item(0).Value = -1
            .SelectedIndex = 0
        End With


    End Function

    Public Function fillColonyByWardId(ByVal cboColony As DropDownList, ByVal WardId As String, Optional ByVal sColonyType As String = "", Optional ByVal sOfficeCode As String = "")
        Dim oColonyMaster As RALNETEC.BPAMS.BP_ColonyMaster
        oColonyMaster = New RALNETEC.BPAMS.BP_ColonyMaster

        Dim ds As New DataSet
        Dim dt As New DataTable
        ' The ward-only call is used when both optional filters are empty. Otherwise the colony
        ' type and office code go into their positional slots of GetListOfColonyByWard.
        If sColonyType = "" And sOfficeCode = "" Then
            ds = oColonyMaster.GetListOfColonyByWard(WardId)
        Else
            ds = oColonyMaster.GetListOfColonyByWard(WardId, , , sColonyType, , , sOfficeCode)
        End If
        dt = ds.Tables(0)
        With cboColony
            .DataSource = dt
            .DataTextField = "ColonyName"
            .DataValueField = "ColonyID"
            .DataBind()
            .Items.Insert(0, "Select")
            .Items.Item(0).Value = -1
            .SelectedIndex = 0
        End With


    End Function

    ''' <summary>
    ''' Builds the items by hand instead of using DataBind, so each plot name can be marked. Any
    ''' VerifiedFlag other than "1", including a null that becomes "", gets the "(NV) " prefix: plot
    ''' "A-12" with flag 0 shows "(NV) A-12".
    ''' </summary>
    Public Function fillPlot(ByVal cboPlot As DropDownList, ByVal ColonyID As String, Optional ByVal psActivePlot As RALNETEC.BPAMS.BP_ColonyPlots.enActivePlot = RALNETEC.BPAMS.BP_ColonyPlots.enActivePlot.All)
        cboPlot.Items.Clear()
        cboPlot.Enabled = True


        Dim ds As New DataSet
        Dim dt As New DataTable
        Dim PlotNosetCount As String
        PlotNosetCount = ""
        Dim oColonyPlots As New RALNETEC.BPAMS.BP_ColonyPlots
        ds = oColonyPlots.GetListOfPlots(ColonyID, , , , , psActivePlot)
        dt = ds.Tables(0)

        With cboPlot
            .Items.Insert(0, "Select")
            .Items.Item(0).Value = -1
            .SelectedIndex = 0
            For i As Integer = 0 To dt.Rows.Count - 1
                PlotNosetCount = dt.Rows(i)("PlotName").ToString()
                If Not dt.Rows(i)("VerifiedFlag").ToString() = "1" Then
                    PlotNosetCount = "(NV) " + PlotNosetCount
                End If
                ' i + 1 is used because index 0 already holds the "Select" entry.
                .Items.Insert(i + 1, PlotNosetCount)
                .Items(i + 1).Value = dt.Rows(i)("PlotID")
            Next
        End With

    End Function

    ''' <summary>
    ''' Lists the buildings of the given plot id as BuildingName/BuildingId under a "Select" entry
    ''' of value -1, after clearing and enabling the control.
    ''' </summary>
    Public Function fillBuilding(ByVal cboBuildingId As DropDownList, ByVal PloID As String)
        cboBuildingId.Items.Clear()
        cboBuildingId.Enabled = True


        Dim ds As New DataSet
        Dim oBuilding As New RALNETEC.BPAMS.B_ProjectBuildings
        ds = oBuilding.GetAllProjectBuildings(PloID)

        With cboBuildingId
            .DataSource = ds.Tables(0)
            .DataTextField = ("BuildingName")
            .DataValueField = ("BuildingId")
            .DataBind()
            .Items.Insert(0, "Select")
            .Items.Item(0).Value = -1
            .SelectedIndex = 0
        End With
    End Function

    ''' <summary>
    ''' Same as fillBuilding, but the buildings are looked up by colony id instead of plot id.
    ''' </summary>
    Public Function fillBuildingByColony(ByVal cboBuildingId As DropDownList, ByVal ColobyID As String)
        cboBuildingId.Items.Clear()
        cboBuildingId.Enabled = True


        Dim ds As New DataSet
        Dim oBuilding As New RALNETEC.BPAMS.B_ProjectBuildings
        ds = oBuilding.GetByColonyID(ColobyID)

        With cboBuildingId
            .DataSource = ds.Tables(0)
            .DataTextField = ("BuildingName")
            .DataValueField = ("BuildingId")
            .DataBind()
            .Items.Insert(0, "Select")
            .Items.Item(0).Value = -1
            .SelectedIndex = 0
        End With
    End Function

    ''' <summary>
    ''' Overload that filters by group type, location type, parent and a single location id, sorted
    ''' by location name only, always with a "Select" entry of value -1.
    ''' </summary>
    Public Function fillLocation(ByVal cboLocation As DropDownList, ByVal groupType As CoServer.VRecordLocation.GROUP_TYPE, ByVal OrgId As Integer, Optional ByVal locationType As String = "", Optional ByVal parentId As String = "", Optional ByVal locationId As String = "")
        Dim dtTable As DataTable
        Dim objOrg As New CoServer.VRecordLocation
        dtTable = objOrg.GetLocations(OrgId, locationId, locationType, groupType, parentId, "", False, "", "", "Loc.LocationName", True, "", False, "")
        With cboLocation
            .DataSource = dtTable
            .DataTextField = "LocationName"
            .DataValueField = "LocationID"
            .DataBind()
            .Items.Insert(0, "Select")
            .Items.Item(0).Value = -1
            .SelectedIndex = 0
        End With
        objOrg.Dispose()
    End Function
    ''' <summary>
    ''' Wards are sorted by option level, then by name.
    ''' </summary>
    Public Function fillWard(ByVal cboLocation As DropDownList, ByVal groupType As CoServer.VRecordLocation.GROUP_TYPE, ByVal OrgId As Integer, Optional ByVal locationType As String = "", Optional ByVal parentId As String = "")
        Dim dtTable As DataTable
        Dim objOrg As New CoServer.VRecordLocation
        dtTable = objOrg.GetLocations(OrgId, "", locationType, groupType, parentId, "", False, "", "", "R$LOPT.OptLevel,Loc.LocationName", True, "", False, "")
        ' An empty result still yields a -1 entry at index 0, here labelled "No Ward", so callers
        ' test the same value in both cases. This branch does not clear the existing items, which
        ' remain below it.
        If dtTable.Rows.Count > 0 Then
            With cboLocation
                .DataSource = dtTable
                .DataTextField = "LocationName"
                .DataValueField = "LocationID"
                .DataBind()
                .Items.Insert(0, "Select")
                .Items.Item(0).Value = -1
                .SelectedIndex = 0
            End With
        Else
            With cboLocation
                .Items.Insert(0, "No Ward")
                .Items.Item(0).Value = -1
                .SelectedIndex = 0
            End With
        End If
        objOrg.Dispose()
    End Function

End Class
