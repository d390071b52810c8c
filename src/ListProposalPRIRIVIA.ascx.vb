' Lists proposal messages for the signed-in authority in a FarPoint Spread grid and, on request,
' builds a folder tree on disk for each listed message. Page_Load prepares the grid headers and
' applies per-authority column changes. A caller then calls fillProposalData, which picks a data
' source from the authority code, the query-string mode and the message subtype, and fills one
' grid row per record. When the query string carries iVal=1, each row also runs CreateFolders,
' which copies the message's attachments and template files into a path built from the record's
' location, project key and case type.
Imports System.Web.UI.WebControls
Imports CSWorkFlow.Workflow
Imports CSWorkFlow
Imports RALNETEC.BPAMS
Imports seConfigBPAMS

Partial Class ListProposalPRIRIVIA
    Inherits System.Web.UI.UserControl
    ''' <summary>
    ''' When True, fillProposalData skips the applicant, case type and date columns (4 to 6) and
    ''' fills only the icon and number columns.
    ''' </summary>
    Public Flag As Boolean = False

#Region " Web Form Designer Generated Code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' The query-string text is converted implicitly to Integer, so a non-numeric value throws when
    ''' the property is read; fillProposalData reads it once per row to decide whether to build
    ''' folders.
    ''' </summary>
    Public ReadOnly Property iVal() As Integer
        Get
            Return Request.QueryString("iVal")
        End Get
    End Property

    ''' <summary>
    ''' Converted the same way as iVal. Mode selects the query branch for PRIRIVIA and is passed
    ''' back unchanged in the PRIRIVIA detail link.
    ''' </summary>
    Public ReadOnly Property Mode() As Integer
        Get
            Return Request.QueryString("mode")
        End Get

    End Property
    ''' <summary>
    ''' Runs on every load and prepares only the grid layout; fillProposalData fills the rows and
    ''' can change further column settings for LORRETOR and TALVALIX.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim oCommon As New fnCommon

        seConfigBPAMS.Web.Config.IniPage(Page, "")

        'Set Headers for Sheet
        fnCommon.InitSpreadHeaders(fplistProposal.ActiveSheetView)
        fnCommon.setSpreadProperties(fplistProposal)
        fplistProposal.Sheets(0).PageMaxAlign = False
        If Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AuthorityCode) = "DALBENOR" Then
            ' DALBENOR hides the applicant column and widens column 5 to hold the longer case type
            ' text built in fillProposalData.
            fplistProposal.Columns(4).Visible = False
            fplistProposal.Columns(5).Width = 200
            fplistProposal.ColumnHeader.Columns(5).Label = "Application Proposed For"

        ElseIf Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AuthorityCode) = "PRIRIVIA" Then
            ' PRIRIVIA keeps the applicant column visible and only relabels column 5, which
            ' fillProposalData fills with the PRIRIVIA case type names.
            fplistProposal.ColumnHeader.Columns(5).Label = "Type of Notice"
        End If

    End Sub

    ''' <summary>
    ''' Loads proposals for the current authority code and fills the grid. For PRIRIVIA with a
    ''' non-zero subtype, mode 1, 3 and 4 pass their mode to getProposalMessages together with the
    ''' number and date filters. Mode 2 passes only "" and "4", without those filters.
    ''' </summary>
    Sub fillProposalData(ByVal piMsgTypeID As Integer, ByVal piMsgSubTypeID As Integer, _
     ByVal msState As String, Optional ByVal psBCPNo As String = "", Optional ByVal psCaseTrack As String = "ALL", _
     Optional ByVal psTempNo As String = "", Optional ByVal psTargetPostID As String = "", Optional ByVal piSrc As Integer = 0, _
     Optional ByVal psCTSNo As String = "", Optional ByVal psPlotNo As String = "", Optional ByVal psHissaNo As String = "", _
     Optional ByVal psFinalPlotNo As String = "", Optional ByVal psSurveyNo As String = "", Optional ByVal psSociety As String = "", _
     Optional ByVal piAreaCode As Integer = -1, Optional ByVal pdtFromDate As Date = #1/1/1900#, Optional ByVal pdtToDate As Date = #1/1/1900#)
        ' Get Messages 
        Dim oCommon As New fnCommon
        ' Serves every branch that calls GetMessageDocument; the PRIRIVIA branches that call
        ' getProposalMessages create their own ProposalAppendixA instead.
        Dim oMsgDoc As New CSMsgFLow.VMsgDocument
        ' dt starts as an empty table. If no branch below assigns it, or getProposalMessages
        ' returns Nothing, the grid stays empty and "No records found" is shown. One such case is
        ' PRIRIVIA with subtype 0 and a mode other than 1 or 2.
        Dim dt As New DataTable
        Dim i As Integer
        ' DALBENOR passes "1,2" where the other calls pass "1,2,3", and it sends none of the CTS,
        ' plot, area, hissa, survey or society filters, so those arguments have no effect for this
        ' authority.
        If Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AuthorityCode) = "DALBENOR" Then

            dt = oMsgDoc.GetMessageDocument(3, piMsgSubTypeID, -1, -1, -1, -1, -1, msState, , "1,2", , , , , , , , , , , , , , , , , psBCPNo, psCaseTrack, psTempNo, psTargetPostID)
        ElseIf Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AuthorityCode) = "PRIRIVIA" Then
            ' Subtype 0 goes only through GetMessageDocument; the date range passed to this method
            ' is not used on this path.
            If piMsgSubTypeID = 0 Then
                If Mode = "1" Then
                    dt = oMsgDoc.GetMessageDocument(3, piMsgSubTypeID, -1, -1, -1, -1, -1, msState, , "1,2,3", , , , , , , , , , , , , , , , , psBCPNo, psCaseTrack, psTempNo, psTargetPostID, psCTSNo, , piAreaCode, , psPlotNo, psFinalPlotNo, psHissaNo, psSurveyNo, psSociety)
                ElseIf Mode = "2" Then
                    ' Mode 2 makes the same call as mode 1, so for subtype 0 the two modes list
                    ' the same records.
                    dt = oMsgDoc.GetMessageDocument(3, piMsgSubTypeID, -1, -1, -1, -1, -1, msState, , "1,2,3", , , , , , , , , , , , , , , , , psBCPNo, psCaseTrack, psTempNo, psTargetPostID, psCTSNo, , piAreaCode, , psPlotNo, psFinalPlotNo, psHissaNo, psSurveyNo, psSociety)
                End If
            Else
                If Mode = "1" Then
                    Dim proposal As New ProposalAppendixA
                    Dim dc As New DataSet
                    ' psBCPNo is passed for two adjacent parameters, and the owner org unit comes
                    ' from the session rather than from an argument, so the caller cannot set it.
                    dc = proposal.getProposalMessages(3, piMsgSubTypeID, 0, Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.OwnerOrgUnitID), 0, 0, "1", "1,2,3", "Msg.MsgCreateDt", False, 0, psBCPNo, psBCPNo, pdtFromDate, pdtToDate, -1, psCTSNo)
                    If Not (dc Is Nothing) Then
                        dt = dc.Tables(0)
                        proposal = Nothing
                        dc = Nothing
                    End If
                ElseIf Mode = "2" Then
                    Dim proposal As New ProposalAppendixA
                    Dim dc As New DataSet
                    dc = proposal.getProposalMessages(3, piMsgSubTypeID, 0, Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.OwnerOrgUnitID), 0, 0, "", "4")
                    If Not (dc Is Nothing) Then
                        dt = dc.Tables(0)
                        proposal = Nothing
                        dc = Nothing
                    End If

                ElseIf Mode = "4" Then
                    Dim proposal As New ProposalAppendixA
                    Dim dc As New DataSet
                    dc = proposal.getProposalMessages(3, piMsgSubTypeID, 0, Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.OwnerOrgUnitID), 0, 0, "4", "1,2,3", "Msg.MsgCreateDt", False, 0, psBCPNo, psBCPNo, pdtFromDate, pdtToDate, -1, psCTSNo)
                    If Not (dc Is Nothing) Then
                        dt = dc.Tables(0)
                        proposal = Nothing
                        dc = Nothing
                    End If

                ElseIf Mode = "3" Then

                    Dim proposal As New ProposalAppendixA
                    Dim dc As New DataSet
                    dc = proposal.getProposalMessages(3, piMsgSubTypeID, 0, Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.OwnerOrgUnitID), 0, 0, "3", "1,2,3", "Msg.MsgCreateDt", False, 0, psBCPNo, psBCPNo, pdtFromDate, pdtToDate, -1, psCTSNo)
                    If Not (dc Is Nothing) Then
                        dt = dc.Tables(0)
                        proposal = Nothing
                        dc = Nothing
                    End If
                Else
                    ' PRIRIVIA modes other than 1 to 4 with a non-zero subtype use the same
                    ' GetMessageDocument call as every authority not named above.
                    dt = oMsgDoc.GetMessageDocument(3, piMsgSubTypeID, -1, -1, -1, -1, -1, msState, , "1,2,3", , , , , , , , , , , , , , , , , psBCPNo, psCaseTrack, psTempNo, psTargetPostID, psCTSNo, , piAreaCode, , psPlotNo, psFinalPlotNo, psHissaNo, psSurveyNo, psSociety)
                End If
            End If
        Else
            ' LORRETOR, TALVALIX and any other authority code load through this call; their
            ' differences appear only in column widths and links below.
            dt = oMsgDoc.GetMessageDocument(3, piMsgSubTypeID, -1, -1, -1, -1, -1, msState, , "1,2,3", , , , , , , , , , , , , , , , , psBCPNo, psCaseTrack, psTempNo, psTargetPostID, psCTSNo, , piAreaCode, , psPlotNo, psFinalPlotNo, psHissaNo, psSurveyNo, psSociety)
        End If
        ' Clears rows from an earlier fill so a repeated call, or a call that finds nothing,
        ' leaves no stale rows in the grid.
        fplistProposal.Rows.Count = 0

        If dt.Rows.Count > 0 Then
            With fplistProposal
                fplistProposal.Rows.Count = dt.Rows.Count
                ' The total label changes only when records are found, so an empty result leaves
                ' its earlier text in place.
                Me.lblTotalProposals.Text = CStr(dt.Rows.Count)
                If Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AuthorityCode) = "LORRETOR" Then
                    ' LORRETOR widens number column 3; the second assignment wins, so the column
                    ' is 150 wide.
                    With Me.fplistProposal.ActiveSheetView
                        .Columns(3).Width = "100"
                        .Columns(3).Width = "150"
                    End With
                ElseIf Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AuthorityCode) = "TALVALIX" Then
                    With Me.fplistProposal.ActiveSheetView
                        .Columns(1).Width = "80"
                        ' Width 0 with resizing turned off hides the flow status column for
                        ' TALVALIX while keeping the column indices unchanged.
                        .Columns(2).Width = "0"
                        .Columns(2).Resizable = False
                        .Columns(3).Label = "BP No."
                    End With
                End If
                ' Grid row i always matches table row i, so every cell write below uses the same
                ' index for both.
                For i = 0 To dt.Rows.Count - 1
                    ' The message id kept in the row tag is read back further down as the iID
                    ' value of each detail link.
                    fplistProposal.ActiveSheetView.Rows(i).Tag = dt.Rows(i).Item("MsgId")
                    Dim originalMessageId As Integer
                    ' With iVal=1, folders are built for every row during the fill, so a long list
                    ' does file work for each message before the page returns.
                    If iVal = 1 Then
                        originalMessageId = CInt(dt.Rows(i).Item("MsgId"))
                        CreateFolders(originalMessageId)
                    End If

                    ' Column 1 shows an icon for State 1 to 7; any other State value leaves the
                    ' cell with the sheet's default cell type.
                    If dt.Rows(i).Item("State") = 1 Then
                        fplistProposal.ActiveSheetView.Cells(i, 1).CellType = New FarPoint.Web.Spread.ImageCellType("..\images\icons\review.gif")
                    ElseIf dt.Rows(i).Item("State") = 2 Then
                        fplistProposal.ActiveSheetView.Cells(i, 1).CellType = New FarPoint.Web.Spread.ImageCellType("..\images\icons\hold.gif")
                    ElseIf dt.Rows(i).Item("State") = 3 Then
                        fplistProposal.ActiveSheetView.Cells(i, 1).CellType = New FarPoint.Web.Spread.ImageCellType("..\images\icons\completed.gif")
                    ElseIf dt.Rows(i).Item("State") = 4 Then
                        fplistProposal.ActiveSheetView.Cells(i, 1).CellType = New FarPoint.Web.Spread.ImageCellType("..\images\icons\ScrutinyDone.gif")
                    ElseIf dt.Rows(i).Item("State") = 5 Then
                        fplistProposal.ActiveSheetView.Cells(i, 1).CellType = New FarPoint.Web.Spread.ImageCellType("..\images\icons\dwgapproved.gif")
                    ElseIf dt.Rows(i).Item("State") = 6 Then
                        fplistProposal.ActiveSheetView.Cells(i, 1).CellType = New FarPoint.Web.Spread.ImageCellType("..\images\icons\DwgNotInFormat.gif")
                    ElseIf dt.Rows(i).Item("State") = 7 Then
                        ' State 7 reuses the state 5 icon, so the two states look the same in the
                        ' grid.
                        fplistProposal.ActiveSheetView.Cells(i, 1).CellType = New FarPoint.Web.Spread.ImageCellType("..\images\icons\dwgapproved.gif")
                    End If


                    Dim proposalId As Integer = CInt(dt.Rows(i).Item("ProposalID"))
                    ' Only FlowStatus 0, 1 and 4 get their own icon and note here; the check
                    ' further down gives every other value, including DBNull, the "Sent" icon, so
                    ' column 2 is set for each row.
                    If Not IsDBNull(dt.Rows(i).Item("FlowStatus")) Then
                        If dt.Rows(i).Item("FlowStatus") = 0 Then
                            fplistProposal.ActiveSheetView.Cells(i, 2).CellType = New FarPoint.Web.Spread.ImageCellType("..\images\icons\newdocument.gif")
                            fplistProposal.ActiveSheetView.Cells(i, 2).Note = "New"
                        ElseIf dt.Rows(i).Item("FlowStatus") = 1 Then
                            fplistProposal.ActiveSheetView.Cells(i, 2).CellType = New FarPoint.Web.Spread.ImageCellType("..\images\icons\read_doc.gif")
                            fplistProposal.ActiveSheetView.Cells(i, 2).Note = "Read"
                        ElseIf dt.Rows(i).Item("FlowStatus") = 4 Then
                            fplistProposal.ActiveSheetView.Cells(i, 2).CellType = New FarPoint.Web.Spread.ImageCellType("..\images\icons\Rejected_recived.gif")
                            fplistProposal.ActiveSheetView.Cells(i, 2).Note = "Rejected Received"

                        End If
                    End If
                    ' Bolds the row for an active responder; a later OC or FT case track sets the
                    ' same font again and also changes the row colour.
                    If Not IsDBNull(dt.Rows(i).Item("ResponderActive")) Then
                        If dt.Rows(i).Item("ResponderActive") = 1 Then
                            fplistProposal.ActiveSheetView.Rows(i).Font.Bold = True
                            fplistProposal.ActiveSheetView.Rows(i).Font.Size = FontUnit.Point(8)
                            fplistProposal.ActiveSheetView.Rows(i).Font.Name = "Verdana"
                        End If
                    End If
                    ' Covers exactly the cases the block above leaves unset, so no row receives
                    ' two column 2 icons.
                    If IsDBNull(dt.Rows(i).Item("FlowStatus")) OrElse Not (dt.Rows(i).Item("FlowStatus") = 0 OrElse dt.Rows(i).Item("FlowStatus") = 1 OrElse dt.Rows(i).Item("FlowStatus") = 4) Then
                        fplistProposal.ActiveSheetView.Cells(i, 2).CellType = New FarPoint.Web.Spread.ImageCellType("..\images\icons\sent_doc.gif")
                        fplistProposal.ActiveSheetView.Cells(i, 2).Note = "Sent"
                    End If

                    ' Values are trimmed before the compare, so padded codes such as "RT " still
                    ' match; RT colours only cell 3, while OC and FT restyle the whole row.
                    If Not IsDBNull(dt.Rows(i).Item("CaseTrack")) Then
                        If Trim(dt.Rows(i).Item("CaseTrack")) = "RT" Then
                            fplistProposal.ActiveSheetView.Cells(i, 3).Note = "Normal Case"
                            fplistProposal.ActiveSheetView.Cells(i, 3).ForeColor = Drawing.Color.DarkBlue
                        ElseIf Trim(dt.Rows(i).Item("CaseTrack")) = "OC" Then
                            fplistProposal.ActiveSheetView.Rows(i).Font.Bold = True
                            fplistProposal.ActiveSheetView.Rows(i).Font.Size = FontUnit.Point(8)
                            fplistProposal.ActiveSheetView.Rows(i).Font.Name = "Verdana"
                            fplistProposal.ActiveSheetView.Rows(i).ForeColor = Drawing.Color.Maroon
                            fplistProposal.ActiveSheetView.Cells(i, 3).Note = "Old Case"
                        ElseIf Trim(dt.Rows(i).Item("CaseTrack")) = "FT" Then
                            fplistProposal.ActiveSheetView.Rows(i).Font.Bold = True
                            fplistProposal.ActiveSheetView.Rows(i).Font.Size = FontUnit.Point(8)
                            fplistProposal.ActiveSheetView.Rows(i).Font.Name = "Verdana"
                            fplistProposal.ActiveSheetView.Rows(i).ForeColor = Drawing.Color.Red
                            fplistProposal.ActiveSheetView.Cells(i, 3).Note = "Fast Track Case"
                        End If
                    End If
                    ' FlowID is converted without a DBNull check, so each record must carry a
                    ' FlowID before it can be listed.
                    Dim flowId As Integer = CInt((dt.Rows(i).Item("FlowID")))
                    If Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AuthorityCode) = "PRIRIVIA" Then
                        ' Only these four authority codes get a link. PRIRIVIA passes the current
                        ' mode and subtype, LORRETOR always passes Mode=6, and TALVALIX and
                        ' DALBENOR pass the row State as Mode along with Flag=1.
                        fplistProposal.ActiveSheetView.Cells(i, 3).CellType = New FarPoint.Web.Spread.HyperLinkCellType("..\Proposal\viewProposal_PRIRIVIA.aspx?iProposalID=" & proposalId & "&iID=" & _
                                                                           fplistProposal.Rows(i).Tag & "&FlowId=" & flowId & "&mode=" & Mode & "&iMsgSubTyp=" & piMsgSubTypeID, "", "_self")

                    ElseIf Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AuthorityCode) = "LORRETOR" Then
                        fplistProposal.ActiveSheetView.Cells(i, 3).CellType = New FarPoint.Web.Spread.HyperLinkCellType("..\Proposal\viewProposal_LORRETOR.aspx?iProposalID=" & proposalId & "&iID=" & _
                                                                           fplistProposal.Rows(i).Tag & "&FlowId=" & flowId & "&Mode=6", "", "_self")

                    ElseIf Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AuthorityCode) = "TALVALIX" Then
                        fplistProposal.ActiveSheetView.Cells(i, 3).CellType = New FarPoint.Web.Spread.HyperLinkCellType("..\Proposal\viewProposal_TALVALIX.aspx?iProposalID=" & proposalId & "&iID=" & _
                                                                           fplistProposal.Rows(i).Tag & "&FlowId=" & flowId & "&Mode=" & dt.Rows(i).Item("State") & "&Flag=1", "", "_self")

                    ElseIf Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AuthorityCode) = "DALBENOR" Then
                        fplistProposal.ActiveSheetView.Cells(i, 3).CellType = New FarPoint.Web.Spread.HyperLinkCellType("..\Proposal\viewDALBENOR.aspx?iProposalID=" & proposalId & "&iID=" & _
                                                                           fplistProposal.Rows(i).Tag & "&FlowId=" & flowId & "&Mode=" & dt.Rows(i).Item("State") & "&Flag=1", "", "_self")
                    End If

                    ' The displayed number is BCPNO unless it is blank, then TempNO, with "Rej:"
                    ' in front when FlowStatus is 4; for example FlowStatus 4 with BCPNO "  " and
                    ' TempNO "T17" shows "Rej:T17". A DBNull BCPNO leaves the cell value unset.
                    If Not IsDBNull(dt.Rows(i).Item("FlowStatus")) AndAlso dt.Rows(i).Item("FlowStatus") = 4 Then
                        If Not IsDBNull(dt.Rows(i).Item("BCPNO")) Then
                            If Not Trim(dt.Rows(i).Item("BCPNO")) = "" Then
                                fplistProposal.ActiveSheetView.Cells(i, 3).Value = "Rej:" & dt.Rows(i).Item("BCPNO")
                            Else
                                fplistProposal.ActiveSheetView.Cells(i, 3).Value = "Rej:" & dt.Rows(i).Item("TempNO")
                            End If
                        End If
                    Else
                        If Not IsDBNull(dt.Rows(i).Item("BCPNO")) Then
                            If Not Trim(dt.Rows(i).Item("BCPNO")) = "" Then
                                fplistProposal.ActiveSheetView.Cells(i, 3).Value = dt.Rows(i).Item("BCPNO")
                            Else
                                fplistProposal.ActiveSheetView.Cells(i, 3).Value = dt.Rows(i).Item("TempNO")
                            End If

                        End If
                    End If
                    ' Everything up to the end of the loop fills columns 4 to 6 and runs only when
                    ' Flag is False.
                    If Not Flag Then
                        If piMsgSubTypeID = 0 Then
                            If Not IsDBNull(dt.Rows(i).Item("Name")) Then
                                ' Dollar signs in the stored name become spaces, so "RAM$KUMAR" is
                                ' shown as "RAM KUMAR"; subtype 0 rows show Name and other
                                ' subtypes show ArchitectTypeName.
                                .Cells(i, 4).Value = Replace(dt.Rows(i).Item("Name"), "$", " ")
                            End If
                        Else
                            If Not IsDBNull(dt.Rows(i).Item("ArchitectTypeName")) Then
                                .Cells(i, 4).Value = Replace(dt.Rows(i).Item("ArchitectTypeName"), "$", " ")
                            End If
                        End If
                        Dim ProposalRev As String
                        ' A revision of 0 becomes an empty string; on the DALBENOR path
                        ' ProposalRev is then overwritten with ReservationID.
                        If Not IsDBNull(dt.Rows(i).Item("RevNo")) Then
                            ProposalRev = CStr(dt.Rows(i).Item("RevNo"))
                            If CDbl(ProposalRev) = 0.0 Then
                                ProposalRev = ""
                            End If
                        End If
                        If Not IsDBNull(dt.Rows(i).Item("CaseType")) Then


                            Dim CaseType As String
                            ' Only PRIRIVIA case types 1 to 7 have names here; other values are
                            ' not assigned in this Select.
                            If Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AuthorityCode) = "PRIRIVIA" Then
                                Select Case dt.Rows(i).Item("CaseType")

                                    Case 1
                                        CaseType = "337(New)"
                                    Case 2
                                        CaseType = "Addition"
                                    Case 3
                                        CaseType = "Layout"
                                    Case 4
                                        CaseType = "Miscellaneous"
                                    Case 5
                                        CaseType = "Alteration"
                                    Case 6
                                        CaseType = "302(Submission of Layout cases)"
                                    Case 7
                                        CaseType = "342 Misc"
                                End Select
                            ElseIf Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AuthorityCode) = "DALBENOR" Then
                                Dim ReservationStr As String
                                ' The suffix depends on ReservationID: 0 gives none, 1 gives " (1
                                ' -Revision)", and any other value gives the plural form. If
                                ' ReservationID is DBNull the suffix stays Nothing, and
                                ' concatenation then adds no text.
                                If Not IsDBNull(dt.Rows(i).Item("ReservationID")) Then
                                    ProposalRev = CStr(dt.Rows(i).Item("ReservationID"))
                                    If CDbl(ProposalRev) = 0.0 Then
                                        ReservationStr = ""
                                    ElseIf CDbl(ProposalRev) = 1.0 Then
                                        ReservationStr = " (" & ProposalRev & " -Revision)"

                                    Else
                                        ReservationStr = " (" & ProposalRev & " -Revisions)"

                                    End If
                                End If

                                ' For example, CaseType 2 with ReservationID 3 yields "Alt/Add (3
                                ' -Revisions)", which is why Page_Load widens column 5 for
                                ' DALBENOR.
                                Select Case dt.Rows(i).Item("CaseType")

                                    Case 1
                                        CaseType = "New" & ReservationStr
                                    Case 2
                                        CaseType = "Alt/Add" & ReservationStr
                                    Case 3
                                        CaseType = "Alt/Add(Incremental)" & ReservationStr
                                    Case 4
                                        CaseType = "Dem & Rec" & ReservationStr
                                    Case 5
                                        CaseType = "Subdivision" & ReservationStr
                                End Select
                            Else
                                ' Every authority other than PRIRIVIA and DALBENOR uses this
                                ' ten-entry list.
                                Select Case dt.Rows(i).Item("CaseType")

                                    Case 1
                                        CaseType = "New"
                                    Case 2
                                        CaseType = "Revised"
                                    Case 3
                                        CaseType = "Revalidation"
                                    Case 4
                                        CaseType = "Record Plan"
                                    Case 5
                                        CaseType = "Repairs"
                                    Case 6
                                        CaseType = "Change of Use"
                                    Case 7
                                        CaseType = "Temporary"
                                    Case 8
                                        CaseType = "Extension"
                                    Case 9
                                        CaseType = "Compound Wall"
                                    Case 10
                                        CaseType = "Renewal"
                                End Select
                            End If
                            fplistProposal.ActiveSheetView.Cells(i, 5).Value = CaseType
                        End If
                        ' Subtype 0 rows show the inward date and other subtypes show the creation
                        ' date; both go through the same check and formatting.
                        If piMsgSubTypeID = 0 Then
                            If Not IsDBNull(dt.Rows(i).Item("ProposalInwardDate")) Then
                                Dim dtProposalInwardDate As Date = dt.Rows(i).Item("ProposalInwardDate")
                                ' Dates in 1900 or earlier are treated as empty and leave the cell
                                ' blank, so a stored 1/1/1900, the same value as this method's
                                ' date defaults, is never shown.
                                If dtProposalInwardDate.Year > 1900 Then

                                    .Cells(i, 6).Value = oCommon.convertdate(dt.Rows(i).Item("ProposalInwardDate"))
                                End If
                            End If

                        Else
                            If Not IsDBNull(dt.Rows(i).Item("CreateOn")) Then
                                Dim dtProposalInwardDate As Date = dt.Rows(i).Item("CreateOn")
                                If dtProposalInwardDate.Year > 1900 Then
                                    .Cells(i, 6).Value = oCommon.convertdate(dt.Rows(i).Item("CreateOn"))
                                End If
                            End If
                        End If
                    End If
                Next
            End With
        Else
            ' Shown only when the fill finds no rows; the label is not cleared when a later fill
            ' does find rows.
            lblerror.Text = "No records found"
        End If


    End Sub
    ''' <summary>
    ''' Builds Proposal\&lt;location short name&gt;\&lt;project key&gt;\&lt;case folder&gt; under
    ''' the upload path, copies Data.XML and the message's attachments into it, and adds Images,
    ''' Report and Drawings subfolders. FileSystemObject creates one level per call, so the levels
    ''' are made in order from the top. Each step has its own Try with an empty Catch, so a failing
    ''' step is skipped silently and the later steps still run.
    ''' </summary>
    Private Sub CreateFolders(ByVal iMsgId As Integer)

        Dim objAttachments As New ArrayList
        Dim objAttach As New CSMsgFLow.Attachment
        Dim objMsgDoc As New CSMsgFLow.VMsgDocument
        Dim j As Integer
        Dim sSourceFile As String
        Dim sDestFile As String
        objMsgDoc.MsgSrcClsId = 5
        ' GetDocumentById returns the object that is used from here on, so the MsgSrcClsId set
        ' above matters only for the lookup call.
        objMsgDoc = objMsgDoc.GetDocumentById(iMsgId)

        objAttachments = objMsgDoc.Attachments

        ' After this loop sSourceFile holds the last attachment's path; the Drawings step at the
        ' end copies only that file.
        If objAttachments.Count > 0 Then
            For j = 0 To objAttachments.Count - 1
                Dim strFilename As String
                strFilename = objAttachments(j).AttachedFileName()
                sSourceFile = objAttachments(j).Attachment()
            Next
        End If
        Dim oProposal As New ProposalAppendixA
        Dim sCaseType As String
        Dim strAreaCode As String
        Dim sRevNo, strProjectId, strParentFolder, strNextChildFolder, strChildFolder As String
        Dim strCc, strCcName As String

        ' Loads the proposal fields into oProposal; a blank AreaCode afterwards means nothing is
        ' created on disk for this message.
        oProposal.getTMCProposalAppendixA(2, iMsgId)

        If Not oProposal Is Nothing Then
            If Not Trim(oProposal.AreaCode) = "" Then
                With oProposal
                    strProjectId = .AutoDCRRunKey
                    sCaseType = .CaseType
                    ' A revision of 0 adds nothing to the LORRETOR folder name, while revision 2
                    ' appends "2" to the short case name.
                    If .RevNo = 0 Then
                        sRevNo = ""
                    Else
                        sRevNo = CStr(.RevNo)
                    End If
                    strAreaCode = (.AreaCode)
                End With
                Dim oLoc As New CoServer.VRecordLocation
                ' The area code selects the location whose short name becomes the first folder
                ' level under Proposal.
                oLoc.GetLocationById(strAreaCode, "DataSource")
                With oLoc
                    strCc = .LocationShortName
                    strCcName = .LocationName
                End With
                Dim strDest As String
                ' The upload path is joined without adding a separator, so it must already end in
                ' a backslash for the paths below to be valid.
                strDest = Config_Session.UploadedFilePhysicalPath

                strParentFolder = "Proposal\" & strCc

                Try
                    Dim objFso = CreateObject("Scripting.FileSystemObject")

                    strChildFolder = strDest & strParentFolder
                    If Not objFso.FolderExists(strChildFolder) Then
                        objFso.CreateFolder(strChildFolder)
                        objFso = Nothing
                    End If
                Catch Ex As Exception

                End Try
                Dim sCaseTypeShort As String
                Dim ocm As New fnCommon
                ' sCaseTypeShort is set only for SOLRATRO with case type 1 and for LORRETOR.
                ' Otherwise it stays Nothing, and the next path level adds only a trailing
                ' separator.
                If Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AuthorityCode) = "SOLRATRO" Then
                    If CDbl(sCaseType) = 1 Then
                        sCaseTypeShort = "NEW"
                    End If
                ElseIf Config_Session.SessionValue(seConfigBPAMS.Config_Session.enConfigKeys.AuthorityCode) = "LORRETOR" Then
                    sCaseTypeShort = ocm.getCaseType(CInt(sCaseType), fnCommon.enCaseNameType.ShortName) & sRevNo
                End If

                ' Slashes in the project key would be read as extra path levels, so they become
                ' underscores; key "A/12" gives the folder "A_12".
                strParentFolder = strParentFolder & "\" & Replace(strProjectId, "/", "_")
                Try
                    Dim objFso = CreateObject("Scripting.FileSystemObject")

                    strChildFolder = strDest & strParentFolder
                    If Not objFso.FolderExists(strChildFolder) Then
                        objFso.CreateFolder(strChildFolder)
                        objFso = Nothing
                    End If
                Catch Ex As Exception

                End Try

                ' This deepest folder receives Data.XML and the attachments, and the Images,
                ' Report and Drawings folders are made beneath it.
                strParentFolder = strParentFolder & "\" & sCaseTypeShort
                Try
                    Dim objFso = CreateObject("Scripting.FileSystemObject")

                    strChildFolder = strDest & strParentFolder
                    If Not objFso.FolderExists(strChildFolder) Then
                        objFso.CreateFolder(strChildFolder)
                        ' FileSystemObject's CopyFile overwrites by default, so Data.XML is
                        ' refreshed from the Proposal template whether the folder or file existed
                        ' or not.
                        objFso.Copyfile(strDest & "Proposal\Data.XML", strChildFolder & "\")
                    End If
                    If Not objFso.FileExists(strChildFolder & "\Data.XML") Then
                        objFso.Copyfile(strDest & "Proposal\Data.XML", strChildFolder & "\")
                    Else

                        objFso.Copyfile(strDest & "Proposal\Data.XML", strChildFolder & "\")
                    End If
                    Dim sReportFolder As String
                    sReportFolder = strChildFolder & "\*.dwg"
                    If Not objFso.FileExists(sReportFolder) Then
                    Else

                    End If
                Catch Ex As Exception

                End Try
                Try
                    Dim objFso = CreateObject("Scripting.FileSystemObject")

                    strChildFolder = strDest & strParentFolder
                    ' Runs only if the case folder exists by now; if creating it failed above, no
                    ' attachments are copied.
                    If objFso.FolderExists(strChildFolder) Then
                        Dim folder
                        folder = objFso.GetFolder(strChildFolder)

                        Dim files
                        files = folder.Files

                        Dim intRowCount As Integer
                        ' Reloads the message so the attachment list is current for the copy loop
                        ' below.
                        objMsgDoc = objMsgDoc.GetDocumentById(iMsgId)
                        objAttachments = objMsgDoc.Attachments
                        intRowCount = objAttachments.Count

                        For intRowCount = 0 To objAttachments.Count - 1
                            sSourceFile = objAttachments(intRowCount).Attachment()
                            ' Collapses doubled separators produced when the stored path starts
                            ' with a backslash; "D:\Up\" and "\Docs\a.dwg" give
                            ' "D:\Up\Docs\a.dwg".
                            sDestFile = Replace(strDest & sSourceFile, "\\", "\")

                            objFso.Copyfile(sDestFile, strChildFolder & "\")
                        Next

                    End If
                Catch Ex As Exception

                End Try

                ' Images is only created here; nothing is copied into it.
                strNextChildFolder = strParentFolder & "\Images"

                Try
                    Dim objFso = CreateObject("Scripting.FileSystemObject")

                    strChildFolder = strDest & strNextChildFolder
                    If Not objFso.FolderExists(strChildFolder) Then
                        objFso.CreateFolder(strChildFolder)
                        objFso = Nothing
                    End If
                Catch Ex As Exception

                End Try


                Dim strLogoFolder As String
                strLogoFolder = strParentFolder & "\Report"
                Try
                    Dim objFso = CreateObject("Scripting.FileSystemObject")
                    Dim objLogoFso = CreateObject("Scripting.FileSystemObject")

                    strChildFolder = strDest & strLogoFolder
                    ' The logo is copied only when the Report folder is new, so a logo removed
                    ' from an existing Report folder is not restored.
                    If Not objLogoFso.FolderExists(strChildFolder) Then
                        objLogoFso.CreateFolder(strChildFolder)
                        objFso.Copyfile(strDest & "Proposal\solratro_logo.gif", strChildFolder & "\")
                        objLogoFso = Nothing
                    End If
                Catch Ex As Exception

                End Try


                Try
                    Dim objFso = CreateObject("Scripting.FileSystemObject")

                    ' Drawings receives the last attachment found above; if the message has none,
                    ' sSourceFile is Nothing and the copy fails inside the Try.
                    strChildFolder = strDest & strParentFolder & "\Drawings"
                    If Not objFso.FolderExists(strChildFolder) Then
                        objFso.CreateFolder(strChildFolder)
                    End If
                    ' The file name is the text after the last backslash, so "Docs\plan.dwg"
                    ' checks for "plan.dwg", and an existing copy with that name is kept as it is.
                    If objFso.FileExists(strChildFolder & "\" & Mid(sSourceFile, InStrRev(sSourceFile, "\") + 1)) Then
                    Else
                        objFso.Copyfile(strDest & sSourceFile, strChildFolder & "\")
                    End If
                    objFso = Nothing
                Catch Ex As Exception

                End Try
            End If
        End If

    End Sub

End Class
