' Renders a message's workflow history as a horizontal run of HTML status cards inside a user
' control. FillFlowData is the entry point: it records the target type, sets the heading and
' document-type labels, fetches the flow rows for the message and binds dtgWF to the table that
' PopulateApproval builds. PopulateApproval turns each matching flow row into a card from
' GetApprovalTable and puts arrow cells from GetArrowTable between rows. GetStartTable and
' GetEndTable open and close the enclosing table row, so cards and arrows become sibling cells.
' The piTTypye field carries the target type from FillFlowData into PopulateApproval, so
' PopulateApproval depends on FillFlowData having set it first.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Partial Public Class ucApprovalFlow
    Inherits System.Web.UI.UserControl

#Region "Web Form Designer Generated Code"

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object


    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Target type of the current fill, set by FillFlowData and read by PopulateApproval to decide
    ''' which flow rows get a card; it stays 0 until FillFlowData runs.
    ''' </summary>
    Private piTTypye As Integer
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
    End Sub

    ''' <summary>
    ''' piMessageId selects the flow rows, iVal only picks the document-type caption, and
    ''' piTargetTypye both chooses the heading and filters the rows shown.
    ''' </summary>
    Public Sub FillFlowData(ByVal piMessageId As Integer, ByVal iVal As Integer, ByVal piTargetTypye As Integer)

        piTTypye = piTargetTypye

        Dim myDataset As New DataTable

        ' Only the value 1 gives "Approval Flow"; any other target type, including 0 or negative
        ' values, shows "CC Flow".
        If piTTypye = 1 Then
            lblTag.Text = "Approval Flow"
        Else
            lblTag.Text = "CC Flow"
        End If

        ' Values other than 1, 2, 3 and 6 leave lblDocType with whatever text it already had.
        Select Case iVal
            Case Is = 1
                lblDocType.Text = "Plinth Completion Certificate"
            Case Is = 2
                lblDocType.Text = "Occupancy Certificate"
            Case Is = 3
                lblDocType.Text = "Intimation for Disapproval"
            Case Is = 6
                lblDocType.Text = "Commencement Certificate"
        End Select

        Dim lobjVMsgFlow As New CSWorkFlow.VMsgFlow
        myDataset = lobjVMsgFlow.GetFlowOfMessageTarget(piMessageId)
        ' When the workflow call returns Nothing the grid is neither rebound nor cleared, so it
        ' keeps its previous data.
        If Not myDataset Is Nothing Then
            dtgWF.DataSource = PopulateApproval(myDataset)
            dtgWF.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Builds a one-column ("DF"), one-row table whose single cell holds the complete flow markup,
    ''' so the bound grid shows the whole flow as one item. Empty input skips the loop, and the cell
    ''' then holds only the opening and closing table tags.
    ''' </summary>
    Private Function PopulateApproval(ByVal ldtApprovalAuthorities As DataTable) As DataTable
        Dim dr As DataRow
        Dim dcl As DataColumn
        Dim dt As New DataTable

        Dim lintRowCnt As Short
        Dim pagehtml As String
        Dim strPostName As String
        Dim strFlowType As String
        Dim strFlowCurStatus As String
        Dim strFlowImg As String
        Dim strStatus_BGColor As String
        Dim strStatus_Img As String
        Dim dtCreatedDate As Date
        Dim dtRejectedDate As Date
        Dim strInwardDate As String
        Dim strOutwardDate As String
        Dim strRemarks As String

        Dim strApprove_BGColor As String
        Dim strUnderReview_BGColor As String
        Dim strApproved_BGColor As String
        Dim strNew_BGColor As String
        Dim strRejected_BGColor As String
        Dim strFullApproval_Img As String
        Dim strUnderReview_Img As String
        Dim strApproval_Img As String
        Dim strOnHold_Img As String
        Dim strRejected_Img As String
        Dim strLastWaitingImg As String
        Dim strLastApprovedImg As String
        Dim strLastOnHoldImg As String
        Dim strApprovedText As String
        Dim strWaitingText As String
        Dim strOnHoldText As String
        Dim strRevertedText As String


        ' The single string column that receives the finished HTML.
        dcl = New DataColumn("DF", System.Type.GetType("System.String"))
        dt.Columns.Add(dcl)

        strNew_BGColor = "#fff1c6"
        strApprove_BGColor = "#99cc99"
        strUnderReview_BGColor = "#66ff99"
        strApproved_BGColor = "#ffcc00"
        strRejected_BGColor = "#FACCBE"

        ' The file names here are combined with ../images/ by GetApprovalTable, so each must exist
        ' in that folder.
        strApproval_Img = "Approval_Waiting.gif"
        strUnderReview_Img = "Approval_Full.gif"
        strFullApproval_Img = "Approval_Partial.gif"
        strOnHold_Img = "Approval_Rejected.gif"
        strRejected_Img = "Approval_Rejected.gif"

        strLastApprovedImg = "Approval_Flow_End_Smooth.gif"
        strLastWaitingImg = "Approval_Flow_End_Waiting.gif"
        strLastOnHoldImg = "Approval_Flow_End_Incomplete.gif"

        strApprovedText = "To Process"
        strWaitingText = "Waiting"
        strOnHoldText = "Incomplete"
        strRevertedText = "Reverted"

        Dim iOdd_Even As Short
        iOdd_Even = 1
        ' The row count is narrowed to Short; a table with more than 32767 rows makes this
        ' conversion throw an OverflowException.
        lintRowCnt = CType(ldtApprovalAuthorities.Rows.Count, Int16)
        ' The text variables live outside the loop and are cleared at the start of each row, so a
        ' null column shows nothing.
        For Each dr In ldtApprovalAuthorities.Rows
            strPostName = ""
            strInwardDate = ""
            strOutwardDate = ""
            strRemarks = ""
            strFlowType = ""
            ' The post name is read through a fresh MstPost lookup for every row and HTML-encoded,
            ' because it is inserted straight into the markup.
            If Not IsDBNull(dr("TargetPostId")) Then
                Dim lintPostId As Integer = 0
                lintPostId = CInt(dr("TargetPostId"))
                Dim lobjMstPost As New CoServer.MstPost
                lobjMstPost.GetmyDetails(lintPostId)
                strPostName = HttpUtility.HtmlEncode(lobjMstPost.PostName)
                lobjMstPost = Nothing
            End If

            ' The status code becomes the prefix of the card's title line; codes outside 0 to 4
            ' leave the prefix empty.
            If Not IsDBNull(dr("FlowStatus")) Then
                Select Case dr("FlowStatus")
                    Case 0
                        strFlowType = "New : "
                    Case 1
                        strFlowType = "Under Review : "
                    Case 2
                        strFlowType = "On Hold : "
                    Case 3
                        strFlowType = "Approved : "
                    Case 4
                        strFlowType = "Rejected : "
                End Select

            End If
            ' A year of 1900 or earlier is treated as "no date" and shown as a dash; any other
            ' value is printed day-first with a 12-hour clock and AM/PM.
            If Not IsDBNull(dr("InwardDate")) Then
                dtCreatedDate = CDate(dr("InwardDate"))
                ' The 1900 placeholder is shown as "-" rather than as a date.
                If dtCreatedDate.Year <= 1900 Then
                    strInwardDate = "I/W : " & "-"
                Else
                    strInwardDate = "I/W : " & Format(dtCreatedDate, "dd/MM/yyyy hh:mm:ss tt")
                End If

            End If
            If Not IsDBNull(dr("OutwardDate")) Then
                dtRejectedDate = CDate(dr("OutwardDate"))
                If dtRejectedDate.Year <= 1900 Then
                    strOutwardDate = "O/W : " & "-"
                Else
                    strOutwardDate = "O/W : " & Format(dtRejectedDate, "dd/MM/yyyy hh:mm:ss tt")
                End If
            End If
            ' Remarks are HTML-encoded for the same reason as the post name.
            If Not IsDBNull(dr("Remarks")) Then
                strRemarks = "Remarks: " & HttpUtility.HtmlEncode(Convert.ToString(dr("Remarks")))
            End If


            ' Each row starts from the waiting look, and only the branches below change it.
            strFlowCurStatus = strWaitingText
            strStatus_BGColor = strNew_BGColor
            strStatus_Img = strApproval_Img
            strFlowImg = strLastWaitingImg

            ' Status 4 gets the "Incomplete" text and the on-hold images even though its title
            ' prefix reads "Rejected : "; status 3 gets the "To Process" look.
            If Not IsDBNull(dr("FlowStatus")) AndAlso dr("FlowStatus") = 4 Then
                strFlowCurStatus = strOnHoldText
                strStatus_BGColor = strApproved_BGColor
                strStatus_Img = strOnHold_Img
                strFlowImg = strLastOnHoldImg
            ElseIf Not IsDBNull(dr("FlowStatus")) AndAlso dr("FlowStatus") = 3 Then
                strFlowCurStatus = strApprovedText
                strStatus_BGColor = strApprove_BGColor
                strStatus_Img = strUnderReview_Img
                strFlowImg = strLastApprovedImg
            ElseIf String.Equals(strFlowType, "partially approved", StringComparison.OrdinalIgnoreCase) Then
                strFlowCurStatus = strApprovedText
                strStatus_BGColor = strUnderReview_BGColor
                strStatus_Img = strFullApproval_Img
                strFlowImg = strLastApprovedImg
            ElseIf String.Equals(strFlowType, "reverted", StringComparison.OrdinalIgnoreCase) Then
                strFlowCurStatus = strApprovedText
                strStatus_BGColor = strRejected_BGColor
                strStatus_Img = strRejected_Img
                strFlowImg = strLastApprovedImg
            End If

            Dim strFlow As String
            ' Only rows whose TargetType equals the requested target type produce a card; the
            ' other rows are still counted by iOdd_Even.
            If dr("TargetType") = piTTypye Then
                strFlow = String.Format(GetApprovalTable, strStatus_BGColor, strStatus_Img, strFlowType + strPostName, strInwardDate, strOutwardDate, strRemarks)
                pagehtml += strFlow
                ' iOdd_Even counts every row, not just the matching ones. When all rows match,
                ' every fourth card closes the current table, adds a line break and opens a new
                ' table.
                If iOdd_Even Mod 4 = 0 Then
                    pagehtml = pagehtml & GetEndTable() & "<BR>" & GetStartTable()
                End If
            End If

            ' An arrow follows each row except the last, whether or not that row produced a card.
            ' For example, with 6 matching rows the break after card 4 is followed by the arrow
            ' for row 4, so the second table begins with an arrow cell.
            If iOdd_Even < lintRowCnt Then
                pagehtml = pagehtml & "" & GetArrowTable()
            End If
            iOdd_Even = CType((iOdd_Even + 1), Int16)
        Next

        ' The row variable is reused here to hold the single output row of the new table.
        dr = dt.NewRow
        ' Markup accumulated in the loop is wrapped in one start/end pair; a Nothing pagehtml
        ' concatenates as an empty string.
        dr("DF") = GetStartTable() & pagehtml & String.Format(GetEndTable(), strFlowImg, strFlowCurStatus)
        dt.Rows.Add(dr)

        Return dt

    End Function

    ''' <summary>
    ''' Opens the outer table and its one row; every card and arrow appended after it is a TD inside
    ''' that row until GetEndTable closes it.
    ''' </summary>
    Private Function GetStartTable() As String
        Dim tempStr As String
        tempStr = tempStr & "<TABLE id=""ParentTable"""
        tempStr = tempStr & "cellSpacing=""1"" cellPadding=""0"" width=""100%"" border=""0"">"
        tempStr = tempStr & " <TR>"
        Return tempStr
    End Function

    ''' <summary>
    ''' Closes the row and the table that GetStartTable opened, so the two must always be emitted as
    ''' a pair.
    ''' </summary>
    Private Function GetEndTable() As String
        Dim tempStr As String
        tempStr = tempStr & "</TR>"
        tempStr = tempStr & "</TABLE>"
        Return tempStr
    End Function

    ''' <summary>
    ''' Format template for one card: {0} background colour, {1} image file under ../images, {2}
    ''' status prefix plus post name, {3} inward date text, {4} outward date text, {5} remarks.
    ''' Callers must pass values for all six placeholders and must HTML-encode any free text they
    ''' pass.
    ''' </summary>
    Private Function GetApprovalTable() As String
        Dim tempStr As String
        tempStr = tempStr & "<TD>"
        tempStr = tempStr & "		<TABLE id=""3"" cellSpacing=""0"" cellPadding=""1"" bgColor=""{0}"" border=""0"" class=""clsBorderLn"""
        tempStr = tempStr & "		height=""100"" width=""200"">"
        tempStr = tempStr & "			<TR class=""smallfont"">"
        tempStr = tempStr & "				<TD align=""center"" vAlign=""top""><IMG alt="""" src=""../images/{1}""></TD>"
        tempStr = tempStr & "			</TR>"
        tempStr = tempStr & "			<TR class=""smallfont"">"
        tempStr = tempStr & "				<TD align=""left"" valign=top>"
        tempStr = tempStr & "					<P>{2}</P>"
        tempStr = tempStr & "				</TD>"
        tempStr = tempStr & "			</TR>"
        tempStr = tempStr & "			<TR class=""smallfont"">"
        tempStr = tempStr & "				<TD align=""left"" height=""30"">{3}</TD>"
        tempStr = tempStr & "			</TR>"
        tempStr = tempStr & "			<TR class=""smallfont"">"
        tempStr = tempStr & "				<TD height=""15"" align=""left"">{4}"
        tempStr = tempStr & "				</TD>"
        tempStr = tempStr & "			</TR>"
        tempStr = tempStr & "			<TR class=""smallfont"">"
        tempStr = tempStr & "				<TD height=""15"" align=""left"">{5}"
        tempStr = tempStr & "				</TD>"
        tempStr = tempStr & "			</TR>"
        tempStr = tempStr & "		</TABLE>"
        tempStr = tempStr & "</TD>"
        Return tempStr
    End Function

    ''' <summary>
    ''' Same six placeholders and layout as GetApprovalTable, with one extra top row holding an icon
    ''' link that runs clkLogout.
    ''' </summary>
    Private Function GetCcApprovalTable() As String
        Dim tempStr As String
        tempStr = tempStr & "<TD>"
        tempStr = tempStr & "		<TABLE id=""3"" cellSpacing=""0"" cellPadding=""1"" bgColor=""{0}"" border=""0"" class=""clsBorderLn"""
        tempStr = tempStr & "		height=""100"" width=""200"">"
        tempStr = tempStr & "			<TR class=""smallfont"">"
        tempStr = tempStr & "				<TD align=""center"" bgColor=""#f1f0eb"" vAlign=""top""><A href=""javascript:clkLogout();""><IMG alt="""" src=""../images/icons/upload1.gif"" border=""0""></A></TD>"
        tempStr = tempStr & "			</TR>"
        tempStr = tempStr & "			<TR class=""smallfont"">"
        tempStr = tempStr & "				<TD align=""center"" vAlign=""top""><IMG alt="""" src=""../images/{1}""></TD>"
        tempStr = tempStr & "			</TR>"
        tempStr = tempStr & "			<TR class=""smallfont"">"
        tempStr = tempStr & "				<TD align=""left"" valign=top>"
        tempStr = tempStr & "					<P>{2}</P>"
        tempStr = tempStr & "				</TD>"
        tempStr = tempStr & "			</TR>"
        tempStr = tempStr & "			<TR class=""smallfont"">"
        tempStr = tempStr & "				<TD align=""left"" height=""30"">{3}</TD>"
        tempStr = tempStr & "			</TR>"
        tempStr = tempStr & "			<TR class=""smallfont"">"
        tempStr = tempStr & "				<TD height=""15"" align=""left"">{4}"
        tempStr = tempStr & "				</TD>"
        tempStr = tempStr & "			</TR>"
        tempStr = tempStr & "			<TR class=""smallfont"">"
        tempStr = tempStr & "				<TD height=""15"" align=""left"">{5}"
        tempStr = tempStr & "				</TD>"
        tempStr = tempStr & "			</TR>"
        tempStr = tempStr & "		</TABLE>"
        tempStr = tempStr & "</TD>"
        Return tempStr
    End Function

    ''' <summary>
    ''' A fixed 31-pixel cell showing the flow arrow icon, placed between cards so that it sits in
    ''' the same table row as them.
    ''' </summary>
    Private Function GetArrowTable() As String
        Dim tempStr As String
        tempStr = tempStr & "<TD>"
        tempStr = tempStr & "		<TABLE id=""A2"" borderColor=""#ffff66"" cellSpacing=""0"" borderColorDark=""#ffff66"" cellPadding=""0"""
        tempStr = tempStr & "		border=""0"" width=""31px"">"
        tempStr = tempStr & "			<TR>"
        tempStr = tempStr & "				<TD></TD>"
        tempStr = tempStr & "			</TR>"
        tempStr = tempStr & "			<TR>"
        tempStr = tempStr & "				<TD rowSpan=""2""><IMG alt="""" src=""../images/Approval_Flow_Arrow.ICO""></TD>"
        tempStr = tempStr & "			</TR>"
        tempStr = tempStr & "			<TR>"
        tempStr = tempStr & "			</TR>"
        tempStr = tempStr & "			<TR>"
        tempStr = tempStr & "			    <TD></TD>"
        tempStr = tempStr & "			</TR>"
        tempStr = tempStr & "		</TABLE>"
        tempStr = tempStr & "</TD>"
        Return tempStr
    End Function

End Class
