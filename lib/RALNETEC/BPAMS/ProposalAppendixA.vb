Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' A proposal in the older structure ("Appendix A"). It is the same proposal as
    ''' B_ProjectDetails (same ProposalID and message/docket id): a load reads the B_ProjectDetails
    ''' row when that table has it (FileNo is the VPNo here, FolderPath the FolderName, RevisionNo
    ''' the RevNo, ApplicantId the architect, ...), then the ProposalAppendixA row of the same
    ''' ProposalID, which holds what this structure keeps beyond it (plot numbers, status, stage,
    ''' ...) and is written by updateProposalAnnexureA.
    ''' </summary>
    Public Class ProposalAppendixA

        ''' <summary>What the id given to getCALRERAProposalAppendixA / getTMCProposalAppendixA is.</summary>
        Public Enum enumGetProposalAppendixA
            GetProposalAppendixA_BYPROPOSALID = 1
            GetProposalAppendixA_BYMESSAGEID = 2
        End Enum

        Public Property ProposalID As Long
        ''' <summary>The message (docket) of the proposal in CSMsgFLow.</summary>
        Public Property DocID As Long
        ''' <summary>The file number; TempNo until one is given.</summary>
        Public Property VPNo As String = ""
        Public Property TempNo As String = ""
        Public Property CaseType As String = ""
        Public Property CaseSubType As String = ""
        Public Property CaseTrack As String = ""
        Public Property CaseDept As String = ""
        Public Property ProposalType As String = ""
        Public Property ProposedProject As String = ""
        ''' <summary>"3" approved; "4" and clsEnums.enProposalStatus values otherwise.</summary>
        Public Property ProposalStatus As String = ""
        Public Property ProposalDate As Date = #1/1/1900#
        Public Property ApprovalDate As Date = #1/1/1900#
        Public Property ApprovedById As Long
        ''' <summary>ExpertID of the architect.</summary>
        Public Property ArchitectID As Long
        Public Property ArchitectTypeName As String = ""
        ''' <summary>The developer firm's id (B_FirmDetails), as text; "" when none.</summary>
        Public Property DeveloperName As String = ""
        Public Property ApplicantName As String = ""
        Public Property ApplicantAddress As String = ""
        Public Property OwnerFName As String = ""
        Public Property OwnerMName As String = ""
        Public Property OwnerLName As String = ""
        Public Property PahAddress As String = ""
        Public Property PahMName As String = ""
        ''' <summary>Zone (Location ID).</summary>
        Public Property AreaCode As Long
        ''' <summary>Ward/division (Location ID).</summary>
        Public Property WardID As Long
        ''' <summary>Colony/sector id, as text; "" when none.</summary>
        Public Property Sector As String = ""
        Public Property PlotNo As String = ""
        Public Property FinalPlotNo As String = ""
        Public Property CTSNo As String = ""
        Public Property TikaNo As String = ""
        Public Property HissaNo As String = ""
        Public Property GutNo As String = ""
        Public Property PlotZone As String = ""
        Public Property PlotArea As Double
        Public Property TotalFSI As Double
        Public Property AutoDCRRunKey As String = ""
        ''' <summary>The proposal's folder under UploadedFilePhysicalPath()\Proposal.</summary>
        Public Property FolderName As String = ""
        Public Property RevNo As Integer
        Public Property CurrentStage As Integer
        Public Property ParentProposalID As Long
        Public Property ReservationID As Long
        Public Property DEID As Long
        Public Property DEName As String = ""
        Public Property EEID As Long
        Public Property EEName As String = ""
        Public Property Title As String = ""
        Public Property PropUniqueID As String = ""

        ''' <summary>B_ProjectDetails columns that hold a property of this structure under another name.</summary>
        Private Shared ReadOnly sAliases(,) As String = {
            {"FileNo", "VPNo"}, {"OwnerName", "ApplicantName"}, {"OwnerName", "OwnerFName"},
            {"OwnerAddress", "ApplicantAddress"}, {"FolderPath", "FolderName"}, {"RevisionNo", "RevNo"},
            {"ApprovedOn", "ApprovalDate"}, {"LocationID", "AreaCode"}, {"ApplicantId", "ArchitectID"}}

        ''' <summary>Loads the proposal: iGetBy 1 (enumGetProposalAppendixA) by ProposalID, 2 by message id. Returns Me.</summary>
        Public Function getCALRERAProposalAppendixA(ByVal iGetBy As Integer, ByVal oID As Object) As ProposalAppendixA
            Dim lID As Long = CLng(Val(If(oID Is Nothing OrElse IsDBNull(oID), "", oID.ToString)))
            Dim dt As DataTable
            If iGetBy = enumGetProposalAppendixA.GetProposalAppendixA_BYMESSAGEID Then
                dt = ProposalRows("DocID = @p0", "DocId = @p0", lID)
            Else
                dt = ProposalRows("ProposalID = @p0", "ProposalId = @p0", lID)
            End If
            If lID > 0 AndAlso dt.Rows.Count > 0 Then
                clsDataAccessFunctions.FillAnyCase(Me, dt.Rows(0))
                If ArchitectTypeName = "" AndAlso ArchitectID > 0 Then
                    Dim oName As Object = Db.Scalar("SELECT Name FROM Expert WHERE ExpertID = @p0", ArchitectID)
                    If oName IsNot Nothing AndAlso Not IsDBNull(oName) Then ArchitectTypeName = oName.ToString
                End If
            End If
            Return Me
        End Function

        ''' <summary>The same load as getCALRERAProposalAppendixA.</summary>
        Public Function getTMCProposalAppendixA(ByVal iGetBy As Integer, ByVal oID As Object) As ProposalAppendixA
            Return getCALRERAProposalAppendixA(iGetBy, oID)
        End Function

        ''' <summary>The proposal as one row: the B_ProjectDetails columns, then every property of this class, plus MsgId.</summary>
        Public Function getProposalDetail(ByVal iProposalID As Long) As DataTable
            Return ProposalRows("ProposalID = @p0", "ProposalId = @p0", iProposalID)
        End Function

        ''' <summary>The proposals whose file number or temporary number is sFileNo (any letter case); columns as getProposalDetail.</summary>
        Public Function GetAllProcessByFileNo(ByVal sFileNo As String, Optional ByVal iProposalID As Long = 0) As DataTable
            Dim sNo As String = UCase(Trim(sFileNo))
            Dim dt As DataTable = ProposalRows("(UPPER(VPNo) = @p0 OR UPPER(TempNo) = @p0)", "(UPPER(FileNo) = @p0 OR UPPER(TempNo) = @p0)", sNo)
            If iProposalID > 0 Then
                For i As Integer = dt.Rows.Count - 1 To 0 Step -1
                    If CLng(Val(dt.Rows(i)("ProposalID").ToString)) <> iProposalID Then dt.Rows.RemoveAt(i)
                Next
            End If
            Return dt
        End Function

        ''' <summary>The proposals of a file number ("BCP number"), as GetAllProcessByFileNo, in a DataSet; the other arguments do not narrow the list.</summary>
        Public Function getProposalbyBCPNo(ByVal sBCPNo As String, Optional ByVal iCaseType As Integer = -1, Optional ByVal iStatus As Integer = -1,
                                           Optional ByVal sFilter As String = "", Optional ByVal iArchitectID As Long = 0,
                                           Optional ByVal sOrderBy As String = "", Optional ByVal bDescending As Boolean = False,
                                           Optional ByVal iOfficeID As Integer = -1) As DataSet
            Dim dt As DataTable = GetAllProcessByFileNo(sBCPNo, 0)
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return ds
        End Function

        ''' <summary>
        ''' The proposal list of the listing pages (message/docket search): the proposal, the architect,
        ''' the creating office, ProposalStatus values and message states ("1,2,3"), the case type, parts
        ''' of the file and temporary numbers, the inward date range, the ward and the CTS number; 0,
        ''' -1 or "" leave a filter unset (the message type, subtype and organisation do not narrow
        ''' the list). Columns as VMsgDocument.GetMessageDocument.
        ''' </summary>
        Public Function getProposalMessages(ByVal iMsgType As Integer, ByVal iMsgSubType As Integer, ByVal lProposalID As Long, ByVal iOrgUnitID As Object,
                                            ByVal iArchitectID As Long, ByVal iOfficeID As Long, ByVal sProposalStatus As String, ByVal sMsgStates As String,
                                            Optional ByVal sOrderBy As String = "", Optional ByVal bDescending As Boolean = False,
                                            Optional ByVal iCaseType As Integer = 0, Optional ByVal sFileNo As String = "", Optional ByVal sTempNo As String = "",
                                            Optional ByVal dtFrom As Date = #1/1/1900#, Optional ByVal dtTo As Date = #1/1/1900#,
                                            Optional ByVal iZone As Integer = -1, Optional ByVal sCTSNo As String = "", Optional ByVal o18 As Object = Nothing,
                                            Optional ByVal o19 As Object = Nothing, Optional ByVal o20 As Object = Nothing, Optional ByVal o21 As Object = Nothing,
                                            Optional ByVal o22 As Object = Nothing, Optional ByVal o23 As Object = Nothing, Optional ByVal o24 As Object = Nothing) As DataSet
            Dim oList As New CSMsgFLow.ProposalMessageList
            oList.ProposalId = lProposalID
            oList.ApplicantId = iArchitectID
            oList.OfficeId = iOfficeID
            oList.ProposalStatus = sProposalStatus
            oList.States = sMsgStates
            oList.OrderBy = sOrderBy
            oList.Descending = bDescending
            oList.CaseType = iCaseType
            oList.AddFileNo(sFileNo)
            If Trim(sTempNo) <> Trim(sFileNo) Then oList.AddFileNo(sTempNo)
            oList.DateFrom = dtFrom
            oList.DateTo = dtTo
            oList.WardId = iZone
            oList.CTSNo = sCTSNo
            Dim ds As New DataSet
            ds.Tables.Add(oList.Rows())
            Return ds
        End Function

        ''' <summary>
        ''' The proposals of a file number (columns as getProposalDetail, plus State: the ProposalStatus
        ''' as a number), oldest first; lArchitectID &gt; 0 keeps that architect's only. iState and
        ''' lProposalID do not narrow the list (the caller compares State and ProposalID itself).
        ''' </summary>
        Public Function getProposalHistory(ByVal sVPNo As String, ByVal iState As Integer, ByVal lProposalID As Long, ByVal lArchitectID As Long) As DataTable
            Dim dt As DataTable = GetAllProcessByFileNo(sVPNo, 0)
            dt.Columns.Add("State", GetType(Integer))
            For i As Integer = dt.Rows.Count - 1 To 0 Step -1
                Dim dr As DataRow = dt.Rows(i)
                If lArchitectID > 0 AndAlso CLng(Val(dr("ArchitectID").ToString)) <> lArchitectID Then
                    dt.Rows.RemoveAt(i)
                Else
                    dr("State") = CInt(Val(dr("ProposalStatus").ToString))
                End If
            Next
            dt.DefaultView.Sort = "ProposalID"
            Return dt.DefaultView.ToTable()
        End Function

        ''' <summary>The next serial number of a CC document ("serial/year").</summary>
        Public Function getCCDocumentSerialNo(ByVal iDocType As Integer, ByVal lProposalID As Long, ByVal sPrefix As String, ByVal sDept As String, ByVal iOfficeID As Integer) As String
            ' One running number per document type and department, starting again at 1 each year.
            Dim sKey As String = iDocType & "|" & Trim(If(sDept, ""))
            Dim iYear As Integer = Today.Year
            Db.Execute("INSERT OR IGNORE INTO CCDocumentSerialNo (DocKey, NumberYear, LastNumber) VALUES (@p0, @p1, 0)", sKey, iYear)
            Db.Execute("UPDATE CCDocumentSerialNo SET LastNumber = CASE WHEN NumberYear = @p1 THEN LastNumber + 1 ELSE 1 END, NumberYear = @p1 WHERE DocKey = @p0", sKey, iYear)
            Return Trim(If(sPrefix, "")) & CStr(Db.Scalar("SELECT LastNumber FROM CCDocumentSerialNo WHERE DocKey = @p0", sKey)) & "/" & iYear
        End Function

        ''' <summary>
        ''' Records the designation of the flow step after iCurrentSequence, in the workflow template of
        ''' the proposal's zone (and ward, where the flow goes by ward), as the one its message is with.
        ''' </summary>
        Public Sub setNext_PostID_DesignationID(ByVal iCurrentSequence As Integer)
            Dim iWard As Integer = If(Trim(seConfigBPAMS.Config_Session.GetConfigValue("IsFlowBasedOnWard")) = "1", CInt(WardID), -1)
            Dim ds As DataSet = New clsWorkFlowTemplate().GetAllWorkFlowTemplate(-1, -1, CInt(AreaCode), iWard, -1, -1, 0, 0, -1, -1)
            If ds.Tables(0).Rows.Count = 0 Then Exit Sub
            ds = New clsWorkFlowDetails().GetFlowTemplateDetailsNextPrevious(clsWorkFlowDetails.enNextPreviuos.Next_Level, iCurrentSequence,
                CLng(ds.Tables(0).Rows(0)("ID")), clsEnums.enWorkFlowTemplate.ProposalWorkFlowType, -1)
            If ds.Tables(0).Rows.Count = 0 Then Exit Sub
            Dim oMsg As New CSMsgFLow.Message
            oMsg.CurrentDesignationID = CInt(ds.Tables(0).Rows(0)("DesignationID"))
            oMsg.UpdateCurrentDesignationID(DocID)
        End Sub

        ''' <summary>Writes this structure's row of the proposal (ProposalAppendixA), adding it when missing.</summary>
        Public Sub updateProposalAnnexureA()
            Dim sCols As New List(Of String)
            For Each oProp In GetType(ProposalAppendixA).GetProperties()
                If oProp.Name <> "ProposalID" Then sCols.Add(oProp.Name)
            Next
            ProposalID = clsDataAccessFunctions.SaveRow(Me, "ProposalAppendixA", "ProposalID", sCols.ToArray())
        End Sub

        ''' <summary>
        ''' The proposals matching a condition on ProposalAppendixA (sWhereA) or on B_ProjectDetails
        ''' (sWhereB), one row each: the B_ProjectDetails columns (also under this structure's names),
        ''' then the ProposalAppendixA row for what B_ProjectDetails does not hold; FileNo, FolderPath
        ''' and MsgId are filled too.
        ''' </summary>
        Friend Shared Function ProposalRows(ByVal sWhereA As String, ByVal sWhereB As String, ByVal ParamArray oValues() As Object) As DataTable
            Dim bHasB As Boolean = clsDataAccessFunctions.TableExists("B_ProjectDetails")
            Dim oIDs As New List(Of Long)
            For Each dr As DataRow In Db.Table("SELECT ProposalID FROM ProposalAppendixA WHERE " & sWhereA, oValues).Rows
                If Not oIDs.Contains(CLng(dr(0))) Then oIDs.Add(CLng(dr(0)))
            Next
            If bHasB Then
                For Each dr As DataRow In Db.Table("SELECT ProposalId FROM B_ProjectDetails WHERE " & sWhereB, oValues).Rows
                    If Not IsDBNull(dr(0)) AndAlso Not oIDs.Contains(CLng(dr(0))) Then oIDs.Add(CLng(dr(0)))
                Next
            End If
            Dim dtOut As New DataTable("ProposalAppendixA")
            For Each oProp In GetType(ProposalAppendixA).GetProperties()
                dtOut.Columns.Add(oProp.Name, GetType(Object))
            Next
            For Each sCol As String In {"FileNo", "FolderPath", "MsgId"}
                If Not dtOut.Columns.Contains(sCol) Then dtOut.Columns.Add(sCol, GetType(Object))
            Next
            For Each lID As Long In oIDs
                Dim drOut As DataRow = dtOut.NewRow()
                Dim oFromB As New List(Of String)
                If bHasB Then
                    Dim dtB As DataTable = Db.Table("SELECT * FROM B_ProjectDetails WHERE ProposalId = @p0", lID)
                    If dtB.Rows.Count > 0 Then
                        For Each oCol As DataColumn In dtB.Columns
                            If Not dtOut.Columns.Contains(oCol.ColumnName) Then dtOut.Columns.Add(oCol.ColumnName, GetType(Object))
                            drOut(oCol.ColumnName) = dtB.Rows(0)(oCol)
                            oFromB.Add(oCol.ColumnName.ToUpperInvariant())
                        Next
                        For i As Integer = 0 To sAliases.GetUpperBound(0)
                            If dtB.Columns.Contains(sAliases(i, 0)) AndAlso Not dtB.Columns.Contains(sAliases(i, 1)) Then
                                drOut(sAliases(i, 1)) = dtB.Rows(0)(sAliases(i, 0))
                                oFromB.Add(sAliases(i, 1).ToUpperInvariant())
                            End If
                        Next
                    End If
                End If
                Dim dtA As DataTable = Db.Table("SELECT * FROM ProposalAppendixA WHERE ProposalID = @p0", lID)
                If dtA.Rows.Count > 0 Then
                    For Each oCol As DataColumn In dtA.Columns
                        If Not IsDBNull(dtA.Rows(0)(oCol)) AndAlso Not oFromB.Contains(oCol.ColumnName.ToUpperInvariant()) Then drOut(oCol.ColumnName) = dtA.Rows(0)(oCol)
                    Next
                End If
                drOut("ProposalID") = lID
                If IsDBNull(drOut("FileNo")) Then drOut("FileNo") = drOut("VPNo")
                If IsDBNull(drOut("FolderPath")) Then drOut("FolderPath") = drOut("FolderName")
                drOut("MsgId") = drOut("DocID")
                dtOut.Rows.Add(drOut)
            Next
            Return dtOut
        End Function
    End Class
End Namespace
