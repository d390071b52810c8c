' Holds general helpers on a Page-derived class: wording rupee amounts, loading offices,
' designations and departments from CoServer objects, linking posts and departments through
' Mst_PostDept, building April–March year labels, registering startup scripts, and styling Spread
' sheet headers and height. AmountInWords splits the digit string into Indian groups (crore, lacs,
' thousand, hundred, rest) and words each group through AmountInWordsConvert, which recurses and
' draws its words from the fixed table in AmountInWordsFormat. GetNextBDYear and GetCurrentBDYear
' build on GetBDYear, while GetPrevBDYear computes from the clock on its own. The header stylers
' read colours through GetConfigValue and hold no state between calls.
Imports CoServer
Imports RALNETEC.DataAccess

Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls

Imports System.Data
Imports System.Math
Imports System.Configuration
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Collections
Imports System.Net.Mail

Imports seConfigBPAMS.Config_Session
Partial Public Class fnCommon
    Inherits Page

#Region "------------- Collection of Common Methods. These may be project specific -------------"
    ''' <summary>
    ''' Looks up the scale by ID and returns its StartBasic; when GetScaleByID finds nothing the
    ''' function exits without assigning a value, so the caller receives Nothing.
    ''' </summary>
    Public Function getBasic(ByVal ScaleID As String) As String
        Dim lsBasic As String
        Dim objCoScalePay As CoServer.VRecordScale
        Dim lsQry As String = ""
        Dim lodt As DataTable
        objCoScalePay = New CoServer.VRecordScale
        objCoScalePay = objCoScalePay.GetScaleByID(ScaleID)
        If Not objCoScalePay Is Nothing Then
            lsBasic = objCoScalePay.StartBasic
        Else
            Exit Function
        End If
        Return lsBasic
    End Function


    ''' <summary>
    ''' Returns the organisation's locations, sorted by option level and then by location name.
    ''' </summary>
    Public Function GetOffices(ByVal OrgId As String) As DataTable
        Dim objCoPostofficesM As New CoServer.VRecordLocation
        Dim lodt As DataTable

        lodt = objCoPostofficesM.GetLocations(OrgId, , , CoServer.VRecordLocation.GROUP_TYPE.None, , , False, "", "", "R$LOPT.OptLevel,Loc.LocationName", True)

        ' The location object is disposed once its table has been fetched, just before the table
        ' is returned.
        objCoPostofficesM.Dispose()
        Return lodt
    End Function
    ''' <summary>
    ''' Words a rupee amount in the Indian system. For example, "12,34,567.5" loses its comma and
    ''' splits at the dot into "1234567" and "5", which is padded to "50". The seven digits skip the
    ''' crore step and give Twelve Lacs, Thirty Four Thousand, Five Hundred and Sixty Seven. The
    ''' paise give Fifty, so the result reads roughly "Rupees Twelve Lacs Thirty Four Thousand Five
    ''' Hundred Sixty Seven And Paise Fifty Only", with doubled spaces where the parts join.
    ''' </summary>
    Public Function AmountInWords(ByVal psAmount As String) As String
        Dim llPos As Long
        Dim lsWords As String = ""
        Dim llStr As Long
        Dim lsRsWord As String = ""
        Dim lsPaiseWord As String = ""
        Dim lsTmpWord As String = ""
        Dim lsRestWord As String = ""
        Dim tmpPvalue As String
        Dim lsfWord As String

        ' An empty or whitespace-only amount returns an empty string before any splitting.
        If Len(Trim(psAmount)) <= 0 Then
            AmountInWords = ""
            Exit Function
        End If

        tmpPvalue = psAmount
        ' Commas are removed, so any digit grouping in the input, Indian or western, gives the
        ' same result.
        tmpPvalue = Replace(tmpPvalue, ",", "")
        llStr = Len(tmpPvalue)

        ' InStr is 1-based, so the dot's position minus one is the rupee digit count and the rest
        ' after it are the paise digits.
        llPos = InStr(1, tmpPvalue, ".")  'position of the decimal
        If llPos > 0 Then
            lsRsWord = Left$(tmpPvalue, llPos - 1)
            lsPaiseWord = Right$(tmpPvalue, llStr - llPos)
            ' A single paise digit is padded, so ".5" is read as fifty paise, not five.
            If Len(lsPaiseWord) = 1 Then lsPaiseWord = lsPaiseWord & "0"
        Else
            lsRsWord = tmpPvalue
            lsPaiseWord = ""
        End If

        ' Rupees
        If Len(lsRsWord) >= Len("10000000") Then
            ' With eight or more digits, everything left of the last seven digits is worded as
            ' crores, and the last seven go on to the lacs step.
            llStr = Len(lsRsWord) - 7
            lsTmpWord = Left$(lsRsWord, llStr)
            lsWords = lsWords & " " & AmountInWordsConvert(Val(lsTmpWord)) & "Crore"
            lsRestWord = Right$(lsRsWord, Len(lsRsWord) - llStr)
            lsRsWord = lsRestWord
        End If
        ' Digits left of the last five form the lacs group, and a zero group is skipped. For
        ' example, "0050000" left by the crore step gives group "00", which is skipped, and the
        ' remainder "50000" goes on to the thousand step.
        If Len(lsRsWord) >= Len("100000") Then
            llStr = Len(lsRsWord) - 5
            lsTmpWord = Left$(lsRsWord, llStr)
            If Val(lsTmpWord) <> 0 Then
                lsWords = lsWords & " " & AmountInWordsConvert(Val(lsTmpWord)) & "Lacs"
            End If
            lsRestWord = Right$(lsRsWord, Len(lsRsWord) - llStr)
            lsRsWord = lsRestWord
        End If
        ' Digits left of the last three are worded as thousands, and an all-zero group such as
        ' "00" adds nothing.
        If Len(lsRsWord) >= Len("1000") Then
            llStr = Len(lsRsWord) - 3
            lsTmpWord = Left$(lsRsWord, llStr)
            If Val(lsTmpWord) <> 0 Then
                lsWords = lsWords & " " & AmountInWordsConvert(Val(lsTmpWord)) & "Thousand"
            End If
            lsRestWord = Right$(lsRsWord, Len(lsRsWord) - llStr)
            lsRsWord = lsRestWord
        End If
        ' By this step at most three digits remain, so the hundreds group is one character and
        ' comparing it to "0" matches a numeric zero test.
        If Len(lsRsWord) >= Len("100") Then
            llStr = Len(lsRsWord) - 2
            lsTmpWord = Left$(lsRsWord, llStr)
            If lsTmpWord <> "0" Then
                lsWords = lsWords & " " & AmountInWordsConvert(Val(lsTmpWord)) & "Hundred"
            End If
            lsRestWord = Right$(lsRsWord, Len(lsRsWord) - llStr)
            lsRsWord = lsRestWord
        End If
        ' The last one or two digits are worded directly, and "00" or "0" adds nothing because the
        ' converter returns an empty string for zero.
        If Len(lsRsWord) > 0 Then
            lsWords = lsWords & " " & AmountInWordsConvert(Val(lsRsWord))
        End If

        ' Paisa 
        If Len(lsPaiseWord) > 0 Then
            ' Paise digits, a single digit padded to two, are worded as a whole number, so ".05"
            ' gives Five and ".75" gives Seventy Five.
            lsPaiseWord = AmountInWordsConvert(Val(lsPaiseWord))
        Else
            lsPaiseWord = ""
        End If
        ' The wording depends on which parts are non-empty. An amount whose rupee and paise parts
        ' both word to nothing, such as "0.00", matches no branch, so lsfWord stays unassigned and
        ' the result is Nothing.
        If lsWords <> "" And lsPaiseWord = "" Then
            lsfWord = "Rupees " & lsWords & "Only"
        ElseIf lsWords = "" And lsPaiseWord <> "" Then
            lsfWord = "Paise " & lsPaiseWord & "Only"
        ElseIf lsWords <> "" And lsPaiseWord <> "" Then
            lsfWord = "Rupees " & lsWords & " And Paise " & lsPaiseWord & "Only"
        End If
        AmountInWords = lsfWord
    End Function

    ''' <summary>
    ''' Words a whole number recursively, and returns an empty string for zero so empty groups
    ''' vanish. Below 100, a number from 1 to 20 or an exact ten is looked up directly; otherwise it
    ''' is the tens word followed by the unit word, so 63 gives "Sixty " &amp; "Three ". Above 1000
    ''' the number splits into a thousands count and a remainder, so 1500 gives Convert(1) &amp;
    ''' "Thousand" &amp; " " &amp; Convert(500). From 100 up to 1000 it splits into hundreds and
    ''' remainder the same way.
    ''' </summary>
    Private Function AmountInWordsConvert(ByVal plNumVal As Double) As String
        Dim lplramt As Double
        Dim lsWrd As String

        If plNumVal = 0 Then
            AmountInWordsConvert = ""
            Exit Function
        End If

        If plNumVal < 100 Then
            ' A number under 21 or an exact multiple of ten has a single table entry; every other
            ' number under 100 needs a tens word and a units word.
            If (plNumVal < 21 Or plNumVal Mod 10 = 0) Then
                lsWrd = AmountInWordsFormat(plNumVal)
                Return lsWrd
            Else
                lsWrd = AmountInWordsFormat(Int(plNumVal / 10) * 10) & AmountInWordsFormat(plNumVal Mod 10)
                Return lsWrd
            End If
        ElseIf plNumVal > 1000 Then
            lsWrd = AmountInWordsConvert(Int(plNumVal / 1000)) & "Thousand"
            lplramt = Int(plNumVal / 1000) * 1000
            lplramt = plNumVal - lplramt
            lsWrd = lsWrd & " " & AmountInWordsConvert(lplramt)
            Return lsWrd
        Else
            lsWrd = AmountInWordsConvert(Int(plNumVal / 100)) & "Hundred"
            lplramt = Int(plNumVal / 100) * 100
            lplramt = plNumVal - lplramt
            lsWrd = lsWrd & " " & AmountInWordsConvert(lplramt)
            Return lsWrd
        End If
    End Function

    ''' <summary>
    ''' Maps 1–20 and the exact tens to words, each followed by a trailing space so callers can
    ''' append the next word or the scale word directly. Any other value, including 0, yields an
    ''' empty string.
    ''' </summary>
    Private Function AmountInWordsFormat(ByVal plNumVal As Double) As String
        Dim lplVal As Double
        Dim lsWrd As String

        lplVal = plNumVal
        Select Case lplVal
            Case 1
                lsWrd = "One "
            Case 2
                lsWrd = "Two "
            Case 3
                lsWrd = "Three "
            Case 4
                lsWrd = "Four "
            Case 5
                lsWrd = "Five "
            Case 6
                lsWrd = "Six "
            Case 7
                lsWrd = "Seven "
            Case 8
                lsWrd = "Eight "
            Case 9
                lsWrd = "Nine "
            Case 10
                lsWrd = "Ten "
            Case 11
                lsWrd = "Eleven "
            Case 12
                lsWrd = "Twelve "
            Case 13
                lsWrd = "Thirteen "
            Case 14
                lsWrd = "Fourteen "
            Case 15
                lsWrd = "Fifteen "
            Case 16
                lsWrd = "Sixteen "
            Case 17
                lsWrd = "Seventeen "
            Case 18
                lsWrd = "Eighteen "
            Case 19
                lsWrd = "Nineteen "
            Case 20
                lsWrd = "Twenty "
            Case 30
                lsWrd = "Thirty "
            Case 40
                lsWrd = "Fourty "
            Case 50
                lsWrd = "Fifty "
            Case 60
                lsWrd = "Sixty "
            Case 70
                lsWrd = "Seventy "
            Case 80
                lsWrd = "Eighty "
            Case 90
                lsWrd = "Ninety "
            Case Else
                lsWrd = ""
        End Select
        Return lsWrd
    End Function
    ''' <summary>
    ''' Fills the list box with the organisation's designations, sorted by option level, showing
    ''' DesignationName and posting DesignationID as the value.
    ''' </summary>
    Public Sub getDesignation(ByVal cboDesig As System.Web.UI.WebControls.ListBox, ByVal OrgId As Integer)
        Dim objCoDesigM As New CoServer.Designation

        Dim lodt As DataTable
        lodt = objCoDesigM.GetDesignations(OrgId, , , , , , , , , , "DesOPT.OptLevel", True, 0)

        With cboDesig
            .DataSource = lodt
            .DataTextField = "DesignationName"
            .DataValueField = "DesignationID"
            ' DataBind must come after the source and both field names are set, because it reads
            ' them when it builds the items.
            .DataBind()
        End With

        objCoDesigM.Dispose()
    End Sub
    ''' <summary>
    ''' Fills the list box with the organisation's departments, sorted by DeptName, showing DeptName
    ''' and posting DeptID as the value. The department object is disposed once the list is bound.
    ''' </summary>
    Public Sub getDepartment(ByVal cboDept As System.Web.UI.WebControls.ListBox, ByVal OrgId As String)
        Dim objCoDeptM As New CoServer.Department
        Dim lodt As DataTable
        lodt = objCoDeptM.GetDepartments(OrgId, , , , "1", , , , , "DeptName", True)

        With cboDept
            .DataSource = lodt
            .DataTextField = "DeptName"
            .DataValueField = "DeptID"
            .DataBind()
        End With
        objCoDeptM.Dispose()
    End Sub
    ''' <summary>
    ''' Returns the DeptId of every Mst_PostDept row for the post, in the order the rows are
    ''' returned; a post with no rows yields an empty list.
    ''' </summary>
    Public Function getPostDepartments(ByVal piPostId As Integer) As ArrayList
        Dim ldt As New DataTable
        Dim ldr As DataRow
        Dim larrDepartments As New ArrayList
        Dim lsSQL As String
        ' The post id is an Integer, so only a number is concatenated into the query text.
        lsSQL = "SELECT DeptId FROM Mst_PostDept WHERE PostId= " & piPostId
        ldt = clsDataAccessFunctions.GetData(lsSQL).Tables(0)
        For Each ldr In ldt.Rows
            larrDepartments.Add(ldr("DeptId"))
        Next
        ldt.Dispose()
        Return larrDepartments
    End Function
    ''' <summary>
    ''' Builds entries of the form "ExpId#name" for the posts in a department. A post whose employee
    ''' name is "A$B" with expert id 15 gives "15#A B", because each "$" becomes a space.
    ''' </summary>
    Public Function getPostByDepartment(ByVal piDeptId As Integer) As ArrayList
        Dim lobjPost As New CoServer.MstPost
        Dim lobjEmployee As New HRMS.Expert
        Dim ldt, ldtDummy As New DataTable
        Dim ldr As DataRow
        Dim larrPost As New ArrayList
        Dim lsSQL As String
        lsSQL = "SELECT PostId FROM Mst_PostDept WHERE DeptId= " & piDeptId
        ldtDummy = clsDataAccessFunctions.GetData(lsSQL).Tables(0)
        For Each ldr In ldtDummy.Rows
            ' The same MstPost instance is reloaded on every pass, so EmployeeName always refers
            ' to the current row's post.
            lobjPost.GetmyDetails(ldr("PostId"))
            ' The expert is matched by the post's employee name and the first match is used; a
            ' post whose name finds no expert is left out of the list.
            ldt = lobjEmployee.GetExperts(GetConfigValue("CompanyID"), , , lobjPost.EmployeeName, , , , , , , "P.Name")
            If ldt.Rows.Count > 0 Then
                larrPost.Add(ldt.Rows(0)("ExpId") & "#" & Replace(lobjPost.EmployeeName, "$", " "))
            End If
        Next
        ldtDummy.Dispose()
        Return larrPost
    End Function
    ''' <summary>
    ''' Gives the April–March year label for today.
    ''' </summary>
    Public Overloads Shared Function GetCurrentBDYear() As String
        Return GetBDYear(Date.Today)
    End Function
    ''' <summary>
    ''' Labels the April–March year that contains the date. A January to March date in year Y gives
    ''' "(Y-1)-Y", and an April to December date gives "Y-(Y+1)".
    ''' </summary>
    Public Overloads Shared Function GetBDYear(ByVal pdtDate As DateTime) As String

        Dim lsCurrentYear As String
        Dim liPreviousCurrentYear As Double
        Dim liNextCurrentYear As Double

        ' Year 1, the year of DateTime.MinValue, is handled before the month test and labelled as
        ' starting in that year.
        If pdtDate.Year = DateTime.MinValue.Year Then
            lsCurrentYear = pdtDate.Year.ToString & "-" & (pdtDate.Year.ToString + 1).ToString
        ElseIf pdtDate.Month <= 3 Then
            lsCurrentYear = (pdtDate.Year - 1).ToString & "-" & pdtDate.Year.ToString
        Else
            lsCurrentYear = pdtDate.Year.ToString & "-" & (pdtDate.Year + 1).ToString
        End If

        Return lsCurrentYear
    End Function
    ''' <summary>
    ''' Splits the current label at "-" and adds one to each part through late-bound
    ''' string-to-number conversion, so "Y-(Y+1)" becomes "(Y+1)-(Y+2)".
    ''' </summary>
    Public Shared Function GetNextBDYear() As String
        Dim lsCurrentYear As String
        Dim lsNextBDYear As String
        lsCurrentYear = GetCurrentBDYear()

        lsNextBDYear = CStr(lsCurrentYear.Split("-")(0) + 1) & "-" & CStr(lsCurrentYear.Split("-")(1) + 1)

        Return lsNextBDYear
    End Function
    ''' <summary>
    ''' Computed directly from Date.Now rather than through GetBDYear. The months January to March
    ''' give "(Y-2)-(Y-1)", and later months give "(Y-1)-Y".
    ''' </summary>
    Public Shared Function GetPrevBDYear() As String
        Dim lsPrevYear As String
        Dim lsPrevBDYear As String

        If Date.Now.Month <= 3 Then
            lsPrevBDYear = (Date.Now.Year - 2).ToString & "-" & (Date.Now.Year - 1).ToString
        Else
            lsPrevBDYear = (Date.Now.Year - 1).ToString & "-" & Date.Now.Year.ToString
        End If
        Return lsPrevBDYear
    End Function
    'called explicitely
    Public Sub CloseWindow(ByVal pobjPage As System.Web.UI.Page, Optional ByVal psReturnValue As String = "")
        ' Builds a startup script that first sets window.returnValue when a value is given,
        ' placing it inside single quotes, and then closes the window.
        Dim lsScript As String
        lsScript = "<script language=javascript>"
        If psReturnValue <> "" Then
            lsScript &= vbNewLine & "window.returnValue='" & psReturnValue & "';"
        End If
        lsScript &= vbNewLine & "window.close();" & vbNewLine & "</script>"
        ' The fixed key "End" means ASP.NET ignores a second registration under that key on the
        ' same page, so only the first close script is emitted.
        pobjPage.RegisterStartupScript("End", lsScript)
    End Sub
    ''' <summary>
    ''' Wraps the caller's script in a script block with a trailing semicolon. Startup scripts need
    ''' distinct keys, because ASP.NET skips a repeated key on the same page.
    ''' </summary>
    Public Sub RegJavaScript(ByVal pobjPage As System.Web.UI.Page, ByVal psScript As String, ByVal psScriptKey As String)
        Dim lsScript As String
        lsScript = "<script language=javascript>"
        lsScript &= vbNewLine & psScript & ";"
        lsScript &= vbNewLine & "</script>"
        pobjPage.RegisterStartupScript(psScriptKey, lsScript)
    End Sub


    ''' <summary>
    ''' Styles a sheet's headers. The header colour comes from the FpHeaderColor setting, with a
    ''' fixed fallback when that setting is empty, and every alternate row uses the rowColorEven
    ''' setting. Row and column header default styles are reset before being set, so any earlier
    ''' styling on them does not carry over. Clipboard use is turned off on the owning spread.
    ''' </summary>
    Public Shared Sub InitSpreadHeaders(ByVal fpSpreadName As FarPoint.Web.Spread.SheetView)
        Const ODDROW_COLOR As String = "oddRowColor"
        Const EVENROW_COLOR As String = "evenRowColor"
        Dim larrOddCombined(), larrEvenCombined() As Array
        Dim lsQryInString As String
        Dim imgCellDown As New FarPoint.Web.Spread.ImageCellType
        Dim lsHeaderColor As String
        Dim lsRowColorEven As String

        lsHeaderColor = GetConfigValue("FpHeaderColor")
        If lsHeaderColor = "" Then
            lsHeaderColor = "#aabcd3"
        End If
        lsRowColorEven = GetConfigValue("rowColorEven")


        'setting backcolor for Even Rows
        fpSpreadName.FpSpread.UseClipboard = False
        fpSpreadName.AlternatingRows(1).BackColor = ColorTranslator.FromHtml(lsRowColorEven)

        'setting Back color for grey area in spread
        fpSpreadName.HeaderGrayAreaColor = ColorTranslator.FromHtml(lsHeaderColor)
        ' The sheet corner takes the gray-area colour, so the corner cell matches the header band.
        fpSpreadName.SheetCornerStyle.BackColor = fpSpreadName.HeaderGrayAreaColor

        imgCellDown.CssClass = "dgHeader"

        'setting properties for rowheader cells
        With fpSpreadName.RowHeader
            With .DefaultStyle
                .Reset()
                ' Row header borders use the sheet's grid line colour, one pixel, solid.
                With .Border
                    .BorderColor = fpSpreadName.GridLineColor
                    .BorderSize = 1
                    .BorderStyle = WebControls.BorderStyle.Solid
                End With

                .BackColor = ColorTranslator.FromHtml(lsHeaderColor)
                .ForeColor = Color.Black
                .Font.Bold = True
                .Font.Size = WebControls.FontUnit.Point(8)
                .Font.Name = "Verdana"
                .HorizontalAlign = HorizontalAlign.Center
            End With
        End With

        'setting properties for column header cells
        With fpSpreadName.ColumnHeader
            With .DefaultStyle
                .Reset()
                ' Column headers are drawn with white left and top edges and gray right and bottom
                ' edges, all solid.
                With .Border
                    .BorderSize = 2
                    .BorderColorLeft = Color.White
                    .BorderColorTop = Color.White
                    .BorderColorRight = Color.Gray
                    .BorderColorBottom = Color.Gray
                    .BorderSize = 1
                    .BorderStyle = WebControls.BorderStyle.Solid
                End With
                .BackColor = ColorTranslator.FromHtml(lsHeaderColor)
                .ForeColor = Color.Black
                .Font.Bold = True
                .Font.Size = WebControls.FontUnit.Point(8)
                .Font.Name = "Verdana"
                .HorizontalAlign = HorizontalAlign.Center
            End With
        End With
    End Sub
    ''' <summary>
    ''' Works like InitSpreadHeaders, except that the header colour is fixed rather than read from
    ''' configuration, column header text is white, and the clipboard setting is left as it is.
    ''' </summary>
    Public Shared Sub InitSpreadHeadersTALVALIX(ByVal fpSpreadName As FarPoint.Web.Spread.SheetView)
        Const ODDROW_COLOR As String = "oddRowColor"
        Const EVENROW_COLOR As String = "evenRowColor"
        Dim larrOddCombined(), larrEvenCombined() As Array
        Dim lsQryInString As String
        Dim imgCellDown As New FarPoint.Web.Spread.ImageCellType
        Dim lsHeaderColor As String
        Dim lsRowColorEven As String

        lsRowColorEven = GetConfigValue("rowColorEven")


        'setting backcolor for Even Rows
        fpSpreadName.AlternatingRows(1).BackColor = ColorTranslator.FromHtml(lsRowColorEven)

        'setting Back color for grey area in spread
        fpSpreadName.HeaderGrayAreaColor = ColorTranslator.FromHtml("#898870")
        fpSpreadName.SheetCornerStyle.BackColor = fpSpreadName.HeaderGrayAreaColor

        imgCellDown.CssClass = "dgHeader"

        'setting properties for rowheader cells
        With fpSpreadName.RowHeader
            With .DefaultStyle
                .Reset()
                With .Border
                    .BorderColor = fpSpreadName.GridLineColor
                    .BorderSize = 1
                    .BorderStyle = WebControls.BorderStyle.Solid
                End With

                .BackColor = ColorTranslator.FromHtml("#898870")
                .ForeColor = Color.Black
                .Font.Bold = True
                .Font.Size = WebControls.FontUnit.Point(8)
                .Font.Name = "Verdana"
                .HorizontalAlign = HorizontalAlign.Center
            End With
        End With

        'setting properties for column header cells
        With fpSpreadName.ColumnHeader
            With .DefaultStyle
                .Reset()
                With .Border
                    .BorderSize = 2
                    .BorderColorLeft = Color.White
                    .BorderColorTop = Color.White
                    .BorderColorRight = Color.Gray
                    .BorderColorBottom = Color.Gray
                    .BorderSize = 1
                    .BorderStyle = WebControls.BorderStyle.Solid
                End With
                .BackColor = ColorTranslator.FromHtml("#898870")
                .ForeColor = Color.White
                .Font.Bold = True
                .Font.Size = WebControls.FontUnit.Point(8)
                .Font.Name = "Verdana"
                .HorizontalAlign = HorizontalAlign.Center
            End With
        End With
    End Sub
    ''' <summary>
    ''' Same as InitSpreadHeadersTALVALIX with a different fixed header colour.
    ''' </summary>
    Public Shared Sub InitSpreadHeadersSYNEVEL(ByVal fpSpreadName As FarPoint.Web.Spread.SheetView)
        ' The constants, arrays, query string, header colour variable and image cell here have no
        ' effect on the sheet; only the settings applied below do.
        Const ODDROW_COLOR As String = "oddRowColor"
        Const EVENROW_COLOR As String = "evenRowColor"
        Dim larrOddCombined(), larrEvenCombined() As Array
        Dim lsQryInString As String
        Dim imgCellDown As New FarPoint.Web.Spread.ImageCellType
        Dim lsHeaderColor As String
        Dim lsRowColorEven As String

        lsRowColorEven = GetConfigValue("rowColorEven")


        'setting backcolor for Even Rows
        fpSpreadName.AlternatingRows(1).BackColor = ColorTranslator.FromHtml(lsRowColorEven)

        'setting Back color for grey area in spread
        fpSpreadName.HeaderGrayAreaColor = ColorTranslator.FromHtml("#737373")
        fpSpreadName.SheetCornerStyle.BackColor = fpSpreadName.HeaderGrayAreaColor

        imgCellDown.CssClass = "dgHeader"

        'setting properties for rowheader cells
        With fpSpreadName.RowHeader
            With .DefaultStyle
                .Reset()
                With .Border
                    .BorderColor = fpSpreadName.GridLineColor
                    .BorderSize = 1
                    .BorderStyle = WebControls.BorderStyle.Solid
                End With

                .BackColor = ColorTranslator.FromHtml("#737373")
                .ForeColor = Color.Black
                .Font.Bold = True
                .Font.Size = WebControls.FontUnit.Point(8)
                .Font.Name = "Verdana"
                .HorizontalAlign = HorizontalAlign.Center
            End With
        End With

        'setting properties for column header cells
        With fpSpreadName.ColumnHeader
            With .DefaultStyle
                .Reset()
                With .Border
                    .BorderSize = 2
                    .BorderColorLeft = Color.White
                    .BorderColorTop = Color.White
                    .BorderColorRight = Color.Gray
                    .BorderColorBottom = Color.Gray
                    .BorderSize = 1
                    .BorderStyle = WebControls.BorderStyle.Solid
                End With
                .BackColor = ColorTranslator.FromHtml("#737373")
                .ForeColor = Color.White
                .Font.Bold = True
                .Font.Size = WebControls.FontUnit.Point(8)
                .Font.Name = "Verdana"
                .HorizontalAlign = HorizontalAlign.Center
            End With
        End With
    End Sub
    ''' <summary>
    ''' Styles a sheet's headers entirely from configuration. Background, border and text colour
    ''' settings each fall back to a fixed value when blank, while the even-row colour has no
    ''' fallback. The text colour applies to both row and column headers.
    ''' </summary>
    Public Shared Sub SetSpreadHeaders(ByVal fpSpreadName As FarPoint.Web.Spread.SheetView)
        Const ODDROW_COLOR As String = "oddRowColor"
        Const EVENROW_COLOR As String = "evenRowColor"
        Dim larrOddCombined(), larrEvenCombined() As Array
        Dim lsQryInString As String
        Dim imgCellDown As New FarPoint.Web.Spread.ImageCellType
        Dim lsSpreadColorCodeBack As String
        Dim lsSpreadColorCodeBorder As String
        Dim lsRowColorEven As String
        Dim lsSpreadForeColor As String
        Dim liRowColor As Color

        lsRowColorEven = GetConfigValue("rowColorEven")
        lsSpreadColorCodeBack = GetConfigValue("SpreadColorCodeBack")
        lsSpreadColorCodeBorder = GetConfigValue("SpreadColorCodeBorder")
        lsSpreadForeColor = GetConfigValue("SpreadForeColor")

        If lsSpreadColorCodeBack.Trim() = "" Then lsSpreadColorCodeBack = "#eeeeee"
        If lsSpreadColorCodeBorder.Trim() = "" Then lsSpreadColorCodeBorder = "#666666"
        ' A blank SpreadForeColor setting gives black header text; any other value is parsed as an
        ' HTML colour.
        If lsSpreadForeColor.Trim() = "" Then liRowColor = Color.Black Else liRowColor = ColorTranslator.FromHtml(lsSpreadForeColor)

        'Set BackColor for Grey Area in spread
        fpSpreadName.FpSpread.UseClipboard = False
        fpSpreadName.HeaderGrayAreaColor = ColorTranslator.FromHtml(lsSpreadColorCodeBack)
        fpSpreadName.SheetCornerStyle.BackColor = fpSpreadName.HeaderGrayAreaColor

        'Set BackColor for Even Rows
        fpSpreadName.AlternatingRows(1).BackColor = ColorTranslator.FromHtml(lsRowColorEven)

        imgCellDown.CssClass = "dgHeader"

        'Setting properties for rowheader cells
        With fpSpreadName.RowHeader
            With .DefaultStyle
                .Reset()
                ' All four edges of the row header border share the configured border colour, one
                ' pixel wide.
                With .Border
                    .BorderColorLeft = ColorTranslator.FromHtml(lsSpreadColorCodeBorder)
                    .BorderColorTop = ColorTranslator.FromHtml(lsSpreadColorCodeBorder)
                    .BorderColorRight = ColorTranslator.FromHtml(lsSpreadColorCodeBorder)
                    .BorderColorBottom = ColorTranslator.FromHtml(lsSpreadColorCodeBorder)
                    .BorderSize = 1
                    .BorderStyle = WebControls.BorderStyle.Solid
                End With

                .BackColor = ColorTranslator.FromHtml(lsSpreadColorCodeBack)
                .ForeColor = liRowColor
                .Font.Bold = True
                .Font.Size = WebControls.FontUnit.Point(8)
                .Font.Name = "Verdana"
                .HorizontalAlign = HorizontalAlign.Center
            End With
        End With

        'Setting properties for column header cells
        With fpSpreadName.ColumnHeader
            With .DefaultStyle
                .Reset()
                With .Border
                    .BorderColorLeft = ColorTranslator.FromHtml(lsSpreadColorCodeBorder)
                    .BorderColorTop = ColorTranslator.FromHtml(lsSpreadColorCodeBorder)
                    .BorderColorRight = ColorTranslator.FromHtml(lsSpreadColorCodeBorder)
                    .BorderColorBottom = ColorTranslator.FromHtml(lsSpreadColorCodeBorder)
                    ' Column header borders are one pixel on the left, right and top, and two
                    ' pixels on the bottom, which sets the header apart from the data rows.
                    .BorderSizeLeft = 1
                    .BorderSizeRight = 1
                    .BorderSizeTop = 1
                    .BorderSizeBottom = 2
                    .BorderStyle = WebControls.BorderStyle.Solid
                End With
                .BackColor = ColorTranslator.FromHtml(lsSpreadColorCodeBack)
                .ForeColor = liRowColor
                .Font.Bold = True
                .Font.Size = WebControls.FontUnit.Point(8)
                .Font.Name = "Verdana"
                .HorizontalAlign = HorizontalAlign.Center
            End With
        End With
    End Sub

    ''' <summary>
    ''' Set the Height of Fpspread Dynamically
    ''' </summary>
    Public Shared Sub setExactSpreadHeight(ByVal fpSpreadName As FarPoint.Web.Spread.FpSpread, Optional ByVal piExtraHeight As Integer = 0)
        ' Sizes the spread to fit its rows. The height is the default row height times the data
        ' row count, plus the header height times the header row count, plus 2, plus either the
        ' extra height or 5 when no extra is given. With 10 rows of 20 pixels and one header row
        ' of 25, that gives 200 + 25 + 2 + 5 = 232 pixels.
        Dim liColumnHeaderRows As Integer = fpSpreadName.ColumnHeader.Rows.Count
        Dim liTotalRows As Integer = fpSpreadName.Rows.Count
        Dim luHeight As Unit
        Try
            ' Because 0 selects the default padding of 5, a caller cannot ask for no padding at
            ' all.
            If piExtraHeight <> 0 Then
                luHeight = Unit.Pixel((CType(fpSpreadName.Rows.Default, FarPoint.Web.Spread.Row).Height * liTotalRows) + fpSpreadName.ColumnHeader.Height * liColumnHeaderRows + 2 + piExtraHeight)
            Else
                luHeight = Unit.Pixel((CType(fpSpreadName.Rows.Default, FarPoint.Web.Spread.Row).Height * liTotalRows) + fpSpreadName.ColumnHeader.Height * liColumnHeaderRows + 2 + 5)
            End If
        Catch ex As Exception
            ' Any exception while measuring, such as a failed cast of the default row, leaves the
            ' spread at a 30-pixel height.
            luHeight = Unit.Pixel(30)
        End Try
        fpSpreadName.Height = luHeight
    End Sub


#End Region
    ''' <summary>
    ''' Returns the date as a "dd/MM/yyyy" string when the type is 1 and as "MM/dd/yyyy" when it is
    ''' 2. In these custom formats "/" is the current culture's date separator. Any other type
    ''' returns the unassigned Date, its default value, boxed as Object.
    ''' </summary>
    Public Shared Function ChangeDateFormat(ByVal pDate As Date, Optional ByVal pType As Integer = 1) As Object
        Dim ldtNewDate As Date
        If pType = 1 Then
            Return Format(pDate, "dd/MM/yyyy")
        ElseIf pType = 2 Then
            Return Format(pDate, "MM/dd/yyyy")
        End If
        Return ldtNewDate
    End Function
    ''' <summary>
    ''' Swaps the first two hyphen-separated parts, so "dd-MM-yyyy" becomes "MM-dd-yyyy". An empty
    ''' string returns Nothing, and input with fewer than three parts throws an index error.
    ''' </summary>
    Public Shared Function convertdateTALVALIX(ByVal sdate As String) As String
        Dim sArr As String()
        If sdate.ToString <> "" Then
            sArr = sdate.ToString.Split("-")
            Dim s As String
            s = sArr(1) & "-" & sArr(0) & "-" & sArr(2)
            Return s
        Else
            Return Nothing
        End If
    End Function

End Class
